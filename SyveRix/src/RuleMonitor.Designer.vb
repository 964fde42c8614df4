<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RuleMonitor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RuleText = New System.Windows.Forms.Label
        Me.AlertList = New System.Windows.Forms.DataGridView
        CType(Me.AlertList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RuleText
        '
        Me.RuleText.Dock = System.Windows.Forms.DockStyle.Top
        Me.RuleText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.RuleText.Location = New System.Drawing.Point(0, 0)
        Me.RuleText.Name = "RuleText"
        Me.RuleText.Size = New System.Drawing.Size(480, 24)
        Me.RuleText.TabIndex = 0
        Me.RuleText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AlertList
        '
        Me.AlertList.AllowUserToAddRows = False
        Me.AlertList.AllowUserToDeleteRows = False
        Me.AlertList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlertList.Location = New System.Drawing.Point(0, 24)
        Me.AlertList.Name = "AlertList"
        Me.AlertList.ReadOnly = True
        Me.AlertList.RowHeadersVisible = False
        Me.AlertList.Size = New System.Drawing.Size(480, 216)
        Me.AlertList.TabIndex = 1
        '
        'RuleMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 240)
        Me.Controls.Add(Me.AlertList)
        Me.Controls.Add(Me.RuleText)
        Me.Name = "RuleMonitor"
        Me.Text = "Rule Monitor"
        CType(Me.AlertList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RuleText As System.Windows.Forms.Label
    Friend WithEvents AlertList As System.Windows.Forms.DataGridView
End Class
