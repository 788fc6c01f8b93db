<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBlkPt
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents LstCve1 As System.Windows.Forms.ListBox
	Public WithEvents LstCve2 As System.Windows.Forms.ListBox
	Public WithEvents CmbL1L2 As System.Windows.Forms.Button
	Public WithEvents CmbL2L1 As System.Windows.Forms.Button
	Public WithEvents CmbL2L1All As System.Windows.Forms.Button
	Public WithEvents CmbL1L2All As System.Windows.Forms.Button
	Public WithEvents Open As System.Windows.Forms.ToolStripButton
	Public WithEvents Save As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
	Public WithEvents imlToolbarIcons As System.Windows.Forms.ImageList
	Public WithEvents LblCve1 As System.Windows.Forms.Label
	Public WithEvents LblCve2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBlkPt))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImgLtypeDialog = New System.Windows.Forms.PictureBox
        Me.ImgLayerDialog = New System.Windows.Forms.PictureBox
        Me.LstCve1 = New System.Windows.Forms.ListBox
        Me.LstCve2 = New System.Windows.Forms.ListBox
        Me.CmbL1L2 = New System.Windows.Forms.Button
        Me.CmbL2L1 = New System.Windows.Forms.Button
        Me.CmbL2L1All = New System.Windows.Forms.Button
        Me.CmbL1L2All = New System.Windows.Forms.Button
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip
        Me.imlToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Open = New System.Windows.Forms.ToolStripButton
        Me.Save = New System.Windows.Forms.ToolStripButton
        Me.LblCve1 = New System.Windows.Forms.Label
        Me.LblCve2 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.TxbOffY = New System.Windows.Forms.TextBox
        Me.TxbOffZ = New System.Windows.Forms.TextBox
        Me.TxbOffX = New System.Windows.Forms.TextBox
        Me.LblOffX = New System.Windows.Forms.Label
        Me.LblOffY = New System.Windows.Forms.Label
        Me.LblOffZ = New System.Windows.Forms.Label
        Me.CmbSelFile = New System.Windows.Forms.Button
        Me.CmbSelColor = New System.Windows.Forms.Button
        Me.CboLineType = New System.Windows.Forms.ComboBox
        Me.TxbRot = New System.Windows.Forms.TextBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.OptUnits = New System.Windows.Forms.RadioButton
        Me.OptEsc = New System.Windows.Forms.RadioButton
        Me.TxbEscX = New System.Windows.Forms.TextBox
        Me.TxbEscY = New System.Windows.Forms.TextBox
        Me.TxbEscZ = New System.Windows.Forms.TextBox
        Me.TxbWide = New System.Windows.Forms.TextBox
        Me.TxbHeight = New System.Windows.Forms.TextBox
        Me.LblEscX = New System.Windows.Forms.Label
        Me.LblEscY = New System.Windows.Forms.Label
        Me.LblEscZ = New System.Windows.Forms.Label
        Me.LblWide = New System.Windows.Forms.Label
        Me.LblHeight = New System.Windows.Forms.Label
        Me.CmbOK = New System.Windows.Forms.Button
        Me.CmbCancel = New System.Windows.Forms.Button
        Me.CmbHelp = New System.Windows.Forms.Button
        Me.CboLayer = New System.Windows.Forms.ComboBox
        Me.LstBlk = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LblColor = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        CType(Me.ImgLtypeDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgLayerDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Toolbar1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImgLtypeDialog
        '
        Me.ImgLtypeDialog.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ImgLtypeDialog.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgLtypeDialog.Image = CType(resources.GetObject("ImgLtypeDialog.Image"), System.Drawing.Image)
        Me.ImgLtypeDialog.Location = New System.Drawing.Point(304, 270)
        Me.ImgLtypeDialog.Name = "ImgLtypeDialog"
        Me.ImgLtypeDialog.Size = New System.Drawing.Size(16, 16)
        Me.ImgLtypeDialog.TabIndex = 64
        Me.ImgLtypeDialog.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ImgLtypeDialog, "Administrador de tipos de línea")
        '
        'ImgLayerDialog
        '
        Me.ImgLayerDialog.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ImgLayerDialog.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImgLayerDialog.Image = CType(resources.GetObject("ImgLayerDialog.Image"), System.Drawing.Image)
        Me.ImgLayerDialog.Location = New System.Drawing.Point(304, 242)
        Me.ImgLayerDialog.Name = "ImgLayerDialog"
        Me.ImgLayerDialog.Size = New System.Drawing.Size(16, 16)
        Me.ImgLayerDialog.TabIndex = 65
        Me.ImgLayerDialog.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ImgLayerDialog, "Administrador de capas")
        '
        'LstCve1
        '
        Me.LstCve1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LstCve1.BackColor = System.Drawing.SystemColors.Window
        Me.LstCve1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstCve1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstCve1.Location = New System.Drawing.Point(15, 45)
        Me.LstCve1.Name = "LstCve1"
        Me.LstCve1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstCve1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstCve1.Size = New System.Drawing.Size(137, 95)
        Me.LstCve1.Sorted = True
        Me.LstCve1.TabIndex = 28
        '
        'LstCve2
        '
        Me.LstCve2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LstCve2.BackColor = System.Drawing.SystemColors.Window
        Me.LstCve2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstCve2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstCve2.Location = New System.Drawing.Point(199, 45)
        Me.LstCve2.Name = "LstCve2"
        Me.LstCve2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstCve2.Size = New System.Drawing.Size(153, 95)
        Me.LstCve2.TabIndex = 27
        '
        'CmbL1L2
        '
        Me.CmbL1L2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbL1L2.BackColor = System.Drawing.SystemColors.Control
        Me.CmbL1L2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbL1L2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbL1L2.Location = New System.Drawing.Point(160, 44)
        Me.CmbL1L2.Name = "CmbL1L2"
        Me.CmbL1L2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL1L2.Size = New System.Drawing.Size(33, 20)
        Me.CmbL1L2.TabIndex = 26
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
        Me.CmbL2L1.Location = New System.Drawing.Point(160, 68)
        Me.CmbL2L1.Name = "CmbL2L1"
        Me.CmbL2L1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL2L1.Size = New System.Drawing.Size(33, 20)
        Me.CmbL2L1.TabIndex = 25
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
        Me.CmbL2L1All.Location = New System.Drawing.Point(160, 116)
        Me.CmbL2L1All.Name = "CmbL2L1All"
        Me.CmbL2L1All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL2L1All.Size = New System.Drawing.Size(33, 22)
        Me.CmbL2L1All.TabIndex = 24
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
        Me.CmbL1L2All.Location = New System.Drawing.Point(160, 92)
        Me.CmbL1L2All.Name = "CmbL1L2All"
        Me.CmbL1L2All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbL1L2All.Size = New System.Drawing.Size(33, 22)
        Me.CmbL1L2All.TabIndex = 23
        Me.CmbL1L2All.TabStop = False
        Me.CmbL1L2All.Text = ">>"
        Me.CmbL1L2All.UseVisualStyleBackColor = False
        '
        'Toolbar1
        '
        Me.Toolbar1.ImageList = Me.imlToolbarIcons
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open, Me.Save})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(373, 25)
        Me.Toolbar1.TabIndex = 21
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
        Me.Save.ToolTipText = "Guardar "
        '
        'LblCve1
        '
        Me.LblCve1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblCve1.BackColor = System.Drawing.SystemColors.Control
        Me.LblCve1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCve1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCve1.Location = New System.Drawing.Point(15, 29)
        Me.LblCve1.Name = "LblCve1"
        Me.LblCve1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCve1.Size = New System.Drawing.Size(97, 17)
        Me.LblCve1.TabIndex = 37
        Me.LblCve1.Text = "Claves existentes:"
        '
        'LblCve2
        '
        Me.LblCve2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblCve2.BackColor = System.Drawing.SystemColors.Control
        Me.LblCve2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCve2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCve2.Location = New System.Drawing.Point(199, 29)
        Me.LblCve2.Name = "LblCve2"
        Me.LblCve2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCve2.Size = New System.Drawing.Size(153, 17)
        Me.LblCve2.TabIndex = 36
        Me.LblCve2.Text = "Claves seleccionadas:"
        '
        'Frame2
        '
        Me.Frame2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.TxbOffY)
        Me.Frame2.Controls.Add(Me.TxbOffZ)
        Me.Frame2.Controls.Add(Me.TxbOffX)
        Me.Frame2.Controls.Add(Me.LblOffX)
        Me.Frame2.Controls.Add(Me.LblOffY)
        Me.Frame2.Controls.Add(Me.LblOffZ)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(18, 393)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(337, 49)
        Me.Frame2.TabIndex = 57
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Offset punto de inserción"
        '
        'TxbOffY
        '
        Me.TxbOffY.AcceptsReturn = True
        Me.TxbOffY.BackColor = System.Drawing.SystemColors.Window
        Me.TxbOffY.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbOffY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbOffY.Location = New System.Drawing.Point(128, 16)
        Me.TxbOffY.MaxLength = 0
        Me.TxbOffY.Name = "TxbOffY"
        Me.TxbOffY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbOffY.Size = New System.Drawing.Size(65, 20)
        Me.TxbOffY.TabIndex = 32
        '
        'TxbOffZ
        '
        Me.TxbOffZ.AcceptsReturn = True
        Me.TxbOffZ.BackColor = System.Drawing.SystemColors.Window
        Me.TxbOffZ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbOffZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbOffZ.Location = New System.Drawing.Point(224, 16)
        Me.TxbOffZ.MaxLength = 0
        Me.TxbOffZ.Name = "TxbOffZ"
        Me.TxbOffZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbOffZ.Size = New System.Drawing.Size(65, 20)
        Me.TxbOffZ.TabIndex = 31
        '
        'TxbOffX
        '
        Me.TxbOffX.AcceptsReturn = True
        Me.TxbOffX.BackColor = System.Drawing.SystemColors.Window
        Me.TxbOffX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbOffX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbOffX.Location = New System.Drawing.Point(48, 16)
        Me.TxbOffX.MaxLength = 0
        Me.TxbOffX.Name = "TxbOffX"
        Me.TxbOffX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbOffX.Size = New System.Drawing.Size(57, 20)
        Me.TxbOffX.TabIndex = 30
        '
        'LblOffX
        '
        Me.LblOffX.BackColor = System.Drawing.SystemColors.Control
        Me.LblOffX.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOffX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOffX.Location = New System.Drawing.Point(32, 16)
        Me.LblOffX.Name = "LblOffX"
        Me.LblOffX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOffX.Size = New System.Drawing.Size(9, 17)
        Me.LblOffX.TabIndex = 35
        Me.LblOffX.Text = "X"
        '
        'LblOffY
        '
        Me.LblOffY.BackColor = System.Drawing.SystemColors.Control
        Me.LblOffY.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOffY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOffY.Location = New System.Drawing.Point(112, 16)
        Me.LblOffY.Name = "LblOffY"
        Me.LblOffY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOffY.Size = New System.Drawing.Size(17, 17)
        Me.LblOffY.TabIndex = 34
        Me.LblOffY.Text = "Y"
        '
        'LblOffZ
        '
        Me.LblOffZ.BackColor = System.Drawing.SystemColors.Control
        Me.LblOffZ.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOffZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOffZ.Location = New System.Drawing.Point(208, 16)
        Me.LblOffZ.Name = "LblOffZ"
        Me.LblOffZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOffZ.Size = New System.Drawing.Size(11, 14)
        Me.LblOffZ.TabIndex = 33
        Me.LblOffZ.Text = "Z"
        '
        'CmbSelFile
        '
        Me.CmbSelFile.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbSelFile.BackColor = System.Drawing.SystemColors.Control
        Me.CmbSelFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSelFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbSelFile.Location = New System.Drawing.Point(280, 170)
        Me.CmbSelFile.Name = "CmbSelFile"
        Me.CmbSelFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSelFile.Size = New System.Drawing.Size(73, 27)
        Me.CmbSelFile.TabIndex = 56
        Me.CmbSelFile.Text = "Seleccionar archivo..."
        Me.CmbSelFile.UseVisualStyleBackColor = False
        Me.CmbSelFile.Visible = False
        '
        'CmbSelColor
        '
        Me.CmbSelColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbSelColor.BackColor = System.Drawing.SystemColors.Control
        Me.CmbSelColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbSelColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbSelColor.Location = New System.Drawing.Point(112, 210)
        Me.CmbSelColor.Name = "CmbSelColor"
        Me.CmbSelColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbSelColor.Size = New System.Drawing.Size(17, 16)
        Me.CmbSelColor.TabIndex = 55
        Me.CmbSelColor.UseVisualStyleBackColor = False
        '
        'CboLineType
        '
        Me.CboLineType.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CboLineType.BackColor = System.Drawing.SystemColors.Window
        Me.CboLineType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboLineType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboLineType.Location = New System.Drawing.Point(104, 268)
        Me.CboLineType.Name = "CboLineType"
        Me.CboLineType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboLineType.Size = New System.Drawing.Size(193, 21)
        Me.CboLineType.Sorted = True
        Me.CboLineType.TabIndex = 54
        '
        'TxbRot
        '
        Me.TxbRot.AcceptsReturn = True
        Me.TxbRot.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TxbRot.BackColor = System.Drawing.SystemColors.Window
        Me.TxbRot.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbRot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbRot.Location = New System.Drawing.Point(272, 210)
        Me.TxbRot.MaxLength = 0
        Me.TxbRot.Name = "TxbRot"
        Me.TxbRot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbRot.Size = New System.Drawing.Size(49, 20)
        Me.TxbRot.TabIndex = 53
        '
        'Frame1
        '
        Me.Frame1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.OptUnits)
        Me.Frame1.Controls.Add(Me.OptEsc)
        Me.Frame1.Controls.Add(Me.TxbEscX)
        Me.Frame1.Controls.Add(Me.TxbEscY)
        Me.Frame1.Controls.Add(Me.TxbEscZ)
        Me.Frame1.Controls.Add(Me.TxbWide)
        Me.Frame1.Controls.Add(Me.TxbHeight)
        Me.Frame1.Controls.Add(Me.LblEscX)
        Me.Frame1.Controls.Add(Me.LblEscY)
        Me.Frame1.Controls.Add(Me.LblEscZ)
        Me.Frame1.Controls.Add(Me.LblWide)
        Me.Frame1.Controls.Add(Me.LblHeight)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 297)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(337, 89)
        Me.Frame1.TabIndex = 52
        Me.Frame1.TabStop = False
        '
        'OptUnits
        '
        Me.OptUnits.AutoSize = True
        Me.OptUnits.Location = New System.Drawing.Point(19, 44)
        Me.OptUnits.Name = "OptUnits"
        Me.OptUnits.Size = New System.Drawing.Size(69, 17)
        Me.OptUnits.TabIndex = 19
        Me.OptUnits.TabStop = True
        Me.OptUnits.Text = "Ajustar a:"
        Me.OptUnits.UseVisualStyleBackColor = True
        '
        'OptEsc
        '
        Me.OptEsc.AutoSize = True
        Me.OptEsc.Location = New System.Drawing.Point(19, 16)
        Me.OptEsc.Name = "OptEsc"
        Me.OptEsc.Size = New System.Drawing.Size(60, 17)
        Me.OptEsc.TabIndex = 18
        Me.OptEsc.TabStop = True
        Me.OptEsc.Text = "Escala:"
        Me.OptEsc.UseVisualStyleBackColor = True
        '
        'TxbEscX
        '
        Me.TxbEscX.AcceptsReturn = True
        Me.TxbEscX.BackColor = System.Drawing.SystemColors.Window
        Me.TxbEscX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbEscX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbEscX.Location = New System.Drawing.Point(113, 12)
        Me.TxbEscX.MaxLength = 0
        Me.TxbEscX.Name = "TxbEscX"
        Me.TxbEscX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbEscX.Size = New System.Drawing.Size(56, 20)
        Me.TxbEscX.TabIndex = 10
        '
        'TxbEscY
        '
        Me.TxbEscY.AcceptsReturn = True
        Me.TxbEscY.BackColor = System.Drawing.SystemColors.Window
        Me.TxbEscY.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbEscY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbEscY.Location = New System.Drawing.Point(193, 12)
        Me.TxbEscY.MaxLength = 0
        Me.TxbEscY.Name = "TxbEscY"
        Me.TxbEscY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbEscY.Size = New System.Drawing.Size(56, 20)
        Me.TxbEscY.TabIndex = 9
        '
        'TxbEscZ
        '
        Me.TxbEscZ.AcceptsReturn = True
        Me.TxbEscZ.BackColor = System.Drawing.SystemColors.Window
        Me.TxbEscZ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbEscZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbEscZ.Location = New System.Drawing.Point(278, 13)
        Me.TxbEscZ.MaxLength = 0
        Me.TxbEscZ.Name = "TxbEscZ"
        Me.TxbEscZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbEscZ.Size = New System.Drawing.Size(56, 20)
        Me.TxbEscZ.TabIndex = 8
        '
        'TxbWide
        '
        Me.TxbWide.AcceptsReturn = True
        Me.TxbWide.BackColor = System.Drawing.SystemColors.Window
        Me.TxbWide.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbWide.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbWide.Location = New System.Drawing.Point(112, 40)
        Me.TxbWide.MaxLength = 0
        Me.TxbWide.Name = "TxbWide"
        Me.TxbWide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbWide.Size = New System.Drawing.Size(57, 20)
        Me.TxbWide.TabIndex = 7
        '
        'TxbHeight
        '
        Me.TxbHeight.AcceptsReturn = True
        Me.TxbHeight.BackColor = System.Drawing.SystemColors.Window
        Me.TxbHeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxbHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxbHeight.Location = New System.Drawing.Point(112, 64)
        Me.TxbHeight.MaxLength = 0
        Me.TxbHeight.Name = "TxbHeight"
        Me.TxbHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxbHeight.Size = New System.Drawing.Size(57, 20)
        Me.TxbHeight.TabIndex = 6
        '
        'LblEscX
        '
        Me.LblEscX.BackColor = System.Drawing.SystemColors.Control
        Me.LblEscX.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEscX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblEscX.Location = New System.Drawing.Point(95, 14)
        Me.LblEscX.Name = "LblEscX"
        Me.LblEscX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEscX.Size = New System.Drawing.Size(12, 17)
        Me.LblEscX.TabIndex = 17
        Me.LblEscX.Text = "X"
        '
        'LblEscY
        '
        Me.LblEscY.BackColor = System.Drawing.SystemColors.Control
        Me.LblEscY.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEscY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblEscY.Location = New System.Drawing.Point(176, 14)
        Me.LblEscY.Name = "LblEscY"
        Me.LblEscY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEscY.Size = New System.Drawing.Size(13, 15)
        Me.LblEscY.TabIndex = 16
        Me.LblEscY.Text = "Y"
        '
        'LblEscZ
        '
        Me.LblEscZ.BackColor = System.Drawing.SystemColors.Control
        Me.LblEscZ.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEscZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblEscZ.Location = New System.Drawing.Point(261, 15)
        Me.LblEscZ.Name = "LblEscZ"
        Me.LblEscZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEscZ.Size = New System.Drawing.Size(11, 15)
        Me.LblEscZ.TabIndex = 15
        Me.LblEscZ.Text = "Z"
        '
        'LblWide
        '
        Me.LblWide.BackColor = System.Drawing.SystemColors.Control
        Me.LblWide.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblWide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblWide.Location = New System.Drawing.Point(176, 40)
        Me.LblWide.Name = "LblWide"
        Me.LblWide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblWide.Size = New System.Drawing.Size(105, 17)
        Me.LblWide.TabIndex = 14
        Me.LblWide.Text = "Unidades ancho"
        '
        'LblHeight
        '
        Me.LblHeight.BackColor = System.Drawing.SystemColors.Control
        Me.LblHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblHeight.Location = New System.Drawing.Point(176, 64)
        Me.LblHeight.Name = "LblHeight"
        Me.LblHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblHeight.Size = New System.Drawing.Size(81, 17)
        Me.LblHeight.TabIndex = 13
        Me.LblHeight.Text = "Unidades alto"
        '
        'CmbOK
        '
        Me.CmbOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmbOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbOK.Location = New System.Drawing.Point(40, 450)
        Me.CmbOK.Name = "CmbOK"
        Me.CmbOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbOK.Size = New System.Drawing.Size(81, 25)
        Me.CmbOK.TabIndex = 51
        Me.CmbOK.Text = "Aceptar"
        Me.CmbOK.UseVisualStyleBackColor = False
        '
        'CmbCancel
        '
        Me.CmbCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmbCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbCancel.Location = New System.Drawing.Point(136, 450)
        Me.CmbCancel.Name = "CmbCancel"
        Me.CmbCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbCancel.Size = New System.Drawing.Size(89, 25)
        Me.CmbCancel.TabIndex = 50
        Me.CmbCancel.Text = "Cancelar"
        Me.CmbCancel.UseVisualStyleBackColor = False
        '
        'CmbHelp
        '
        Me.CmbHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmbHelp.BackColor = System.Drawing.SystemColors.Control
        Me.CmbHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmbHelp.Location = New System.Drawing.Point(240, 450)
        Me.CmbHelp.Name = "CmbHelp"
        Me.CmbHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbHelp.Size = New System.Drawing.Size(73, 25)
        Me.CmbHelp.TabIndex = 49
        Me.CmbHelp.Text = "Ayuda"
        Me.CmbHelp.UseVisualStyleBackColor = False
        '
        'CboLayer
        '
        Me.CboLayer.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CboLayer.BackColor = System.Drawing.SystemColors.Window
        Me.CboLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboLayer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboLayer.Location = New System.Drawing.Point(104, 242)
        Me.CboLayer.Name = "CboLayer"
        Me.CboLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboLayer.Size = New System.Drawing.Size(193, 21)
        Me.CboLayer.Sorted = True
        Me.CboLayer.TabIndex = 48
        '
        'LstBlk
        '
        Me.LstBlk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LstBlk.BackColor = System.Drawing.SystemColors.Window
        Me.LstBlk.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstBlk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstBlk.Location = New System.Drawing.Point(112, 162)
        Me.LstBlk.Name = "LstBlk"
        Me.LstBlk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstBlk.Size = New System.Drawing.Size(161, 43)
        Me.LstBlk.Sorted = True
        Me.LstBlk.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(66, 210)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(47, 17)
        Me.Label2.TabIndex = 63
        Me.Label2.Text = "Color:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(18, 270)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(82, 17)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Tipo de línea:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(207, 210)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(58, 17)
        Me.Label4.TabIndex = 61
        Me.Label4.Text = "Rotación:"
        '
        'LblColor
        '
        Me.LblColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblColor.BackColor = System.Drawing.SystemColors.Control
        Me.LblColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblColor.Location = New System.Drawing.Point(144, 210)
        Me.LblColor.Name = "LblColor"
        Me.LblColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblColor.Size = New System.Drawing.Size(57, 17)
        Me.LblColor.TabIndex = 60
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(56, 242)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(46, 17)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "Capa:"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(112, 146)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(153, 17)
        Me.Label14.TabIndex = 58
        Me.Label14.Text = "Símbolos disponibles:"
        '
        'Image1
        '
        Me.Image1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(53, 162)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(32, 32)
        Me.Image1.TabIndex = 66
        Me.Image1.TabStop = False
        '
        'FrmBlkPt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(373, 482)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.CmbSelFile)
        Me.Controls.Add(Me.CmbSelColor)
        Me.Controls.Add(Me.CboLineType)
        Me.Controls.Add(Me.TxbRot)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CmbOK)
        Me.Controls.Add(Me.CmbCancel)
        Me.Controls.Add(Me.CmbHelp)
        Me.Controls.Add(Me.CboLayer)
        Me.Controls.Add(Me.LstBlk)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LblColor)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ImgLtypeDialog)
        Me.Controls.Add(Me.ImgLayerDialog)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.LstCve1)
        Me.Controls.Add(Me.LstCve2)
        Me.Controls.Add(Me.CmbL1L2)
        Me.Controls.Add(Me.CmbL2L1)
        Me.Controls.Add(Me.CmbL2L1All)
        Me.Controls.Add(Me.CmbL1L2All)
        Me.Controls.Add(Me.Toolbar1)
        Me.Controls.Add(Me.LblCve1)
        Me.Controls.Add(Me.LblCve2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBlkPt"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Insertar símbolo en puntos"
        CType(Me.ImgLtypeDialog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgLayerDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents TxbOffY As System.Windows.Forms.TextBox
	Public WithEvents TxbOffZ As System.Windows.Forms.TextBox
	Public WithEvents TxbOffX As System.Windows.Forms.TextBox
	Public WithEvents LblOffX As System.Windows.Forms.Label
	Public WithEvents LblOffY As System.Windows.Forms.Label
	Public WithEvents LblOffZ As System.Windows.Forms.Label
	Public WithEvents CmbSelFile As System.Windows.Forms.Button
	Public WithEvents CmbSelColor As System.Windows.Forms.Button
	Public WithEvents CboLineType As System.Windows.Forms.ComboBox
	Public WithEvents TxbRot As System.Windows.Forms.TextBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents TxbEscX As System.Windows.Forms.TextBox
	Public WithEvents TxbEscY As System.Windows.Forms.TextBox
	Public WithEvents TxbEscZ As System.Windows.Forms.TextBox
	Public WithEvents TxbWide As System.Windows.Forms.TextBox
	Public WithEvents TxbHeight As System.Windows.Forms.TextBox
	Public WithEvents LblEscX As System.Windows.Forms.Label
	Public WithEvents LblEscY As System.Windows.Forms.Label
	Public WithEvents LblEscZ As System.Windows.Forms.Label
	Public WithEvents LblWide As System.Windows.Forms.Label
	Public WithEvents LblHeight As System.Windows.Forms.Label
	Public WithEvents CmbOK As System.Windows.Forms.Button
	Public WithEvents CmbCancel As System.Windows.Forms.Button
	Public WithEvents CmbHelp As System.Windows.Forms.Button
	Public WithEvents CboLayer As System.Windows.Forms.ComboBox
	Public WithEvents LstBlk As System.Windows.Forms.ListBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents LblColor As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents ImgLtypeDialog As System.Windows.Forms.PictureBox
    Public WithEvents ImgLayerDialog As System.Windows.Forms.PictureBox
    Friend WithEvents OptUnits As System.Windows.Forms.RadioButton
    Friend WithEvents OptEsc As System.Windows.Forms.RadioButton
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
#End Region
End Class
