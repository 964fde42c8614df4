<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectViewer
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
        Me.NameBoxText = New System.Windows.Forms.GroupBox
        Me.NameLabeltext = New System.Windows.Forms.Label
        Me.NameText = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.NearestPOItext = New System.Windows.Forms.Label
        Me.NearestPOIcaption = New System.Windows.Forms.Label
        Me.AltitudeText = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SpeedText = New System.Windows.Forms.Label
        Me.SpeedLabel = New System.Windows.Forms.Label
        Me.Age = New System.Windows.Forms.Label
        Me.NameBoxText.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameBoxText
        '
        Me.NameBoxText.Controls.Add(Me.NameLabeltext)
        Me.NameBoxText.Controls.Add(Me.NameText)
        Me.NameBoxText.Location = New System.Drawing.Point(2, 0)
        Me.NameBoxText.Name = "NameBoxText"
        Me.NameBoxText.Size = New System.Drawing.Size(282, 52)
        Me.NameBoxText.TabIndex = 3
        Me.NameBoxText.TabStop = False
        Me.NameBoxText.Text = "Name"
        '
        'NameLabeltext
        '
        Me.NameLabeltext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabeltext.AutoSize = True
        Me.NameLabeltext.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabeltext.Location = New System.Drawing.Point(10, 16)
        Me.NameLabeltext.Name = "NameLabeltext"
        Me.NameLabeltext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameLabeltext.Size = New System.Drawing.Size(97, 25)
        Me.NameLabeltext.TabIndex = 2
        Me.NameLabeltext.Text = "Vehicle:"
        Me.NameLabeltext.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NameText
        '
        Me.NameText.AutoSize = True
        Me.NameText.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameText.ForeColor = System.Drawing.Color.Navy
        Me.NameText.Location = New System.Drawing.Point(108, 16)
        Me.NameText.Name = "NameText"
        Me.NameText.Size = New System.Drawing.Size(83, 25)
        Me.NameText.TabIndex = 1
        Me.NameText.Text = "Label1"
        Me.NameText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(228, 87)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'NearestPOItext
        '
        Me.NearestPOItext.AutoSize = True
        Me.NearestPOItext.ForeColor = System.Drawing.Color.Navy
        Me.NearestPOItext.Location = New System.Drawing.Point(124, 71)
        Me.NearestPOItext.Name = "NearestPOItext"
        Me.NearestPOItext.Size = New System.Drawing.Size(13, 13)
        Me.NearestPOItext.TabIndex = 9
        Me.NearestPOItext.Text = "0"
        Me.NearestPOItext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NearestPOIcaption
        '
        Me.NearestPOIcaption.AutoSize = True
        Me.NearestPOIcaption.Location = New System.Drawing.Point(59, 71)
        Me.NearestPOIcaption.Name = "NearestPOIcaption"
        Me.NearestPOIcaption.Size = New System.Drawing.Size(68, 13)
        Me.NearestPOIcaption.TabIndex = 8
        Me.NearestPOIcaption.Text = "Nearest POI:"
        Me.NearestPOIcaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AltitudeText
        '
        Me.AltitudeText.AutoSize = True
        Me.AltitudeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AltitudeText.ForeColor = System.Drawing.Color.Navy
        Me.AltitudeText.Location = New System.Drawing.Point(124, 55)
        Me.AltitudeText.Name = "AltitudeText"
        Me.AltitudeText.Size = New System.Drawing.Size(16, 16)
        Me.AltitudeText.TabIndex = 7
        Me.AltitudeText.Text = "0"
        Me.AltitudeText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(82, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Altitude:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SpeedText
        '
        Me.SpeedText.AutoSize = True
        Me.SpeedText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeedText.ForeColor = System.Drawing.Color.Navy
        Me.SpeedText.Location = New System.Drawing.Point(45, 55)
        Me.SpeedText.Name = "SpeedText"
        Me.SpeedText.Size = New System.Drawing.Size(16, 16)
        Me.SpeedText.TabIndex = 5
        Me.SpeedText.Text = "0"
        Me.SpeedText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpeedLabel
        '
        Me.SpeedLabel.AutoSize = True
        Me.SpeedLabel.Location = New System.Drawing.Point(7, 55)
        Me.SpeedLabel.Name = "SpeedLabel"
        Me.SpeedLabel.Size = New System.Drawing.Size(41, 13)
        Me.SpeedLabel.TabIndex = 4
        Me.SpeedLabel.Text = "Speed:"
        Me.SpeedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Age
        '
        Me.Age.AutoSize = True
        Me.Age.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Age.Location = New System.Drawing.Point(121, 100)
        Me.Age.Name = "Age"
        Me.Age.Size = New System.Drawing.Size(9, 9)
        Me.Age.TabIndex = 10
        Me.Age.Text = "0"
        Me.Age.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ObjectViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(290, 115)
        Me.Controls.Add(Me.Age)
        Me.Controls.Add(Me.NearestPOItext)
        Me.Controls.Add(Me.NearestPOIcaption)
        Me.Controls.Add(Me.NameBoxText)
        Me.Controls.Add(Me.AltitudeText)
        Me.Controls.Add(Me.SpeedLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.SpeedText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObjectViewer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vehicle Information"
        Me.TopMost = True
        Me.NameBoxText.ResumeLayout(False)
        Me.NameBoxText.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NameBoxText As System.Windows.Forms.GroupBox
    Friend WithEvents NameLabeltext As System.Windows.Forms.Label
    Friend WithEvents NameText As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SpeedText As System.Windows.Forms.Label
    Friend WithEvents SpeedLabel As System.Windows.Forms.Label
    Friend WithEvents NearestPOItext As System.Windows.Forms.Label
    Friend WithEvents NearestPOIcaption As System.Windows.Forms.Label
    Friend WithEvents AltitudeText As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Age As System.Windows.Forms.Label
End Class
