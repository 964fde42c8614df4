' Collects one line of text in a modal dialog and reports it through the shared variables
' SimpleText and SimpleButton, and through the ButtonClicked field. Each activation sizes and
' places the form from SimpleInputSize. It also resets SimpleButton to 0 and ButtonClicked to
' empty, and selects the current text so that typing replaces it. Every edit copies the text into
' SimpleText, so the caller reads the latest value once the dialog ends. OK leaves SimpleButton at
' 1, while Cancel empties the text, and with it SimpleText, and leaves SimpleButton at 2.
Option Compare Text

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class SimpleInput

	Friend ButtonClicked As String

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Clearing the box fires InputText_TextChanged, so SimpleText is also emptied before the
        ' caller sees the Cancel result.
        InputText.Text = ""
        ' Hidden rather than closed, so the same instance and its text can be shown again. The
        ' dialog result hides it: under Mono, Hide ends the dialog but leaves the other windows
        ' disabled.
        Me.DialogResult = DialogResult.Cancel
        SimpleButton = 2
        ButtonClicked = "CANCEL"

    End Sub

    Private Sub SimpleInput_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Only the value 1 gives the wide layout; 0 and every other value get the same narrow
        ' layout, with the box and prompt 300 twips narrower than the form.
        Select Case SimpleInputSize
            Case 0 'original size
                ' Puts the dialog's top-left corner at the centre of frmMain by converting through
                ' twips; for example, Left 100 and Width 800 give 100 + 400 = 500 pixels.
                Me.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(frmMain.Left) + VB6.PixelsToTwipsX(frmMain.Width) / 2)
                Me.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frmMain.Top) + VB6.PixelsToTwipsY(frmMain.Height) / 2)
                Me.Width = VB6.TwipsToPixelsX(2800)
                InputText.Width = VB6.TwipsToPixelsX(2500)
                InputPrompt.Width = VB6.TwipsToPixelsX(2500)
                Command1.Left = VB6.TwipsToPixelsX(1800)

            Case 1 'large size
                Me.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(frmMain.Left) + VB6.PixelsToTwipsX(frmMain.Width) / 2)
                Me.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frmMain.Top) + VB6.PixelsToTwipsY(frmMain.Height) / 2)
                Me.Width = VB6.TwipsToPixelsX(5000)
                InputText.Width = VB6.TwipsToPixelsX(4700)
                InputPrompt.Width = VB6.TwipsToPixelsX(4700)
                Command1.Left = VB6.TwipsToPixelsX(4000)
            Case Else 'original
                Me.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(frmMain.Left) + VB6.PixelsToTwipsX(frmMain.Width) / 2)
                Me.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frmMain.Top) + VB6.PixelsToTwipsY(frmMain.Height) / 2)
                Me.Width = VB6.TwipsToPixelsX(2800)
                InputText.Width = VB6.TwipsToPixelsX(2500)
                InputPrompt.Width = VB6.TwipsToPixelsX(2500)
                Command1.Left = VB6.TwipsToPixelsX(1800)
        End Select

        InputText.Focus()
        SimpleButton = 0
        ' Selecting from 0 to the text's length marks all of it, so the first key typed replaces
        ' the previous entry.
        InputText.SelectionStart = 0
        InputText.SelectionLength = Len(InputText.Text)
        ButtonClicked = ""

    End Sub


	Private Sub SimpleInput_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (character 13) clicks OKbutton, so it ends the dialog exactly as the OK button
        ' does.
        If KeyAscii = 13 Then OKbutton.PerformClick()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub


	Private Sub SimpleInput_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Load runs once per instance, so this placeholder appears only on the first showing;
        ' later showings keep the last text.
        InputText.Text = "xxxx"
        ButtonClicked = ""

	End Sub


    Private Sub InputText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles InputText.KeyPress
        ' Double quotes, apostrophes and ampersands are dropped as they are typed.
        Select Case e.KeyChar
            Case """"c
                e.Handled = True
            Case "'"c
                e.Handled = True
            Case "&"c
                e.Handled = True
        End Select
        ButtonClicked = ""

    End Sub

	Private Sub InputText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InputText.TextChanged

		SimpleText = InputText.Text

	End Sub

	Private Sub OKbutton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKbutton.Click

		' Setting DialogResult ends the dialog with OK; SimpleText already holds the text through
		' TextChanged.
		Me.DialogResult = DialogResult.OK

		SimpleButton = 1

		ButtonClicked = "OK"
        frmMain.Focus()

    End Sub
End Class
