Imports System.Math
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Interop.Common
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application

Partial Public Class FrmLinPt
    ''' <summary>
    ''' Lets the user pick point keys and drawing settings, then draws AutoCAD lines, lightweight
    ''' polylines or 3D polylines through the points and gathers them into the CVL_SELLINPT
    ''' selection set. Control handlers write each setting straight into the shared record
    ''' gBlkDat(gIndx), while choosing a key in LstCve2 loads that key's record through GetDatPt
    ''' into BlkData_Renamed and copies it into the controls. CmbOK_Click has two modes chosen by
    ''' gbSelPt: it joins the points held in gBlkDat using gBlkDat(0)'s settings, or it joins the
    ''' points of each key in LstCve2 using that key's own settings. Both modes build vertices with
    ''' CopyDatPt and pass them to DibLPt or DibPol, which append every new entity to one growing
    ''' array. The Load handler must fill the layer and line type lists before stored values are
    ''' shown in them.
    ''' </summary>
    Dim BlkData_Renamed As BlkData
    ' Actualizamos la capa
    Private Sub CboLayer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboLayer.SelectedIndexChanged
        gBlkDat(gIndx).Layer = CboLayer.Text
    End Sub
    ' Actualizamos el tipo de línea
    Private Sub CboLineType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboLineType.SelectedIndexChanged
        gBlkDat(gIndx).LineType = CboLineType.Text
    End Sub
    ' Actualizamos el valor de cerrar polígono
    Private Sub ChkClosePol_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkClosePol.CheckStateChanged
        ' Only Checked counts as closed; any other state clears the flag. DibPol reads this flag
        ' when it creates the polyline.
        If ChkClosePol.CheckState = System.Windows.Forms.CheckState.Checked Then
            gBlkDat(gIndx).bClosePol = True
        Else
            gBlkDat(gIndx).bClosePol = False
        End If

    End Sub
    ' Actualizamos si se considera elevación
    Private Sub ChkElev_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkElev.CheckStateChanged
        ' Stored for the key; CopyDatPt reads it at drawing time.
        If ChkElev.CheckState = System.Windows.Forms.CheckState.Checked Then
            gBlkDat(gIndx).bElev = True
        Else
            gBlkDat(gIndx).bElev = False
        End If
    End Sub
    ' Cancelamos
    Private Sub CmbCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbCancel.Click
        ' Closes without drawing; settings already written into gBlkDat(gIndx) by the handlers
        ' stay there.
        Me.Close()
    End Sub
    ' Movemos los elementos hacia la derecha
    Private Sub CmbL1L2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL1L2.Click

        Dim i As Integer
        ' Walks backwards so that RemoveAt does not shift items still to be checked: with items 1
        ' and 3 of 0..4 selected, removing 3 first leaves 1 at the same index.
        For i = LstCve1.Items.Count - 1 To 0 Step -1
            If LstCve1.GetSelected(i) Then
                Me.LstCve2.Items.Add(LstCve1.Items(i))
                LstCve1.Items.RemoveAt(i)
            End If
        Next i

        ' Selecting the first key raises LstCve2_SelectedIndexChanged, which shows that key's
        ' settings in the controls.
        If LstCve2.SelectedIndex = -1 AndAlso LstCve2.Items.Count > 0 Then LstCve2.SelectedIndex = 0

    End Sub
    ' Movemos todos los elementos a la derecha
    Private Sub CmbL1L2All_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL1L2All.Click

        Dim i As Integer
        If LstCve1.Items.Count > 0 Then
            For i = 0 To LstCve1.Items.Count - 1
                LstCve1.SelectedIndex = i
                LstCve2.Items.Add(LstCve1.Items(i))
            Next i

            LstCve1.Items.Clear()

            ' LstCve2 cannot be empty here because at least one item was just added, so index 0
            ' always exists.
            If LstCve2.SelectedIndex = -1 Then LstCve2.SelectedIndex = 0

        End If

    End Sub
    ' Movemos los elementos hacia la izquierda
    Private Sub CmbL2L1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL2L1.Click

        ' LstCve2 allows one selection only, so a single key moves back; LstCve1 is sorted, so the
        ' key returns to its sorted place.
        If LstCve2.SelectedIndex > -1 Then
            LstCve1.Items.Add(LstCve2.Text)
            LstCve2.Items.RemoveAt(LstCve2.SelectedIndex)
            ' If the removal leaves nothing selected, the first remaining key is selected so the
            ' controls keep showing a key's settings.
            If LstCve2.SelectedIndex = -1 AndAlso LstCve2.Items.Count > 0 Then LstCve2.SelectedIndex = 0
        End If

    End Sub
    ' Movemos elementos hacia la izquierda
    Private Sub CmbL2L1All_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbL2L1All.Click

        Dim i As Integer
        If LstCve2.Items.Count > 0 Then
            For i = 0 To LstCve2.Items.Count - 1
                ' Each assignment raises LstCve2_SelectedIndexChanged, and LstCve2.Text then
                ' returns that item's text for the add.
                LstCve2.SelectedIndex = i
                LstCve1.Items.Add(LstCve2.Text)
            Next i

            LstCve2.Items.Clear()

        End If
    End Sub
    ' Dibujamos las líneas a partir de las claves seleccionadas
    Private Sub CmbOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbOK.Click
        Dim ssLin() As AcadEntity
        Dim ipost() As Double
        Dim k, m, l, i, j As Integer
        Dim P1(2) As Double
        Dim P2(2) As Double
        Dim BlkD As BlkData

        ' Any error jumps to the message box below; Me.Close is then skipped, so the dialog stays
        ' open.
        On Error GoTo Err_CmbOK_Click

        ' m is the next free slot in ssLin and is advanced by DibLPt and DibPol; k counts the
        ' vertices appended after the first one.
        k = 0
        m = 0
        ' Selection mode: every gBlkDat entry holds one point at Datp index 0, and all of them are
        ' drawn with gBlkDat(0)'s layer, color, line type and shape.
        If gbSelPt Then
            BlkD = gBlkDat(0)
            CopyDatPt(P1, 0, BlkD)
            ' Any nonzero objlin starts a vertex array from the first point; for lightweight
            ' polylines the Z in ipost(2) is overwritten by the next X.
            If (BlkD.objlin) Then
                ReDim ipost(2)
                CopyP1P2(P1, ipost)
            End If
            gTabpt.ProgressBar1.Value = 0
            gTabpt.ProgressBar1.Minimum = 0
            gTabpt.ProgressBar1.Maximum = UBound(gBlkDat) + 1
            ' The progress bar runs from 1 to UBound(gBlkDat) against a maximum of UBound+1, so it
            ' never reaches full.
            For l = 1 To UBound(gBlkDat)
                gTabpt.ProgressBar1.Value = l
                gBlkDat(l).bElev = BlkD.bElev
                CopyDatPt(P2, 0, gBlkDat(l))
                If (BlkD.objlin = 0) Then
                    DibLPt(P1, P2, BlkD, ssLin, m) 'Dibujamos segmentos de línea
                Else
                    If (BlkD.objlin = 1) Then
                        ' Lightweight polylines take X,Y pairs: for k = 0, i = 3 and the second
                        ' point lands in ipost(2) and ipost(3), giving x0,y0,x1,y1.
                        i = (k + 1) * 2 + 1   'Dibujamos polilíneas
                    Else
                        ' 3D polylines take X,Y,Z triples: for k = 0, i = 5 and the second point
                        ' fills ipost(3) to ipost(5).
                        i = (k + 1) * 3 + 2   'Dibujamos 3d polilíneas
                    End If
                    ReDim Preserve ipost(i)
                    If (BlkD.objlin = 1) Then
                        ipost(i - 1) = P2(0)
                        ipost(i) = P2(1)
                    Else
                        ipost(i - 2) = P2(0)
                        ipost(i - 1) = P2(1)
                        ipost(i) = P2(2)
                    End If
                End If
                k = k + 1
                ' The current point becomes the start of the next segment, so lines are drawn one
                ' after another in gBlkDat order.
                CopyP1P2(P2, P1)
            Next l
            ' All points form one polyline, created only after the loop has collected every
            ' vertex.
            If (BlkD.objlin <> 0) Then
                DibPol(ipost, BlkD, ssLin, m)
            End If

        Else
            gTabpt.ProgressBar1.Minimum = 0
            gTabpt.ProgressBar1.Maximum = Me.LstCve2.Items.Count
            For l = 0 To LstCve2.Items.Count - 1
                gTabpt.ProgressBar1.Value = l
                ' Key mode: each key gets its own record, so each key may use a different layer,
                ' color, line type and shape.
                GetDatPt(LstCve2.Items(l), BlkD) 'Obtenemos valores del punto
                gTabpt.ProgressBar1.Value = l   'Actualizamos progress bar
                ' A key with fewer than two points is skipped, since no segment can be drawn from
                ' it.
                If UBound(BlkD.Datp) > 0 Then
                    CopyDatPt(P1, 0, BlkD)
                    If (BlkD.objlin) Then
                        ReDim ipost(2)
                        CopyP1P2(P1, ipost)
                    End If
                    For j = 1 To UBound(BlkD.Datp)
                        CopyDatPt(P2, j, BlkD)
                        If (BlkD.objlin = 0) Then
                            DibLPt(P1, P2, BlkD, ssLin, m) 'Dibujamos segmentos de línea
                        Else
                            If (BlkD.objlin = 1) Then
                                ' Same vertex layout as in selection mode, but indexed by j, so
                                ' ipost restarts from ReDim ipost(2) for every key.
                                i = j * 2 + 1   'Dibujamos polilíneas
                            Else
                                i = j * 3 + 2   'Dibujamos 3d polilíneas
                            End If
                            ReDim Preserve ipost(i)
                            If (BlkD.objlin = 1) Then
                                ipost(i - 1) = P2(0)
                                ipost(i) = P2(1)
                            Else
                                ipost(i - 2) = P2(0)
                                ipost(i - 1) = P2(1)
                                ipost(i) = P2(2)
                            End If
                        End If
                        k = k + 1
                        CopyP1P2(P2, P1)
                    Next j
                    If (BlkD.objlin <> 0) Then
                        ' One polyline per key; points of different keys are never joined.
                        DibPol(ipost, BlkD, ssLin, m)
                    End If
                End If

            Next l

        End If
        gTabpt.ProgressBar1.Value = 0
        ' Errors are ignored while the old set is deleted, so a missing set does not abort; the
        ' set is rebuilt on every run and holds only this run's entities.
        On Error Resume Next
        cadApp.ActiveDocument.SelectionSets.Item("CVL_SELLINPT").Delete()
        gSelLinPt = cadApp.ActiveDocument.SelectionSets.Add("CVL_SELLINPT")
        On Error GoTo Err_CmbOK_Click
        ' If an error occurs earlier, entities already drawn stay in model space but are not added
        ' to the set.
        gSelLinPt.AddItems(ssLin)
        ' Enables the main form's button that works on the lines just collected in gSelLinPt.
        gTabpt.ToolStrip1.Items("DelLines").Enabled = True
        cadApp.Update()
        Me.Close()
        Exit Sub
