<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenceManager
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.KeyTypeCombo = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CustomerTextBox = New System.Windows.Forms.TextBox()
        Me.TheKey = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.KeyIsUnlimited = New System.Windows.Forms.CheckBox()
        Me.KeyIsLimited = New System.Windows.Forms.CheckBox()
        Me.KeyIsEval = New System.Windows.Forms.CheckBox()
        Me.KeyIsInvalid = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.KeyTypeCombo)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CustomerTextBox)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 119)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer Info"
        '
        'KeyTypeCombo
        '
        Me.KeyTypeCombo.FormattingEnabled = True
        Me.KeyTypeCombo.Location = New System.Drawing.Point(19, 92)
        Me.KeyTypeCombo.Name = "KeyTypeCombo"
        Me.KeyTypeCombo.Size = New System.Drawing.Size(98, 21)
        Me.KeyTypeCombo.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(128, 77)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Generate Key"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Customer Name"
        '
        'CustomerTextBox
        '
        Me.CustomerTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CustomerTextBox.Location = New System.Drawing.Point(19, 42)
        Me.CustomerTextBox.Name = "CustomerTextBox"
        Me.CustomerTextBox.Size = New System.Drawing.Size(184, 20)
        Me.CustomerTextBox.TabIndex = 0
        '
        'TheKey
        '
        Me.TheKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TheKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TheKey.Location = New System.Drawing.Point(11, 167)
        Me.TheKey.Name = "TheKey"
        Me.TheKey.Size = New System.Drawing.Size(261, 24)
        Me.TheKey.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(6, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Validate"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.KeyIsUnlimited)
        Me.GroupBox2.Controls.Add(Me.KeyIsLimited)
        Me.GroupBox2.Controls.Add(Me.KeyIsEval)
        Me.GroupBox2.Controls.Add(Me.KeyIsInvalid)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 206)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(261, 117)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Validate the Key"
        '
        'KeyIsUnlimited
        '
        Me.KeyIsUnlimited.AutoSize = True
        Me.KeyIsUnlimited.Location = New System.Drawing.Point(101, 88)
        Me.KeyIsUnlimited.Name = "KeyIsUnlimited"
        Me.KeyIsUnlimited.Size = New System.Drawing.Size(124, 17)
        Me.KeyIsUnlimited.TabIndex = 6
        Me.KeyIsUnlimited.Text = "Valid.  Unlimited key."
        Me.KeyIsUnlimited.UseVisualStyleBackColor = True
        '
        'KeyIsLimited
        '
        Me.KeyIsLimited.AutoSize = True
        Me.KeyIsLimited.Location = New System.Drawing.Point(101, 65)
        Me.KeyIsLimited.Name = "KeyIsLimited"
        Me.KeyIsLimited.Size = New System.Drawing.Size(114, 17)
        Me.KeyIsLimited.TabIndex = 5
        Me.KeyIsLimited.Text = "Valid.  Limited key."
        Me.KeyIsLimited.UseVisualStyleBackColor = True
        '
        'KeyIsEval
        '
        Me.KeyIsEval.AutoSize = True
        Me.KeyIsEval.Location = New System.Drawing.Point(101, 42)
        Me.KeyIsEval.Name = "KeyIsEval"
        Me.KeyIsEval.Size = New System.Drawing.Size(101, 17)
        Me.KeyIsEval.TabIndex = 4
        Me.KeyIsEval.Text = "Valid.  Trial key."
        Me.KeyIsEval.UseVisualStyleBackColor = True
        '
        'KeyIsInvalid
        '
        Me.KeyIsInvalid.AutoSize = True
        Me.KeyIsInvalid.Location = New System.Drawing.Point(101, 19)
        Me.KeyIsInvalid.Name = "KeyIsInvalid"
        Me.KeyIsInvalid.Size = New System.Drawing.Size(68, 17)
        Me.KeyIsInvalid.TabIndex = 3
        Me.KeyIsInvalid.Text = "INVALID"
        Me.KeyIsInvalid.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 151)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "The Key"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Key Type to Make"
        '
        'LicenceManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 336)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TheKey)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "LicenceManager"
        Me.Text = "Torneto License Key Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CustomerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TheKey As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents KeyIsLimited As System.Windows.Forms.CheckBox
    Friend WithEvents KeyIsEval As System.Windows.Forms.CheckBox
    Friend WithEvents KeyIsInvalid As System.Windows.Forms.CheckBox
    Friend WithEvents KeyIsUnlimited As System.Windows.Forms.CheckBox
    Friend WithEvents KeyTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
