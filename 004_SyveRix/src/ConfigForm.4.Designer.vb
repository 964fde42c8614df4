Partial Class ConfigForm
    Inherits System.Windows.Forms.Form

End Class
