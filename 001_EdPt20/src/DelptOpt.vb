Option Strict Off
Option Explicit On
Partial Public Class DelptOpt
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds gDelPtOpt as bit flags: repeated coordinates add 1, repeated numbers add 2 and the
	''' selected rows add 4, so both repeats ticked gives 3 and nothing ticked gives 0.
	''' </summary>
	Private Sub accept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles accept.Click
		
		gDelPtOpt = 0
		
		If repcoord.CheckState = System.Windows.Forms.CheckState.Checked Then gDelPtOpt = 1
		If repnum.CheckState = System.Windows.Forms.CheckState.Checked Then gDelPtOpt = gDelPtOpt + 2
		If CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked Then gDelPtOpt = gDelPtOpt + 4
				
		' gbAccept lets the caller tell acceptance from cancel, which sets it False.
		gbAccept = True
		
		Me.Close()
		
	End Sub
	
	Private Sub cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancel.Click
		
		gbAccept = False
		
		Me.Close()
		
	End Sub
	
	
	''' <summary>
	''' A kind of repeat that was not found gets a disabled, unticked box, so its bit is never set.
	''' A kind that was found starts ticked.
	''' </summary>
	Private Sub DelptOpt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		If Not gbPtCoordRep Then
			repcoord.Enabled = False
		Else
			repcoord.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		
		If Not gbPtNumRep Then
			repnum.Enabled = False
		Else
			repnum.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		
	End Sub
End Class
