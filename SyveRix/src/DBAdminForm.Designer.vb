<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBAdminForm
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
        Me.DBTypeLabel = New System.Windows.Forms.Label
        Me.DBTypeCombo = New System.Windows.Forms.ComboBox
        Me.ServerLabel = New System.Windows.Forms.Label
        Me.ServerName = New System.Windows.Forms.TextBox
        Me.WinLoginCheck = New System.Windows.Forms.CheckBox
        Me.UserLabel = New System.Windows.Forms.Label
        Me.UserNameBox = New System.Windows.Forms.TextBox
        Me.PasswordLabel = New System.Windows.Forms.Label
        Me.PasswordBox = New System.Windows.Forms.TextBox
        Me.ConnectionStatusText = New System.Windows.Forms.Label
        Me.ConnectButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'DBTypeLabel
        '
        Me.DBTypeLabel.Location = New System.Drawing.Point(12, 15)
        Me.DBTypeLabel.Name = "DBTypeLabel"
        Me.DBTypeLabel.Size = New System.Drawing.Size(90, 13)
        Me.DBTypeLabel.TabIndex = 0
        Me.DBTypeLabel.Text = "Database type"
        '
        'DBTypeCombo
        '
        Me.DBTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DBTypeCombo.Location = New System.Drawing.Point(110, 12)
        Me.DBTypeCombo.Name = "DBTypeCombo"
        Me.DBTypeCombo.Size = New System.Drawing.Size(200, 21)
        Me.DBTypeCombo.TabIndex = 1
        '
        'ServerLabel
        '
        Me.ServerLabel.Location = New System.Drawing.Point(12, 42)
        Me.ServerLabel.Name = "ServerLabel"
        Me.ServerLabel.Size = New System.Drawing.Size(90, 13)
        Me.ServerLabel.TabIndex = 2
        Me.ServerLabel.Text = "Server"
        '
        'ServerName
        '
        Me.ServerName.Location = New System.Drawing.Point(110, 39)
        Me.ServerName.Name = "ServerName"
        Me.ServerName.Size = New System.Drawing.Size(200, 20)
        Me.ServerName.TabIndex = 3
        '
        'WinLoginCheck
        '
        Me.WinLoginCheck.Location = New System.Drawing.Point(110, 65)
        Me.WinLoginCheck.Name = "WinLoginCheck"
        Me.WinLoginCheck.Size = New System.Drawing.Size(200, 17)
        Me.WinLoginCheck.TabIndex = 4
        Me.WinLoginCheck.Text = "Use Windows login"
        Me.WinLoginCheck.UseVisualStyleBackColor = True
        '
        'UserLabel
        '
        Me.UserLabel.Location = New System.Drawing.Point(12, 91)
        Me.UserLabel.Name = "UserLabel"
        Me.UserLabel.Size = New System.Drawing.Size(90, 13)
        Me.UserLabel.TabIndex = 5
        Me.UserLabel.Text = "User name"
        '
        'UserNameBox
        '
        Me.UserNameBox.Location = New System.Drawing.Point(110, 88)
        Me.UserNameBox.Name = "UserNameBox"
        Me.UserNameBox.Size = New System.Drawing.Size(200, 20)
        Me.UserNameBox.TabIndex = 6
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 117)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(90, 13)
        Me.PasswordLabel.TabIndex = 7
        Me.PasswordLabel.Text = "Password"
        '
        'PasswordBox
        '
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordBox.Location = New System.Drawing.Point(110, 114)
        Me.PasswordBox.Name = "PasswordBox"
        Me.PasswordBox.Size = New System.Drawing.Size(200, 20)
        Me.PasswordBox.TabIndex = 8
        '
        'ConnectionStatusText
        '
        Me.ConnectionStatusText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ConnectionStatusText.Location = New System.Drawing.Point(12, 144)
        Me.ConnectionStatusText.Name = "ConnectionStatusText"
        Me.ConnectionStatusText.Size = New System.Drawing.Size(298, 40)
        Me.ConnectionStatusText.TabIndex = 9
        '
        'ConnectButton
        '
        Me.ConnectButton.Location = New System.Drawing.Point(154, 194)
        Me.ConnectButton.Name = "ConnectButton"
        Me.ConnectButton.Size = New System.Drawing.Size(75, 23)
        Me.ConnectButton.TabIndex = 10
        Me.ConnectButton.Text = "Connect"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(235, 194)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 11
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DBAdminForm
        '
        Me.AcceptButton = Me.ConnectButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(324, 229)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ConnectButton)
        Me.Controls.Add(Me.ConnectionStatusText)
        Me.Controls.Add(Me.PasswordBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.UserNameBox)
        Me.Controls.Add(Me.UserLabel)
        Me.Controls.Add(Me.WinLoginCheck)
        Me.Controls.Add(Me.ServerName)
        Me.Controls.Add(Me.ServerLabel)
        Me.Controls.Add(Me.DBTypeCombo)
        Me.Controls.Add(Me.DBTypeLabel)
        Me.Name = "DBAdminForm"
        Me.Text = "Database Administration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DBTypeLabel As System.Windows.Forms.Label
    Friend WithEvents DBTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ServerLabel As System.Windows.Forms.Label
    Friend WithEvents ServerName As System.Windows.Forms.TextBox
    Friend WithEvents WinLoginCheck As System.Windows.Forms.CheckBox
    Friend WithEvents UserLabel As System.Windows.Forms.Label
    Friend WithEvents UserNameBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents ConnectionStatusText As System.Windows.Forms.Label
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
