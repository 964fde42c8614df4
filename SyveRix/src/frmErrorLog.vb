''' <summary>
''' Shows the system error summary that SYSbutton_Click builds with MakeErrorText.
''' </summary>
Public Class frmErrorLog

End Class
