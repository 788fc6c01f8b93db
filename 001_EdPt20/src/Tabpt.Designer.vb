<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tabpt
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents Accept As System.Windows.Forms.Button
	Public WithEvents Help As System.Windows.Forms.Button
	Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public CommonDialog1Font As System.Windows.Forms.FontDialog
	Public CommonDialog1Color As System.Windows.Forms.ColorDialog
	Public CommonDialog1Print As System.Windows.Forms.PrintDialog
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents ImageList2 As System.Windows.Forms.ImageList
	Public WithEvents UnePt As System.Windows.Forms.ToolStripButton
	Public WithEvents UnePtDesc As System.Windows.Forms.ToolStripButton
	Public WithEvents _Toolbar1_Button3 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents InsBlkPtSel As System.Windows.Forms.ToolStripButton
	Public WithEvents InsBlkPtDesc As System.Windows.Forms.ToolStripButton
	Public WithEvents _Toolbar1_Button6 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents SelRows As System.Windows.Forms.ToolStripButton
	Public WithEvents SelPts As System.Windows.Forms.ToolStripButton
	Public WithEvents _Toolbar1_Button9 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents DelLines As System.Windows.Forms.ToolStripButton
	Public WithEvents DelBlks As System.Windows.Forms.ToolStripButton
	Public WithEvents DelPt As System.Windows.Forms.ToolStripButton
	Public WithEvents _Toolbar1_Button13 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents ActualPt As System.Windows.Forms.ToolStripButton
	Public WithEvents Exptab As System.Windows.Forms.ToolStripButton
	Public WithEvents HlpEdPt As System.Windows.Forms.ToolStripButton
	Public WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents gss As System.Windows.Forms.DataGridView
    Friend WithEvents n As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Capa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents handpt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Tag As System.Windows.Forms.DataGridViewTextBoxColumn
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tabpt))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Accept = New System.Windows.Forms.Button()
        Me.Help = New System.Windows.Forms.Button()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.CommonDialog1Font = New System.Windows.Forms.FontDialog()
        Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog()
        Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.UnePt = New System.Windows.Forms.ToolStripButton()
        Me.UnePtDesc = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button3 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsBlkPtSel = New System.Windows.Forms.ToolStripButton()
        Me.InsBlkPtDesc = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelRows = New System.Windows.Forms.ToolStripButton()
        Me.SelPts = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button9 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelLines = New System.Windows.Forms.ToolStripButton()
        Me.DelBlks = New System.Windows.Forms.ToolStripButton()
        Me.DelPt = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ActualPt = New System.Windows.Forms.ToolStripButton()
        Me.Exptab = New System.Windows.Forms.ToolStripButton()
        Me.HlpEdPt = New System.Windows.Forms.ToolStripButton()
        Me.gss = New System.Windows.Forms.DataGridView()
        Me.n = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Capa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.handpt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.gss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Accept
        '
        Me.Accept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Accept.BackColor = System.Drawing.SystemColors.Control
        Me.Accept.Cursor = System.Windows.Forms.Cursors.Default
        Me.Accept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Accept.Location = New System.Drawing.Point(278, 240)
        Me.Accept.Name = "Accept"
        Me.Accept.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Accept.Size = New System.Drawing.Size(73, 25)
        Me.Accept.TabIndex = 2
        Me.Accept.Text = "Aceptar"
        Me.Accept.UseVisualStyleBackColor = False
        '
        'Help
        '
        Me.Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Help.BackColor = System.Drawing.SystemColors.Control
        Me.Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Help.Location = New System.Drawing.Point(358, 240)
        Me.Help.Name = "Help"
        Me.Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.Size = New System.Drawing.Size(65, 25)
        Me.Help.TabIndex = 1
        Me.Help.Text = "Ayuda..."
        Me.Help.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(1, 240)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(246, 20)
        Me.ProgressBar1.TabIndex = 0
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        Me.ImageList2.Images.SetKeyName(10, "")
        Me.ImageList2.Images.SetKeyName(11, "")
        Me.ImageList2.Images.SetKeyName(12, "")
        Me.ImageList2.Images.SetKeyName(13, "")
        Me.ImageList2.Images.SetKeyName(14, "")
        Me.ImageList2.Images.SetKeyName(15, "")
        Me.ImageList2.Images.SetKeyName(16, "")
        Me.ImageList2.Images.SetKeyName(17, "")
        Me.ImageList2.Images.SetKeyName(18, "")
        Me.ImageList2.Images.SetKeyName(19, "")
        Me.ImageList2.Images.SetKeyName(20, "")
        Me.ImageList2.Images.SetKeyName(21, "")
        Me.ImageList2.Images.SetKeyName(22, "")
        Me.ImageList2.Images.SetKeyName(23, "")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageList = Me.ImageList2
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UnePt, Me.UnePtDesc, Me._Toolbar1_Button3, Me.InsBlkPtSel, Me.InsBlkPtDesc, Me._Toolbar1_Button6, Me.SelRows, Me.SelPts, Me._Toolbar1_Button9, Me.DelLines, Me.DelBlks, Me.DelPt, Me._Toolbar1_Button13, Me.ActualPt, Me.Exptab, Me.HlpEdPt})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(428, 25)
        Me.ToolStrip1.TabIndex = 3
        '
        'UnePt
        '
        Me.UnePt.AutoSize = False
        Me.UnePt.ImageIndex = 3
        Me.UnePt.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.UnePt.Name = "UnePt"
        Me.UnePt.Size = New System.Drawing.Size(24, 22)
        Me.UnePt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.UnePt.ToolTipText = "Unir puntos seleccionados"
        '
        'UnePtDesc
        '
        Me.UnePtDesc.AutoSize = False
        Me.UnePtDesc.ImageIndex = 6
        Me.UnePtDesc.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.UnePtDesc.Name = "UnePtDesc"
        Me.UnePtDesc.Size = New System.Drawing.Size(24, 22)
        Me.UnePtDesc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.UnePtDesc.ToolTipText = "Unir puntos con igual descripción"
        '
        '_Toolbar1_Button3
        '
        Me._Toolbar1_Button3.AutoSize = False
        Me._Toolbar1_Button3.Name = "_Toolbar1_Button3"
        Me._Toolbar1_Button3.Size = New System.Drawing.Size(24, 22)
        '
        'InsBlkPtSel
        '
        Me.InsBlkPtSel.AutoSize = False
        Me.InsBlkPtSel.ImageIndex = 16
        Me.InsBlkPtSel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsBlkPtSel.Name = "InsBlkPtSel"
        Me.InsBlkPtSel.Size = New System.Drawing.Size(24, 22)
        Me.InsBlkPtSel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.InsBlkPtSel.ToolTipText = "Insertar símbolo en puntos seleccionados"
        '
        'InsBlkPtDesc
        '
        Me.InsBlkPtDesc.AutoSize = False
        Me.InsBlkPtDesc.ImageIndex = 17
        Me.InsBlkPtDesc.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsBlkPtDesc.Name = "InsBlkPtDesc"
        Me.InsBlkPtDesc.Size = New System.Drawing.Size(24, 22)
        Me.InsBlkPtDesc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.InsBlkPtDesc.ToolTipText = "Insertar símbolo en puntos con igual descripción"
        '
        '_Toolbar1_Button6
        '
        Me._Toolbar1_Button6.AutoSize = False
        Me._Toolbar1_Button6.Name = "_Toolbar1_Button6"
        Me._Toolbar1_Button6.Size = New System.Drawing.Size(24, 22)
        '
        'SelRows
        '
        Me.SelRows.AutoSize = False
        Me.SelRows.ImageIndex = 18
        Me.SelRows.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SelRows.Name = "SelRows"
        Me.SelRows.Size = New System.Drawing.Size(24, 22)
        Me.SelRows.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.SelRows.ToolTipText = "Mostrar puntos en dibujo"
        '
        'SelPts
        '
        Me.SelPts.AutoSize = False
        Me.SelPts.ImageIndex = 19
        Me.SelPts.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SelPts.Name = "SelPts"
        Me.SelPts.Size = New System.Drawing.Size(24, 22)
        Me.SelPts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.SelPts.ToolTipText = "Mostrar filas seleccionando puntos en dibujo"
        '
        '_Toolbar1_Button9
        '
        Me._Toolbar1_Button9.AutoSize = False
        Me._Toolbar1_Button9.Name = "_Toolbar1_Button9"
        Me._Toolbar1_Button9.Size = New System.Drawing.Size(24, 22)
        '
        'DelLines
        '
        Me.DelLines.AutoSize = False
        Me.DelLines.ImageIndex = 12
        Me.DelLines.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DelLines.Name = "DelLines"
        Me.DelLines.Size = New System.Drawing.Size(24, 22)
        Me.DelLines.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.DelLines.ToolTipText = "Eliminar líneas entre puntos"
        '
        'DelBlks
        '
        Me.DelBlks.AutoSize = False
        Me.DelBlks.ImageIndex = 20
        Me.DelBlks.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DelBlks.Name = "DelBlks"
        Me.DelBlks.Size = New System.Drawing.Size(24, 22)
        Me.DelBlks.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.DelBlks.ToolTipText = "Eliminar símbolos en puntos"
        '
        'DelPt
        '
        Me.DelPt.AutoSize = False
        Me.DelPt.ImageIndex = 2
        Me.DelPt.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DelPt.Name = "DelPt"
        Me.DelPt.Size = New System.Drawing.Size(24, 22)
        Me.DelPt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.DelPt.ToolTipText = "Eliminar puntos"
        '
        '_Toolbar1_Button13
        '
        Me._Toolbar1_Button13.AutoSize = False
        Me._Toolbar1_Button13.Name = "_Toolbar1_Button13"
        Me._Toolbar1_Button13.Size = New System.Drawing.Size(24, 22)
        '
        'ActualPt
        '
        Me.ActualPt.AutoSize = False
        Me.ActualPt.ImageIndex = 22
        Me.ActualPt.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ActualPt.Name = "ActualPt"
        Me.ActualPt.Size = New System.Drawing.Size(24, 22)
        Me.ActualPt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ActualPt.ToolTipText = "Actualizar datos en puntos"
        '
        'Exptab
        '
        Me.Exptab.AutoSize = False
        Me.Exptab.ImageIndex = 10
        Me.Exptab.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Exptab.Name = "Exptab"
        Me.Exptab.Size = New System.Drawing.Size(24, 22)
        Me.Exptab.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Exptab.ToolTipText = "Exportar a hoja de Cálculo"
        '
        'HlpEdPt
        '
        Me.HlpEdPt.AutoSize = False
        Me.HlpEdPt.ImageIndex = 5
        Me.HlpEdPt.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.HlpEdPt.Name = "HlpEdPt"
        Me.HlpEdPt.Size = New System.Drawing.Size(24, 22)
        Me.HlpEdPt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.HlpEdPt.ToolTipText = "Ayuda editor de puntos"
        '
        'gss
        '
        Me.gss.AllowUserToAddRows = False
        Me.gss.AllowUserToResizeRows = False
        Me.gss.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gss.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gss.ColumnHeadersHeight = 21
        Me.gss.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.n, Me.X, Me.Y, Me.Z, Me.Desc, Me.Capa, Me.handpt, Me.Tag})
        Me.gss.Location = New System.Drawing.Point(2, 21)
        Me.gss.Name = "gss"
        Me.gss.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.gss.Size = New System.Drawing.Size(426, 213)
        Me.gss.TabIndex = 4
        '
        'n
        '
        Me.n.FillWeight = 10.0!
        Me.n.HeaderText = "n"
        Me.n.Name = "n"
        '
        'X
        '
        DataGridViewCellStyle1.Format = "N4"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.X.DefaultCellStyle = DataGridViewCellStyle1
        Me.X.FillWeight = 20.0!
        Me.X.HeaderText = "X"
        Me.X.Name = "X"
        '
        'Y
        '
        DataGridViewCellStyle2.Format = "N4"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.Y.DefaultCellStyle = DataGridViewCellStyle2
        Me.Y.FillWeight = 20.0!
        Me.Y.HeaderText = "Y"
        Me.Y.Name = "Y"
        '
        'Z
        '
        DataGridViewCellStyle3.Format = "N4"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Z.DefaultCellStyle = DataGridViewCellStyle3
        Me.Z.FillWeight = 20.0!
        Me.Z.HeaderText = "Z"
        Me.Z.Name = "Z"
        '
        'Desc
        '
        Me.Desc.FillWeight = 20.0!
        Me.Desc.HeaderText = "Desc"
        Me.Desc.Name = "Desc"
        '
        'Capa
        '
        Me.Capa.FillWeight = 30.0!
        Me.Capa.HeaderText = "Capa"
        Me.Capa.Name = "Capa"
        '
        'handpt
        '
        Me.handpt.HeaderText = "Handle"
        Me.handpt.Name = "handpt"
        Me.handpt.Visible = False
        '
        'Tag
        '
        Me.Tag.HeaderText = "Tag"
        Me.Tag.Name = "Tag"
        Me.Tag.Visible = False
        '
        'Tabpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(428, 272)
        Me.Controls.Add(Me.gss)
        Me.Controls.Add(Me.Accept)
        Me.Controls.Add(Me.Help)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(4, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tabpt"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Editor de Puntos"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.gss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
