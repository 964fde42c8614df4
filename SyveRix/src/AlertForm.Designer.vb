Option Compare Text
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlertForm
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
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents EventDescription As System.Windows.Forms.RichTextBox
	Public WithEvents RuleNameBox As System.Windows.Forms.RichTextBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents ViolatorName As System.Windows.Forms.Label
	Public WithEvents ViolatorID As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents TimeDate As System.Windows.Forms.Label
	Public WithEvents Heading As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlertForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Command1 = New System.Windows.Forms.Button
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.EventDescription = New System.Windows.Forms.RichTextBox
		Me.RuleNameBox = New System.Windows.Forms.RichTextBox
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.ViolatorName = New System.Windows.Forms.Label
		Me.ViolatorID = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.TimeDate = New System.Windows.Forms.Label
		Me.Heading = New System.Windows.Forms.Label
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(8, 228)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(69, 21)
		Me.Command1.TabIndex = 7
		Me.Command1.Text = "Close"
		Me.Command1.UseVisualStyleBackColor = False
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(EventDescription)
		Me.Frame2.Controls.Add(RuleNameBox)
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(4, 115)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(229, 107)
		Me.Frame2.TabIndex = 5
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Rule Alert Event Description"
		Me.EventDescription.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.EventDescription.Location = New System.Drawing.Point(4, 52)
		Me.EventDescription.Name = "EventDescription"
		Me.EventDescription.ReadOnly = True
		Me.EventDescription.Size = New System.Drawing.Size(221, 52)
		Me.EventDescription.TabIndex = 6
		Me.EventDescription.Text = "RichTextBox1"
		Me.RuleNameBox.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.RuleNameBox.Location = New System.Drawing.Point(4, 16)
		Me.RuleNameBox.Name = "RuleNameBox"
		Me.RuleNameBox.ReadOnly = True
		Me.RuleNameBox.Size = New System.Drawing.Size(221, 33)
		Me.RuleNameBox.TabIndex = 9
		Me.RuleNameBox.Text = "RichTextBox1"
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(ViolatorName)
		Me.Frame1.Controls.Add(ViolatorID)
		Me.Frame1.Controls.Add(Label1)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 36)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(225, 73)
		Me.Frame1.TabIndex = 1
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Unit Causing the Rule Alert"
		Me.ViolatorName.BackColor = System.Drawing.SystemColors.Control
		Me.ViolatorName.Cursor = System.Windows.Forms.Cursors.Default
		Me.ViolatorName.Font = New System.Drawing.Font("Arial", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ViolatorName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ViolatorName.Location = New System.Drawing.Point(3, 41)
		Me.ViolatorName.Name = "ViolatorName"
		Me.ViolatorName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ViolatorName.Size = New System.Drawing.Size(213, 32)
		Me.ViolatorName.TabIndex = 4
		Me.ViolatorName.Text = "Label2"
		Me.ViolatorName.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.ViolatorID.BackColor = System.Drawing.SystemColors.Control
		Me.ViolatorID.Cursor = System.Windows.Forms.Cursors.Default
		Me.ViolatorID.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ViolatorID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ViolatorID.Location = New System.Drawing.Point(67, 20)
		Me.ViolatorID.Name = "ViolatorID"
		Me.ViolatorID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ViolatorID.Size = New System.Drawing.Size(93, 21)
		Me.ViolatorID.TabIndex = 3
		Me.ViolatorID.Text = "Label2"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 20)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(53, 17)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Unit ID"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.TimeDate.BackColor = System.Drawing.SystemColors.Control
		Me.TimeDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.TimeDate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TimeDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TimeDate.Location = New System.Drawing.Point(88, 232)
		Me.TimeDate.Name = "TimeDate"
		Me.TimeDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TimeDate.Size = New System.Drawing.Size(145, 17)
		Me.TimeDate.TabIndex = 8
		Me.TimeDate.Text = "Label2"
		Me.TimeDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Heading.BackColor = System.Drawing.SystemColors.Control
		Me.Heading.Cursor = System.Windows.Forms.Cursors.Default
		Me.Heading.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Heading.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Heading.Location = New System.Drawing.Point(4, 4)
		Me.Heading.Name = "Heading"
		Me.Heading.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Heading.Size = New System.Drawing.Size(229, 45)
		Me.Heading.TabIndex = 0
		Me.Heading.Text = "Label1"
		Me.Heading.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(236, 251)
		Me.Controls.Add(Command1)
		Me.Controls.Add(Frame2)
		Me.Controls.Add(Frame1)
		Me.Controls.Add(TimeDate)
		Me.Controls.Add(Heading)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(4, 30)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AlertForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Rule Alert Notice"
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
