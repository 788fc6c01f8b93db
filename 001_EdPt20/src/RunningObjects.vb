''' <summary>
''' Stands in for Interaction.GetObject when it attaches to a running host, which goes through the
''' system's running-object table and fails under Mono; the host registers itself on start.
''' </summary>
Module RunningObjects

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName <> "" Then Return Interaction.GetObject(PathName, [Class])
        Return Autodesk.AutoCAD.Interop.RunningObjects.Get([Class])
    End Function

End Module
