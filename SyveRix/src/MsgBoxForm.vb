''' <summary>
''' A message box that does not stop the caller: it is shown modeless with its text in MessageText.
''' </summary>
Public Class MsgBoxForm

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
