''' <summary>
''' Stands in for Interaction.GetObject when it attaches to a running host, which goes through the
''' system's running-object table and fails under Mono; the host registers itself on start. So
''' does AppActivate(Title), which under Mono looks among other processes' main windows and never
''' finds the host's window in this one.
''' </summary>
Module RunningObjects

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName <> "" Then Return Interaction.GetObject(PathName, [Class])
        Return Autodesk.AutoCAD.Interop.RunningObjects.Get([Class])
    End Function

    Public Sub AppActivate(ByVal Title As String)
        Dim window As Form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = Title)
        If window Is Nothing Then Throw New ArgumentException("Process '" & Title & "' was not found.")
        window.Activate()
    End Sub

End Module