Err_CmbOK_Click:
        MsgBox("Error dibujando líneas entre puntos: " & Err.Description(), MsgBoxStyle.OkOnly, _
            "Editor de puntos") : Err.Clear()
    End Sub
    ' Copiamos punto 1 a punto 2
    Private Sub CopyP1P2(ByRef P1() As Double, ByRef P2() As Double)
        ' Copies all three coordinates; both arrays must have at least three elements.
        P2(0) = P1(0)
        P2(1) = P1(1)
        P2(2) = P1(2)
    End Sub
    ' Función que dibuja polílinea a partir del arreglo de vértices Vtx
    Private Sub DibPol(ByRef Vtx() As Double, ByRef BlkD As BlkData, _
        ByRef sslin() As AcadEntity, ByRef Indx As Integer)
        Dim plLin3D As Acad3DPolyline
        Dim plLin As AcadLWPolyline
        Dim ObjLin As AcadEntity

        ' objlin 1 gives a lightweight polyline; any other nonzero value gives a 3D polyline.
        If BlkD.objlin = 1 Then
            plLin = cadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(Vtx)
            ObjLin = plLin
        Else
            plLin3D = cadApp.ActiveDocument.ModelSpace.Add3DPoly(Vtx)
            ObjLin = plLin3D
        End If
        ObjLin.Layer = BlkD.Layer
        ObjLin.color = BlkD.Color
        ObjLin.Linetype = BlkD.LineType
        ' Closed must be set on the concrete polyline object created above, which is why both
        ' typed variables are kept.
        If BlkD.bClosePol Then
            If BlkD.objlin = 1 Then
                plLin.Closed = True
            Else
                plLin3D.Closed = True
            End If
        End If
        ' Grows the shared entity array by one slot and stores the new polyline at Indx, then
        ' advances the caller's counter through ByRef.
        ReDim Preserve sslin(Indx)
        sslin(Indx) = ObjLin
        Indx = Indx + 1
    End Sub
    ' Función que dibuja segmentos de línia entre 2 puntos
    Private Sub DibLPt(ByRef P1() As Double, ByRef P2() As Double, ByRef BlkD As BlkData, _
        ByRef sslin() As AcadEntity, ByRef Indx As Integer)
        Dim Lin As AcadLine
        ' Every segment is a separate AcadLine, so n points produce n-1 entities in ssLin.
        Lin = cadApp.ActiveDocument.ModelSpace.AddLine(P1, P2)   'Dibujamos línia
        Lin.Layer = BlkD.Layer                  'Definimos capa de la blockreference
        Lin.color = BlkD.Color                  'Definimos color de la línea
        Lin.Linetype = BlkD.LineType            'Definimos tipo de línea
        ' Same append pattern as DibPol, so lines and polylines end up in one array for AddItems.
        ReDim Preserve sslin(Indx)
        sslin(Indx) = Lin
        Indx = Indx + 1

    End Sub

    ' Copiamos un punto del módulo de datos del punto a un arreglo
    Private Sub CopyDatPt(ByRef Pt() As Double, ByRef Indx As Integer, ByRef BlkD As BlkData)
        Pt(0) = BlkD.Datp(Indx).XYZ(0)
        Pt(1) = BlkD.Datp(Indx).XYZ(1)
        ' Z comes from the point only when the key's elevation flag is set; otherwise the vertex is
        ' flattened to 0.
        If BlkD.bElev Then
            Pt(2) = BlkD.Datp(Indx).XYZ(2)
        Else
            Pt(2) = 0.0#
        End If
    End Sub
    ' Seleccionamos color
    Private Sub CmbSelColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbSelColor.Click
        Dim cclr As Integer

        cclr = AcadColorDialog()  ' Dialogo color de Autcad, No se modifican "bylayer" ni "byblock"

        ' -1 is treated as no choice and leaves color and controls unchanged.
        If (cclr <> -1) Then
            If cclr = 256 Then  '"ByLayer"
                Me.LblColor.Text = "ByLayer"
                ' ByLayer has no color of its own, so the swatch shows the active layer's color.
                Me.CmbSelColor.BackColor = ACItoRGB(cadApp.ActiveDocument.ActiveLayer.color)
            ElseIf cclr = 0 Then  'Byblock
                Me.LblColor.Text = "ByBlock"

                Me.CmbSelColor.BackColor = Color.FromArgb(270)
            Else
                Me.LblColor.Text = cclr
                Me.CmbSelColor.BackColor = ACItoRGB(cclr)
            End If
            ' 256 and 0 are stored as given, so ByLayer and ByBlock survive in the record.
            gBlkDat(gIndx).Color = cclr
        End If
        Me.Focus()
    End Sub
    ' Iniciamos programa
    Private Sub FrmLinPt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim k As Short

        On Error GoTo Err_frmLinPt_Load
        ' k records the last step reached, so the error message tells which load step failed: 0
        ' line types, 1 layers, 2 InitRGB, 3 InitDatPtFrm.
        k = 0

        LoadLineTypes()
        k = 1

        LoadLayers()
        k = 2
        InitRGB()

        ' Only selection mode copies gBlkDat(0) into the controls; in key mode the controls are
        ' filled when a key is chosen in LstCve2.
        If (gbSelPt) Then
            k = 3
            InitDatPtFrm()
        End If
        gbFrmBlkPt = False

        Dim iactrow As Integer = gFrmBlkPt.LstCve1.Items.Count

        Exit Sub
