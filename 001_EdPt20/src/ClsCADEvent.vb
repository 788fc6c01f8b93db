Option Strict Off
Option Explicit On
Friend Class ClsCadEvent
    ''' <summary>
    ''' Declared WithEvents, so the application object assigned in the constructor can raise its
    ''' events to this class.
    ''' </summary>
    Public WithEvents Acad As Autodesk.AutoCAD.Interop.AcadApplication

    Private Sub Class_Initialize_Renamed()
        Acad = cadApp
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
