''' <summary>
''' Shows the hot key list that HotKeys_Click reads from Help.txt into HelpText.
''' </summary>
Public Class HelpForm

End Class
