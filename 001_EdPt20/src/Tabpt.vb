Partial Public Class Tabpt
    Inherits System.Windows.Forms.Form

    Const pi As Double = 3.14159265358979

    Dim gDragStart As Boolean 'variables de dragging
    Dim gDragStartRow1 As Integer
    Dim gDragStartRow2 As Integer

    Dim gbInsertRange As Boolean 'indica si se insertan filas o celdas en Drop
    Dim gbShowRows As Boolean 'indica primera selección en los servicios públicos de selección

    Private WithEvents gAgModified As Autodesk.AutoCAD.Interop.AcadApplication

    Private WithEvents gAcadDoc As Autodesk.AutoCAD.Interop.AcadDocument

    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' ANSI entry point: writes the short 8.3 form of the path into the caller's buffer and returns
    ''' its length without the terminating null, or 0 on failure.
    ''' </summary>
    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    ''' <summary>
    ''' Turns a long file name into its short 8.3 form, so a path containing spaces reaches
    ''' Process.Start as a single command-line argument without quoting. ExpHcalc uses it for both
    ''' viewer launches.
    ''' </summary>
    Private Function GetDosPath(ByRef LongPath As String) As String
        'http://support.microsoft.com/default.aspx?scid=kb;EN-US;185476
        Dim iLen As Integer
        Dim lRet As Integer
        Dim sShortPath As String
        ' Room for every character of the long path plus the terminating null.
        iLen = Len(LongPath) + 1
        sShortPath = New String(Chr(0), iLen)
        lRet = GetShortPathName(LongPath, sShortPath, iLen)
        ' lRet is the number of characters written, so this trims the unused part of the buffer;
        ' on failure lRet is 0 and the result is an empty string.
        GetDosPath = Strings.Left(sShortPath, lRet)
    End Function

    Private Sub bsort_Click()
        SortOpt()
    End Sub

    ''' <summary>
    ''' Closing raises Tabpt_FormClosed, which offers to write pending edits to the drawing.
    ''' </summary>
    Private Sub accept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Accept.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ascending sort on the number column, skipped when the table is empty. ValData and
    ''' DelPtNumRep depend on it to bring equal numbers next to each other.
    ''' </summary>
    Public Sub sortnumb() 'ordena por nombre
        If gLthPt = 0 Then Exit Sub
        gss.Sort(Me.gss.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Orders rows with XYZComparer so that points with equal coordinates become neighbours, which
    ''' the duplicate scans in ValData and DelPtCoordRep rely on.
    ''' </summary>
    Public Sub sortcoord() 'ordena por coordenadas
        If gLthPt = 0 Then Exit Sub
        gss.Sort(New XYZComparer(SortOrder.None)) 'llamar después de sort rows
    End Sub

    ''' <summary>
    ''' Paints duplicates red and sets gbPtNumRep and gbPtCoordRep. Each check sorts the grid so
    ''' duplicates sit together, then walks runs of equal neighbours. The grid is left sorted by
    ''' number, so callers that want the user's order call SortOpt afterwards. Colors are only added
    ''' here and never cleared, so callers reset foregrounds to black first.
    ''' </summary>
    Public Sub ValData()

        Dim nn As Short, n As Short, i As Short
        Dim sPtNomx As String = "" 'mensaje para pto repetidos general
        Dim nnr As Short
        Dim sNum As String
        Dim csx As Double, csy As Double
        Dim j As Integer, k As Integer

        ' Cleared so that the sorts and the red marking below start with no rows selected.
        For Each row As DataGridViewRow In Me.gss.Rows 'deselecciona todas las filas
            row.Selected = False
        Next

        Call Me.sortcoord() 'ordena por coordenadas

        'marca repetidos por coordenadas
        csx = GetValueCell(1, 2)
        csy = GetValueCell(1, 3)
        nnr = 0
        nn = 0

        ' Coordinate pass. csx and csy hold the first row of the current run, so each following
        ' row is compared against that row, not against its neighbour. X values 10.0000, 10.0004
        ' and 10.0008 with the same Y form one run of three, and nn grows by 3: two inside the
        ' loop and one for the run start.
        For i = 1 To gLthPt
            n = i
            ' Advances i over following rows whose X and Y both lie within 0.001 of the run start;
            ' Z is not compared.
            Do While i < gLthPt AndAlso Math.Abs(csx - GetValueCell(i + 1, 2)) < 0.001 AndAlso Math.Abs(csy - GetValueCell(i + 1, 3)) < 0.001
                i = i + 1
                nn = nn + 1
            Loop

            ' A run of more than one row: the X and Y cells of every row in it turn red. The extra
            ' count here covers the run's first row.
            If n <> i Then
                For j = n - 1 To i - 1
                    gss.Rows(j).Cells(1).Style.ForeColor = Color.Red
                    gss.Rows(j).Cells(2).Style.ForeColor = Color.Red
                Next
                nn = nn + 1
            End If

            ' Seeds the next run with the row after the last one consumed, when such a row exists.
            If i + 1 <= gLthPt Then
                csx = GetValueCell(i + 1, 2)
                csy = GetValueCell(i + 1, 3)
            End If
        Next

        'marca repetidos por nombre
        Call Me.sortnumb() 'ordena números de punto de manera ascendente
        ' Name pass, using the same run logic on trimmed numbers after sorting by number.
        sNum = Trim(GetValueCell(1, 1))
        For i = 1 To gLthPt
            n = i
            ' The comparison ignores case and surrounding spaces, so 'P1' and ' p1' match. A blank
            ' number never starts a run, so empty numbers are not reported as duplicates.
            Do While i < gLthPt AndAlso StrComp(sNum, "") <> 0 AndAlso StrComp(sNum, Trim(GetValueCell(i + 1, 1)), vbTextCompare) = 0
                i = i + 1
                nnr = nnr + 1
            Loop

            If n <> i Then
                For k = n - 1 To i - 1
                    gss.Rows(k).Cells(0).Style.ForeColor = Color.Red
                Next k
                nnr = nnr + 1
            End If

            If i + 1 <= gLthPt Then sNum = Trim(GetValueCell(i + 1, 1))
        Next i

        ' Both flags are reset on every call, so they always describe the latest validation.
        ' DelDatPt reads them to decide whether to offer duplicate removal.
        gbPtNumRep = False
        gbPtCoordRep = False
        If nnr <> 0 Then gbPtNumRep = True : sPtNomx = "Existen " & Str(nnr) & " números de punto repetidos. "
        If nn <> 0 Then
            gbPtCoordRep = True
            If nnr <> 0 Then
                sPtNomx = sPtNomx & Str(nn) & " puntos con coordenadas repetidas."
            Else
                sPtNomx = "Existen " & Str(nn) & " puntos con coordenadas repetidas."
            End If
        End If
        ' A single warning combines both counts; nothing is shown when the table has no
        ' duplicates.
        If (nn <> 0) Or (nnr <> 0) Then MsgBox(sPtNomx, MsgBoxStyle.Exclamation, "Editor de Puntos")

    End Sub

    ''' <summary>
    ''' Sets up shared state once the grid has been filled. It totals columns and rows for sizing,
    ''' sets the default sort by number ascending, selects the first cell, turns the update button
    ''' off with no pending edits, then binds cadApp and cadDoc to the running AutoCAD. On Error
    ''' Resume Next lets each step fail without stopping the rest, for example selecting row 0 of an
    ''' empty grid.
    ''' </summary>
    Public Sub IniEditPt()
        On Error Resume Next

        Dim nHeight As Integer
        Dim i As Short, nWidth As Short

        ' Matches the eight grid columns, including the hidden handle and tag columns.
        gMaxCol = 8
        gAcadVer = 2000

        ' Only the six visible columns are summed; the handle and tag columns are hidden.
        nWidth = 0
        For i = 0 To 5
            nWidth = nWidth + gss.Columns(i).Width
        Next
        sswidth = nWidth

        nHeight = 0
        For i = 1 To gLthPt
            nHeight = nHeight + gss.Rows(i - 1).Height
        Next
        sswidth = nHeight

        ' ssmaxheight is the total row height capped at 4800. For example, 300 rows of 22 pixels
        ' give 6600, so it becomes 4800, while 100 such rows give 2200.
        If sswidth < 4800 Then
            ssmaxheight = sswidth
        Else
            ssmaxheight = 4800
        End If

        ' Default order applied by SortOpt: by number, ascending.
        sortmode = Sortvar.optsortnumb
        ascend = True

        gss.Rows(0).Cells(0).Selected = True
        ' Stays off until gss_CellValidating records a real change.
        ToolStrip1.Items("ActualPt").Enabled = False
        gModified = False
        ' GetObject with no path attaches to an AutoCAD instance that is already running; it does
        ' not start one and raises an error if none is found.
        cadApp = GetObject(, "AutoCAD.Application.21")
        cadDoc = cadApp.ActiveDocument

    End Sub

    ''' <summary>
    ''' DelLines and DelBlks each remove the last group drawn or inserted, held in gSelLinPt and
    ''' gSelBlkPt. They therefore start disabled and are disabled again after use.
    ''' </summary>
    Private Sub Tabpt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ToolStrip1.Items("DelLines").Enabled = False
        ToolStrip1.Items("DelBlks").Enabled = False
    End Sub

    Private Sub Tabpt_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Reapplies the user's chosen order from sortmode and ascend. The number, X and Y columns
    ''' follow ascend; Z always sorts ascending, and the XY and description orders use comparers and
    ''' take no direction here.
    ''' </summary>
    Private Sub SortOpt()
        If gLthPt = 0 Then Exit Sub

        Dim optsort1 As System.ComponentModel.ListSortDirection

        If ascend Then
            optsort1 = System.ComponentModel.ListSortDirection.Ascending
        Else
            optsort1 = System.ComponentModel.ListSortDirection.Descending
        End If

        Select Case sortmode
            Case Sortvar.optsortnumb
                gss.Sort(Me.gss.Columns(0), optsort1)
            Case Sortvar.optsortcoordx
                gss.Sort(Me.gss.Columns(1), optsort1)
            Case Sortvar.optsortcoordy
                gss.Sort(Me.gss.Columns(2), optsort1)
            Case Sortvar.optsortcoordxy
                gss.Sort(New XYComparer(SortOrder.None))
            Case Sortvar.optsortcoordz
                gss.Sort(Me.gss.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
            Case Sortvar.optsortdesc
                gss.Sort(New DescComparer(SortOrder.None))
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the form has closed. If gModified is set, the user may still write edits with
    ''' EditDatPt. Errors are shown in a message instead of escaping the close event.
    ''' </summary>
    Private Sub Tabpt_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed

        Dim retc As Short

        On Error GoTo Err_Form_Unload

        If gModified Then
            retc = MsgBox("Actualizar datos en puntos?", MsgBoxStyle.YesNo, "Editor de Puntos")
            If retc = MsgBoxResult.Yes Then EditDatPt()
        End If

        Exit Sub

Err_Form_Unload:
        MsgBox("Error cerrando editor de puntos: " & Err.Description)
        Err.Clear()

    End Sub

    Private Sub Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Help.Click
        Call HlpEdPts()
    End Sub

    Private Sub ss_EndRecalc(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


    End Sub

    ''' <summary>
    ''' All toolbar items share this handler and are told apart by Name. The separators are wired
    ''' too but match no case, so clicking them does nothing.
    ''' </summary>
    Private Sub Toolbar1_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Toolbar1_Button3.Click, ActualPt.Click, Exptab.Click, HlpEdPt.Click, SelRows.Click, InsBlkPtDesc.Click, InsBlkPtSel.Click, DelPt.Click, UnePt.Click, UnePtDesc.Click, SelPts.Click, DelBlks.Click, DelLines.Click, _Toolbar1_Button6.Click, _Toolbar1_Button9.Click, _Toolbar1_Button13.Click
        Dim Button As ToolStripItem = CType(eventSender, ToolStripItem)
        Select Case Button.Name
            Case "ActualPt" : EditDatPt()
            Case "DelPt" : DelDatPt()
            Case "UnePt" : UnePtSel()
            Case "Exptab" : ExpHcalc()
            Case "HlpEdPt" : HlpEdPts()
            Case "UnePtDesc" : UnePtsDesc()
            Case "InsBlkPtSel" : InsBlkPtsSel()
            Case "InsBlkPtDesc" : InsBlkPtsDesc()
            Case "SelRows" : ShowPtsFromRows()
            Case "SelPts" : ShowRowsFromPts()
            Case "DelLines" : DelLinesPt()
            Case "DelBlks" : DelBlksPt()
        End Select
    End Sub

    ''' <summary>
    ''' Takes 1-based row and column numbers and selects that single cell after deselecting every
    ''' selected row.
    ''' </summary>
    Private Sub SetActiveCell(ByVal nRow As Integer, ByVal nCol As Integer)
        Dim row As DataGridViewRow

        For Each row In gss.SelectedRows 'deselecciona todas las filas
            row.Selected = False
        Next

        gss.Rows(nRow - 1).Cells(nCol - 1).Selected = True

    End Sub

    ''' <summary>
    ''' Writes every row whose hidden tag column (column 8) holds 1 back to its AutoCAD point. It
    ''' updates the coordinates, the layer, and the number and description stored in XData. It also
    ''' updates the two texts whose handles sit in that XData: they get the new strings and move
    ''' with the point. Afterwards colors, duplicate flags, sort order and selection are rebuilt and
    ''' the pending-edit state is cleared.
    ''' </summary>
    Private Sub EditDatPt()
        On Error Resume Next

        Dim dx As Double, dy As Double, dz As Double
        Dim i As Integer
        Dim XYZPt(2) As Double, XYZPtOffset(2) As Double
        Dim AcadPt As Autodesk.AutoCAD.Interop.Common.AcadPoint
        Dim Pt As Object
        Dim Ttx As Autodesk.AutoCAD.Interop.Common.AcadText
        Dim objP, objT

        ' There is nothing to write unless gss_CellValidating has recorded a change since the last
        ' update.
        If gModified = False Then
            MsgBox("No hay datos que hayan sido modificados", MsgBoxStyle.Exclamation, "Editor de Puntos")
            Exit Sub
        End If

        For i = 1 To gLthPt
            ' gss_CellValidating sets this flag to 1 when a cell really changes, so untouched rows
            ' are skipped. Column 7 holds the point's handle.
            If GetValueCell(i, 8) = 1 Then
                ' A handle that no longer resolves skips the row, so no other point gets its data.
                AcadPt = Nothing
                AcadPt = cadApp.ActiveDocument.HandleToObject(GetValueCell(i, 7))
                If AcadPt Is Nothing Then Continue For

                Call SetActiveCell(i, 1) 'con row argument
                ' Rows whose number cell is painted LightSalmon keep their data under the
                ' CVL_PT_PROY application name, the others under CVL_PUNTO. The arrays read here
                ' are edited and written back whole by SetXData below.
                If gss.Rows(i - 1).Cells(0).Style.BackColor = Color.LightSalmon Then
                    AcadPt.GetXData("CVL_PT_PROY", objP, objT)
                Else
                    AcadPt.GetXData("CVL_PUNTO", objP, objT)
                End If

                XYZPt(0) = GetValueCell(i, 2)
                XYZPt(1) = GetValueCell(i, 3)
                XYZPt(2) = GetValueCell(i, 4)

                ' Read before the point is moved, so that dx, dy and dz give the offset of the
                ' edit.
                Pt = AcadPt.Coordinates

                ' Offset from the drawn point to the edited values. Example: a point at (100, 200,
                ' 0) edited to (105, 198, 0) gives dx 5, dy -2 and dz 0, so a text at (101, 201,
                ' 0) moves to (106, 199, 0) and keeps its place beside the point.
                dx = (XYZPt(0) - Pt(0))
                dy = (XYZPt(1) - Pt(1))
                dz = (XYZPt(2) - Pt(2))

                ' XData slot 1 holds the point number, without PadTextNum's padding, and slot 3
                ' the handle of the text showing it; a handle of "0" means the point has no such
                ' text.
                objT(1) = Trim(GetValueCell(i, 1))
                If objT(3) <> "0" Then
                    Ttx = cadApp.ActiveDocument.HandleToObject(objT(3))
                    Ttx.TextString = objT(1)
                    Pt = Ttx.InsertionPoint
                    ' Texts move only when a coordinate changed; an edit to the number or
                    ' description alone leaves them in place.
                    If dx <> 0 Or dy <> 0 Or dz <> 0 Then
                        XYZPtOffset(0) = Pt(0) + dx
                        XYZPtOffset(1) = Pt(1) + dy
                        XYZPtOffset(2) = Pt(2) + dz

                        Ttx.Move(Ttx.InsertionPoint, XYZPtOffset)
                    End If
                End If

                ' Slot 2 holds the description, stored and shown in upper case; slot 4 is the
                ' handle of the text showing it.
                objT(2) = UCase(GetValueCell(i, 5))
                If objT(4) <> "0" Then
                    Ttx = cadApp.ActiveDocument.HandleToObject(objT(4))
                    Ttx.TextString = UCase(GetValueCell(i, 5))
                    Pt = Ttx.InsertionPoint
                    If dx <> 0 Or dy <> 0 Or dz <> 0 Then
                        XYZPtOffset(0) = Pt(0) + dx
                        XYZPtOffset(1) = Pt(1) + dy
                        XYZPtOffset(2) = Pt(2) + dz

                        Ttx.Move(Ttx.InsertionPoint, XYZPtOffset)
                    End If
                End If

                ' The layer is written only when the name differs, using a case-sensitive
                ' comparison.
                If StrComp(AcadPt.Layer, CStr(GetValueCell(i, 6))) <> 0 Then AcadPt.Layer = GetValueCell(i, 6)
                ' Coordinates are set after the texts have moved, because their offset was
                ' computed from the old position.
                AcadPt.Coordinates = XYZPt
                ' Writes back the XData arrays with the new number and description.
                AcadPt.SetXData(objP, objT)
            End If
        Next

        ' SelectAll followed by a black foreground clears every red mark, including those on rows
        ' that were not edited, so ValData can repaint only the current duplicates.
        gss.SelectAll()
        For Each cell As DataGridViewCell In gss.SelectedCells 'pone with unmodified color
            cell.Style.ForeColor = Color.Black
        Next

        ' ValData leaves the grid sorted by number; SortOpt restores the user's order, and
        ' SetActiveCell replaces the select-all.
        Call ValData()
        Call SortOpt()
        SetActiveCell(1, 1)

        ' Nothing is pending now, so the update button and gModified are reset, and cadApp.Update
        ' redraws the drawing.
        ToolStrip1.Items("ActualPt").Enabled = False
        gModified = False
        cadApp.Update()
    End Sub

    ''' <summary>
    ''' Copies the six visible columns of every row, not only the selected ones, into a
    ''' SpreadsheetGear workbook, starting at the top-left cell with no header row. It saves the
    ''' workbook in the format matching the chosen extension and opens it in Excel. If any step
    ''' fails, it tries the SpreadsheetGear viewer in the application folder instead, and finally
    ''' shows a warning.
    ''' </summary>
    Private Sub ExpHcalc()
        Dim wb As New SpreadsheetGear.Windows.Forms.WorkbookView()
        Dim sFileName As String
        Dim Res As DialogResult
        Dim dtw As Integer
        Dim rowdt As DataGridViewRow
        Dim n As Integer
        Dim sExtension As String

        Dim diagfilesave As SaveFileDialog = New SaveFileDialog

        ' The WorkbookView stays locked while its workbook is filled and saved; Finally releases
        ' the lock on every path, including a cancelled dialog.
        wb.GetLock()

        Try
            diagfilesave.FileName = ""
            diagfilesave.Filter = "Microsoft Excel Workbook (*.xlsx)|*.xlsx|Microsoft Excel 97-2003 (*.xls)|*.xls|Unicode Text (*.txt)|*.txt|CSV (Texto delimitado por comas)(*.csv)|*.csv"
            diagfilesave.FilterIndex = 0

            dtw = 0
            Res = diagfilesave.ShowDialog

            If Res = System.Windows.Forms.DialogResult.OK Then
                For Each rowdt In gss.Rows
                    For n = 0 To 5
                        wb.ActiveWorksheet.Cells(dtw, n).Value = rowdt.Cells(n).Value
                    Next
                    dtw = dtw + 1
                Next

                ' The extension typed or chosen in the dialog, not FilterIndex, picks the file
                ' format.
                sExtension = IO.Path.GetExtension(diagfilesave.FileName)

                Select Case LCase(sExtension)
                    Case ".xlsx" : wb.ActiveWorkbook.SaveAs(diagfilesave.FileName, SpreadsheetGear.FileFormat.OpenXMLWorkbook)
                    Case ".txt" : wb.ActiveWorkbook.SaveAs(diagfilesave.FileName, SpreadsheetGear.FileFormat.UnicodeText)
                    Case ".csv" : wb.ActiveWorkbook.SaveAs(diagfilesave.FileName, SpreadsheetGear.FileFormat.CSV)
                    Case ".xls" : wb.ActiveWorkbook.SaveAs(diagfilesave.FileName, SpreadsheetGear.FileFormat.Excel8)
                End Select
                ' The short path reaches Excel as one argument. If Excel can't be started, the
                ' Catch below tries the SpreadsheetGear viewer.
                Process.Start("Excel.exe", GetDosPath(diagfilesave.FileName))
            End If

        Catch
            ' Reached from any exception in the export, not only a failed Excel launch; the nested
            ' Catch turns a second failure into a warning.
            Try
                Process.Start(My.Application.Info.DirectoryPath & "\" & "SpreadsheetGearForWindows.exe", GetDosPath(diagfilesave.FileName))
            Catch
                MessageBox.Show("Error abriendo archivo " & diagfilesave.FileName, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Finally
            wb.ReleaseLock()
        End Try

    End Sub

    Private Sub HlpEdPts()
        System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & "civilcad.chm", HelpNavigator.TopicId, "20")
    End Sub

    ''' <summary>
    ''' Deletes points from the drawing and from the grid. With no duplicates flagged, or with
    ''' gDelPtOpt 0 or its bit 4 set after gfrmDelptOpt closes, it deletes the selected rows' points
    ''' together with their texts. It runs DelPtCoordRep for gDelPtOpt's bit 1 and DelPtNumRep for
    ''' its bit 2. Afterwards duplicates are re-marked and rows renumbered, and the form closes
    ''' once no points remain.
    ''' </summary>
    Private Sub DelDatPt()
        On Error Resume Next

        Dim RetVal As Short
        Dim i As Integer
        Dim nXd As Short
        Dim pt1 As Autodesk.AutoCAD.Interop.Common.AcadPoint
        Dim txx As Autodesk.AutoCAD.Interop.Common.AcadText
        Dim objP, objT As Object
        Dim row As DataGridViewRow
        Dim cell As DataGridViewCell
        Dim bDelRows As Boolean

        ' Reset so that the plain selected-rows path is used when the options dialog is not shown.
        gDelPtOpt = 0

        ' The duplicate flags come from the last ValData call; only then is gfrmDelptOpt shown,
        ' and a false gbAccept afterwards cancels the whole deletion.
        If gbPtNumRep = True Or gbPtCoordRep = True Then

            gfrmDelptOpt.ShowDialog(Me)

            If gbAccept = False Then Exit Sub

        End If

        ' The selected rows go unless only repeats were chosen. Plain deletion needs whole rows
        ' selected through the row headers.
        bDelRows = gDelPtOpt = 0 Or (gDelPtOpt And 4) <> 0
        If (gDelPtOpt And 3) = 0 Then
            If gss.SelectedRows.Count = 0 Then
                MsgBox("No hay filas seleccionadas. Indique filas seleccionando" & Chr(13) & "el número correspondiente en la primera columna.",
                             MsgBoxStyle.Exclamation, "Editor de Puntos")
                Exit Sub
            End If
        End If

        RetVal = MsgBox("Los puntos seleccionados serán " & Chr(13) & "eliminados en el dibujo. Continuar?", _
                MsgBoxStyle.YesNo, "Editor de puntos")
        If RetVal = MsgBoxResult.No Then Exit Sub

        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = gss.SelectedRows.Count

        If bDelRows Then
            For Each row In gss.SelectedRows 'Elimina puntos seleccionados
                ProgressBar1.Value = i
                ' Row.Index is 0-based, so adding 1 gives the row number passed together with
                ' column 7, the handle column.
                pt1 = cadApp.ActiveDocument.HandleToObject(GetValueCell(row.Index + 1, 7))

                If row.Cells(0).Style.BackColor = Color.LightSalmon Then
                    pt1.GetXData("CVL_PT_PROY", objP, objT)
                Else
                    pt1.GetXData("CVL_PUNTO", objP, objT)
                End If

                ' Entries from index 2 on whose type code is 1005 carry handles of the point's
                ' texts. Each handle other than "0" is resolved and that text deleted before the
                ' point itself.
                For nXd = 2 To UBound(objP)
                    If objP(nXd) = 1005 Then
                        If objT(nXd) <> "0" Then
                            Err.Clear()
                            txx = cadApp.ActiveDocument.HandleToObject(objT(nXd))
                            If Err.Number = 0 Then
                                ' gAcadVer is 2000 after IniEditPt, so Delete is the call taken.
                                If gAcadVer = 14 Then txx.Erase() Else txx.Delete()
                            End If
                        End If
                    End If
                Next nXd

                If gAcadVer = 14 Then pt1.Erase() Else pt1.Delete()

            Next row

        End If

        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = gss.SelectedRows.Count
        i = 0

        ' Grid rows are removed after their drawing objects, keeping gLthPt and sswidth in step
        ' with the grid.
        If bDelRows Then
            For Each row In gss.SelectedRows  'Elimina filas
                ProgressBar1.Value = i
                sswidth = sswidth - GetRowHeight(row.Index + 1)
                gLthPt = gLthPt - 1
                gss.Rows.Remove(row)
            Next
        End If

        ProgressBar1.Value = 0

        ' Coordinate duplicates are removed before number duplicates, so a point duplicated both
        ' ways is taken out by the first pass and not looked up again.
        If gDelPtOpt And 1 Then Call DelPtCoordRep()
        If gDelPtOpt And 2 Then Call DelPtNumRep()

        ' With rows left, red marks are cleared and ValData repaints any duplicates that remain.
        ' Only the duplicate path reapplies the user's sort, since its removal passes re-sorted
        ' the grid.
        If gLthPt <> 0 Then 'elimina errores
            gss.SelectAll()
            For Each cell In gss.SelectedCells
                cell.Style.ForeColor = Color.Black
            Next

            Call ValData()
            If gDelPtOpt <> 0 Then Call SortOpt()

        End If
        SetActiveCell(1, 1)

        cadApp.Update()

        ' Row header numbers are rebuilt because rows were removed.
        Call HeaderRowsNum() 'numera filas

        ' An empty table leaves nothing to edit, so the editor closes.
        If gLthPt = 0 Then Me.Close()

    End Sub

    ''' <summary>
    ''' Deletes every point whose X and Y lie within 0.001 of the first row of its run in coordinate
    ''' order, keeping that first row. Sorting first puts such points next to each other.
    ''' </summary>
    Private Sub DelPtCoordRep()
        On Error Resume Next

        Dim nLthPt As Integer, nLthx As Integer, nRow As Integer, nXd As Integer, csx As Double, csy As Double
        Dim AcadPt As Autodesk.AutoCAD.Interop.Common.AcadPoint
        Dim txx As Autodesk.AutoCAD.Interop.Common.AcadText
        Dim objtxt, objP As Object

        Call Me.sortcoord() 'ordena por coordenadas

        csx = GetValueCell(1, 2)
        csy = GetValueCell(1, 3)
        nLthx = 0
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = gLthPt

        For nLthPt = 1 To gLthPt
            ProgressBar1.Value = nLthPt

            nRow = nLthPt + 1
            ' nRow stays on the same index after each removal, because RemoveAt shifts the next
            ' row into it. Example: rows 5, 6 and 7 share X and Y. Row 6 is deleted, old row 7
            ' becomes row 6 and is tested and deleted in turn, and row 5 survives. gLthPt is
            ' decremented inside the loop, so this bound follows the shrinking grid.
            Do While nRow <= gLthPt AndAlso Math.Abs(csx - GetValueCell(nRow, 2)) < 0.001 AndAlso Math.Abs(csy - GetValueCell(nRow, 3)) < 0.001

                nLthx = nLthx + 1

                ' The XData name is chosen by the same LightSalmon rule as in EditDatPt, and the
                ' texts named by handle entries are deleted before the point.
                AcadPt = cadApp.ActiveDocument.HandleToObject(GetValueCell(nRow, 7))

                If gss.Rows(nRow - 1).Cells(0).Style.BackColor = Color.LightSalmon Then
                    AcadPt.GetXData("CVL_PT_PROY", objP, objtxt)
                Else
                    AcadPt.GetXData("CVL_PUNTO", objP, objtxt)
                End If

                For nXd = 2 To UBound(objP)
                    If objP(nXd) = 1005 Then
                        If objtxt(nXd) <> "0" Then
                            txx = cadApp.ActiveDocument.HandleToObject(objtxt(nXd))
                            If txx IsNot Nothing Then
                                If gAcadVer = 14 Then txx.Erase() Else txx.Delete()
                            End If
                        End If
                    End If
                Next nXd

                AcadPt.Delete()
                sswidth = sswidth - GetRowHeight(nRow)
                gLthPt = gLthPt - 1
                ' Drawing object, counters and grid row are removed together, so row numbers and
                ' handles stay aligned.
                gss.Rows.RemoveAt(nRow - 1)
            Loop

            ' The next run starts from the row after the kept one.
            If nLthPt + 1 < gLthPt Then
                csx = GetValueCell(nLthPt + 1, 2)
                csy = GetValueCell(nLthPt + 1, 3)
            End If
        Next nLthPt

        Call HeaderRowsNum()

        ProgressBar1.Value = 0

    End Sub

    ''' <summary>
    ''' Same removal as DelPtCoordRep, keyed on the trimmed point number compared without regard to
    ''' case after sorting by number. Rows with a blank number are never removed here.
    ''' </summary>
    Private Sub DelPtNumRep()
        On Error Resume Next

        Dim nLthPt As Integer, nLthx As Integer, nRow As Integer, nXd As Integer
        Dim AcadPt As Autodesk.AutoCAD.Interop.Common.AcadPoint
        Dim txx As Autodesk.AutoCAD.Interop.Common.AcadText
        Dim objtxt, objP As Object, str As String

        Call Me.sortnumb() 'ordena números de punto de manera ascendente

        str = Trim(GetValueCell(1, 1))
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = gLthPt

        nLthx = 0

        For nLthPt = 1 To gLthPt

            ProgressBar1.Value = nLthPt

            nRow = nLthPt + 1
            ' 'P1' and 'p1 ' count as the same number; the first row of each run is kept.
            Do While nRow <= gLthPt AndAlso StrComp(str, "") <> 0 AndAlso StrComp(str, Trim(GetValueCell(nRow, 1)), vbTextCompare) = 0

                AcadPt = cadApp.ActiveDocument.HandleToObject(GetValueCell(nRow, 7))
                If gss.Rows(nRow - 1).Cells(0).Style.BackColor = Color.LightSalmon Then
                    AcadPt.GetXData("CVL_PT_PROY", objP, objtxt)
                Else
                    AcadPt.GetXData("CVL_PUNTO", objP, objtxt)
                End If

                For nXd = 2 To UBound(objP)
                    If objP(nXd) = 1005 Then
                        If objtxt(nXd) <> "0" Then
                            txx = cadApp.ActiveDocument.HandleToObject(objtxt(nXd))
                            If txx IsNot Nothing Then
                                If gAcadVer = 14 Then txx.Erase() Else txx.Delete()
                            End If
                        End If
                    End If
                Next nXd

                AcadPt.Delete()
                sswidth = sswidth - GetRowHeight(nRow)
                gLthPt = gLthPt - 1
                gss.Rows.RemoveAt(nRow - 1)
                nLthx = nLthx + 1
            Loop

            If nLthPt + 1 < gLthPt Then
                str = Trim(GetValueCell(nLthPt + 1, 1))
            End If

        Next nLthPt

        Call HeaderRowsNum() 'numera filas

        ProgressBar1.Value = 0

    End Sub

    Private Sub UnePoints()
        Dim st As Boolean, iFirst As Integer
        Dim cadLayer As Autodesk.AutoCAD.Interop.Common.AcadLayer
        Dim point1(2) As Double, point2(2) As Double
        Dim row As DataGridViewRow

        On Error Resume Next
        st = False

        If gss.SelectedRows.Count = 0 Then
            MsgBox("No hay filas seleccionadas. Indique filas seleccionando" & Chr(13) & "el número correspondiente en la columna izquierda.",
                    MsgBoxStyle.Exclamation, "Editor de Puntos")
            Exit Sub
        End If

        If gss.SelectedRows.Count < 2 Then
            MsgBox("Deben estar seleccionadas al menos dos filas para unir puntos. " & Chr(13) & "Indique filas seleccionando el número correspondiente en la" & Chr(13) & "columna izquierda y presionando tecla [CTRL].", MsgBoxStyle.Exclamation, "Editor de Puntos")
            Exit Sub
        End If

        If MsgBox("Considerar elevación?", MsgBoxStyle.YesNo, "Editor de Puntos") = MsgBoxResult.Yes Then st = True

        If LayerExist("CVL_UNEPT_LIN") = False Then 'Crea capa
            cadLayer = cadApp.ActiveDocument.Layers.Add("CVL_UNEPT_LIN")
            cadLayer.color = Autodesk.AutoCAD.Interop.Common.AcColor.acByLayer
            cadLayer.Linetype = 256
        End If

        For Each row In gss.SelectedRows
            If iFirst = 0 Then
                point1(0) = row.Cells(1).Tag
                point1(1) = row.Cells(2).Tag
                If st Then
                    point1(2) = row.Cells(3).Tag
                Else
                    point1(2) = 0
                End If
            Else
                point2(0) = gss.Rows(iFirst).Cells(1).Tag
                point2(1) = gss.Rows(iFirst).Cells(2).Tag
                If st Then
                    point2(2) = gss.Rows(iFirst).Cells(3).Tag
                Else
                    point2(2) = 0
                End If

                Call DibLinPt(point1, point2, cadApp.ActiveDocument)
            End If
        Next
        Call SetActiveCell(1, 1)

        cadApp.Update()

    End Sub

    Private Sub DibLinPt(ByRef pt1 As Object, ByRef pt2 As Object, ByRef cadDoc As Object)
        Dim line As Autodesk.AutoCAD.Interop.Common.AcadLine

        line = cadDoc.ModelSpace.AddLine(pt1, pt2)

        line.Layer = "CVL_UNEPT_LIN"
        line.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acByLayer
        line.Linetype = "CONTINUOUS"

        pt1(0) = pt2(0)
        pt1(1) = pt2(1)
        pt1(2) = pt2(2)

    End Sub

    ''' <summary>
    ''' Layers.Item raises an error for an unknown name; On Error Resume Next then leaves cadLayer
    ''' as Nothing, so the function keeps its default of False.
    ''' </summary>
    Private Function LayerExist(ByRef LayName As String) As Boolean
        Dim cadLayers As Autodesk.AutoCAD.Interop.Common.AcadLayers, cadLayer As Autodesk.AutoCAD.Interop.Common.AcadLayer

        On Error Resume Next
        cadLayers = cadApp.ActiveDocument.Layers
        cadLayer = cadLayers.Item(LayName)
        If cadLayer IsNot Nothing Then LayerExist = True
    End Function

    ''' <summary>
    ''' Takes a 1-based row number, matching the row numbers used in the deletion passes.
    ''' </summary>
    Private Function GetRowHeight(ByVal nR As Integer) As Integer
        GetRowHeight = gss.Rows(nR - 1).Height
    End Function

    ''' <summary>
    ''' Counts whole rows selected through the row headers; individually selected cells are not
    ''' counted.
    ''' </summary>
    Public Function GetSelectionCount() As Integer
        GetSelectionCount = gss.SelectedRows.Count
    End Function

    ''' <summary>
    ''' Symbol insertion grouped by description. InitDatPtDesc turns the table into one gBlkDat
    ''' entry per description, and those names fill LstCve1 on gFrmBlkPt with the first one
    ''' preselected. The description controls are then enabled, InsertBlkPt runs, and the dialog
    ''' opens modally.
    ''' </summary>
    Private Sub InsBlkPtsDesc()
        Dim bSel As Boolean
        Dim i As Integer

        If gBlkDat Is Nothing Then InitDatPtSel()

        bSel = InitDatPtDesc()

        If bSel = False Then Exit Sub

        'blocks en puntos por igual descripcion
        gFrmBlkPt.LstCve1.Items.Clear()
        gFrmBlkPt.LstCve2.Items.Clear()

        For i = 0 To UBound(gBlkDat)
            gFrmBlkPt.LstCve1.Items.Add(gBlkDat(i).Desc)
        Next

        gFrmBlkPt.LstCve1.SelectedIndex = 0

        With gFrmBlkPt
            .LstCve1.Enabled = True
            .LstCve2.Enabled = True
            .LblCve1.Enabled = True
            .LblCve2.Enabled = True
            .CmbL1L2.Enabled = True
            .CmbL1L2All.Enabled = True
            .CmbL2L1.Enabled = True
            .CmbL2L1All.Enabled = True
        End With

        ' InsertBlkPt runs before ShowDialog, so it sees the freshly filled gBlkDat and list.
        InsertBlkPt()
        gFrmBlkPt.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Groups all rows by upper-cased description into gBlkDat. Each entry gets default symbol
    ''' settings (scale 1, no rotation or offset, layer 0, color 256, ByLayer linetype) and a Datp
    ''' array with the number and X, Y, Z of every point carrying that description. Returns False,
    ''' leaving gBlkDat unchanged, when no description is found.
    ''' </summary>
    Private Function InitDatPtDesc() As Boolean
        Dim aBlkDat() As BlkData
        Dim Datp() As DatPt
        Dim lth As Integer, i As Integer, mx As Integer, j As Integer, k As Integer
        Dim lthArr As Integer, ndatp As Integer

        Dim mydatavi(gss.Rows.Count - 1) As DataGridViewRow

        'ordenar datos por descripcion (clave vial)
        gss.Rows.CopyTo(mydatavi, 0)
        ' Rows are copied into an array and sorted there, so the visible grid order is untouched;
        ' the walk below relies on equal descriptions ending up adjacent.
        System.Array.Sort(mydatavi, New DescComparer(SortOrder.Descending))

        lth = 0
        lthArr = 0
        mx = 0
        ndatp = 1
        j = 0

        If mydatavi(0).Cells(4).Value Is Nothing Then MessageBox.Show("Valor nulo")
        Dim compvial As String = UCase(Convert.ToString(mydatavi(0).Cells(4).Value))

        ' lth counts rows consumed, and ndatp is the 1-based position of the group's first row.
        ' Example: sorted descriptions POSTE, POSTE, ARBOL give group 0 with mx 2 (rows 1 and 2)
        ' and group 1 with mx 1 (row 3). After the first group, j is 3 and compvial becomes ARBOL.
        ' The walk stops at the end of the rows or at a blank description.
        Do While lth < gLthPt AndAlso compvial <> ""
            lth = lth + 1
            lthArr = lthArr + 1
            mx = 1

            Do While lth < gLthPt AndAlso UCase(Convert.ToString(mydatavi(lth).Cells(4).Value)) = compvial 'Datos con misma descripción
                lth = lth + 1
                mx = mx + 1
            Loop

            i = lthArr - 1
            ' The array grows by one entry for each distinct description.
            ReDim Preserve aBlkDat(i)

            With aBlkDat(i)
                .Initialize()
                .Color = 256
                .Desc = compvial
                .EscXYZ(0) = 1
                .EscXYZ(1) = 1
                .EscXYZ(2) = 1
                .Height = 1
                .Width = 1
                .LineType = "ByLayer"
                .Layer = "0"
                .Rot = 0
                .OffXYZ(0) = 0
                .OffXYZ(1) = 0
                .OffXYZ(2) = 0
                .bEsc = True
                .bElev = False
                .bClosePol = False
                .objlin = 0
                .Selected = False
            End With

            ' j is the 1-based row after the group; when that row exists, its description seeds
            ' the next group.
            j = lth + 1
            If j <= gLthPt Then compvial = UCase(Convert.ToString(mydatavi(j - 1).Cells(4).Value))

            ReDim Datp(mx - 1) 'Datos de punto
            For k = 0 To mx - 1
                With Datp(k)
                    .Initialize()
                    .n = mydatavi(ndatp - 1).Cells(0).Value.ToString
                    .XYZ(0) = mydatavi(ndatp - 1).Cells(1).Value
                    .XYZ(1) = mydatavi(ndatp - 1).Cells(2).Value
                    .XYZ(2) = mydatavi(ndatp - 1).Cells(3).Value
                End With
                ndatp = ndatp + 1
            Next
            aBlkDat(i).Datp = Datp
            ' ndatp moves to the first row of the next group.
            ndatp = j
        Loop
        If lthArr = 0 Then 'no hay puntos
            MsgBox("No existen descripciones de puntos.", , "Editor de Puntos")
            InitDatPtDesc = False
            Exit Function
        End If

        ' gbSelPt False marks gBlkDat as grouped by description; InitDatPtSel sets it True for the
        ' per-row form.
        gBlkDat = aBlkDat
        gbSelPt = False
        InitDatPtDesc = True

    End Function

    ''' <summary>
    ''' Symbol insertion on the selected rows. It creates one gBlkDat entry per row and disables the
    ''' description lists and their buttons, because there are no groups to choose from. Then
    ''' InsertBlkPt runs and gFrmBlkPt opens modally.
    ''' </summary>
    Private Sub InsBlkPtsSel()

        If gss.SelectedRows.Count = 0 Then
            MsgBox("No hay filas seleccionadas. Indique filas seleccionando" & Chr(13) & "el número correspondiente en la columna izquierda y presionando tecla [CTRL].", MsgBoxStyle.Exclamation, "Editor de Puntos")
            Exit Sub
        End If

        gIndx = 0

        InitDatPtSel()

        With gFrmBlkPt
            .LstCve1.Enabled = False
            .LstCve2.Enabled = False
            .LblCve1.Enabled = False
            .LblCve2.Enabled = False
            .CmbL1L2.Enabled = False
            .CmbL1L2All.Enabled = False
            .CmbL2L1.Enabled = False
            .CmbL2L1All.Enabled = False
        End With

        InsertBlkPt()
        gFrmBlkPt.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Rebuilds gBlkDat with one entry per selected row. Each entry gets the same default symbol
    ''' settings as InitDatPtDesc, an empty description, and a single Datp holding that row's number
    ''' and coordinates. With no rows selected, gBlkDat stays a single initialized entry.
    ''' </summary>
    Private Sub InitDatPtSel()
        Dim lth As Integer
        Dim row As DataGridViewRow

        ReDim gBlkDat(0)
        gBlkDat(0).Initialize()
        gIndx = 0

        lth = 0
        ' Entries follow the enumeration order of SelectedRows, and ReDim Preserve grows the array
        ' by one for each row.
        For Each row In gss.SelectedRows
            ReDim Preserve gBlkDat(lth)

            gBlkDat(lth).Initialize()
            gBlkDat(lth).Color = 256

            gBlkDat(lth).Desc = ""
            gBlkDat(lth).EscXYZ(0) = 1
            gBlkDat(lth).EscXYZ(1) = 1
            gBlkDat(lth).EscXYZ(2) = 1
            gBlkDat(lth).Height = 1
            gBlkDat(lth).Width = 1
            gBlkDat(lth).LineType = "ByLayer"
            gBlkDat(lth).Layer = "0"
            gBlkDat(lth).Rot = 0
            gBlkDat(lth).OffXYZ(0) = 0
            gBlkDat(lth).OffXYZ(1) = 0
            gBlkDat(lth).OffXYZ(2) = 0
            gBlkDat(lth).bEsc = True
            gBlkDat(lth).bElev = False
            gBlkDat(lth).bClosePol = False
            gBlkDat(lth).objlin = 0
            gBlkDat(lth).Selected = False

            ReDim gBlkDat(lth).Datp(0)
            gBlkDat(lth).Datp(0).Initialize()
            gBlkDat(lth).Datp(0).n = row.Cells(0).Value
            gBlkDat(lth).Datp(0).XYZ(0) = row.Cells(1).Value
            gBlkDat(lth).Datp(0).XYZ(1) = row.Cells(2).Value
            gBlkDat(lth).Datp(0).XYZ(2) = row.Cells(3).Value

            lth = lth + 1
        Next
        ' Marks gBlkDat as built from the selection.
        gbSelPt = True
    End Sub

    ''' <summary>
    ''' Joins selected points with lines. It needs at least two selected rows, loads them into
    ''' gBlkDat through InitDatPtSel, disables the description controls on gFrmLinPt and opens that
    ''' form modally. Errors end in a message.
    ''' </summary>
    Private Sub UnePtSel()
        On Error GoTo ErrUne

        If gss.SelectedRows.Count = 0 Then
            MsgBox("No hay filas seleccionadas. Indique filas seleccionando" & Chr(13) & "el número correspondiente en la columna izquierda.",
            MsgBoxStyle.Exclamation, "Editor de Puntos")
            Exit Sub
        End If

        If gss.SelectedRows.Count < 2 Then
            MsgBox("Deben estar seleccionadas al menos dos filas para unir puntos. " & Chr(13) & "Indique filas seleccionando el número correspondiente en la" & Chr(13) & "columna izquierda y presionando tecla [CTRL].", MsgBoxStyle.Exclamation, "Editor de Puntos")
            Exit Sub
        End If

        'una los puntos por el orden en que han sido seleccionados

        Call InitDatPtSel() 'puntos seleccionados

        With gFrmLinPt
            .LstCve1.Enabled = False
            .LstCve2.Enabled = False
            .LblCve1.Enabled = False
            .LblCve2.Enabled = False
            .CmbL1L2.Enabled = False
            .CmbL1L2All.Enabled = False
            .CmbL2L1.Enabled = False
            .CmbL2L1All.Enabled = False
        End With

        gFrmLinPt.ShowDialog(Me)

        Exit Sub
ErrUne:
        MsgBox("Error uniendo puntos con líneas: " & Err.Description)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Line drawing by description. After InitDatPtDesc groups the table, only descriptions with
    ''' two or more points are offered in LstCve1, since a single point cannot be joined.
    ''' </summary>
    Private Sub UnePtsDesc()
        Dim bSel As Boolean
        Dim i As Integer
        Dim bEx As Boolean

        bSel = InitDatPtDesc()

        If bSel = False Then Exit Sub
        gIndx = 0

        'puntos por igual descripcion
        bEx = False
        ' A UBound of Datp above 0 means at least two points; if no group qualifies, the dialog is
        ' not opened.
        For i = 0 To UBound(gBlkDat)
            If UBound(gBlkDat(i).Datp) > 0 Then
                bEx = True
                Exit For
            End If
        Next

        If bEx = False Then
            MsgBox("Deben existir al menos dos puntos con la misma clave.", , "Editor de puntos")
            Exit Sub
        End If

        gFrmLinPt.LstCve1.Items.Clear()
        gFrmLinPt.LstCve2.Items.Clear()

        For i = 0 To UBound(gBlkDat)
            If UBound(gBlkDat(i).Datp) > 0 Then gFrmLinPt.LstCve1.Items.Add(gBlkDat(i).Desc)
        Next

        With gFrmLinPt
            .LstCve1.Enabled = True
            .LstCve2.Enabled = True
            .LblCve1.Enabled = True
            .LblCve2.Enabled = True
            .CmbL1L2.Enabled = True
            .CmbL1L2All.Enabled = True
            .CmbL2L1.Enabled = True
            .CmbL2L1All.Enabled = True
        End With

        ' At least one description has been listed by this point, so index 0 exists.
        gFrmLinPt.LstCve1.SelectedIndex = 0
        gFrmLinPt.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Removes the last group of lines. After confirmation, the objects held in gSelLinPt are
    ''' erased and gSelLinPt itself is deleted. The button is then disabled so the same group can't
    ''' be removed twice. Errors end in a message.
    ''' </summary>
    Private Sub DelLinesPt()

        Dim RetVal As Integer

        On Error GoTo err_solin

        RetVal = MsgBox("El último grupo de líneas dibujadas " & Chr(13) & "serán eliminadas. Continuar?", MsgBoxStyle.YesNo, "Editor de puntos")
        If RetVal = MsgBoxResult.Yes Then
            gSelLinPt.Erase()
            gSelLinPt.Delete()
            ToolStrip1.Items("DelLines").Enabled = False
            cadApp.Update()
        End If

        Exit Sub

err_solin:
        MsgBox("Error eliminando líneas: " & Err.Description)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Same as DelLinesPt, for the last group of symbols held in gSelBlkPt.
    ''' </summary>
    Private Sub DelBlksPt()
        Dim RetVal As Integer

        On Error GoTo err_solin

        RetVal = MsgBox("El último grupo de símbolos en puntos " & Chr(13) & "serán eliminados. Continuar?", MsgBoxStyle.YesNo, "Editor de puntos")
        If RetVal = MsgBoxResult.Yes Then
            gSelBlkPt.Erase()
            gSelBlkPt.Delete()
            ToolStrip1.Items("DelBlks").Enabled = False
            cadApp.Update()
        End If

        Exit Sub

err_solin:
        MsgBox("Error eliminando símbolos en puntos: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Hands control to AutoCAD: the form hides, the AutoCAD window is activated by its caption,
    ''' and the locptsel LISP function is sent to the command line. The form stays hidden after this
    ''' method returns.
    ''' </summary>
    Private Sub ShowRowsFromPts()
        Me.Hide()
        AppActivate(cadApp.Caption())
        cadApp.ActiveDocument.SendCommand("(locptsel) ")
        ClearCmdLine()

    End Sub

    ''' <summary>
    ''' Shows the selected rows' points in the drawing. Their X, Y pairs are collected into the LISP
    ''' symbol *-l-* as a list of two-element lists; then the form hides and locptseled is sent with
    ''' that list.
    ''' </summary>
    Private Sub ShowPtsFromRows()
        Dim coords As Object
        Dim Point As Autodesk.AutoCAD.Interop.Common.AcadPoint
        Dim objVLax As New VLAX
        Dim row As DataGridViewRow

        On Error GoTo Err_Loop

        If gss.SelectedRows.Count = 0 Then
            MsgBox("Seleccione al menos una fila para mostrar puntos.", , "Editor de puntos")
            Exit Sub
        End If

        ' The symbol is cleared first so points from an earlier call don't carry over.
        objVLax.NullifySymbol("*-l-*")
        ReDim gPtCoords(0)

        For Each row In gss.SelectedRows
            Point = cadApp.ActiveDocument.HandleToObject(GetValueCell(row.Index + 1, 7))
            coords = Point.Coordinates
            ' Each pass appends one (x y) list; Z is not passed.
            objVLax.EvalLispExpression("(setq *-l-* (append *-l-* (list (list " & Str(coords(0)) & " " & Str(coords(1)) & "))))")
        Next

        Me.Hide()

        cadApp.ActiveDocument.SendCommand("(locptseled *-l-*) ")

        Exit Sub

' Any failure, such as a handle that no longer resolves, ends the loop with this message before
' Me.Hide runs, so the form stays visible.
Err_Loop:
        MsgBox("Punto no pudo ser localizado.", MsgBoxStyle.Exclamation, "Editor de puntos")
    End Sub

    Private Sub gss_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gss.CellEndEdit
    End Sub

    ''' <summary>
    ''' Runs when the user leaves a cell. Only real changes mark the row (column 8 set to 1), enable
    ''' ActualPt and set gModified, so that EditDatPt later writes just those rows. Setting e.Cancel
    ''' keeps the user in the cell until the entry is corrected.
    ''' </summary>
    Private Sub gss_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gss.CellValidating

        Dim row As Integer, col As Integer, cellval As Object

        ' Row and column are 1-based, matching SetCellValue and the column numbers used below.
        row = e.RowIndex + 1
        col = e.ColumnIndex + 1

        cellval = gss.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        ' An empty cell left empty is accepted without any checks; one filled in is checked and
        ' marked like any other change.
        If cellval Is Nothing Then
            If e.FormattedValue = "" Then Exit Sub
            cellval = ""
        End If

        ' Columns 2 to 4 are X, Y and Z.
        If col >= 2 AndAlso col <= 4 Then 'valida datos numericos 

            If IsNumeric(e.FormattedValue) = False Then
                MsgBox("Dato no válido.", , "Editor de Puntos")
                e.Cancel = True
            Else
                If e.FormattedValue Is Nothing Then
                    MsgBox("Dato no válido.", , "Editor de Puntos")
                    e.Cancel = True
                Else
                    ' The parsed number is stored immediately, so later sorts and the duplicate
                    ' checks compare numbers.
                    If (cellval.ToString <> e.FormattedValue) Then
                        SetCellValue(row, 8, 1)
                        SetCellValue(row, col, Double.Parse(e.FormattedValue))
                        ToolStrip1.Items("ActualPt").Enabled = True
                        gModified = True
                    End If
                End If
            End If
        ElseIf col = 6 Then
            ' Layer column: a typed blank name, or one that LayerExist can't find in the drawing,
            ' is rejected.
            cellval = e.FormattedValue
            If Trim(cellval) = "" Then
                MsgBox("Dato no válido.", , "Editor de Puntos")
                e.Cancel = True
            End If

            'valida capas
            If LayerExist(cellval) = False Then
                MsgBox("Capa " & cellval & " no existe.", , "Editor de Puntos")
                e.Cancel = True
            ElseIf StrComp(cellval, gss.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> 0 Then
                ' A new existing layer marks the row like the other columns, so EditDatPt writes it.
                SetCellValue(row, 8, 1)
                ToolStrip1.Items("ActualPt").Enabled = True
                gModified = True
            End If
        Else 'otros datos
            ' Number and description are compared without regard to case, so a change in case
            ' alone does not mark the row.
            If StrComp(e.FormattedValue, cellval.ToString, vbTextCompare) <> 0 Then
                SetCellValue(row, 8, 1)
                ToolStrip1.Items("ActualPt").Enabled = True
                gModified = True
            End If
        End If

    End Sub

    Private Sub gss_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles gss.RowsAdded
    End Sub


    Private Sub gss_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles gss.RowsRemoved
    End Sub


    ''' <summary>
    ''' Row header numbers follow the new order after every sort.
    ''' </summary>
    Private Sub gss_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gss.Sorted
        'ordena columna n° fila
        Call HeaderRowsNum()
    End Sub

    ''' <summary>
    ''' DataGridView raises this event only for column sorts, not for the comparer sorts in SortOpt.
    ''' It handles the description column, index 4, and leaves the other columns to the default
    ''' comparison.
    ''' </summary>
    Private Sub gss_SortCompare(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gss.SortCompare
        If e.Column.Index = 4 Then
            e.SortResult = System.String.Compare(Convert.ToString(e.CellValue1), Convert.ToString(e.CellValue2))
            ' Equal descriptions fall back to the point number, which fixes their relative order.
            If e.SortResult = 0 Then e.SortResult = System.String.Compare(gss.Rows(e.RowIndex1).Cells(0).Value.ToString, gss.Rows(e.RowIndex2).Cells(0).Value.ToString)
            e.Handled = True
        End If
    End Sub

End Class
