Imports System
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' Each LISP-callable entry below unpacks its ResultBuffer in argument order and forwards to a
''' plain overload, which works on the globals gTabpt, gss and gLthPt that SetLthPt creates.
''' </summary>
<ProgId("Application_NET.Application")> _
Public Class Application

    Private gfbk As System.Windows.Forms.DataGridView

    <LispFunction("InitPtEd")> _
    Public Sub InitPtEd(ByVal rbArgs As ResultBuffer)

        Me.InitPtEd()

    End Sub

    Public Sub InitPtEd()

        ' Any error from IniEditPt is ignored, including gTabpt still being Nothing because
        ' SetLthPt has not yet run.
        On Error Resume Next

        gTabpt.IniEditPt()

    End Sub

    <LispFunction("ValDatPtEd")> _
    Public Sub ValDatPtEd(ByVal rbArgs As ResultBuffer)

        ValData()

    End Sub

    Public Sub ValDatPtEd()

        ValData()

    End Sub

    ''' <summary>
    ''' Each global form is disposed and reset to Nothing so SetLthPt can rebuild all of them;
    ''' gTabpt is closed first only while it is visible.
    ''' </summary>
    Private Sub CloseForms()

        If gFrmBlkPt IsNot Nothing Then
            gFrmBlkPt.Dispose()
            gFrmBlkPt = Nothing
        End If
        If gFrmLinPt IsNot Nothing Then
            gFrmLinPt.Dispose()
            gFrmLinPt = Nothing
        End If
        If gTabpt IsNot Nothing Then
            If gTabpt.Visible Then
                gTabpt.Close()
            End If
            gTabpt.Dispose()
            gTabpt = Nothing
        End If
        If gfrmDelptOpt IsNot Nothing Then
            gfrmDelptOpt.Dispose()
            gfrmDelptOpt = Nothing
        End If

    End Sub

    <LispFunction("SetLthPt")> _
    Public Sub SetLthPt(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim lthp As Long
            Dim args() As TypedValue = rbArgs.AsArray
            ' Value is an Object and is converted to Long on assignment; for example, (SetLthPt
            ' 25) sizes the table to 25 rows.
            lthp = args(0).Value
            Me.SetLthPt(lthp)
        End If

    End Sub

    Public Sub SetLthPt(ByRef lthp As Long)

        ' The order matters: old forms go first, then new forms are built, then gss is taken from
        ' the new Tabpt before rows are added to it.
        CloseForms()

        'inizializzazione form 
        gfrmDelptOpt = New DelptOpt
        gFrmLinPt = New FrmLinPt
        gFrmBlkPt = New FrmBlkPt

        gTabpt = New Tabpt
        ' gss must be re-read here, or later cell calls would reach the grid of the disposed
        ' Tabpt.
        gss = gTabpt.gss

        'crea lo spazio alle righe
        gLthPt = lthp

        Dim i As Integer
        For i = 1 To lthp
            gss.Rows.Add()
        Next

        HeaderRowsNum()

    End Sub

    <LispFunction("NumCellEdPt")> _
    Public Sub NumCellEdPt(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim args() As TypedValue = rbArgs.AsArray
            ' Arguments arrive as row, column, value; the value is converted to Double here and to
            ' String in TxtCellEdPt.
            Dim Row As Integer = args(0).Value
            Dim Col As Integer = args(1).Value
            Dim Number As Double = args(2).Value
            SetCellValue(Row, Col, Number)
        End If

    End Sub

    Public Sub NumCellEdPt(ByRef Row As Integer, ByRef Col As Integer, ByRef Number As Double)

        SetCellValue(Row, Col, Number)

    End Sub

    <LispFunction("TxtCellEdPt")> _
      Public Sub TxtCellEdPt(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim args() As TypedValue = rbArgs.AsArray
            Dim Row As Integer = args(0).Value
            Dim Col As Integer = args(1).Value
            Dim Text As String = args(2).Value
            SetCellValue(Row, Col, Text)
        End If

    End Sub

    Public Sub TxtCellEdPt(ByRef Row As Integer, ByRef Col As Integer, ByRef Text As String)

        SetCellValue(Row, Col, Text)

    End Sub

    Public Sub BackGCell(ByRef Row As Integer, ByRef Terrp As Boolean)

        Module1.BackGCell(Row, Terrp)

    End Sub

    <LispFunction("BackGC")> _
    Public Sub BackGC(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim args() As TypedValue = rbArgs.AsArray
            Dim Row As Integer = args(0).Value
            Dim Terrp As Boolean = args(1).Value
            Me.BackGCell(Row, Terrp)
        End If

    End Sub

    Public Sub BackGC(ByRef Row As Integer, ByRef Terrp As Boolean)

        Me.BackGCell(Row, Terrp)

    End Sub

    <LispFunction("InitShowEdPt")> _
      Public Sub InitShowEdPt(ByVal rbArgs As ResultBuffer)

        Me.InitShowEdPt()

    End Sub

    Public Sub InitShowEdPt()

        ' Row headers are renumbered before showing, and the AutoCAD main window becomes the
        ' owner, so the table stays above it.
        HeaderRowsNum()
        gTabpt.Show(GetAcadWindow(CType(cadApp.HWND, IntPtr)))

    End Sub

    <LispFunction("ShowEdPt")> _
    Public Sub ShowEdPt(ByVal rbArgs As ResultBuffer)

        Me.ShowEdPt()

    End Sub

    Public Sub ShowEdPt()

        ' If gTabpt is Nothing or Show fails, a message box appears and the error is cleared
        ' instead of reaching AutoCAD.
        On Error GoTo L0

        gTabpt.Show(GetAcadWindow(CType(cadApp.HWND, IntPtr)))

        Exit Sub

L0:
        MsgBox("Error cargando caja de diálogo editor de puntos: ", MsgBoxStyle.OkOnly, "Editor de puntos")
        Err.Clear()

    End Sub

    Public Sub UnloadEdPt()

        gTabpt.Close()

    End Sub

    ''' <summary>
    ''' Column 7 of rows 1 to gLthPt is scanned, and the first 1-based row whose value equals Handle
    ''' is returned, or -1 when none matches.
    ''' </summary>
    Public Function GetRowFromHandle(ByRef Handle As String) As Integer

        Dim Ret As Integer = -1

        For i = 1 To gLthPt
            If GetValueCell(i, 7) = Handle Then
                Ret = i
                Exit For
            End If
        Next

        GetRowFromHandle = Ret

    End Function

    <LispFunction("SelRowPt")> _
    Public Sub SelRowPt(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim args() As TypedValue = rbArgs.AsArray
            Dim Handle As String = args(0).Value
            Dim ClearSel As Short = args(1).Value
            Me.SelRowPt(Handle, ClearSel)
        End If

    End Sub

    Public Sub SelRowPt(ByRef Handle As String, ByRef ClearSel As Short)

        Dim nrow As Integer
        nrow = GetRowFromHandle(Handle)

        If nrow <> -1 Then
            ' A ClearSel of 1 deselects every row first; any other value adds the match to the
            ' current selection.
            If ClearSel = 1 Then
                For i = 0 To gLthPt - 1
                    gss.Rows(i).Selected = False
                Next
                ' Rows are 0-based while GetRowFromHandle is 1-based, so a handle found in row 4
                ' selects grid row 3.
                gss.Rows(nrow - 1).Selected = True
            Else
                gss.Rows(nrow - 1).Selected = True
            End If
        End If

    End Sub

    <LispFunction("SetValPBar")> _
   Public Sub SetValPBar(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim args() As TypedValue = rbArgs.AsArray
            Dim Val As Integer = args(0).Value
            Me.SetValPBar(Val)
        End If

    End Sub

    Public Sub SetValPBar(ByRef Val_Renamed As Integer)

        ' A WinForms ProgressBar throws ArgumentOutOfRangeException when the value lies outside
        ' Minimum to Maximum, so the range must be set first.
        gTabpt.ProgressBar1.Value = Val_Renamed

    End Sub

    <LispFunction("SetMinMaxValPBar")> _
    Public Sub SetMinMaxValPBar(ByVal rbArgs As ResultBuffer)

        If rbArgs <> Nothing Then
            Dim args() As TypedValue = rbArgs.AsArray
            Dim MinVal As Integer = args(0).Value
            Dim MaxVal As Integer = args(1).Value
            Me.SetMinMaxValPBar(MinVal, MaxVal)
        End If

    End Sub

    Public Sub SetMinMaxValPBar(ByRef MinVal As Integer, ByRef MaxVal As Integer)

        gTabpt.ProgressBar1.Minimum = MinVal
        ' A MaxVal of 0 or less leaves Maximum unchanged while Minimum is still set; for example,
        ' (SetMinMaxValPBar 0 0) changes only Minimum.
        If MaxVal > 0 Then
            gTabpt.ProgressBar1.Maximum = MaxVal
        End If

    End Sub

    <LispFunction("SetTopRow")> _
    Public Sub SetTopRow(ByVal rbArgs As ResultBuffer)

        Me.SetTopRow()

    End Sub

    Public Sub SetTopRow()

        ' The count check avoids an index error on an empty grid, and rows already selected stay
        ' selected.
        If gss.Rows.Count <> 0 Then
            gss.Rows(0).Selected = True
        End If

    End Sub

    Public Sub UnHideEdPt()

        ' Visibility is restored without passing an owner, unlike InitShowEdPt and ShowEdPt.
        gTabpt.Visible = True

    End Sub

End Class

Public Class Class2
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

    End Function

End Class
