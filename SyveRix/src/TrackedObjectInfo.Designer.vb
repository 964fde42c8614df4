Partial Class TrackedObjectInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'TrackedObjectInfo
        '
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Name = "TrackedObjectInfo"
        Me.ResumeLayout(False)

    End Sub
End Class
