Option Explicit On

Imports Autodesk.AutoCAD.Interop.Common

''' <summary>
''' Lets the user move point codes from the existing-codes list to the selected-codes list, give
''' each code a block and its placement settings, and insert block references into model space of
''' the active AutoCAD drawing. Control edits are written straight into the shared entry
''' gBlkDat(gIndx), while choosing a code in LstCve2 fills the BlkData field through GetDatPt and
''' redraws the controls from it. Accept inserts blocks either once per gBlkDat entry with entry 0's
''' settings (when gbSelPt is set) or once per point of every selected code. It then gathers the
''' references into the selection set CVL_SELBLKPT and enables DelBlks on gTabpt. The Load handler
''' fills line types, layers and blocks from the drawing and shows gBlkDat(0).
''' </summary>
Public Class FrmBlkPt
    ''' <summary>
    ''' Working copy for the code chosen in LstCve2: GetDatPt fills it and the controls are
    ''' refreshed from it. The file button also writes fname and blkName here, not into gBlkDat.
    ''' </summary>
    Private BlkData As BlkData


    Private Sub CboLayer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboLayer.SelectedIndexChanged
        ' Saves the typed or chosen layer name on the current shared entry; the name is not
        ' checked against the drawing's layers.
        gBlkDat(gIndx).Layer = CboLayer.Text
    End Sub


    Private Sub CboLineType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboLineType.SelectedIndexChanged
        ' Same as the layer handler, for the line type that InsBlkPt later assigns to every
        ' inserted reference.
        gBlkDat(gIndx).LineType = CboLineType.Text
    End Sub


    Private Sub CmbCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Moves every highlighted code from the multi-select source list to the selected list.
    ''' </summary>
    Private Sub CmbL1L2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL1L2.Click

        Dim i As Integer
        ' Walks backwards so that RemoveAt does not shift the items still to be visited; with
        ' indices 1 and 3 selected, 3 goes first and 1 stays where it was. As a result the codes
        ' are appended in reverse order.
        For i = LstCve1.Items.Count - 1 To 0 Step -1
            If LstCve1.GetSelected(i) = True Then
                LstCve2.Items.Add(LstCve1.Items(i))
                LstCve1.Items.RemoveAt(i)
            End If
        Next i

        ' Selecting the first code when nothing is selected fires LstCve2_SelectedIndexChanged, so
        ' the controls show that code's settings.
        If LstCve2.SelectedIndex = -1 Then
            If LstCve2.Items.Count > 0 Then LstCve2.SelectedIndex = 0
        End If
    End Sub


    Private Sub CmbL1L2All_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL1L2All.Click

        ' With an empty source there is nothing to move, and setting index 0 further down would
        ' fail.
        If LstCve1.Items.Count <= 0 Then Exit Sub
        Dim i As Integer
        ' Copies every item across in order, then clears the whole source list after the loop.
        For i = 0 To LstCve1.Items.Count - 1
            LstCve2.Items.Add(LstCve1.Items(i))
        Next i
        LstCve1.Items.Clear()

        If LstCve2.SelectedIndex = -1 Then LstCve2.SelectedIndex = 0
    End Sub


    Private Sub CmbL2L1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL2L1.Click

        ' Only one code can be selected in LstCve2, so exactly that item goes back to the source
        ' list, which re-sorts it.
        If LstCve2.SelectedIndex <= -1 Then Exit Sub

        LstCve1.Items.Add(LstCve2.Text)
        LstCve2.Items.RemoveAt((LstCve2.SelectedIndex))

        ' Removing the selected item leaves no selection, so the first remaining code is chosen to
        ' keep the controls showing a code.
        If LstCve2.SelectedIndex = -1 Then
            If LstCve2.Items.Count > 0 Then LstCve2.SelectedIndex = 0
        End If

    End Sub


    Private Sub CmbL2L1All_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL2L1All.Click

        ' Returns all selected codes to the source list the same way as the opposite button; no
        ' reselection is needed afterwards because LstCve2 ends empty.
        If LstCve2.Items.Count <= 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To LstCve2.Items.Count - 1
            LstCve2.SelectedIndex = i
            LstCve1.Items.Add(LstCve2.Text)
        Next i
        LstCve2.Items.Clear()
    End Sub


    ''' <summary>
    ''' Inserts the blocks, registers them in the CVL_SELBLKPT selection set, and closes the dialog.
    ''' Any failure shows one message carrying step marker s and leaves the dialog open.
    ''' </summary>
    Private Sub CmbOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbOK.Click
        Dim bd As BlkData
        Dim blkName As String
        Dim datp() As DatPt
        Dim s As String
        Dim i As Integer
        Dim insPt(2) As Double
        Dim ssblk() As AcadEntity
        Dim j As Integer
        Dim offset As Integer

        On Error GoTo MsgOK_Err
        ' In this mode every gBlkDat entry gets a single block at its first point, and all
        ' placement settings come from entry 0.
        If gbSelPt Then
            'Levantar block a insertar
            blkName = gBlkDat(0).blkName
            ' An empty block name in entry 0 stops the run before any insertion.
            If Len(blkName) = 0 Then
                MsgBox("Seleccione block a insertar.", MsgBoxStyle.OkOnly, "Editor de puntos")
                Exit Sub
            End If

            gTabpt.ProgressBar1.Minimum = 0
            ' The maximum is one above the last index, so the bar never reaches full during the
            ' loop.
            gTabpt.ProgressBar1.Maximum = UBound(gBlkDat) + 1
            For i = 0 To UBound(gBlkDat)
                gTabpt.ProgressBar1.Value = i
                bd = gBlkDat(i)
                ' Only datp(0) is used, so an entry whose Datp array is empty fails here and jumps
                ' to the error message.
                datp = bd.Datp
                bd.blkName = blkName
                bd.Color = gBlkDat(0).Color
                bd.LineType = gBlkDat(0).LineType
                bd.Layer = gBlkDat(0).Layer
                bd.bEsc = gBlkDat(0).bEsc
                bd.EscXYZ(0) = gBlkDat(0).EscXYZ(0)
                bd.EscXYZ(1) = gBlkDat(0).EscXYZ(1)
                bd.EscXYZ(2) = gBlkDat(0).EscXYZ(2)
                bd.Rot = gBlkDat(0).Rot
                bd.Width = gBlkDat(0).Width
                bd.Height = gBlkDat(0).Height
                bd.OffXYZ(0) = gBlkDat(0).OffXYZ(0)
                bd.OffXYZ(1) = gBlkDat(0).OffXYZ(1)
                bd.OffXYZ(2) = gBlkDat(0).OffXYZ(2)
                ' Insertion point = point plus offset; point (100, 200, 10) with offset (0, 0.5,
                ' 0) gives (100, 200.5, 10).
                insPt(0) = datp(0).XYZ(0) + bd.OffXYZ(0)
                insPt(1) = datp(0).XYZ(1) + bd.OffXYZ(1)
                insPt(2) = datp(0).XYZ(2) + bd.OffXYZ(2)
                ' The loop index doubles as the slot in ssblk, so references fill the array from 0
                ' upward.
                InsBlkPt(bd, insPt, ssblk, i)

            Next i
        Else
            'Verificar info de símbolo con puntos 
            If Not VerifBlkDat() Then
                gTabpt.ProgressBar1.Value = 0
                Exit Sub
            End If

            ' s records how far the run got (1 before reading a code, 2 while inserting its
            ' points, 3 after) so the error message shows the stage.
            s = 1
            ' Running count across all codes, used as the next free ssblk slot. Example: codes
            ' with 3 and 2 points fill slots 0–4.
            offset = 0
            gTabpt.ProgressBar1.Minimum = 0
            gTabpt.ProgressBar1.Maximum = LstCve2.Items.Count
            For i = 0 To LstCve2.Items.Count - 1
                gTabpt.ProgressBar1.Value = i
                ' Reloads each code's saved settings and points by its text, so each code uses its
                ' own block, scale, offset and so on.
                GetDatPt(LstCve2.Items(i), bd)
                s = 2
                datp = bd.Datp

                For j = 0 To UBound(datp)
                    insPt(0) = datp(j).XYZ(0) + bd.OffXYZ(0)
                    insPt(1) = datp(j).XYZ(1) + bd.OffXYZ(1)
                    insPt(2) = datp(j).XYZ(2) + bd.OffXYZ(2)
                    InsBlkPt(bd, insPt, ssblk, offset)
                    offset = offset + 1
                Next j
                s = 3
            Next i
        End If


        'Crear selection set para manejo de blocks
        On Error Resume Next
        ' Deleting the old set first lets Add reuse the same name. Resume Next covers the first
        ' run, when no set of that name exists.
        cadApp.ActiveDocument.SelectionSets.Item("CVL_SELBLKPT").Delete()
        gSelBlkPt = cadApp.ActiveDocument.SelectionSets.Add("CVL_SELBLKPT")
        On Error GoTo MsgOK_Err


        gTabpt.ProgressBar1.Value = 0
        ' Only the references collected in ssblk go into the set; a reference whose insertion
        ' failed inside InsBlkPt has no slot filled.
        gSelBlkPt.AddItems(ssblk)

        ' Lets the parent form act on the new selection set through its DelBlks button.
        gTabpt.ToolStrip1.Items.Item("DelBlks").Enabled = True

        cadApp.Update()

        Me.Close()
        Exit Sub
MsgOK_Err:
        MsgBox("Error insertando símbolos en puntos(" & s & ") :" & Err.Description, MsgBoxStyle.OkOnly, "Editor de puntos")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs the same checks as the start of Accept without inserting anything; Save uses it so
    ''' incomplete settings are not written.
    ''' </summary>
    Private Function ChkBlkDat() As Boolean
        Dim blkName As String

        ChkBlkDat = False

        If gbSelPt Then
            blkName = gBlkDat(0).blkName
            If Len(blkName) = 0 Then
                MsgBox("Seleccione block a insertar.", MsgBoxStyle.OkOnly, "Editor de puntos")
                Exit Function
            End If
        Else
            If Not VerifBlkDat() Then Exit Function
        End If

        ChkBlkDat = True

    End Function
    ''' <summary>
    ''' Places one reference of blkDat.blkName at insPt and stores it at ssblk(i). Errors raised
    ''' before the local handler is armed go to the caller's handler instead.
    ''' </summary>
    Private Sub InsBlkPt(ByRef blkDat As BlkData, ByRef insPt() As Double, ByRef ssblk() As AcadEntity, ByRef i As Integer)
        Dim blk As AcadBlockReference
        Dim sx As Double
        Dim sy As Double
        Dim minPt As Object
        Dim maxPt As Object

        minPt = New Object
        maxPt = New Object

        ' Scale mode passes the three scale factors and the rotation straight to InsertBlock.
        If blkDat.bEsc Then
            'Escala
            blk = cadApp.ActiveDocument.ModelSpace.InsertBlock(insPt, blkDat.blkName, blkDat.EscXYZ(0), _
                                                               blkDat.EscXYZ(1), blkDat.EscXYZ(2), _
                                                               blkDat.Rot)
        Else
            'Ajuste a medida
            blk = cadApp.ActiveDocument.ModelSpace.InsertBlock(insPt, blkDat.blkName, 1, 1, 1, 0)
            ' Fit mode: a trial insert at unit scale and no rotation is measured, so the factors
            ' follow from the block's own extents.
            blk.GetBoundingBox(minPt, maxPt)

            ' A block with no width (or, below, no height) keeps factor 1 rather than dividing by
            ' zero.
            If maxPt(0) = minPt(0) Then
                sx = 1
            Else
                ' Factor = wanted width / measured width; a block 2 units wide with Width 5 gets
                ' sx = 2.5. Z always stays 1.
                sx = blkDat.Width / (maxPt(0) - minPt(0))
            End If

            If maxPt(1) = minPt(1) Then
                sy = 1
            Else
                sy = blkDat.Height / (maxPt(1) - minPt(1))
            End If
            ' The trial reference is only used for measuring and is removed before the real
            ' insert.
            blk.Delete()

            On Error GoTo MsgOK_Err
            blk = cadApp.ActiveDocument.ModelSpace.InsertBlock(insPt, blkDat.blkName, sx, sy, 1, 0)
            ' Rotation is applied after scaling and about the insertion point, so the fitted size
            ' is measured on the unrotated block.
            blk.Rotate(insPt, blkDat.Rot)

        End If

        ' Colour 256 is left untouched on the new reference; any other value, including 0, is
        ' assigned.
        If blkDat.Color <> 256 Then blk.color = blkDat.Color
        blk.Linetype = blkDat.LineType
        blk.Layer = blkDat.Layer

        ' Grows the array to index i while keeping earlier slots, so callers must pass increasing
        ' indices starting at 0.
        ReDim Preserve ssblk(i)
        ssblk(i) = blk
        Exit Sub
MsgOK_Err:
        MsgBox("Error insertando símbolo en punto: " & Err.Description)
        Err.Clear()
    End Sub

    Private Sub CmbSelColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbSelColor.Click
        Dim iColor As Integer

        ' The dialog result is -1 when cancelled; in that case nothing changes.
        iColor = AcadColorDialog()

        If iColor <> -1 Then
            If iColor = 256 Then
                LblColor.Text = "ByLayer"

                ' For ByLayer the swatch shows the active layer's colour, not the colour of the
                ' layer chosen in CboLayer.
                CmbSelColor.BackColor = ACItoRGB(cadApp.ActiveDocument.ActiveLayer.color)
            ElseIf iColor = 0 Then
                LblColor.Text = "ByBlock"
                CmbSelColor.BackColor = System.Drawing.Color.FromArgb(270)
            Else
                LblColor.Text = iColor
                CmbSelColor.BackColor = ACItoRGB(iColor)
            End If
            ' Stores the raw index (0, 256 or 1–255) on the current entry; the labels above are
            ' only for display.
            gBlkDat(gIndx).Color = iColor
        End If

    End Sub


    ''' <summary>
    ''' Loads a block definition from a drawing file chosen by the user; the button is hidden in the
    ''' layout.
    ''' </summary>
    Private Sub CmbSelFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbSelFile.Click

        Dim VLAX As New VLAX
        Dim dwgFile As String
        Dim pathParts
        Dim fileName As String
        Dim baseName As String
        Dim insertExpr As String

        dwgFile = SelectDwgFile()
        If dwgFile = "" Then Exit Sub

        ' Builds a LISP call that turns CMDECHO off, runs _INSERT with the quoted file path
        ' followed by nil, and turns CMDECHO back on. Backslashes are doubled and quotes escaped
        ' so the path survives as a LISP string.
        insertExpr = "(progn (setvar " & Chr(34) & "CMDECHO" & Chr(34) & " 0)(command " & Chr(34) & "_INSERT" & Chr(34) & " " & Chr(34) & Replace(Replace(dwgFile, "\", "\\"), Chr(34), "\" & Chr(34)) & Chr(34) & " nil)(setvar " & Chr(34) & "CMDECHO" & Chr(34) & " 1))"
        VLAX.EvalLispExpression(insertExpr)


        With BlkData
            .fname = dwgFile

            pathParts = Split(dwgFile, "\")
            fileName = pathParts(UBound(pathParts))
            ' Takes the block name from the last path part minus its final four characters, so
            ' C:\sym\arbol.dwg gives arbol.
            baseName = Mid(fileName, 1, Len(fileName) - 4)
            .blkName = baseName
        End With

        ' Rebuilds the block list so the newly loaded definition can be selected by name on the
        ' next line.
        LoadBlocks()
        LstBlk.Text = BlkData.blkName

    End Sub

    ''' <summary>
    ''' Fills the line type, layer and block lists from the active drawing, then shows entry 0's
    ''' settings. gbFrmBlkPt is set only once every step has finished.
    ''' </summary>
    Private Sub FrmBlkPt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadLineTypes()

        LoadLayers()

        InitRGB()

        LoadBlocks()

        InitDatPtFrm()

        gbFrmBlkPt = True
    End Sub

    Private Sub ImgLayerDialog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImgLayerDialog.Click
        ' initdia makes the following layer command open its dialog instead of prompting on the
        ' command line.
        cadApp.ActiveDocument.SendCommand("(progn (initdia)(command " & Chr(34) & "_layer" & Chr(34) & ")(princ)) ")
        ClearCmdLine()
        ' Reloads the list so layers made in the dialog can be chosen.
        LoadLayers()
    End Sub

    Private Sub ImgLtypeDialog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImgLtypeDialog.Click
        ' Opens the host's line type manager, as the layer image opens the layer manager.
        cadApp.ActiveDocument.SendCommand("(progn (initdia)(command " & Chr(34) & "_linetype" & Chr(34) & ")(princ)) ")
        ClearCmdLine()
        LoadLineTypes()
    End Sub


    Private Sub LstBlk_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstBlk.SelectedIndexChanged
        ' Saves the chosen block on the current entry and shows its preview; an empty selection
        ' stores an empty name.
        gBlkDat(gIndx).blkName = LstBlk.Text
        ShowBlk((LstBlk.Text))
    End Sub


    Private Sub LstCve2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstCve2.SelectedIndexChanged

        ' Loads the chosen code's settings into the BlkData field and copies them into every
        ' control. Colour 256 shows as ByLayer and 0 as ByBlock.
        GetDatPt((LstCve2.Text), BlkData)
        If BlkData.Color = 256 Then
            LblColor.Text = "ByLayer"
        ElseIf BlkData.Color = 0 Then
            LblColor.Text = "ByBlock"
        Else
            LblColor.Text = BlkData.Color
        End If

        If BlkData.Color = 256 Then
            CmbSelColor.BackColor = ACItoRGB(cadApp.ActiveDocument.ActiveLayer.color)
        Else
            CmbSelColor.BackColor = ACItoRGB(BlkData.Color)
        End If

        TxbRot.Text = BlkData.Rot

        CboLineType.Text = BlkData.LineType
        CboLayer.Text = BlkData.Layer
        ' A code with no block clears the block selection and hides the preview.
        If Len(BlkData.blkName) <> 0 Then
            LstBlk.Text = BlkData.blkName
        Else
            LstBlk.SelectedIndex = -1
            Image1.Visible = False
        End If

        ' Only the boxes for the active mode are refilled; the others keep whatever they showed
        ' for the previous code.
        If BlkData.bEsc Then
            OptEsc.Checked = True
            TxbEscX.Text = BlkData.EscXYZ(0)
            TxbEscY.Text = BlkData.EscXYZ(1)
            TxbEscZ.Text = BlkData.EscXYZ(2)
        Else
            OptUnits.Checked = True
            TxbWide.Text = BlkData.Width
            TxbHeight.Text = BlkData.Height
        End If

        TxbOffX.Text = BlkData.OffXYZ(0)
        TxbOffY.Text = BlkData.OffXYZ(1)
        TxbOffZ.Text = BlkData.OffXYZ(2)

    End Sub

    ''' <summary>
    ''' Scale mode: enables the three scale boxes, disables width and height, refills the boxes from
    ''' the current entry and marks it as scaled.
    ''' </summary>
    Private Sub OptEsc_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptEsc.Click

        OptUnits.Checked = False

        TxbHeight.Enabled = False
        TxbWide.Enabled = False
        TxbEscX.Enabled = True
        TxbEscY.Enabled = True
        TxbEscZ.Enabled = True

        TxbEscX.Text = gBlkDat(gIndx).EscXYZ(0)
        TxbEscY.Text = gBlkDat(gIndx).EscXYZ(1)
        TxbEscZ.Text = gBlkDat(gIndx).EscXYZ(2)
        gBlkDat(gIndx).bEsc = True

    End Sub

    ''' <summary>
    ''' Fit mode: the opposite of the scale option; it enables width and height and clears bEsc so
    ''' InsBlkPt measures the block.
    ''' </summary>
    Private Sub OptUnits_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptUnits.Click
        OptEsc.Checked = False

        TxbHeight.Enabled = True
        TxbWide.Enabled = True
        TxbEscX.Enabled = False
        TxbEscY.Enabled = False
        TxbEscZ.Enabled = False

        TxbWide.Text = gBlkDat(gIndx).Width
        TxbHeight.Text = gBlkDat(gIndx).Height
        gBlkDat(gIndx).bEsc = False

    End Sub

    ''' <summary>
    ''' Shared handler for both toolbar buttons, told apart by item name. Resume Next means any
    ''' failure inside the file routines is ignored silently.
    ''' </summary>
    Private Sub Toolbar1_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Save.Click, Open.Click
        Dim Button As System.Windows.Forms.ToolStripItem

        Button = CType(eventSender, ToolStripItem)
        On Error Resume Next

        Select Case (Button.Name)
            Case "Open"
                If OpenFileDatPt(LstCve1, LstCve2) Then
                    ' Selecting the first loaded code fires the selection handler, so the controls
                    ' show its settings.
                    If LstCve2.Items.Count <> 0 Then LstCve2.SelectedIndex = 0
                End If

            Case "Save"

                ' Save is refused when no code is selected, a code lacks a block, or, in gbSelPt
                ' mode, entry 0 has no block.
                If Not ChkBlkDat() Then Exit Sub
                SaveFileDatPt(LstCve2)

        End Select
    End Sub

    ''' <summary>
    ''' Lists every line type of the active drawing and then shows the current entry's line type.
    ''' Any error ends the method without a message.
    ''' </summary>
    Private Sub LoadLineTypes()
        Dim lt As AcadLineType
        On Error GoTo MsgListLineTypes_Err

        CboLineType.Items.Clear()
        For Each lt In cadApp.ActiveDocument.Linetypes
            CboLineType.Items.Add(lt.Name)
        Next lt 'End For each

        '-> Para Seleccionar el tipo de linea <-
        CboLineType.Text = gBlkDat(gIndx).LineType
        Exit Sub
MsgListLineTypes_Err:

    End Sub


    ''' <summary>
    ''' Lists every layer of the active drawing and then shows the current entry's layer; no local
    ''' handler, so errors reach the caller.
    ''' </summary>
    Private Sub LoadLayers()
        Dim aclay As AcadLayer

        CboLayer.Items.Clear()
        'Cargar Layers en combobox 
        For Each aclay In cadApp.ActiveDocument.Layers
            CboLayer.Items.Add(aclay.Name)
        Next aclay 'end for
        '-> Para Seleccionar la capa <-
        CboLayer.Text = gBlkDat(gIndx).Layer

    End Sub

    ''' <summary>
    ''' Same filtering as LoadBlocks, plus a preview request for each block, repeated once when the
    ''' first request returns False.
    ''' </summary>
    Private Sub LoadBlocks1()
        Dim blk As AcadBlock
        Dim nm As String
        Dim bv As ClsBlkView
        Dim bExit As Boolean

        bv = New ClsBlkView
        LstBlk.Items.Clear()
        For Each blk In cadApp.ActiveDocument.Blocks
            nm = blk.Name

            ' Leaves out names beginning with '*' and the two named internal blocks, as well as
            ' layout and external-reference blocks, so only insertable symbols are listed.
            If Mid(nm, 1, 1) = "*" Then Continue For
            If nm = "_DotBlank" Then Continue For
            If nm = "DVIEWBLOCK" Then Continue For
            If blk.IsLayout Then Continue For
            If blk.IsXRef Then Continue For

            bExit = bv.GetBlockPreview(nm)
            If Not bExit Then bv.GetBlockPreview(nm)
            LstBlk.Items.Add(nm)
        Next blk 'end for

        If Len(gBlkDat(gIndx).blkName) <> 0 Then LstBlk.Text = gBlkDat(gIndx).blkName

    End Sub

    Private Sub LoadBlocks()
        Dim blk As AcadBlock
        Dim nm As String

        LstBlk.Items.Clear()
        For Each blk In cadApp.ActiveDocument.Blocks
            nm = blk.Name

            If Mid(nm, 1, 1) = "*" Then Continue For
            If nm = "_DotBlank" Then Continue For
            If nm = "DVIEWBLOCK" Then Continue For
            If blk.IsLayout Then Continue For
            If blk.IsXRef Then Continue For

            LstBlk.Items.Add(nm)
        Next blk 'end for

        ' Reselects the current entry's block after the list is cleared; setting Text fires the
        ' selection handler and shows the preview.
        If Len(gBlkDat(gIndx).blkName) <> 0 Then LstBlk.Text = gBlkDat(gIndx).blkName

    End Sub

    ''' <summary>
    ''' Skipped in fit mode. Text that is not a number, or zero, is rejected with a message and
    ''' replaced by the stored value; negative factors are accepted.
    ''' </summary>
    Private Sub TxbEscX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbEscX.Leave
        If OptUnits.Checked = True Then Exit Sub

        If Not IsNumeric(TxbEscX.Text) Then
            MsgBox("Dato de escala en X inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbEscX.Text = gBlkDat(gIndx).EscXYZ(0)
        ElseIf CDbl(TxbEscX.Text) = 0 Then
            MsgBox("Dato de escala en X inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbEscX.Text = gBlkDat(gIndx).EscXYZ(0)
        Else
            gBlkDat(gIndx).EscXYZ(0) = CDbl(TxbEscX.Text)
        End If
    End Sub

    Private Sub TxbEscY_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbEscY.Leave
        If OptUnits.Checked = True Then Exit Sub

        If Not IsNumeric(TxbEscY.Text) Then
            MsgBox("Dato de escala en Y inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbEscY.Text = gBlkDat(gIndx).EscXYZ(1)
        ElseIf CDbl(TxbEscY.Text) = 0 Then
            MsgBox("Dato de escala en Y inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbEscY.Text = gBlkDat(gIndx).EscXYZ(1)
        Else
            gBlkDat(gIndx).EscXYZ(1) = CDbl(TxbEscY.Text)
        End If
    End Sub

    Private Sub TxbEscZ_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbEscZ.Leave
        If OptUnits.Checked = True Then Exit Sub

        If Not IsNumeric(TxbEscZ.Text) Then
            MsgBox("Dato de escala en Z inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbEscZ.Text = gBlkDat(gIndx).EscXYZ(2)
        ElseIf CDbl(TxbEscZ.Text) = 0 Then
            MsgBox("Dato de escala en Z inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbEscZ.Text = gBlkDat(gIndx).EscXYZ(2)
        Else
            gBlkDat(gIndx).EscXYZ(2) = CDbl(TxbEscZ.Text)
        End If
    End Sub


    ''' <summary>
    ''' Offsets accept any number, including zero and negatives; other text is replaced by the
    ''' stored value.
    ''' </summary>
    Private Sub TxbOffX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbOffX.Leave
        If IsNumeric(TxbOffX.Text) = False Then
            MsgBox("Data de offset en X incorrecto.")
            TxbOffX.Text = gBlkDat(gIndx).OffXYZ(0)
        Else
            gBlkDat(gIndx).OffXYZ(0) = CDbl(TxbOffX.Text)
        End If
    End Sub

    Private Sub TxbOffY_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbOffY.Leave
        If IsNumeric(TxbOffY.Text) = False Then
            MsgBox("Data de offset en Y incorrecto.")
            TxbOffY.Text = gBlkDat(gIndx).OffXYZ(1)
        Else
            gBlkDat(gIndx).OffXYZ(1) = CDbl(TxbOffY.Text)
        End If
    End Sub

    Private Sub TxbOffZ_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbOffZ.Leave
        If IsNumeric(TxbOffZ.Text) = False Then
            MsgBox("Data de offset en Z incorrecto.")
            TxbOffZ.Text = gBlkDat(gIndx).OffXYZ(2)
        Else
            gBlkDat(gIndx).OffXYZ(2) = CDbl(TxbOffZ.Text)
        End If
    End Sub

    ''' <summary>
    ''' Any numeric rotation is stored unchanged; InsBlkPt hands it to InsertBlock or Rotate as it
    ''' stands.
    ''' </summary>
    Private Sub TxbRot_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbRot.Leave

        If Not IsNumeric(TxbRot.Text) Then
            MsgBox("Dato de rotación inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbRot.Text = gBlkDat(gIndx).Rot
        Else
            gBlkDat(gIndx).Rot = CDbl(TxbRot.Text)
        End If
    End Sub

    ''' <summary>
    ''' Skipped in scale mode. Width must be a positive number, since InsBlkPt divides by the
    ''' measured width to get the factor.
    ''' </summary>
    Private Sub TxbWide_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbWide.Leave

        If OptEsc.Checked = True Then Exit Sub

        If Not IsNumeric(TxbWide.Text) Then
            MsgBox("Dato de unidades de ancho inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbWide.Text = gBlkDat(gIndx).Width
        ElseIf CDbl(TxbWide.Text) = 0 Then
            MsgBox("Dato de unidades de ancho debe ser mayor a cero.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbWide.Text = gBlkDat(gIndx).Width
        ElseIf CDbl(TxbWide.Text) < 0 Then
            MsgBox("Dato de unidades de ancho debe ser mayor a cero.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbWide.Text = gBlkDat(gIndx).Width
        Else
            gBlkDat(gIndx).Width = CDbl(TxbWide.Text)
        End If
    End Sub

    Private Sub TxbHeight_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxbHeight.Leave

        If OptEsc.Checked = True Then Exit Sub

        If Not IsNumeric(TxbHeight.Text) Then
            MsgBox("Dato de unidades de alto inválido.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbHeight.Text = gBlkDat(gIndx).Height
        ElseIf CDbl(TxbHeight.Text) = 0 Then
            MsgBox("Dato de unidades de alto debe ser mayor a cero.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbHeight.Text = gBlkDat(gIndx).Height
        ElseIf CDbl(TxbHeight.Text) < 0 Then
            MsgBox("Dato de unidades de alto debe ser mayor a cero.", MsgBoxStyle.OkOnly, "Editor de puntos")
            TxbHeight.Text = gBlkDat(gIndx).Height
        Else
            gBlkDat(gIndx).Height = CDbl(TxbHeight.Text)
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when at least one code is selected and every selected code, reloaded
    ''' through GetDatPt, has a block name. The first code without one is reported and ends the
    ''' check.
    ''' </summary>
    Private Function VerifBlkDat() As Boolean
        Dim bd As BlkData
        Dim i As Short

        VerifBlkDat = False

        If LstCve2.Items.Count = 0 Then
            MsgBox("No existen claves seleccionadas.", MsgBoxStyle.OkOnly, "Editor de puntos")
            Exit Function
        End If

        For i = 0 To LstCve2.Items.Count - 1

            GetDatPt(LstCve2.Items(i), bd)
            If bd.blkName = "" Then
                MsgBox("Clave " & bd.Desc & " no tiene block asociado.", MsgBoxStyle.OkOnly, "Editor de puntos")
                Exit Function
            End If

        Next i

        VerifBlkDat = True

    End Function


    ''' <summary>
    ''' Shows the block preview from ClsBlkView when one is returned, and otherwise hides the image
    ''' box.
    ''' </summary>
    Private Sub ShowBlk(ByRef blkName As String)
        Dim bv As ClsBlkView
        Dim bResult As Boolean

        bv = New ClsBlkView

        bResult = bv.GetBlockPreview(blkName)

        If bResult Then
            Image1.Visible = True
            Image1.Image = bv.Picture
        Else
            Image1.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Shows entry 0's settings; the scale option is always turned on, whatever bEsc holds.
    ''' </summary>
    Private Sub InitDatPtFrm()

        With gBlkDat(0)

            If .Color = 256 Then
                LblColor.Text = "ByLayer"
            ElseIf .Color = 0 Then
                LblColor.Text = "ByBlock"
            Else
                LblColor.Text = .Color
            End If

            TxbRot.Text = .Rot

            If .Color = 256 Then
                CmbSelColor.BackColor = ACItoRGB(cadApp.ActiveDocument.ActiveLayer.color)
            Else
                CmbSelColor.BackColor = ACItoRGB(.Color)
            End If
            CboLayer.Text = .Layer

            CboLineType.Text = .LineType
            OptEsc.Checked = True
            TxbEscX.Text = .EscXYZ(0)
            TxbEscY.Text = .EscXYZ(1)
            TxbEscZ.Text = .EscXYZ(2)

            TxbOffX.Text = .OffXYZ(0)
            TxbOffY.Text = .OffXYZ(1)
            TxbOffZ.Text = .OffXYZ(2)

        End With

    End Sub

    Private Sub CmbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbHelp.Click
        ' Opens the help file found in the application's own folder at topic id 20.
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\civilcad.chm", HelpNavigator.TopicId, "20")
    End Sub
End Class
