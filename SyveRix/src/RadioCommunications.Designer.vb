Partial Class RadioCommunications
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'RadioCommunications
        '
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Name = "RadioCommunications"
        Me.ResumeLayout(False)

    End Sub
End Class