Err_frmLinPt_Load:
        MsgBox("Error iniciando caja diálogo para unir puntos: " & Err.Description() & _
                 "(" & k & ")", MsgBoxStyle.OkOnly) : Err.Clear()
    End Sub
    ' Desplegamos el cuadro de diálogo de capas
    Private Sub ImgLayerDialog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImgLayerDialog.Click
        ' initdia makes the next command open its dialog, so the layer manager appears instead of
        ' command-line prompts.
        cadApp.ActiveDocument.SendCommand("(progn (initdia)(command ""_layer"")(princ)) ")
        ClearCmdLine()
        ' Reloads the list so layers created in the manager can be chosen right away.
        LoadLayers()
    End Sub
    ' Desplegamos el cuadro de diálogo de tipos de línea
    Private Sub ImgLtypeDialog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImgLtypeDialog.Click
        ' Opens the host's line type manager, as the layer image opens the layer manager.
        cadApp.ActiveDocument.SendCommand("(progn (initdia)(command ""_linetype"")(princ)) ")
        ClearCmdLine()
        LoadLineTypes()
    End Sub
    ' Seleccionamos una clave del segundo lstbox
    Private Sub LstCve2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstCve2.SelectedIndexChanged
        Dim sCve As String = LstCve2.Text
        ' The record is read into the form field, not into gBlkDat(gIndx); the control changes
        ' below may write values back through their own handlers.
        GetDatPt(sCve, BlkData_Renamed)
        If BlkData_Renamed.Color = 256 Then
            Me.LblColor.Text = "ByLayer"
        ElseIf BlkData_Renamed.Color = 0 Then
            Me.LblColor.Text = "ByBlock"
        Else
            Me.LblColor.Text = CStr(BlkData_Renamed.Color)
        End If
        If BlkData_Renamed.Color = 256 Then
            Me.CmbSelColor.BackColor = ACItoRGB(cadApp.ActiveDocument.ActiveLayer.color)
        Else
            Me.CmbSelColor.BackColor = ACItoRGB(BlkData_Renamed.Color)
        End If
        Me.CboLineType.Text = BlkData_Renamed.LineType
        Me.CboLayer.Text = BlkData_Renamed.Layer
        If BlkData_Renamed.bElev Then
            Me.ChkElev.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.ChkElev.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If BlkData_Renamed.bClosePol Then
            Me.ChkClosePol.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.ChkClosePol.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' Setting Checked from code does not raise the options' Click handlers, so objlin in
        ' gBlkDat(gIndx) is not written here.
        Select Case BlkData_Renamed.objlin
            Case 0
                Me.OptDibLin.Checked = True
            Case 1
                Me.OptDibPol.Checked = True
            Case Else
                Me.OptDib3DPol.Checked = True
        End Select
    End Sub
    ' Seleccionamos 3D polilínea
    Private Sub OptDib3DPol_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDib3DPol.Click
        gBlkDat(gIndx).objlin = 2
        Me.ChkElev.Enabled = True
    End Sub
    ' Seleccionamos línea
    Private Sub OptDibLin_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDibLin.Click
        gBlkDat(gIndx).objlin = 0
        Me.ChkElev.Enabled = True
    End Sub
    ' Seleccionamos polilínea
    Private Sub OptDibPol_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptDibPol.Click
        gBlkDat(gIndx).objlin = 1
        ' A lightweight polyline keeps only X and Y, so elevation is switched off and its checkbox
        ' disabled.
        gBlkDat(gIndx).bElev = False
        Me.ChkElev.Enabled = False
    End Sub
    ' Recibimos datos de los botones del toolbar (abrir y guardar archivo)
    Private Sub Toolbar1_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Open.Click, Save.Click

        ' One handler serves both toolbar buttons and tells them apart by Name.
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender

        ' Errors from opening or saving are ignored without a message.
        On Error Resume Next

        Select Case Button.Name
            Case "Open"
                If OpenFileDatPt(LstCve1, LstCve2) Then
                    ' Selecting the first loaded key shows its settings in the controls.
                    If LstCve2.Items.Count Then LstCve2.SelectedIndex = 0
                End If
            Case "Save"
                ' Saving needs at least one selected key, except in selection mode.
                If ChkLinDat() Then
                    SaveFileDatPt(LstCve2)

                End If
        End Select

    End Sub
    ' Cargamos tipos de línea
    Private Sub LoadLineTypes()
        Me.CboLineType.Items.Clear()
        ' Rebuilds the list from the document's line types; the sorted combo then shows the
        ' record's current line type.
        For Each tp As AcadLineType In cadApp.ActiveDocument.Linetypes
            Me.CboLineType.Items.Add(tp.Name)
        Next tp
        Me.CboLineType.Text = gBlkDat(gIndx).LineType
    End Sub
    ' Cargamos las capas
    Private Sub LoadLayers()
        CboLayer.Items.Clear()
        ' Rebuilds the list from the document's layers, then shows the record's current layer.
        For Each Lay As AcadLayer In cadApp.ActiveDocument.Layers
            CboLayer.Items.Add(Lay.Name)
        Next Lay
        CboLayer.Text = gBlkDat(gIndx).Layer
    End Sub
    ' Iniciamos caja diálogo datos de punto
    Private Sub InitDatPtFrm()

        With gBlkDat(0)

            ' 256 means ByLayer and 0 means ByBlock; any other value is shown as its color number.
            If (.Color = 256) Then 'ByLayer
                Me.LblColor.Text = "ByLayer"
            ElseIf (.Color = 0) Then
                Me.LblColor.Text = "ByBlock"
            Else
                Me.LblColor.Text = (.Color)
            End If
            If (.Color = 256) Then  'Si es ByLayer mostramos el color de la capa ByLayer
                Me.CmbSelColor.BackColor = ACItoRGB(cadApp.ActiveDocument.ActiveLayer.color)
            Else
                Me.CmbSelColor.BackColor = ACItoRGB(.Color)
            End If
            Me.CboLayer.Text = .Layer
            Me.CboLineType.Text = .LineType
            If (.bElev) Then
                Me.ChkElev.CheckState = System.Windows.Forms.CheckState.Checked

            Else
                Me.ChkElev.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            If (.bClosePol) Then
                Me.ChkClosePol.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                Me.ChkClosePol.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            Select Case .objlin
                Case 0
                    Me.OptDibLin.Checked = True
                Case 1
                    Me.OptDibPol.Checked = True
                Case Else
                    Me.OptDib3DPol.Checked = True
            End Select
        End With
    End Sub
    ' Verificamos que existan claves seleccionadas
    Private Function ChkLinDat() As Boolean
        Dim bLinDat As Boolean
        bLinDat = True
        ' Selection mode always passes, since its points come from gBlkDat, not from LstCve2.
        If Not gbSelPt Then
            If (Me.LstCve2.Items.Count = 0) Then
                MsgBox("No existen claves seleccionadas.", MsgBoxStyle.OkOnly, "Editor de puntos")
                bLinDat = False
            End If
        End If
        ChkLinDat = bLinDat
    End Function
    ' Desplegamos ayuda
    Private Sub CmbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbHelp.Click
        ' Opens the help file kept in the application's own folder at a fixed topic id.
        System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath + "\civilcad.chm", _
            HelpNavigator.TopicId, "20")
    End Sub
End Class
