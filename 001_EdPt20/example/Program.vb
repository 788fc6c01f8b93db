' Plays the CAD host's part for the point-table editor, and no more: it starts the AutoCAD
' stand-in with a few survey points (with their number and description texts) in its drawing,
' loads the plug-in's <LispFunction>s as the host's NETLOAD does, sends the LISP calls of a host
' session, prints what reached the drawing, and leaves the point table open for a user.
Imports Autodesk.AutoCAD.Interop

Module Program

    Sub Main()
        Dim acad As New AcadApplication()
        Dim doc As AcadDocument = acad.ActiveDocument
        doc.Layers.Add("PUNTOS")
        Dim points(,) As Object = {{"1", 100.0, 200.0, 10.0, "PI"}, {"2", 150.5, 210.25, 11.5, "PST"}, {"3", 100.0, 200.0, 10.0, "PI"}, {"12", 180.0, 260.0, 12.0, "BM"}}
        Dim n As Integer = points.GetLength(0)
        doc.Lisp.NetLoad(GetType(EdPt20.Application).Assembly)
        doc.SendCommand("(SetLthPt " & n & ") (InitPtEd) ")
        For r As Integer = 1 To n
            Dim xyz() As Double = {points(r - 1, 1), points(r - 1, 2), points(r - 1, 3)}
            Dim pt = doc.ModelSpace.AddPoint(xyz)
            pt.Layer = "PUNTOS"
            Dim numText = doc.ModelSpace.AddText(points(r - 1, 0), New Double() {xyz(0) + 1, xyz(1) + 1, xyz(2)}, 1)
            Dim descText = doc.ModelSpace.AddText(points(r - 1, 4), New Double() {xyz(0) + 1, xyz(1) - 1, xyz(2)}, 1)
            pt.SetXData(New Short() {1001, 1000, 1000, 1005, 1005}, New Object() {"CVL_PUNTO", points(r - 1, 0), points(r - 1, 4), numText.Handle, descText.Handle})
            doc.SendCommand(String.Format(Globalization.CultureInfo.InvariantCulture,
                "(TxtCellEdPt {0} 1 ""{1}"") (NumCellEdPt {0} 2 {2}) (NumCellEdPt {0} 3 {3}) (NumCellEdPt {0} 4 {4}) (TxtCellEdPt {0} 5 ""{5}"") (TxtCellEdPt {0} 6 ""PUNTOS"") (TxtCellEdPt {0} 7 ""{6}"") (TxtCellEdPt {0} 8 ""0"") ",
                r, points(r - 1, 0), xyz(0), xyz(1), xyz(2), points(r - 1, 4), pt.Handle))
        Next
        doc.SendCommand("(SetMinMaxValPBar 0 " & n & ") (SetValPBar " & n & ") (SetTopRow) (InitShowEdPt) ")
        Console.WriteLine("Point table open with " & n & " points; drawing holds " & doc.ModelSpace.Count & " entities.")
        Dim table As System.Windows.Forms.Form = System.Windows.Forms.Application.OpenForms("Tabpt")
        If Environment.GetEnvironmentVariable("EDPT_EXAMPLE_CLOSE") <> "" Then table.Close() : Return
        System.Windows.Forms.Application.Run(table)
        Console.WriteLine("Drawing holds " & doc.ModelSpace.Count & " entities; commands sent: " & String.Join(" | ", doc.CommandLog))
    End Sub

End Module
