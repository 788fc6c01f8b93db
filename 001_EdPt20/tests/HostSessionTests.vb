' Drives the point editor as the CAD host does: the AutoCAD stand-in's LISP calls the plug-in's
' <LispFunction>s, and the tests read the grid and flags the plug-in's own code leaves behind.
Imports Autodesk.AutoCAD.Interop
Imports EdPt20
Imports Xunit

Public Class HostSessionTests

    Private ReadOnly doc As AcadDocument

    Public Sub New()
        doc = New AcadApplication().ActiveDocument
        doc.Lisp.NetLoad(GetType(EdPt20.Application).Assembly)
    End Sub

    ' Sends (SetLthPt n) (InitPtEd), one row per point (number, x, y, z, description, handle), and shows the table.
    Private Sub Load(ParamArray points()() As Object)
        doc.SendCommand("(SetLthPt " & points.Length & ") (InitPtEd) ")
        For r = 1 To points.Length
            Dim p = points(r - 1)
            doc.SendCommand(String.Format(Globalization.CultureInfo.InvariantCulture,
                "(TxtCellEdPt {0} 1 ""{1}"") (NumCellEdPt {0} 2 {2}) (NumCellEdPt {0} 3 {3}) (NumCellEdPt {0} 4 {4}) (TxtCellEdPt {0} 5 ""{5}"") (TxtCellEdPt {0} 7 ""{6}"") ",
                r, p(0), p(1), p(2), p(3), p(4), p(5)))
        Next
        doc.SendCommand("(InitShowEdPt) ")
    End Sub

    Private Shared ReadOnly Property Table As Form
        Get
            Return System.Windows.Forms.Application.OpenForms("Tabpt")
        End Get
    End Property

    Private Shared ReadOnly Property Grid As DataGridView
        Get
            Return CType(Table.Controls.Find("gss", True)(0), DataGridView)
        End Get
    End Property

    ' Closes any message box the plug-in opens while the action runs, so a test never waits on a user.
    Private Shared Sub DismissingMessages(action As Action)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub() System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
            Table.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HostFillsAndShowsTheTableThenSelectsARowByHandle()
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI", "2A"}, {"2", 30.0, 40.0, 2.0, "BM", "2B"})
                               doc.SendCommand("(SetMinMaxValPBar 0 2) (SetValPBar 2) (SelRowPt ""2B"" 1) ")
                               Assert.True(Table.Visible)
                               Assert.Equal(2, Grid.Rows.Count)
                               Assert.Equal("BM", CStr(Grid.Rows(1).Cells(4).Value))
                               Assert.Equal(40.0, CDbl(Grid.Rows(1).Cells(2).Value))
                               Assert.Equal(2, CType(Table, Tabpt).ProgressBar1.Value)
                               Assert.True(Grid.Rows(1).Selected)
                               Assert.False(Grid.Rows(0).Selected)
                               Assert.Empty(doc.Lisp.UndefinedCalls)
                           End Sub)
    End Sub

    <Fact>
    Public Sub ValidationPaintsRepeatedNumbersAndRepeatedCoordinatesRed()
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI", "2A"}, {"1", 50.0, 60.0, 2.0, "BM", "2B"}, {"3", 10.0004, 20.0, 3.0, "PC", "2C"}, {"4", 90.0, 90.0, 4.0, "PT", "2D"})
                               doc.SendCommand("(ValDatPtEd) ")
                               Dim red = Function(r As DataGridViewRow, c As Integer) r.Cells(c).Style.ForeColor = Color.Red
                               Dim rows = Grid.Rows.Cast(Of DataGridViewRow)().ToDictionary(Function(r) CStr(r.Cells(6).Value))
                               Assert.True(red(rows("2A"), 0) AndAlso red(rows("2B"), 0))
                               Assert.False(red(rows("2C"), 0) OrElse red(rows("2D"), 0))
                               Assert.True(red(rows("2A"), 1) AndAlso red(rows("2A"), 2) AndAlso red(rows("2C"), 1))
                               Assert.False(red(rows("2B"), 1) OrElse red(rows("2D"), 2))
                           End Sub)
    End Sub

End Class
