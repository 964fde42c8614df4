' Small alert dialog that the user dismisses by clicking Command1 or pressing Escape. Both of
' those paths hide the form instead of closing it. Every way out, including a real close, hands
' activation back to frmMain.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class AlertForm
	Inherits System.Windows.Forms.Form
	
	Dim AlertTimer As Integer

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Hiding keeps the form instance alive, so it can be shown again without being reloaded.
		Me.Hide()
		frmMain.Activate()
	End Sub

	Private Sub AlertForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		AlertTimer = 0
		' Moving focus to the button each time the form is activated lets Enter or Space dismiss
		' it.
		Command1.Focus()
	End Sub

	Private Sub AlertForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Escape
				Me.Hide()
				frmMain.Activate()
		End Select
	End Sub

	Private Sub AlertForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		AlertTimer = 0
	End Sub

	Private Sub AlertForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		frmMain.Activate()
	End Sub

	Private Sub Timer1_Timer()
	End Sub
End Class
