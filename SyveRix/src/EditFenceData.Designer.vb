<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditFenceData
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents NameBox As System.Windows.Forms.TextBox
	Public WithEvents ddIcons As System.Windows.Forms.ComboBox
	Public WithEvents IconFrame As System.Windows.Forms.GroupBox
	Public WithEvents NameLabel As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.NameBox = New System.Windows.Forms.TextBox()
        Me.IconFrame = New System.Windows.Forms.GroupBox()
        Me.ddIcons = New System.Windows.Forms.ComboBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.IconFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(4, 172)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(73, 25)
        Me.Command2.TabIndex = 6
        Me.Command2.Text = "Save"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(108, 172)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(73, 25)
        Me.Command1.TabIndex = 4
        Me.Command1.Text = "Quit no save"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.NameBox)
        Me.Frame1.Controls.Add(Me.IconFrame)
        Me.Frame1.Controls.Add(Me.NameLabel)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(181, 161)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Edit"
        '
        'NameBox
        '
        Me.NameBox.AcceptsReturn = True
        Me.NameBox.BackColor = System.Drawing.SystemColors.Window
        Me.NameBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NameBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NameBox.Location = New System.Drawing.Point(16, 36)
        Me.NameBox.MaxLength = 0
        Me.NameBox.Name = "NameBox"
        Me.NameBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameBox.Size = New System.Drawing.Size(153, 25)
        Me.NameBox.TabIndex = 2
        Me.NameBox.Text = "Text1"
        '
        'IconFrame
        '
        Me.IconFrame.BackColor = System.Drawing.SystemColors.Control
        Me.IconFrame.Controls.Add(Me.ddIcons)
        Me.IconFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IconFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IconFrame.Location = New System.Drawing.Point(8, 88)
        Me.IconFrame.Name = "IconFrame"
        Me.IconFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.IconFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IconFrame.Size = New System.Drawing.Size(161, 49)
        Me.IconFrame.TabIndex = 1
        Me.IconFrame.TabStop = False
        Me.IconFrame.Text = "Icon"
        '
        'ddIcons
        '
        Me.ddIcons.BackColor = System.Drawing.SystemColors.Window
        Me.ddIcons.Cursor = System.Windows.Forms.Cursors.Default
        Me.ddIcons.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddIcons.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddIcons.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ddIcons.Location = New System.Drawing.Point(12, 16)
        Me.ddIcons.Name = "ddIcons"
        Me.ddIcons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ddIcons.Size = New System.Drawing.Size(141, 22)
        Me.ddIcons.TabIndex = 5
        '
        'NameLabel
        '
        Me.NameLabel.BackColor = System.Drawing.SystemColors.Control
        Me.NameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.NameLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NameLabel.Location = New System.Drawing.Point(32, 24)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameLabel.Size = New System.Drawing.Size(117, 13)
        Me.NameLabel.TabIndex = 3
        Me.NameLabel.Text = "Label1"
        Me.NameLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'EditFenceData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(191, 203)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "EditFenceData"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Form1"
        Me.Frame1.ResumeLayout(False)
        Me.IconFrame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
