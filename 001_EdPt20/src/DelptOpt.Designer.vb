<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DelptOpt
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
	Public WithEvents cancel As System.Windows.Forms.Button
	Public WithEvents accept As System.Windows.Forms.Button
	Public WithEvents repnum As System.Windows.Forms.CheckBox
	Public WithEvents repcoord As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cancel = New System.Windows.Forms.Button()
		Me.accept = New System.Windows.Forms.Button()
		Me.repnum = New System.Windows.Forms.CheckBox()
		Me.repcoord = New System.Windows.Forms.CheckBox()
		Me.CheckBox1 = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'cancel
		'
		Me.cancel.BackColor = System.Drawing.SystemColors.Control
		Me.cancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cancel.Location = New System.Drawing.Point(120, 103)
		Me.cancel.Name = "cancel"
		Me.cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cancel.Size = New System.Drawing.Size(81, 25)
		Me.cancel.TabIndex = 3
		Me.cancel.Text = "Cancelar"
		Me.cancel.UseVisualStyleBackColor = False
		'
		'accept
		'
		Me.accept.BackColor = System.Drawing.SystemColors.Control
		Me.accept.Cursor = System.Windows.Forms.Cursors.Default
		Me.accept.ForeColor = System.Drawing.SystemColors.ControlText
		Me.accept.Location = New System.Drawing.Point(40, 103)
		Me.accept.Name = "accept"
		Me.accept.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.accept.Size = New System.Drawing.Size(73, 25)
		Me.accept.TabIndex = 2
		Me.accept.Text = "Aceptar"
		Me.accept.UseVisualStyleBackColor = False
		'
		'repnum
		'
		Me.repnum.BackColor = System.Drawing.SystemColors.Control
		Me.repnum.Cursor = System.Windows.Forms.Cursors.Default
		Me.repnum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.repnum.Location = New System.Drawing.Point(16, 40)
		Me.repnum.Name = "repnum"
		Me.repnum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.repnum.Size = New System.Drawing.Size(217, 17)
		Me.repnum.TabIndex = 1
		Me.repnum.Text = "Con números de punto repetidos"
		Me.repnum.UseVisualStyleBackColor = False
		'
		'repcoord
		'
		Me.repcoord.BackColor = System.Drawing.SystemColors.Control
		Me.repcoord.Cursor = System.Windows.Forms.Cursors.Default
		Me.repcoord.ForeColor = System.Drawing.SystemColors.ControlText
		Me.repcoord.Location = New System.Drawing.Point(16, 8)
		Me.repcoord.Name = "repcoord"
		Me.repcoord.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.repcoord.Size = New System.Drawing.Size(249, 25)
		Me.repcoord.TabIndex = 0
		Me.repcoord.Text = "Con coordenadas repetidas"
		Me.repcoord.UseVisualStyleBackColor = False
		'
		'CheckBox1
		'
		Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox1.Location = New System.Drawing.Point(16, 69)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox1.Size = New System.Drawing.Size(217, 17)
		Me.CheckBox1.TabIndex = 4
		Me.CheckBox1.Text = "En filas seleccionadas"
		Me.CheckBox1.UseVisualStyleBackColor = False
		'
		'DelptOpt
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(228, 140)
		Me.Controls.Add(Me.CheckBox1)
		Me.Controls.Add(Me.cancel)
		Me.Controls.Add(Me.accept)
		Me.Controls.Add(Me.repnum)
		Me.Controls.Add(Me.repcoord)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Location = New System.Drawing.Point(3, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DelptOpt"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Eliminar puntos"
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
#End Region 
End Class
