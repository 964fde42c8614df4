<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageForm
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
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents _MessageStatus_Panel1 As System.Windows.Forms.ToolStripStatusLabel
	Public WithEvents MessageStatus As System.Windows.Forms.StatusStrip
    Public WithEvents HihgPriorityCheck As System.Windows.Forms.CheckBox
    Public WithEvents OptionFrame As System.Windows.Forms.GroupBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents MessageText As System.Windows.Forms.TextBox
    Public WithEvents MessageTextFrame As System.Windows.Forms.GroupBox
    Public WithEvents IDcombo As System.Windows.Forms.ComboBox
    Public WithEvents TOIDbox As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MessageForm))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Timer1 = New System.Windows.Forms.Timer(components)
		Me.MessageStatus = New System.Windows.Forms.StatusStrip
		Me._MessageStatus_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
		Me.OptionFrame = New System.Windows.Forms.GroupBox
		Me.HihgPriorityCheck = New System.Windows.Forms.CheckBox
		Me.Command2 = New System.Windows.Forms.Button
		Me.Command1 = New System.Windows.Forms.Button
		Me.MessageTextFrame = New System.Windows.Forms.GroupBox
		Me.MessageText = New System.Windows.Forms.TextBox
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.IDcombo = New System.Windows.Forms.ComboBox
		Me.TOIDbox = New System.Windows.Forms.TextBox
		Me.MessageStatus.SuspendLayout()
		Me.OptionFrame.SuspendLayout()
		Me.MessageTextFrame.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.Text = "Messaging"
		Me.ClientSize = New System.Drawing.Size(352, 347)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MaximizeBox = True
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "MessageForm"
		Me.Timer1.Interval = 250
		Me.Timer1.Enabled = True
		Me.MessageStatus.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.MessageStatus.Size = New System.Drawing.Size(352, 29)
		Me.MessageStatus.Location = New System.Drawing.Point(0, 318)
		Me.MessageStatus.TabIndex = 8
		Me.MessageStatus.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MessageStatus.Name = "MessageStatus"
		Me._MessageStatus_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me._MessageStatus_Panel1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me._MessageStatus_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me._MessageStatus_Panel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me._MessageStatus_Panel1.Margin = New System.Windows.Forms.Padding(0)
		Me._MessageStatus_Panel1.Size = New System.Drawing.Size(96, 29)
		Me._MessageStatus_Panel1.AutoSize = False
		Me.OptionFrame.Text = "Message Options"
		Me.OptionFrame.Size = New System.Drawing.Size(345, 65)
		Me.OptionFrame.Location = New System.Drawing.Point(4, 180)
		Me.OptionFrame.TabIndex = 6
		Me.OptionFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptionFrame.BackColor = System.Drawing.SystemColors.Control
		Me.OptionFrame.Enabled = True
		Me.OptionFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptionFrame.Visible = True
		Me.OptionFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.OptionFrame.Name = "OptionFrame"
		Me.HihgPriorityCheck.Text = "High Priority"
		Me.HihgPriorityCheck.Size = New System.Drawing.Size(157, 17)
		Me.HihgPriorityCheck.Location = New System.Drawing.Point(12, 16)
		Me.HihgPriorityCheck.TabIndex = 7
		Me.HihgPriorityCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HihgPriorityCheck.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.HihgPriorityCheck.FlatStyle = System.Windows.Forms.FlatStyle.Standard
		Me.HihgPriorityCheck.BackColor = System.Drawing.SystemColors.Control
		Me.HihgPriorityCheck.CausesValidation = True
		Me.HihgPriorityCheck.Enabled = True
		Me.HihgPriorityCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HihgPriorityCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.HihgPriorityCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HihgPriorityCheck.Appearance = System.Windows.Forms.Appearance.Normal
		Me.HihgPriorityCheck.TabStop = True
		Me.HihgPriorityCheck.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.HihgPriorityCheck.Visible = True
		Me.HihgPriorityCheck.Name = "HihgPriorityCheck"
		Me.Command2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Command2.Text = "Send Message"
		Me.Command2.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command2.Size = New System.Drawing.Size(173, 33)
		Me.Command2.Location = New System.Drawing.Point(96, 252)
		Me.Command2.TabIndex = 5
		Me.Command2.BackColor = System.Drawing.SystemColors.Control
		Me.Command2.CausesValidation = True
		Me.Command2.Enabled = True
		Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command2.TabStop = True
		Me.Command2.Name = "Command2"
		Me.Command1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Command1.Text = "Exit"
		Me.Command1.Size = New System.Drawing.Size(53, 29)
		Me.Command1.Location = New System.Drawing.Point(288, 252)
		Me.Command1.TabIndex = 4
		Me.Command1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.CausesValidation = True
		Me.Command1.Enabled = True
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.TabStop = True
		Me.Command1.Name = "Command1"
		Me.MessageTextFrame.Text = "Enter Message Text"
		Me.MessageTextFrame.Size = New System.Drawing.Size(345, 109)
		Me.MessageTextFrame.Location = New System.Drawing.Point(4, 68)
		Me.MessageTextFrame.TabIndex = 3
		Me.MessageTextFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MessageTextFrame.BackColor = System.Drawing.SystemColors.Control
		Me.MessageTextFrame.Enabled = True
		Me.MessageTextFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.MessageTextFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MessageTextFrame.Visible = True
		Me.MessageTextFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.MessageTextFrame.Name = "MessageTextFrame"
		Me.MessageText.AutoSize = False
		Me.MessageText.BackColor = System.Drawing.Color.FromARGB(192, 255, 255)
		Me.MessageText.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MessageText.Size = New System.Drawing.Size(325, 77)
		Me.MessageText.Location = New System.Drawing.Point(12, 20)
		Me.MessageText.TabIndex = 9
		Me.MessageText.Text = "Text1"
		Me.MessageText.AcceptsReturn = True
		Me.MessageText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.MessageText.CausesValidation = True
		Me.MessageText.Enabled = True
		Me.MessageText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.MessageText.HideSelection = True
		Me.MessageText.ReadOnly = False
		Me.MessageText.MaxLength = 0
		Me.MessageText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.MessageText.MultiLine = False
		Me.MessageText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MessageText.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.MessageText.TabStop = True
		Me.MessageText.Visible = True
		Me.MessageText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.MessageText.Name = "MessageText"
		Me.Frame1.Text = "ID To Send Message to"
		Me.Frame1.Size = New System.Drawing.Size(317, 57)
		Me.Frame1.Location = New System.Drawing.Point(4, 8)
		Me.Frame1.TabIndex = 0
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Enabled = True
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Visible = True
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.Name = "Frame1"
		Me.IDcombo.Size = New System.Drawing.Size(197, 21)
		Me.IDcombo.Location = New System.Drawing.Point(108, 24)
		Me.IDcombo.TabIndex = 2
		Me.IDcombo.Text = "Combo1"
		Me.IDcombo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.IDcombo.BackColor = System.Drawing.SystemColors.Window
		Me.IDcombo.CausesValidation = True
		Me.IDcombo.Enabled = True
		Me.IDcombo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.IDcombo.IntegralHeight = True
		Me.IDcombo.Cursor = System.Windows.Forms.Cursors.Default
		Me.IDcombo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.IDcombo.Sorted = False
		Me.IDcombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
		Me.IDcombo.TabStop = True
		Me.IDcombo.Visible = True
		Me.IDcombo.Name = "IDcombo"
		Me.TOIDbox.AutoSize = False
		Me.TOIDbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.TOIDbox.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TOIDbox.Size = New System.Drawing.Size(85, 29)
		Me.TOIDbox.Location = New System.Drawing.Point(12, 20)
		Me.TOIDbox.TabIndex = 1
		Me.TOIDbox.Text = "Text1"
		Me.TOIDbox.AcceptsReturn = True
		Me.TOIDbox.BackColor = System.Drawing.SystemColors.Window
		Me.TOIDbox.CausesValidation = True
		Me.TOIDbox.Enabled = True
		Me.TOIDbox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TOIDbox.HideSelection = True
		Me.TOIDbox.ReadOnly = False
		Me.TOIDbox.MaxLength = 0
		Me.TOIDbox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TOIDbox.MultiLine = False
		Me.TOIDbox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TOIDbox.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.TOIDbox.TabStop = True
		Me.TOIDbox.Visible = True
		Me.TOIDbox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TOIDbox.Name = "TOIDbox"
		Me.Controls.Add(MessageStatus)
		Me.Controls.Add(OptionFrame)
		Me.Controls.Add(Command2)
		Me.Controls.Add(Command1)
		Me.Controls.Add(MessageTextFrame)
		Me.Controls.Add(Frame1)
		Me.MessageStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem(){Me._MessageStatus_Panel1})
		Me.OptionFrame.Controls.Add(HihgPriorityCheck)
		Me.MessageTextFrame.Controls.Add(MessageText)
		Me.Frame1.Controls.Add(IDcombo)
		Me.Frame1.Controls.Add(TOIDbox)
		Me.MessageStatus.ResumeLayout(False)
		Me.OptionFrame.ResumeLayout(False)
		Me.MessageTextFrame.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
#End Region 
End Class
