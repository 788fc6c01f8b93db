<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmLinPt
	Inherits System.Windows.Forms.Form

	Public ToolTip1 As ToolTip
#Region "Código generado por el Diseñador de Windows Forms "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'Llamada requerida por el Diseñador de Windows Form.
		InitializeComponent()
	End Sub
	'Form reemplaza al método Dispose para limpiar la lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer
	Public WithEvents ChkClosePol As System.Windows.Forms.CheckBox
	Public WithEvents Open As System.Windows.Forms.ToolStripButton
	Public WithEvents Save As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
	Public WithEvents ChkElev As System.Windows.Forms.CheckBox
	Public WithEvents LstCve1 As System.Windows.Forms.ListBox
	Public WithEvents LstCve2 As System.Windows.Forms.ListBox
	Public WithEvents CmbL1L2 As System.Windows.Forms.Button
	Public WithEvents CmbL2L1 As System.Windows.Forms.Button
	Public WithEvents CmbL2L1All As System.Windows.Forms.Button
	Public WithEvents CmbL1L2All As System.Windows.Forms.Button
	Public WithEvents CmbSelColor As System.Windows.Forms.Button
	Public WithEvents CboLineType As System.Windows.Forms.ComboBox
	Public WithEvents CmbOK As System.Windows.Forms.Button
	Public WithEvents CmbCancel As System.Windows.Forms.Button
	Public WithEvents CmbHelp As System.Windows.Forms.Button
	Public WithEvents CboLayer As System.Windows.Forms.ComboBox
	Public WithEvents imlToolbarIcons As System.Windows.Forms.ImageList
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents LblColor As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents ImgLtypeDialog As System.Windows.Forms.PictureBox
	Public WithEvents ImgLayerDialog As System.Windows.Forms.PictureBox
	Public WithEvents LblCve1 As System.Windows.Forms.Label
	Public WithEvents LblCve2 As System.Windows.Forms.Label
	'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
	'Se puede modificar usando el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLinPt))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImgLtypeDialog = New System.Windows.Forms.PictureBox()
        Me.ImgLayerDialog = New System.Windows.Forms.PictureBox()
        Me.ChkClosePol = New System.Windows.Forms.CheckBox()
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip()
        Me.imlToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Open = New System.Windows.Forms.ToolStripButton()
        Me.Save = New System.Windows.Forms.ToolStripButton()
        Me.ChkElev = New System.Windows.Forms.CheckBox()
        Me.LstCve1 = New System.Windows.Forms.ListBox()
        Me.LstCve2 = New System.Windows.Forms.ListBox()
        Me.CmbL1L2 = New System.Windows.Forms.Button()
        Me.CmbL2L1 = New System.Windows.Forms.Button()
        Me.CmbL2L1All = New System.Windows.Forms.Button()
        Me.CmbL1L2All = New System.Windows.Forms.Button()
        Me.CmbSelColor = New System.Windows.Forms.Button()
        Me.CboLineType = New System.Windows.Forms.ComboBox()
        Me.CmbOK = New System.Windows.Forms.Button()
        Me.CmbCancel = New System.Windows.Forms.Button()
        Me.CmbHelp = New System.Windows.Forms.Button()
        Me.CboLayer = New System.Windows.Forms.ComboBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.OptDib3DPol = New System.Windows.Forms.RadioButton()
        Me.OptDibPol = New System.Windows.Forms.RadioButton()
        Me.OptDibLin = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblColor = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblCve1 = New System.Windows.Forms.Label()
        Me.LblCve2 = New System.Windows.Forms.Label()
        CType(Me.ImgLtypeDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgLayerDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Toolbar1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgLtypeDialog
        '
        Me.ImgLtypeDialog.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ImgLtypeDialog.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgLtypeDialog.Image = CType(resources.GetObject("ImgLtypeDialog.Image"), System.Drawing.Image)
        Me.ImgLtypeDialog.Location = New System.Drawing.Point(304, 261)
        Me.ImgLtypeDialog.Name = "ImgLtypeDialog"
        Me.ImgLtypeDialog.Size = New System.Drawing.Size(16, 16)
        Me.ImgLtypeDialog.TabIndex = 22
        Me.ImgLtypeDialog.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ImgLtypeDialog, "Administrador de tipos de línea")
        '
        'ImgLayerDialog
        '
        Me.ImgLayerDialog.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ImgLayerDialog.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgLayerDialog.Image = CType(resources.GetObject("ImgLayerDialog.Image"), System.Drawing.Image)
        Me.ImgLayerDialog.Location = New System.Drawing.Point(304, 233)
        Me.ImgLayerDialog.Name = "ImgLayerDialog"
        Me.ImgLayerDialog.Size = New System.Drawing.Size(16, 16)
        Me.ImgLayerDialog.TabIndex = 23
        Me.ImgLayerDialog.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ImgLayerDialog, "Administrador de capas")
        '
        'ChkClosePol
        '
        Me.ChkClosePol.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChkClosePol.BackColor = System.Drawing.SystemColors.Control
        Me.ChkClosePol.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkClosePol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkClosePol.Location = New System.Drawing.Point(200, 206)
        Me.ChkClosePol.Name = "ChkClosePol"
        Me.ChkClosePol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkClosePol.Size = New System.Drawing.Size(120, 17)
        Me.ChkClosePol.TabIndex = 20
        Me.ChkClosePol.Text = "Cerrar polígono"
        Me.ChkClosePol.UseVisualStyleBackColor = False
        '
        'Toolbar1
        '
        Me.Toolbar1.ImageList = Me.imlToolbarIcons
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open, Me.Save})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(350, 25)
        Me.Toolbar1.TabIndex = 19
        '
        'imlToolbarIcons
        '
        Me.imlToolbarIcons.ImageStream = CType(resources.GetObject("imlToolbarIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlToolbarIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imlToolbarIcons.Images.SetKeyName(0, "Open")
        Me.imlToolbarIcons.Images.SetKeyName(1, "Save")
        '
        'Open
        '
        Me.Open.AutoSize = False
        Me.Open.ImageKey = "Open"
        Me.Open.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Open.Name = "Open"
        Me.Open.Size = New System.Drawing.Size(24, 22)
        Me.Open.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Open.ToolTipText = "Abrir"
        '
        'Save
        '
        Me.Save.AutoSize = False
        Me.Save.ImageKey = "Save"
        Me.Save.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(24, 22)
        Me.Save.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Save.ToolTipText = "Guardar"
        '
        'ChkElev
        '
        Me.ChkElev.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChkElev.BackColor = System.Drawing.SystemColors.Control
        Me.ChkElev.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkElev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkElev.Location = New System.Drawing.Point(200, 182)
        Me.ChkElev.Name = "ChkElev"
        Me.ChkElev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkElev.Size = New System.Drawing.Size(137, 17)
        Me.ChkElev.TabIndex = 18
        Me.ChkElev.Text = "Considerar elevación"
        Me.ChkElev.UseVisualStyleBackColor = False
        '
        'LstCve1
        '
        Me.LstCve1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LstCve1.BackColor = System.Drawing.SystemColors.Window
        Me.LstCve1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstCve1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstCve1.Location = New System.Drawing.Point(6, 42)
        Me.LstCve1.Name = "LstCve1"
        Me.LstCve1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstCve1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstCve1.Size = New System.Drawing.Size(137, 95)
        Me.LstCve1.Sorted = True
        Me.LstCve1.TabIndex = 11
        '
        'LstCve2
        '
        Me.LstCve2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LstCve2.BackColor = System.Drawing.SystemColors.Window
        Me.LstCve2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstCve2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstCve2.Location = New System.Drawing.Point(190, 42)
        Me.LstCve2.Name = "LstCve2"
        Me.LstCve2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstCve2.Size = New System.Drawing.Size(153, 95)
        Me.LstCve2.TabIndex = 10
        '
        'CmbL1L2
        '
        Me.CmbL1L2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbL1L2.BackColor = System.Drawing.SystemColors.Control
        Me.CmbL1L2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbL1L2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbL1L2.Location = New System.Drawing.Point(151, 42)
        Me.CmbL1L2.Name = "CmbL1L2"
        Me.CmbL1L2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL1L2.Size = New System.Drawing.Size(33, 23)
        Me.CmbL1L2.TabIndex = 9
        Me.CmbL1L2.TabStop = False
        Me.CmbL1L2.Text = ">"
        Me.CmbL1L2.UseVisualStyleBackColor = False
        '
        'CmbL2L1
        '
        Me.CmbL2L1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbL2L1.BackColor = System.Drawing.SystemColors.Control
        Me.CmbL2L1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbL2L1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbL2L1.Location = New System.Drawing.Point(151, 65)
        Me.CmbL2L1.Name = "CmbL2L1"
        Me.CmbL2L1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL2L1.Size = New System.Drawing.Size(33, 23)
        Me.CmbL2L1.TabIndex = 8
        Me.CmbL2L1.TabStop = False
        Me.CmbL2L1.Text = "<"
        Me.CmbL2L1.UseVisualStyleBackColor = False
        '
        'CmbL2L1All
        '
        Me.CmbL2L1All.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbL2L1All.BackColor = System.Drawing.SystemColors.Control
        Me.CmbL2L1All.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbL2L1All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbL2L1All.Location = New System.Drawing.Point(151, 113)
        Me.CmbL2L1All.Name = "CmbL2L1All"
        Me.CmbL2L1All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL2L1All.Size = New System.Drawing.Size(33, 23)
        Me.CmbL2L1All.TabIndex = 7
        Me.CmbL2L1All.TabStop = False
        Me.CmbL2L1All.Text = "<<"
        Me.CmbL2L1All.UseVisualStyleBackColor = False
        '
        'CmbL1L2All
        '
        Me.CmbL1L2All.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbL1L2All.BackColor = System.Drawing.SystemColors.Control
        Me.CmbL1L2All.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbL1L2All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbL1L2All.Location = New System.Drawing.Point(151, 89)
        Me.CmbL1L2All.Name = "CmbL1L2All"
        Me.CmbL1L2All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL1L2All.Size = New System.Drawing.Size(33, 23)
        Me.CmbL1L2All.TabIndex = 6
        Me.CmbL1L2All.TabStop = False
        Me.CmbL1L2All.Text = ">>"
        Me.CmbL1L2All.UseVisualStyleBackColor = False
        '
        'CmbSelColor
        '
        Me.CmbSelColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbSelColor.BackColor = System.Drawing.SystemColors.Control
        Me.CmbSelColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSelColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbSelColor.Location = New System.Drawing.Point(232, 153)
        Me.CmbSelColor.Name = "CmbSelColor"
        Me.CmbSelColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSelColor.Size = New System.Drawing.Size(17, 16)
        Me.CmbSelColor.TabIndex = 5
        Me.CmbSelColor.UseVisualStyleBackColor = False
        '
        'CboLineType
        '
        Me.CboLineType.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CboLineType.BackColor = System.Drawing.SystemColors.Window
        Me.CboLineType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboLineType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboLineType.Location = New System.Drawing.Point(104, 259)
        Me.CboLineType.Name = "CboLineType"
        Me.CboLineType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboLineType.Size = New System.Drawing.Size(193, 21)
        Me.CboLineType.Sorted = True
        Me.CboLineType.TabIndex = 4
        '
        'CmbOK
        '
        Me.CmbOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmbOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbOK.Location = New System.Drawing.Point(40, 297)
        Me.CmbOK.Name = "CmbOK"
        Me.CmbOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbOK.Size = New System.Drawing.Size(81, 25)
        Me.CmbOK.TabIndex = 3
        Me.CmbOK.Text = "Aceptar"
        Me.CmbOK.UseVisualStyleBackColor = False
        '
        'CmbCancel
        '
        Me.CmbCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmbCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbCancel.Location = New System.Drawing.Point(136, 297)
        Me.CmbCancel.Name = "CmbCancel"
        Me.CmbCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCancel.Size = New System.Drawing.Size(89, 25)
        Me.CmbCancel.TabIndex = 2
        Me.CmbCancel.Text = "Cancelar"
        Me.CmbCancel.UseVisualStyleBackColor = False
        '
        'CmbHelp
        '
        Me.CmbHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbHelp.BackColor = System.Drawing.SystemColors.Control
        Me.CmbHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbHelp.Location = New System.Drawing.Point(240, 297)
        Me.CmbHelp.Name = "CmbHelp"
        Me.CmbHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbHelp.Size = New System.Drawing.Size(73, 25)
        Me.CmbHelp.TabIndex = 1
        Me.CmbHelp.Text = "Ayuda"
        Me.CmbHelp.UseVisualStyleBackColor = False
        '
        'CboLayer
        '
        Me.CboLayer.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CboLayer.BackColor = System.Drawing.SystemColors.Window
        Me.CboLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboLayer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboLayer.Location = New System.Drawing.Point(104, 233)
        Me.CboLayer.Name = "CboLayer"
        Me.CboLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboLayer.Size = New System.Drawing.Size(193, 21)
        Me.CboLayer.Sorted = True
        Me.CboLayer.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptDib3DPol)
        Me.Frame1.Controls.Add(Me.OptDibPol)
        Me.Frame1.Controls.Add(Me.OptDibLin)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(56, 150)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(129, 75)
        Me.Frame1.TabIndex = 21
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Dibujar con"
        '
        'OptDib3DPol
        '
        Me.OptDib3DPol.AutoSize = True
        Me.OptDib3DPol.Location = New System.Drawing.Point(16, 52)
        Me.OptDib3DPol.Name = "OptDib3DPol"
        Me.OptDib3DPol.Size = New System.Drawing.Size(83, 17)
        Me.OptDib3DPol.TabIndex = 2
        Me.OptDib3DPol.TabStop = True
        Me.OptDib3DPol.Text = "3D Polilínea"
        Me.OptDib3DPol.UseVisualStyleBackColor = True
        '
        'OptDibPol
        '
        Me.OptDibPol.AutoSize = True
        Me.OptDibPol.Location = New System.Drawing.Point(16, 32)
        Me.OptDibPol.Name = "OptDibPol"
        Me.OptDibPol.Size = New System.Drawing.Size(66, 17)
        Me.OptDibPol.TabIndex = 1
        Me.OptDibPol.TabStop = True
        Me.OptDibPol.Text = "Polilínea"
        Me.OptDibPol.UseVisualStyleBackColor = True
        '
        'OptDibLin
        '
        Me.OptDibLin.AutoSize = True
        Me.OptDibLin.Location = New System.Drawing.Point(16, 13)
        Me.OptDibLin.Name = "OptDibLin"
        Me.OptDibLin.Size = New System.Drawing.Size(53, 17)
        Me.OptDibLin.TabIndex = 0
        Me.OptDibLin.TabStop = True
        Me.OptDibLin.Text = "Línea"
        Me.OptDibLin.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(190, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(43, 17)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Color:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(15, 260)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(88, 17)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Tipo de línea:"
        '
        'LblColor
        '
        Me.LblColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblColor.BackColor = System.Drawing.SystemColors.Control
        Me.LblColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblColor.Location = New System.Drawing.Point(264, 153)
        Me.LblColor.Name = "LblColor"
        Me.LblColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblColor.Size = New System.Drawing.Size(57, 17)
        Me.LblColor.TabIndex = 15
        Me.LblColor.Text = "Label13"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(53, 237)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(45, 17)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Capa:"
        '
        'LblCve1
        '
        Me.LblCve1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblCve1.BackColor = System.Drawing.SystemColors.Control
        Me.LblCve1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCve1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCve1.Location = New System.Drawing.Point(6, 26)
        Me.LblCve1.Name = "LblCve1"
        Me.LblCve1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCve1.Size = New System.Drawing.Size(97, 17)
        Me.LblCve1.TabIndex = 13
        Me.LblCve1.Text = "Claves existentes:"
        '
        'LblCve2
        '
        Me.LblCve2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblCve2.BackColor = System.Drawing.SystemColors.Control
        Me.LblCve2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCve2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCve2.Location = New System.Drawing.Point(190, 26)
        Me.LblCve2.Name = "LblCve2"
        Me.LblCve2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCve2.Size = New System.Drawing.Size(153, 17)
        Me.LblCve2.TabIndex = 12
        Me.LblCve2.Text = "Claves seleccionadas:"
        '
        'FrmLinPt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(350, 328)
        Me.Controls.Add(Me.LstCve1)
        Me.Controls.Add(Me.LstCve2)
        Me.Controls.Add(Me.CmbL1L2)
        Me.Controls.Add(Me.CmbL2L1)
        Me.Controls.Add(Me.CmbL2L1All)
        Me.Controls.Add(Me.CmbL1L2All)
        Me.Controls.Add(Me.LblCve1)
        Me.Controls.Add(Me.LblCve2)
        Me.Controls.Add(Me.ChkClosePol)
        Me.Controls.Add(Me.Toolbar1)
        Me.Controls.Add(Me.ChkElev)
        Me.Controls.Add(Me.CmbSelColor)
        Me.Controls.Add(Me.CboLineType)
        Me.Controls.Add(Me.CmbOK)
        Me.Controls.Add(Me.CmbCancel)
        Me.Controls.Add(Me.CmbHelp)
        Me.Controls.Add(Me.CboLayer)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LblColor)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ImgLtypeDialog)
        Me.Controls.Add(Me.ImgLayerDialog)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLinPt"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Unir puntos con líneas"
        CType(Me.ImgLtypeDialog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgLayerDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents OptDib3DPol As System.Windows.Forms.RadioButton
	Friend WithEvents OptDibPol As System.Windows.Forms.RadioButton
	Friend WithEvents OptDibLin As System.Windows.Forms.RadioButton
#End Region 
End Class
