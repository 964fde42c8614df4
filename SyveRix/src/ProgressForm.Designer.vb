<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Public WithEvents ProgressInfo As System.Windows.Forms.Label
    Public WithEvents ProgressText As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.ProgressInfo = New System.Windows.Forms.Label
        Me.ProgressText = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(16, 72)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(289, 21)
        Me.ProgressBar.TabIndex = 0
        '
        'ProgressInfo
        '
        Me.ProgressInfo.BackColor = System.Drawing.SystemColors.Control
        Me.ProgressInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProgressInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ProgressInfo.Location = New System.Drawing.Point(12, 48)
        Me.ProgressInfo.Name = "ProgressInfo"
        Me.ProgressInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProgressInfo.Size = New System.Drawing.Size(293, 21)
        Me.ProgressInfo.TabIndex = 2
        Me.ProgressInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressText
        '
        Me.ProgressText.BackColor = System.Drawing.SystemColors.Control
        Me.ProgressText.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProgressText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ProgressText.Location = New System.Drawing.Point(40, 8)
        Me.ProgressText.Name = "ProgressText"
        Me.ProgressText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProgressText.Size = New System.Drawing.Size(249, 61)
        Me.ProgressText.TabIndex = 1
        Me.ProgressText.Text = "Label1"
        Me.ProgressText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(108, 102)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(106, 23)
        Me.CancelButton.TabIndex = 3
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ProgressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(323, 130)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.ProgressInfo)
        Me.Controls.Add(Me.ProgressText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "ProgressForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CancelButton As System.Windows.Forms.Button
End Class
