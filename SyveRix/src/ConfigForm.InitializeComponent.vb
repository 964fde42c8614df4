Option Strict Off
Option Explicit On


Partial Friend Class ConfigForm
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Command2 = New System.Windows.Forms.Button()
		Me.HomeLonBox = New System.Windows.Forms.TextBox()
		Me.HomeLatBox = New System.Windows.Forms.TextBox()
		Me._Option1_1 = New System.Windows.Forms.RadioButton()
		Me._Option1_0 = New System.Windows.Forms.RadioButton()
		Me.Frame9 = New System.Windows.Forms.GroupBox()
		Me.LogCommentText = New System.Windows.Forms.TextBox()
		Me.TrackedObjectsFrame = New System.Windows.Forms.GroupBox()
		Me.ObjectTypeTextBox = New System.Windows.Forms.TextBox()
		Me.AutoAddBox = New System.Windows.Forms.CheckBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.CD2Font = New System.Windows.Forms.FontDialog()
		Me.CD2Color = New System.Windows.Forms.ColorDialog()
		Me.ExitButton = New System.Windows.Forms.Button()
		Me.ConfigTab = New System.Windows.Forms.TabControl()
		Me._ConfigTab_TabPage0 = New System.Windows.Forms.TabPage()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.UserGroupList = New System.Windows.Forms.ComboBox()
		Me.LogFrame = New System.Windows.Forms.GroupBox()
		Me.MinLogTime = New System.Windows.Forms.TextBox()
		Me.MinTimeToLogCheck = New System.Windows.Forms.CheckBox()
		Me.MinLogDX = New System.Windows.Forms.TextBox()
		Me.LogMovingCheck = New System.Windows.Forms.CheckBox()
		Me.LogCheckBox = New System.Windows.Forms.CheckBox()
		Me.Units = New System.Windows.Forms.Label()
		Me.HomeFrame = New System.Windows.Forms.GroupBox()
		Me.FixedFrame = New System.Windows.Forms.GroupBox()
		Me.LonFormatLabel = New System.Windows.Forms.Label()
		Me.LatFormatLabel = New System.Windows.Forms.Label()
		Me.Frame8 = New System.Windows.Forms.GroupBox()
		Me.MapName = New System.Windows.Forms.TextBox()
		Me.MapFileListBox = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me._ConfigTab_TabPage1 = New System.Windows.Forms.TabPage()
		Me.IgnitionBox = New System.Windows.Forms.GroupBox()
		Me.AlertGroup = New System.Windows.Forms.GroupBox()
		Me.AutoRemoveCheck = New System.Windows.Forms.CheckBox()
		Me.Frame12 = New System.Windows.Forms.GroupBox()
		Me.InputTree = New System.Windows.Forms.TreeView()
		Me.Frame5 = New System.Windows.Forms.GroupBox()
		Me.HighlightCheck = New System.Windows.Forms.CheckBox()
		Me._ConfigTab_TabPage2 = New System.Windows.Forms.TabPage()
		Me.ShellWarning = New System.Windows.Forms.Label()
		Me._Frame7_0 = New System.Windows.Forms.GroupBox()
		Me.ShellTest_1 = New System.Windows.Forms.Button()
		Me.ShellProgram1 = New System.Windows.Forms.TextBox()
		Me._ShellText_0 = New System.Windows.Forms.Label()
		Me._Frame7_1 = New System.Windows.Forms.GroupBox()
		Me.ShellProgram2 = New System.Windows.Forms.TextBox()
		Me.ShellTest_2 = New System.Windows.Forms.Button()
		Me._ShellText_2 = New System.Windows.Forms.Label()
		Me._ConfigTab_TabPage3 = New System.Windows.Forms.TabPage()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.DegButton = New System.Windows.Forms.RadioButton()
		Me.DegMinSecButton = New System.Windows.Forms.RadioButton()
		Me.DegMinButton = New System.Windows.Forms.RadioButton()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.ViewIdleTime = New System.Windows.Forms.MaskedTextBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.ViewVoltageLimit = New System.Windows.Forms.MaskedTextBox()
		Me.ViewSpeedLimit = New System.Windows.Forms.MaskedTextBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Frame3 = New System.Windows.Forms.GroupBox()
		Me.cx1 = New System.Windows.Forms.TextBox()
		Me.C1 = New System.Windows.Forms.Button()
		Me.cx2 = New System.Windows.Forms.TextBox()
		Me.C2 = New System.Windows.Forms.Button()
		Me.ChangeFontBut = New System.Windows.Forms.Button()
		Me.FontNameBox = New System.Windows.Forms.TextBox()
		Me.FontSizeBox = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Frame11 = New System.Windows.Forms.GroupBox()
		Me.ShowTheLabels = New System.Windows.Forms.CheckBox()
		Me.POIicon = New System.Windows.Forms.ComboBox()
		Me.TrackFrame = New System.Windows.Forms.GroupBox()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.PlotDotSizeUD = New System.Windows.Forms.NumericUpDown()
		Me.DotDX = New System.Windows.Forms.TextBox()
		Me._TrackCheck_1 = New System.Windows.Forms.CheckBox()
		Me._TrackCheck_0 = New System.Windows.Forms.CheckBox()
		Me.DotDXunits = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.MapCenterFrame = New System.Windows.Forms.GroupBox()
		Me.MyDirectionArrow = New System.Windows.Forms.CheckBox()
		Me.MapCenterCheck = New System.Windows.Forms.CheckBox()
		Me.LabelOffset = New System.Windows.Forms.GroupBox()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.IconYoffset = New System.Windows.Forms.NumericUpDown()
		Me.IconXoffset = New System.Windows.Forms.NumericUpDown()
		Me.CircleFrame = New System.Windows.Forms.GroupBox()
		Me._CenterCircle_2 = New System.Windows.Forms.RadioButton()
		Me._CenterCircle_1 = New System.Windows.Forms.RadioButton()
		Me._CenterCircle_0 = New System.Windows.Forms.RadioButton()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.DXunitsCombo = New System.Windows.Forms.ComboBox()
		Me.EsriTab = New System.Windows.Forms.TabPage()
		Me.ESRIgraphic_options = New System.Windows.Forms.GroupBox()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.ESRItransparentPloygons = New System.Windows.Forms.CheckBox()
		Me.EsriShapeLineColor = New System.Windows.Forms.Button()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.EsriTextColorLabel = New System.Windows.Forms.Label()
		Me.EsriTextColor = New System.Windows.Forms.Button()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.ESRIdbfcolumn = New System.Windows.Forms.ComboBox()
		Me.ESRIcaptionoverlap = New System.Windows.Forms.CheckBox()
		Me.ERSIlabelboxed = New System.Windows.Forms.CheckBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.ESRIminPixel = New System.Windows.Forms.ComboBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.ESRIcaptionFontSize = New System.Windows.Forms.ComboBox()
		Me.ESRIshowcaptions = New System.Windows.Forms.CheckBox()
		Me.FileNetTab = New System.Windows.Forms.TabPage()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.GoogleIcon1 = New System.Windows.Forms.ComboBox()
		Me.GenerateKMLfile = New System.Windows.Forms.CheckBox()
		Me.Multiuserbox = New System.Windows.Forms.GroupBox()
		Me.DBintervalCaption = New System.Windows.Forms.Label()
		Me.IntervalUpDown = New System.Windows.Forms.NumericUpDown()
		Me.SingleUserButton = New System.Windows.Forms.RadioButton()
		Me.MultiUserButton = New System.Windows.Forms.RadioButton()
		Me.EmailGroup = New System.Windows.Forms.GroupBox()
		Me.TestEmailStatus = New System.Windows.Forms.TextBox()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.FromAddressBox = New System.Windows.Forms.TextBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.EmailSendToBox = New System.Windows.Forms.TextBox()
		Me.TestEmailButton = New System.Windows.Forms.Button()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.EmailPasswordBox = New System.Windows.Forms.TextBox()
		Me.EmailUserNameBox = New System.Windows.Forms.TextBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.EmailPortBox = New System.Windows.Forms.TextBox()
		Me.SSLBox = New System.Windows.Forms.CheckBox()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.EmailServerBox = New System.Windows.Forms.TextBox()
		Me.EmailingEnabledCheck = New System.Windows.Forms.CheckBox()
		Me.DatabaseBox = New System.Windows.Forms.GroupBox()
		Me.dbConfigButton = New System.Windows.Forms.Button()
		Me.TrackedObjectsDirectoryName = New System.Windows.Forms.TextBox()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.UserLoginGroupBox5 = New System.Windows.Forms.GroupBox()
		Me.SetRightsGrouping = New System.Windows.Forms.GroupBox()
		Me.ManageLogCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.ChangePassButton = New System.Windows.Forms.Button()
		Me.EditUserCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.Button5 = New System.Windows.Forms.Button()
		Me.Button4 = New System.Windows.Forms.Button()
		Me.ExitProgramCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.AckAlertsCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.ImporterCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.EditBasicCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.ReportPrintCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.AdminCheckBox1 = New System.Windows.Forms.CheckBox()
		Me.ProgramUserListBox = New System.Windows.Forms.ComboBox()
		Me.UserMustLogin = New System.Windows.Forms.CheckBox()
		Me.Options = New System.Windows.Forms.TabPage()
		Me.SystemIDbox = New System.Windows.Forms.GroupBox()
		Me.Label24 = New System.Windows.Forms.Label()
		Me.GpsGatePasswordBox = New System.Windows.Forms.TextBox()
		Me.Label23 = New System.Windows.Forms.Label()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.SystemID = New System.Windows.Forms.TextBox()
		Me.GroupBox6 = New System.Windows.Forms.GroupBox()
		Me.GroupRestrictionsListbox = New System.Windows.Forms.CheckedListBox()
		Me.RestrictDbCheck = New System.Windows.Forms.CheckBox()
		Me.ExternalProgGroup = New System.Windows.Forms.GroupBox()
		Me.MP2010Autostart = New System.Windows.Forms.CheckBox()
		Me.MP2010Displayed = New System.Windows.Forms.CheckBox()
		Me.GeocodingGroup = New System.Windows.Forms.GroupBox()
		Me.GeoCoderItems = New System.Windows.Forms.ComboBox()
		Me.IconOffsetY = New System.Windows.Forms.Label()
		Me.IconOffsetX = New System.Windows.Forms.Label()
		Me.CenterCircle = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.Label3 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.Option1 = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.ShellText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.SysLogCheckbox = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.TrackCheck = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
		Me.SaveExitButton = New System.Windows.Forms.Button()
		Me.IgnitionInListBox = New System.Windows.Forms.ComboBox()
		Me.Frame9.SuspendLayout()
		Me.TrackedObjectsFrame.SuspendLayout()
		Me.ConfigTab.SuspendLayout()
		Me._ConfigTab_TabPage0.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.LogFrame.SuspendLayout()
		Me.HomeFrame.SuspendLayout()
		Me.FixedFrame.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me._ConfigTab_TabPage1.SuspendLayout()
		Me.IgnitionBox.SuspendLayout()
		Me.AlertGroup.SuspendLayout()
		Me.Frame12.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me._ConfigTab_TabPage2.SuspendLayout()
		Me._Frame7_0.SuspendLayout()
		Me._Frame7_1.SuspendLayout()
		Me._ConfigTab_TabPage3.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame11.SuspendLayout()
		Me.TrackFrame.SuspendLayout()
		CType(Me.PlotDotSizeUD, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.MapCenterFrame.SuspendLayout()
		Me.LabelOffset.SuspendLayout()
		CType(Me.IconYoffset, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.IconXoffset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.CircleFrame.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.EsriTab.SuspendLayout()
		Me.ESRIgraphic_options.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.FileNetTab.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		Me.Multiuserbox.SuspendLayout()
		CType(Me.IntervalUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.EmailGroup.SuspendLayout()
		Me.DatabaseBox.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.UserLoginGroupBox5.SuspendLayout()
		Me.SetRightsGrouping.SuspendLayout()
		Me.Options.SuspendLayout()
		Me.SystemIDbox.SuspendLayout()
		Me.GroupBox6.SuspendLayout()
		Me.ExternalProgGroup.SuspendLayout()
		Me.GeocodingGroup.SuspendLayout()
		CType(Me.CenterCircle, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Option1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ShellText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SysLogCheckbox, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackCheck, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Command2
		'
		Me.Command2.BackColor = System.Drawing.SystemColors.Control
		Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command2.Location = New System.Drawing.Point(8, 132)
		Me.Command2.Name = "Command2"
		Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command2.Size = New System.Drawing.Size(129, 25)
		Me.Command2.TabIndex = 49
		Me.Command2.Text = "Center as new Home"
		Me.ToolTip1.SetToolTip(Me.Command2, "Click here to store the current center location of the map as the new fixed home" & _
				" location.")
		Me.Command2.UseVisualStyleBackColor = False
		'
		'HomeLonBox
		'
		Me.HomeLonBox.AcceptsReturn = True
		Me.HomeLonBox.BackColor = System.Drawing.SystemColors.Window
		Me.HomeLonBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.HomeLonBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HomeLonBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.HomeLonBox.Location = New System.Drawing.Point(124, 40)
		Me.HomeLonBox.MaxLength = 0
		Me.HomeLonBox.Name = "HomeLonBox"
		Me.HomeLonBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HomeLonBox.Size = New System.Drawing.Size(97, 20)
		Me.HomeLonBox.TabIndex = 12
		Me.HomeLonBox.Text = "Text2"
		Me.ToolTip1.SetToolTip(Me.HomeLonBox, "The latitude of the home location (when using a fixed home location)")
		'
		'HomeLatBox
		'
		Me.HomeLatBox.AcceptsReturn = True
		Me.HomeLatBox.BackColor = System.Drawing.SystemColors.Window
		Me.HomeLatBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.HomeLatBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HomeLatBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.HomeLatBox.Location = New System.Drawing.Point(8, 40)
		Me.HomeLatBox.MaxLength = 0
		Me.HomeLatBox.Name = "HomeLatBox"
		Me.HomeLatBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HomeLatBox.Size = New System.Drawing.Size(97, 20)
		Me.HomeLatBox.TabIndex = 11
		Me.HomeLatBox.Text = "Text1"
		Me.ToolTip1.SetToolTip(Me.HomeLatBox, "The latitude of the home location (when using a fixed home locations)")
		'
		'_Option1_1
		'
		Me._Option1_1.BackColor = System.Drawing.Color.Transparent
		Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option1_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option1.SetIndex(Me._Option1_1, CType(1, Short))
		Me._Option1_1.Location = New System.Drawing.Point(12, 36)
		Me._Option1_1.Name = "_Option1_1"
		Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option1_1.Size = New System.Drawing.Size(221, 21)
		Me._Option1_1.TabIndex = 7
		Me._Option1_1.TabStop = True
		Me._Option1_1.Text = "Home at fixed location"
		Me.ToolTip1.SetToolTip(Me._Option1_1, "Designate the fixed location shown below as the home  location")
		Me._Option1_1.UseVisualStyleBackColor = False
		'
		'_Option1_0
		'
		Me._Option1_0.BackColor = System.Drawing.Color.Transparent
		Me._Option1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option1_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Option1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option1.SetIndex(Me._Option1_0, CType(0, Short))
		Me._Option1_0.Location = New System.Drawing.Point(12, 16)
		Me._Option1_0.Name = "_Option1_0"
		Me._Option1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option1_0.Size = New System.Drawing.Size(221, 21)
		Me._Option1_0.TabIndex = 6
		Me._Option1_0.TabStop = True
		Me._Option1_0.Text = "Home at my GPS position"
		Me.ToolTip1.SetToolTip(Me._Option1_0, "Designate the postion as reported by the local GPS, the home location.")
		Me._Option1_0.UseVisualStyleBackColor = False
		'
		'Frame9
		'
		Me.Frame9.BackColor = System.Drawing.Color.Transparent
		Me.Frame9.Controls.Add(Me.LogCommentText)
		Me.Frame9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.Location = New System.Drawing.Point(16, 97)
		Me.Frame9.Name = "Frame9"
		Me.Frame9.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame9.Size = New System.Drawing.Size(301, 50)
		Me.Frame9.TabIndex = 52
		Me.Frame9.TabStop = False
		Me.Frame9.Text = "Log File Entry Comment"
		Me.ToolTip1.SetToolTip(Me.Frame9, "Enter your comment to be added to every log entry.")
		'
		'LogCommentText
		'
		Me.LogCommentText.AcceptsReturn = True
		Me.LogCommentText.BackColor = System.Drawing.SystemColors.Window
		Me.LogCommentText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.LogCommentText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LogCommentText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LogCommentText.Location = New System.Drawing.Point(8, 16)
		Me.LogCommentText.MaxLength = 0
		Me.LogCommentText.Name = "LogCommentText"
		Me.LogCommentText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LogCommentText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.LogCommentText.Size = New System.Drawing.Size(285, 20)
		Me.LogCommentText.TabIndex = 53
		Me.LogCommentText.Text = "Text1"
		Me.ToolTip1.SetToolTip(Me.LogCommentText, "Enter text to be stored with every entry in the log file")
		'
		'TrackedObjectsFrame
		'
		Me.TrackedObjectsFrame.BackColor = System.Drawing.Color.Transparent
		Me.TrackedObjectsFrame.Controls.Add(Me.ObjectTypeTextBox)
		Me.TrackedObjectsFrame.Controls.Add(Me.AutoAddBox)
		Me.TrackedObjectsFrame.Controls.Add(Me.Label2)
		Me.TrackedObjectsFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TrackedObjectsFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TrackedObjectsFrame.Location = New System.Drawing.Point(16, 155)
		Me.TrackedObjectsFrame.Name = "TrackedObjectsFrame"
		Me.TrackedObjectsFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.TrackedObjectsFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TrackedObjectsFrame.Size = New System.Drawing.Size(301, 117)
		Me.TrackedObjectsFrame.TabIndex = 58
		Me.TrackedObjectsFrame.TabStop = False
		Me.TrackedObjectsFrame.Text = "Tracked Objects"
		Me.ToolTip1.SetToolTip(Me.TrackedObjectsFrame, "Automatically add new IDs to the tracked objects database when a reception from an" & _
				" unknown object ID is received.")
		'
		'ObjectTypeTextBox
		'
		Me.ObjectTypeTextBox.AcceptsReturn = True
		Me.ObjectTypeTextBox.BackColor = System.Drawing.SystemColors.Window
		Me.ObjectTypeTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ObjectTypeTextBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ObjectTypeTextBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ObjectTypeTextBox.Location = New System.Drawing.Point(16, 84)
		Me.ObjectTypeTextBox.MaxLength = 0
		Me.ObjectTypeTextBox.Name = "ObjectTypeTextBox"
		Me.ObjectTypeTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ObjectTypeTextBox.Size = New System.Drawing.Size(249, 20)
		Me.ObjectTypeTextBox.TabIndex = 62
		Me.ObjectTypeTextBox.Text = "Text1"
		Me.ToolTip1.SetToolTip(Me.ObjectTypeTextBox, "Enter text indicating the type of object you are tracking. ")
		'
		'AutoAddBox
		'
		Me.AutoAddBox.BackColor = System.Drawing.Color.Transparent
		Me.AutoAddBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.AutoAddBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoAddBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.AutoAddBox.Location = New System.Drawing.Point(16, 16)
		Me.AutoAddBox.Name = "AutoAddBox"
		Me.AutoAddBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.AutoAddBox.Size = New System.Drawing.Size(269, 25)
		Me.AutoAddBox.TabIndex = 59
		Me.AutoAddBox.Text = "Auto-add Tracked Objects to Database"
		Me.AutoAddBox.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 52)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(237, 29)
		Me.Label2.TabIndex = 63
		Me.Label2.Text = "Type of Tracked Objects (Cars, trucks, soldiers...) This is used for printing rep" & _
			"orts"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'ExitButton
		'
		Me.ExitButton.BackColor = System.Drawing.SystemColors.Control
		Me.ExitButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ExitButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ExitButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ExitButton.Location = New System.Drawing.Point(494, 406)
		Me.ExitButton.Name = "ExitButton"
		Me.ExitButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ExitButton.Size = New System.Drawing.Size(85, 29)
		Me.ExitButton.TabIndex = 4
		Me.ExitButton.Text = "Quit - No Save"
		Me.ExitButton.UseVisualStyleBackColor = False
		'
		'ConfigTab
		'
		Me.ConfigTab.Controls.Add(Me._ConfigTab_TabPage0)
		Me.ConfigTab.Controls.Add(Me._ConfigTab_TabPage1)
		Me.ConfigTab.Controls.Add(Me._ConfigTab_TabPage2)
		Me.ConfigTab.Controls.Add(Me._ConfigTab_TabPage3)
		Me.ConfigTab.Controls.Add(Me.EsriTab)
		Me.ConfigTab.Controls.Add(Me.FileNetTab)
		Me.ConfigTab.Controls.Add(Me.TabPage1)
		Me.ConfigTab.Controls.Add(Me.Options)
		Me.ConfigTab.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ConfigTab.ItemSize = New System.Drawing.Size(42, 18)
		Me.ConfigTab.Location = New System.Drawing.Point(0, 0)
		Me.ConfigTab.Name = "ConfigTab"
		Me.ConfigTab.SelectedIndex = 0
		Me.ConfigTab.Size = New System.Drawing.Size(581, 403)
		Me.ConfigTab.TabIndex = 0
		'
		'_ConfigTab_TabPage0
		'
		Me._ConfigTab_TabPage0.Controls.Add(Me.GroupBox3)
		Me._ConfigTab_TabPage0.Controls.Add(Me.LogFrame)
		Me._ConfigTab_TabPage0.Controls.Add(Me.HomeFrame)
		Me._ConfigTab_TabPage0.Controls.Add(Me.Frame8)
		Me._ConfigTab_TabPage0.Controls.Add(Me.Frame9)
		Me._ConfigTab_TabPage0.Controls.Add(Me.TrackedObjectsFrame)
		Me._ConfigTab_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._ConfigTab_TabPage0.Name = "_ConfigTab_TabPage0"
		Me._ConfigTab_TabPage0.Size = New System.Drawing.Size(573, 377)
		Me._ConfigTab_TabPage0.TabIndex = 0
		Me._ConfigTab_TabPage0.Text = "System Configuration"
		Me._ConfigTab_TabPage0.UseVisualStyleBackColor = True
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.Button2)
		Me.GroupBox3.Controls.Add(Me.Button1)
		Me.GroupBox3.Controls.Add(Me.UserGroupList)
		Me.GroupBox3.Location = New System.Drawing.Point(16, 278)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(301, 81)
		Me.GroupBox3.TabIndex = 59
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "User Groups"
		'
		'Button2
		'
		Me.Button2.Location = New System.Drawing.Point(174, 47)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(118, 23)
		Me.Button2.TabIndex = 2
		Me.Button2.Text = "Delete This Group"
		Me.Button2.UseVisualStyleBackColor = True
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(6, 47)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(118, 24)
		Me.Button1.TabIndex = 1
		Me.Button1.Text = "Add A User Group"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'UserGroupList
		'
		Me.UserGroupList.FormattingEnabled = True
		Me.UserGroupList.Location = New System.Drawing.Point(7, 19)
		Me.UserGroupList.Name = "UserGroupList"
		Me.UserGroupList.Size = New System.Drawing.Size(285, 22)
		Me.UserGroupList.TabIndex = 0
		'
		'LogFrame
		'
		Me.LogFrame.BackColor = System.Drawing.Color.Transparent
		Me.LogFrame.Controls.Add(Me.MinLogTime)
		Me.LogFrame.Controls.Add(Me.MinTimeToLogCheck)
		Me.LogFrame.Controls.Add(Me.MinLogDX)
		Me.LogFrame.Controls.Add(Me.LogMovingCheck)
		Me.LogFrame.Controls.Add(Me.LogCheckBox)
		Me.LogFrame.Controls.Add(Me.Units)
		Me.LogFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LogFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LogFrame.Location = New System.Drawing.Point(16, 4)
		Me.LogFrame.Name = "LogFrame"
		Me.LogFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.LogFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LogFrame.Size = New System.Drawing.Size(301, 87)
		Me.LogFrame.TabIndex = 1
		Me.LogFrame.TabStop = False
		Me.LogFrame.Text = "Activity Logging"
		'
		'MinLogTime
		'
		Me.MinLogTime.Location = New System.Drawing.Point(211, 62)
		Me.MinLogTime.Name = "MinLogTime"
		Me.MinLogTime.Size = New System.Drawing.Size(40, 20)
		Me.MinLogTime.TabIndex = 49
		'
		'MinTimeToLogCheck
		'
		Me.MinTimeToLogCheck.AutoSize = True
		Me.MinTimeToLogCheck.Location = New System.Drawing.Point(26, 61)
		Me.MinTimeToLogCheck.Name = "MinTimeToLogCheck"
		Me.MinTimeToLogCheck.Size = New System.Drawing.Size(173, 18)
		Me.MinTimeToLogCheck.TabIndex = 48
		Me.MinTimeToLogCheck.Text = "Log at least every xx seconds"
		Me.MinTimeToLogCheck.UseVisualStyleBackColor = True
		'
		'MinLogDX
		'
		Me.MinLogDX.AcceptsReturn = True
		Me.MinLogDX.BackColor = System.Drawing.SystemColors.Window
		Me.MinLogDX.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.MinLogDX.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MinLogDX.ForeColor = System.Drawing.SystemColors.WindowText
		Me.MinLogDX.Location = New System.Drawing.Point(211, 35)
		Me.MinLogDX.MaxLength = 0
		Me.MinLogDX.Name = "MinLogDX"
		Me.MinLogDX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MinLogDX.Size = New System.Drawing.Size(41, 20)
		Me.MinLogDX.TabIndex = 46
		Me.MinLogDX.Text = "Text1"
		'
		'LogMovingCheck
		'
		Me.LogMovingCheck.BackColor = System.Drawing.Color.Transparent
		Me.LogMovingCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.LogMovingCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LogMovingCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SysLogCheckbox.SetIndex(Me.LogMovingCheck, CType(1, Short))
		Me.LogMovingCheck.Location = New System.Drawing.Point(26, 35)
		Me.LogMovingCheck.Name = "LogMovingCheck"
		Me.LogMovingCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LogMovingCheck.Size = New System.Drawing.Size(179, 25)
		Me.LogMovingCheck.TabIndex = 45
		Me.LogMovingCheck.Text = "Only Log moving objects"
		Me.LogMovingCheck.UseVisualStyleBackColor = False
		'
		'LogCheckBox
		'
		Me.LogCheckBox.BackColor = System.Drawing.Color.Transparent
		Me.LogCheckBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.LogCheckBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LogCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SysLogCheckbox.SetIndex(Me.LogCheckBox, CType(0, Short))
		Me.LogCheckBox.Location = New System.Drawing.Point(13, 13)
		Me.LogCheckBox.Name = "LogCheckBox"
		Me.LogCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LogCheckBox.Size = New System.Drawing.Size(269, 25)
		Me.LogCheckBox.TabIndex = 2
		Me.LogCheckBox.Text = "Log position and alerts to database"
		Me.LogCheckBox.UseVisualStyleBackColor = False
		'
		'Units
		'
		Me.Units.BackColor = System.Drawing.Color.Transparent
		Me.Units.Cursor = System.Windows.Forms.Cursors.Default
		Me.Units.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Units.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Units.Location = New System.Drawing.Point(260, 38)
		Me.Units.Name = "Units"
		Me.Units.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Units.Size = New System.Drawing.Size(33, 17)
		Me.Units.TabIndex = 47
		Me.Units.Text = "-"
		'
		'HomeFrame
		'
		Me.HomeFrame.BackColor = System.Drawing.Color.Transparent
		Me.HomeFrame.Controls.Add(Me.Command2)
		Me.HomeFrame.Controls.Add(Me.FixedFrame)
		Me.HomeFrame.Controls.Add(Me._Option1_1)
		Me.HomeFrame.Controls.Add(Me._Option1_0)
		Me.HomeFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HomeFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HomeFrame.Location = New System.Drawing.Point(328, 4)
		Me.HomeFrame.Name = "HomeFrame"
		Me.HomeFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.HomeFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HomeFrame.Size = New System.Drawing.Size(245, 165)
		Me.HomeFrame.TabIndex = 5
		Me.HomeFrame.TabStop = False
		Me.HomeFrame.Text = "Home Location"
		'
		'FixedFrame
		'
		Me.FixedFrame.BackColor = System.Drawing.Color.Transparent
		Me.FixedFrame.Controls.Add(Me.LonFormatLabel)
		Me.FixedFrame.Controls.Add(Me.LatFormatLabel)
		Me.FixedFrame.Controls.Add(Me.HomeLonBox)
		Me.FixedFrame.Controls.Add(Me.HomeLatBox)
		Me.FixedFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FixedFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FixedFrame.Location = New System.Drawing.Point(8, 64)
		Me.FixedFrame.Name = "FixedFrame"
		Me.FixedFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.FixedFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FixedFrame.Size = New System.Drawing.Size(229, 65)
		Me.FixedFrame.TabIndex = 8
		Me.FixedFrame.TabStop = False
		Me.FixedFrame.Text = "Fixed Home Position"
		'
		'LonFormatLabel
		'
		Me.LonFormatLabel.AutoSize = True
		Me.LonFormatLabel.Location = New System.Drawing.Point(128, 21)
		Me.LonFormatLabel.Name = "LonFormatLabel"
		Me.LonFormatLabel.Size = New System.Drawing.Size(45, 14)
		Me.LonFormatLabel.TabIndex = 14
		Me.LonFormatLabel.Text = "Label18"
		'
		'LatFormatLabel
		'
		Me.LatFormatLabel.AutoSize = True
		Me.LatFormatLabel.Location = New System.Drawing.Point(19, 18)
		Me.LatFormatLabel.Name = "LatFormatLabel"
		Me.LatFormatLabel.Size = New System.Drawing.Size(45, 14)
		Me.LatFormatLabel.TabIndex = 13
		Me.LatFormatLabel.Text = "Label18"
		'
		'Frame8
		'
		Me.Frame8.BackColor = System.Drawing.Color.Transparent
		Me.Frame8.Controls.Add(Me.MapName)
		Me.Frame8.Controls.Add(Me.MapFileListBox)
		Me.Frame8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(328, 175)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame8.Size = New System.Drawing.Size(245, 184)
		Me.Frame8.TabIndex = 50
		Me.Frame8.TabStop = False
		Me.Frame8.Text = "Current Map File"
		'
		'MapName
		'
		Me.MapName.AcceptsReturn = True
		Me.MapName.BackColor = System.Drawing.SystemColors.Window
		Me.MapName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.MapName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MapName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.MapName.Location = New System.Drawing.Point(8, 16)
		Me.MapName.MaxLength = 0
		Me.MapName.Name = "MapName"
		Me.MapName.ReadOnly = True
		Me.MapName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MapName.Size = New System.Drawing.Size(225, 20)
		Me.MapName.TabIndex = 76
		Me.MapName.Text = "Text1"
		'
		'MapFileListBox
		'
		Me.MapFileListBox.BackColor = System.Drawing.SystemColors.Window
		Me.MapFileListBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.MapFileListBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MapFileListBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.MapFileListBox.FormattingEnabled = True
		Me.MapFileListBox.Location = New System.Drawing.Point(8, 40)
		Me.MapFileListBox.Name = "MapFileListBox"
		Me.MapFileListBox.Pattern = "*.map"
		Me.MapFileListBox.Size = New System.Drawing.Size(225, 130)
		Me.MapFileListBox.TabIndex = 51
		'
		'_ConfigTab_TabPage1
		'
		Me._ConfigTab_TabPage1.Controls.Add(Me.IgnitionBox)
		Me._ConfigTab_TabPage1.Controls.Add(Me.AlertGroup)
		Me._ConfigTab_TabPage1.Controls.Add(Me.Frame12)
		Me._ConfigTab_TabPage1.Controls.Add(Me.Frame5)
		Me._ConfigTab_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._ConfigTab_TabPage1.Name = "_ConfigTab_TabPage1"
		Me._ConfigTab_TabPage1.Size = New System.Drawing.Size(573, 377)
		Me._ConfigTab_TabPage1.TabIndex = 1
		Me._ConfigTab_TabPage1.Text = "Alerts"
		Me._ConfigTab_TabPage1.UseVisualStyleBackColor = True
		'
		'IgnitionBox
		'
		Me.IgnitionBox.Controls.Add(Me.IgnitionInListBox)
		Me.IgnitionBox.Location = New System.Drawing.Point(13, 139)
		Me.IgnitionBox.Name = "IgnitionBox"
		Me.IgnitionBox.Size = New System.Drawing.Size(283, 74)
		Me.IgnitionBox.TabIndex = 76
		Me.IgnitionBox.TabStop = False
		Me.IgnitionBox.Text = "Bit Used for Ignition Input"
		'
		'AlertGroup
		'
		Me.AlertGroup.Controls.Add(Me.AutoRemoveCheck)
		Me.AlertGroup.Location = New System.Drawing.Point(12, 78)
		Me.AlertGroup.Name = "AlertGroup"
		Me.AlertGroup.Size = New System.Drawing.Size(285, 52)
		Me.AlertGroup.TabIndex = 75
		Me.AlertGroup.TabStop = False
		Me.AlertGroup.Text = "Alert List"
		'
		'AutoRemoveCheck
		'
		Me.AutoRemoveCheck.AutoSize = True
		Me.AutoRemoveCheck.Location = New System.Drawing.Point(22, 19)
		Me.AutoRemoveCheck.Name = "AutoRemoveCheck"
		Me.AutoRemoveCheck.Size = New System.Drawing.Size(204, 18)
		Me.AutoRemoveCheck.TabIndex = 0
		Me.AutoRemoveCheck.Text = "Automatically Remove Cleared Alerts"
		Me.AutoRemoveCheck.UseVisualStyleBackColor = True
		'
		'Frame12
		'
		Me.Frame12.BackColor = System.Drawing.Color.Transparent
		Me.Frame12.Controls.Add(Me.InputTree)
		Me.Frame12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame12.Location = New System.Drawing.Point(305, 11)
		Me.Frame12.Name = "Frame12"
		Me.Frame12.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame12.Size = New System.Drawing.Size(273, 346)
		Me.Frame12.TabIndex = 74
		Me.Frame12.TabStop = False
		Me.Frame12.Text = "Digital Input Descriptors"
		'
		'InputTree
		'
		Me.InputTree.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.InputTree.LabelEdit = True
		Me.InputTree.Location = New System.Drawing.Point(8, 20)
		Me.InputTree.Name = "InputTree"
		Me.InputTree.Size = New System.Drawing.Size(257, 309)
		Me.InputTree.TabIndex = 75
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.Color.Transparent
		Me.Frame5.Controls.Add(Me.HighlightCheck)
		Me.Frame5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(12, 11)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(285, 61)
		Me.Frame5.TabIndex = 27
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Object highlight"
		'
		'HighlightCheck
		'
		Me.HighlightCheck.BackColor = System.Drawing.Color.Transparent
		Me.HighlightCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.HighlightCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HighlightCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HighlightCheck.Location = New System.Drawing.Point(8, 16)
		Me.HighlightCheck.Name = "HighlightCheck"
		Me.HighlightCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HighlightCheck.Size = New System.Drawing.Size(274, 33)
		Me.HighlightCheck.TabIndex = 28
		Me.HighlightCheck.Text = "Highlight object ID with RED background when it triggers a Rule Alert"
		Me.HighlightCheck.UseVisualStyleBackColor = False
		'
		'_ConfigTab_TabPage2
		'
		Me._ConfigTab_TabPage2.Controls.Add(Me.ShellWarning)
		Me._ConfigTab_TabPage2.Controls.Add(Me._Frame7_0)
		Me._ConfigTab_TabPage2.Controls.Add(Me._Frame7_1)
		Me._ConfigTab_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._ConfigTab_TabPage2.Name = "_ConfigTab_TabPage2"
		Me._ConfigTab_TabPage2.Size = New System.Drawing.Size(573, 377)
		Me._ConfigTab_TabPage2.TabIndex = 2
		Me._ConfigTab_TabPage2.Text = "Shell Programs"
		Me._ConfigTab_TabPage2.UseVisualStyleBackColor = True
		'
		'ShellWarning
		'
		Me.ShellWarning.BackColor = System.Drawing.Color.Transparent
		Me.ShellWarning.Cursor = System.Windows.Forms.Cursors.Default
		Me.ShellWarning.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ShellWarning.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ShellWarning.Location = New System.Drawing.Point(32, 32)
		Me.ShellWarning.Name = "ShellWarning"
		Me.ShellWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShellWarning.Size = New System.Drawing.Size(517, 81)
		Me.ShellWarning.TabIndex = 39
		Me.ShellWarning.Text = "Label1"
		Me.ShellWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'_Frame7_0
		'
		Me._Frame7_0.BackColor = System.Drawing.Color.Transparent
		Me._Frame7_0.Controls.Add(Me.ShellTest_1)
		Me._Frame7_0.Controls.Add(Me.ShellProgram1)
		Me._Frame7_0.Controls.Add(Me._ShellText_0)
		Me._Frame7_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame7_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame7_0.Location = New System.Drawing.Point(28, 124)
		Me._Frame7_0.Name = "_Frame7_0"
		Me._Frame7_0.Padding = New System.Windows.Forms.Padding(0)
		Me._Frame7_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame7_0.Size = New System.Drawing.Size(525, 109)
		Me._Frame7_0.TabIndex = 31
		Me._Frame7_0.TabStop = False
		Me._Frame7_0.Text = "Shell Command 1"
		'
		'ShellTest_1
		'
		Me.ShellTest_1.BackColor = System.Drawing.SystemColors.Control
		Me.ShellTest_1.Cursor = System.Windows.Forms.Cursors.Default
		Me.ShellTest_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ShellTest_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ShellTest_1.Location = New System.Drawing.Point(200, 76)
		Me.ShellTest_1.Name = "ShellTest_1"
		Me.ShellTest_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShellTest_1.Size = New System.Drawing.Size(109, 21)
		Me.ShellTest_1.TabIndex = 34
		Me.ShellTest_1.Text = "Test"
		Me.ShellTest_1.UseVisualStyleBackColor = False
		'
		'ShellProgram1
		'
		Me.ShellProgram1.AcceptsReturn = True
		Me.ShellProgram1.BackColor = System.Drawing.SystemColors.Window
		Me.ShellProgram1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ShellProgram1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ShellProgram1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ShellProgram1.Location = New System.Drawing.Point(12, 48)
		Me.ShellProgram1.MaxLength = 0
		Me.ShellProgram1.Name = "ShellProgram1"
		Me.ShellProgram1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShellProgram1.Size = New System.Drawing.Size(501, 20)
		Me.ShellProgram1.TabIndex = 33
		Me.ShellProgram1.Text = "Text1"
		'
		'_ShellText_0
		'
		Me._ShellText_0.BackColor = System.Drawing.Color.Transparent
		Me._ShellText_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._ShellText_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ShellText_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ShellText.SetIndex(Me._ShellText_0, CType(0, Short))
		Me._ShellText_0.Location = New System.Drawing.Point(40, 24)
		Me._ShellText_0.Name = "_ShellText_0"
		Me._ShellText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ShellText_0.Size = New System.Drawing.Size(453, 25)
		Me._ShellText_0.TabIndex = 32
		Me._ShellText_0.Text = "Enter the shell command text to execute when a rule triggers ""Shell 1"""
		Me._ShellText_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'_Frame7_1
		'
		Me._Frame7_1.BackColor = System.Drawing.Color.Transparent
		Me._Frame7_1.Controls.Add(Me.ShellProgram2)
		Me._Frame7_1.Controls.Add(Me.ShellTest_2)
		Me._Frame7_1.Controls.Add(Me._ShellText_2)
		Me._Frame7_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame7_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame7_1.Location = New System.Drawing.Point(28, 240)
		Me._Frame7_1.Name = "_Frame7_1"
		Me._Frame7_1.Padding = New System.Windows.Forms.Padding(0)
		Me._Frame7_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame7_1.Size = New System.Drawing.Size(525, 109)
		Me._Frame7_1.TabIndex = 35
		Me._Frame7_1.TabStop = False
		Me._Frame7_1.Text = "Shell Command 2"
		'
		'ShellProgram2
		'
		Me.ShellProgram2.AcceptsReturn = True
		Me.ShellProgram2.BackColor = System.Drawing.SystemColors.Window
		Me.ShellProgram2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ShellProgram2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ShellProgram2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ShellProgram2.Location = New System.Drawing.Point(12, 48)
		Me.ShellProgram2.MaxLength = 0
		Me.ShellProgram2.Name = "ShellProgram2"
		Me.ShellProgram2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShellProgram2.Size = New System.Drawing.Size(501, 20)
		Me.ShellProgram2.TabIndex = 37
		Me.ShellProgram2.Text = "Text1"
		'
		'ShellTest_2
		'
		Me.ShellTest_2.BackColor = System.Drawing.SystemColors.Control
		Me.ShellTest_2.Cursor = System.Windows.Forms.Cursors.Default
		Me.ShellTest_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ShellTest_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ShellTest_2.Location = New System.Drawing.Point(200, 76)
		Me.ShellTest_2.Name = "ShellTest_2"
		Me.ShellTest_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShellTest_2.Size = New System.Drawing.Size(109, 21)
		Me.ShellTest_2.TabIndex = 36
		Me.ShellTest_2.Text = "Test"
		Me.ShellTest_2.UseVisualStyleBackColor = False
		'
		'_ShellText_2
		'
		Me._ShellText_2.BackColor = System.Drawing.Color.Transparent
		Me._ShellText_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._ShellText_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ShellText_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ShellText.SetIndex(Me._ShellText_2, CType(2, Short))
		Me._ShellText_2.Location = New System.Drawing.Point(40, 24)
		Me._ShellText_2.Name = "_ShellText_2"
		Me._ShellText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ShellText_2.Size = New System.Drawing.Size(453, 25)
		Me._ShellText_2.TabIndex = 38
		Me._ShellText_2.Text = "Enter the shell command text to execute when a rule triggers ""Shell 2"""
		Me._ShellText_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'_ConfigTab_TabPage3
		'
		Me._ConfigTab_TabPage3.Controls.Add(Me.GroupBox4)
		Me._ConfigTab_TabPage3.Controls.Add(Me.GroupBox2)
		Me._ConfigTab_TabPage3.Controls.Add(Me.Frame3)
		Me._ConfigTab_TabPage3.Controls.Add(Me.Frame11)
		Me._ConfigTab_TabPage3.Controls.Add(Me.TrackFrame)
		Me._ConfigTab_TabPage3.Controls.Add(Me.MapCenterFrame)
		Me._ConfigTab_TabPage3.Controls.Add(Me.LabelOffset)
		Me._ConfigTab_TabPage3.Controls.Add(Me.CircleFrame)
		Me._ConfigTab_TabPage3.Controls.Add(Me.Frame2)
		Me._ConfigTab_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._ConfigTab_TabPage3.Name = "_ConfigTab_TabPage3"
		Me._ConfigTab_TabPage3.Size = New System.Drawing.Size(573, 377)
		Me._ConfigTab_TabPage3.TabIndex = 3
		Me._ConfigTab_TabPage3.Text = "Display and Units"
		Me._ConfigTab_TabPage3.UseVisualStyleBackColor = True
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.DegButton)
		Me.GroupBox4.Controls.Add(Me.DegMinSecButton)
		Me.GroupBox4.Controls.Add(Me.DegMinButton)
		Me.GroupBox4.Location = New System.Drawing.Point(267, 333)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(303, 36)
		Me.GroupBox4.TabIndex = 78
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Lat / Lon Format"
		'
		'DegButton
		'
		Me.DegButton.AutoSize = True
		Me.DegButton.Location = New System.Drawing.Point(11, 12)
		Me.DegButton.Name = "DegButton"
		Me.DegButton.Size = New System.Drawing.Size(70, 18)
		Me.DegButton.TabIndex = 2
		Me.DegButton.TabStop = True
		Me.DegButton.Text = "ddd.dddd"
		Me.DegButton.UseVisualStyleBackColor = True
		'
		'DegMinSecButton
		'
		Me.DegMinSecButton.AutoSize = True
		Me.DegMinSecButton.Location = New System.Drawing.Point(205, 12)
		Me.DegMinSecButton.Name = "DegMinSecButton"
		Me.DegMinSecButton.Size = New System.Drawing.Size(92, 18)
		Me.DegMinSecButton.TabIndex = 1
		Me.DegMinSecButton.TabStop = True
		Me.DegMinSecButton.Text = "ddd mm ss.ss"
		Me.DegMinSecButton.UseVisualStyleBackColor = True
		'
		'DegMinButton
		'
		Me.DegMinButton.AutoSize = True
		Me.DegMinButton.Location = New System.Drawing.Point(98, 12)
		Me.DegMinButton.Name = "DegMinButton"
		Me.DegMinButton.Size = New System.Drawing.Size(97, 18)
		Me.DegMinButton.TabIndex = 0
		Me.DegMinButton.TabStop = True
		Me.DegMinButton.Text = "ddd mm.mmmm"
		Me.DegMinButton.UseVisualStyleBackColor = True
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label10)
		Me.GroupBox2.Controls.Add(Me.ViewIdleTime)
		Me.GroupBox2.Controls.Add(Me.Label9)
		Me.GroupBox2.Controls.Add(Me.ViewVoltageLimit)
		Me.GroupBox2.Controls.Add(Me.ViewSpeedLimit)
		Me.GroupBox2.Controls.Add(Me.Label8)
		Me.GroupBox2.Location = New System.Drawing.Point(265, 261)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(306, 66)
		Me.GroupBox2.TabIndex = 77
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "List Filter Settings"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.Location = New System.Drawing.Point(150, 20)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(95, 14)
		Me.Label10.TabIndex = 5
		Me.Label10.Text = "Idling Time (hours)"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ViewIdleTime
		'
		Me.ViewIdleTime.Location = New System.Drawing.Point(248, 17)
		Me.ViewIdleTime.Name = "ViewIdleTime"
		Me.ViewIdleTime.Size = New System.Drawing.Size(53, 20)
		Me.ViewIdleTime.TabIndex = 4
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(9, 46)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(68, 14)
		Me.Label9.TabIndex = 3
		Me.Label9.Text = "Voltage Limit"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ViewVoltageLimit
		'
		Me.ViewVoltageLimit.Location = New System.Drawing.Point(77, 43)
		Me.ViewVoltageLimit.Name = "ViewVoltageLimit"
		Me.ViewVoltageLimit.Size = New System.Drawing.Size(53, 20)
		Me.ViewVoltageLimit.TabIndex = 2
		'
		'ViewSpeedLimit
		'
		Me.ViewSpeedLimit.Location = New System.Drawing.Point(77, 17)
		Me.ViewSpeedLimit.Name = "ViewSpeedLimit"
		Me.ViewSpeedLimit.Size = New System.Drawing.Size(53, 20)
		Me.ViewSpeedLimit.TabIndex = 1
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(9, 20)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(62, 14)
		Me.Label8.TabIndex = 0
		Me.Label8.Text = "Speed Limit"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.Color.Transparent
		Me.Frame3.Controls.Add(Me.cx1)
		Me.Frame3.Controls.Add(Me.C1)
		Me.Frame3.Controls.Add(Me.cx2)
		Me.Frame3.Controls.Add(Me.C2)
		Me.Frame3.Controls.Add(Me.ChangeFontBut)
		Me.Frame3.Controls.Add(Me.FontNameBox)
		Me.Frame3.Controls.Add(Me.FontSizeBox)
		Me.Frame3.Controls.Add(Me.Label5)
		Me.Frame3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(16, 83)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(237, 123)
		Me.Frame3.TabIndex = 65
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Icon Label Font"
		'
		'cx1
		'
		Me.cx1.AcceptsReturn = True
		Me.cx1.BackColor = System.Drawing.SystemColors.Window
		Me.cx1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.cx1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cx1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cx1.Location = New System.Drawing.Point(115, 73)
		Me.cx1.MaxLength = 0
		Me.cx1.Name = "cx1"
		Me.cx1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cx1.Size = New System.Drawing.Size(21, 20)
		Me.cx1.TabIndex = 69
		'
		'C1
		'
		Me.C1.BackColor = System.Drawing.SystemColors.Control
		Me.C1.Cursor = System.Windows.Forms.Cursors.Default
		Me.C1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.C1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.C1.Location = New System.Drawing.Point(12, 72)
		Me.C1.Name = "C1"
		Me.C1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.C1.Size = New System.Drawing.Size(97, 21)
		Me.C1.TabIndex = 67
		Me.C1.Text = "Normal Color"
		Me.C1.UseVisualStyleBackColor = False
		'
		'cx2
		'
		Me.cx2.AcceptsReturn = True
		Me.cx2.BackColor = System.Drawing.SystemColors.Window
		Me.cx2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.cx2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cx2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cx2.Location = New System.Drawing.Point(115, 99)
		Me.cx2.MaxLength = 0
		Me.cx2.Name = "cx2"
		Me.cx2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cx2.Size = New System.Drawing.Size(21, 20)
		Me.cx2.TabIndex = 68
		'
		'C2
		'
		Me.C2.BackColor = System.Drawing.SystemColors.Control
		Me.C2.Cursor = System.Windows.Forms.Cursors.Default
		Me.C2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.C2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.C2.Location = New System.Drawing.Point(12, 98)
		Me.C2.Name = "C2"
		Me.C2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.C2.Size = New System.Drawing.Size(97, 21)
		Me.C2.TabIndex = 66
		Me.C2.Text = "Alert Color"
		Me.C2.UseVisualStyleBackColor = False
		'
		'ChangeFontBut
		'
		Me.ChangeFontBut.BackColor = System.Drawing.SystemColors.Control
		Me.ChangeFontBut.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChangeFontBut.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChangeFontBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChangeFontBut.Location = New System.Drawing.Point(167, 18)
		Me.ChangeFontBut.Name = "ChangeFontBut"
		Me.ChangeFontBut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChangeFontBut.Size = New System.Drawing.Size(62, 23)
		Me.ChangeFontBut.TabIndex = 72
		Me.ChangeFontBut.Text = "Change"
		Me.ChangeFontBut.UseVisualStyleBackColor = False
		'
		'FontNameBox
		'
		Me.FontNameBox.AcceptsReturn = True
		Me.FontNameBox.BackColor = System.Drawing.SystemColors.Window
		Me.FontNameBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.FontNameBox.Enabled = False
		Me.FontNameBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FontNameBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FontNameBox.Location = New System.Drawing.Point(8, 20)
		Me.FontNameBox.MaxLength = 0
		Me.FontNameBox.Name = "FontNameBox"
		Me.FontNameBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FontNameBox.Size = New System.Drawing.Size(153, 20)
		Me.FontNameBox.TabIndex = 71
		Me.FontNameBox.Text = "Text1"
		'
		'FontSizeBox
		'
		Me.FontSizeBox.AcceptsReturn = True
		Me.FontSizeBox.BackColor = System.Drawing.SystemColors.Window
		Me.FontSizeBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.FontSizeBox.Enabled = False
		Me.FontSizeBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FontSizeBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FontSizeBox.Location = New System.Drawing.Point(52, 48)
		Me.FontSizeBox.MaxLength = 0
		Me.FontSizeBox.Name = "FontSizeBox"
		Me.FontSizeBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FontSizeBox.Size = New System.Drawing.Size(21, 20)
		Me.FontSizeBox.TabIndex = 70
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(8, 48)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(37, 17)
		Me.Label5.TabIndex = 73
		Me.Label5.Text = "Size"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame11
		'
		Me.Frame11.BackColor = System.Drawing.Color.Transparent
		Me.Frame11.Controls.Add(Me.ShowTheLabels)
		Me.Frame11.Controls.Add(Me.POIicon)
		Me.Frame11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame11.Location = New System.Drawing.Point(16, 300)
		Me.Frame11.Name = "Frame11"
		Me.Frame11.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame11.Size = New System.Drawing.Size(237, 70)
		Me.Frame11.TabIndex = 60
		Me.Frame11.TabStop = False
		Me.Frame11.Text = "Default Icon for Importing POIs"
		'
		'ShowTheLabels
		'
		Me.ShowTheLabels.BackColor = System.Drawing.SystemColors.Control
		Me.ShowTheLabels.Cursor = System.Windows.Forms.Cursors.Default
		Me.ShowTheLabels.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ShowTheLabels.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ShowTheLabels.Location = New System.Drawing.Point(12, 44)
		Me.ShowTheLabels.Name = "ShowTheLabels"
		Me.ShowTheLabels.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowTheLabels.Size = New System.Drawing.Size(277, 17)
		Me.ShowTheLabels.TabIndex = 64
		Me.ShowTheLabels.Text = "Show POI names with the Icons"
		Me.ShowTheLabels.UseVisualStyleBackColor = False
		'
		'POIicon
		'
		Me.POIicon.BackColor = System.Drawing.SystemColors.Window
		Me.POIicon.Cursor = System.Windows.Forms.Cursors.Default
		Me.POIicon.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.POIicon.ForeColor = System.Drawing.SystemColors.WindowText
		Me.POIicon.Location = New System.Drawing.Point(12, 16)
		Me.POIicon.Name = "POIicon"
		Me.POIicon.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.POIicon.Size = New System.Drawing.Size(217, 22)
		Me.POIicon.TabIndex = 61
		Me.POIicon.Text = "Combo1"
		'
		'TrackFrame
		'
		Me.TrackFrame.BackColor = System.Drawing.Color.Transparent
		Me.TrackFrame.Controls.Add(Me.Label17)
		Me.TrackFrame.Controls.Add(Me.PlotDotSizeUD)
		Me.TrackFrame.Controls.Add(Me.DotDX)
		Me.TrackFrame.Controls.Add(Me._TrackCheck_1)
		Me.TrackFrame.Controls.Add(Me._TrackCheck_0)
		Me.TrackFrame.Controls.Add(Me.DotDXunits)
		Me.TrackFrame.Controls.Add(Me.Label1)
		Me.TrackFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TrackFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TrackFrame.Location = New System.Drawing.Point(265, 97)
		Me.TrackFrame.Name = "TrackFrame"
		Me.TrackFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.TrackFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TrackFrame.Size = New System.Drawing.Size(306, 100)
		Me.TrackFrame.TabIndex = 40
		Me.TrackFrame.TabStop = False
		Me.TrackFrame.Text = "Track Dots"
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.Location = New System.Drawing.Point(242, 59)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(47, 14)
		Me.Label17.TabIndex = 50
		Me.Label17.Text = "Dot Size"
		'
		'PlotDotSizeUD
		'
		Me.PlotDotSizeUD.Location = New System.Drawing.Point(245, 76)
		Me.PlotDotSizeUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
		Me.PlotDotSizeUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.PlotDotSizeUD.Name = "PlotDotSizeUD"
		Me.PlotDotSizeUD.Size = New System.Drawing.Size(46, 20)
		Me.PlotDotSizeUD.TabIndex = 49
		Me.PlotDotSizeUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'DotDX
		'
		Me.DotDX.AcceptsReturn = True
		Me.DotDX.BackColor = System.Drawing.SystemColors.Window
		Me.DotDX.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.DotDX.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DotDX.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DotDX.Location = New System.Drawing.Point(24, 76)
		Me.DotDX.MaxLength = 0
		Me.DotDX.Name = "DotDX"
		Me.DotDX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DotDX.Size = New System.Drawing.Size(65, 20)
		Me.DotDX.TabIndex = 43
		Me.DotDX.Text = "Text1"
		'
		'_TrackCheck_1
		'
		Me._TrackCheck_1.BackColor = System.Drawing.Color.Transparent
		Me._TrackCheck_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._TrackCheck_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._TrackCheck_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TrackCheck.SetIndex(Me._TrackCheck_1, CType(1, Short))
		Me._TrackCheck_1.Location = New System.Drawing.Point(24, 36)
		Me._TrackCheck_1.Name = "_TrackCheck_1"
		Me._TrackCheck_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._TrackCheck_1.Size = New System.Drawing.Size(209, 17)
		Me._TrackCheck_1.TabIndex = 42
		Me._TrackCheck_1.Text = "Make dot color proportional to RSSI"
		Me._TrackCheck_1.UseVisualStyleBackColor = False
		'
		'_TrackCheck_0
		'
		Me._TrackCheck_0.BackColor = System.Drawing.Color.Transparent
		Me._TrackCheck_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._TrackCheck_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._TrackCheck_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TrackCheck.SetIndex(Me._TrackCheck_0, CType(0, Short))
		Me._TrackCheck_0.Location = New System.Drawing.Point(24, 16)
		Me._TrackCheck_0.Name = "_TrackCheck_0"
		Me._TrackCheck_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._TrackCheck_0.Size = New System.Drawing.Size(209, 17)
		Me._TrackCheck_0.TabIndex = 41
		Me._TrackCheck_0.Text = "Draw Track Dots for all objects"
		Me._TrackCheck_0.UseVisualStyleBackColor = False
		'
		'DotDXunits
		'
		Me.DotDXunits.BackColor = System.Drawing.Color.Transparent
		Me.DotDXunits.Cursor = System.Windows.Forms.Cursors.Default
		Me.DotDXunits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DotDXunits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.DotDXunits.Location = New System.Drawing.Point(97, 76)
		Me.DotDXunits.Name = "DotDXunits"
		Me.DotDXunits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DotDXunits.Size = New System.Drawing.Size(33, 17)
		Me.DotDXunits.TabIndex = 48
		Me.DotDXunits.Text = "-"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(9, 56)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(177, 17)
		Me.Label1.TabIndex = 44
		Me.Label1.Text = "Minimum distance between dots"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'MapCenterFrame
		'
		Me.MapCenterFrame.BackColor = System.Drawing.Color.Transparent
		Me.MapCenterFrame.Controls.Add(Me.MyDirectionArrow)
		Me.MapCenterFrame.Controls.Add(Me.MapCenterCheck)
		Me.MapCenterFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MapCenterFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.MapCenterFrame.Location = New System.Drawing.Point(265, 8)
		Me.MapCenterFrame.Name = "MapCenterFrame"
		Me.MapCenterFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.MapCenterFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MapCenterFrame.Size = New System.Drawing.Size(306, 83)
		Me.MapCenterFrame.TabIndex = 25
		Me.MapCenterFrame.TabStop = False
		Me.MapCenterFrame.Text = "Map Center"
		'
		'MyDirectionArrow
		'
		Me.MyDirectionArrow.AutoSize = True
		Me.MyDirectionArrow.Location = New System.Drawing.Point(24, 39)
		Me.MyDirectionArrow.Name = "MyDirectionArrow"
		Me.MyDirectionArrow.Size = New System.Drawing.Size(218, 18)
		Me.MyDirectionArrow.TabIndex = 27
		Me.MyDirectionArrow.Text = "Put Direction Arrow at My GPS Location"
		Me.MyDirectionArrow.UseVisualStyleBackColor = True
		'
		'MapCenterCheck
		'
		Me.MapCenterCheck.BackColor = System.Drawing.Color.Transparent
		Me.MapCenterCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.MapCenterCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MapCenterCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.MapCenterCheck.Location = New System.Drawing.Point(24, 16)
		Me.MapCenterCheck.Name = "MapCenterCheck"
		Me.MapCenterCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.MapCenterCheck.Size = New System.Drawing.Size(268, 17)
		Me.MapCenterCheck.TabIndex = 26
		Me.MapCenterCheck.Text = "Keep map centered on My GPS location"
		Me.MapCenterCheck.UseVisualStyleBackColor = False
		'
		'LabelOffset
		'
		Me.LabelOffset.Controls.Add(Me.Label21)
		Me.LabelOffset.Controls.Add(Me.Label19)
		Me.LabelOffset.Controls.Add(Me.IconYoffset)
		Me.LabelOffset.Controls.Add(Me.IconXoffset)
		Me.LabelOffset.Location = New System.Drawing.Point(16, 212)
		Me.LabelOffset.Name = "LabelOffset"
		Me.LabelOffset.Size = New System.Drawing.Size(237, 82)
		Me.LabelOffset.TabIndex = 79
		Me.LabelOffset.TabStop = False
		Me.LabelOffset.Text = "Icon Label Offset"
		'
		'Label21
		'
		Me.Label21.AutoSize = True
		Me.Label21.Location = New System.Drawing.Point(149, 28)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(61, 14)
		Me.Label21.TabIndex = 3
		Me.Label21.Text = "Y (vertical)"
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.Location = New System.Drawing.Point(13, 28)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(72, 14)
		Me.Label19.TabIndex = 2
		Me.Label19.Text = "X (horizontal)"
		'
		'IconYoffset
		'
		Me.IconYoffset.Location = New System.Drawing.Point(152, 49)
		Me.IconYoffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
		Me.IconYoffset.Name = "IconYoffset"
		Me.IconYoffset.Size = New System.Drawing.Size(45, 20)
		Me.IconYoffset.TabIndex = 1
		Me.IconYoffset.Value = New Decimal(New Integer() {12, 0, 0, 0})
		'
		'IconXoffset
		'
		Me.IconXoffset.Location = New System.Drawing.Point(32, 49)
		Me.IconXoffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
		Me.IconXoffset.Name = "IconXoffset"
		Me.IconXoffset.Size = New System.Drawing.Size(45, 20)
		Me.IconXoffset.TabIndex = 0
		Me.IconXoffset.Value = New Decimal(New Integer() {10, 0, 0, 0})
		'
		'CircleFrame
		'
		Me.CircleFrame.BackColor = System.Drawing.Color.Transparent
		Me.CircleFrame.Controls.Add(Me._CenterCircle_2)
		Me.CircleFrame.Controls.Add(Me._CenterCircle_1)
		Me.CircleFrame.Controls.Add(Me._CenterCircle_0)
		Me.CircleFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CircleFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CircleFrame.Location = New System.Drawing.Point(265, 202)
		Me.CircleFrame.Name = "CircleFrame"
		Me.CircleFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.CircleFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CircleFrame.Size = New System.Drawing.Size(306, 55)
		Me.CircleFrame.TabIndex = 16
		Me.CircleFrame.TabStop = False
		Me.CircleFrame.Text = "Circles"
		'
		'_CenterCircle_2
		'
		Me._CenterCircle_2.BackColor = System.Drawing.Color.Transparent
		Me._CenterCircle_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._CenterCircle_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._CenterCircle_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CenterCircle.SetIndex(Me._CenterCircle_2, CType(2, Short))
		Me._CenterCircle_2.Location = New System.Drawing.Point(134, 30)
		Me._CenterCircle_2.Name = "_CenterCircle_2"
		Me._CenterCircle_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._CenterCircle_2.Size = New System.Drawing.Size(165, 21)
		Me._CenterCircle_2.TabIndex = 19
		Me._CenterCircle_2.TabStop = True
		Me._CenterCircle_2.Text = "Circle around home location"
		Me._CenterCircle_2.UseVisualStyleBackColor = False
		'
		'_CenterCircle_1
		'
		Me._CenterCircle_1.BackColor = System.Drawing.Color.Transparent
		Me._CenterCircle_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._CenterCircle_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._CenterCircle_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CenterCircle.SetIndex(Me._CenterCircle_1, CType(1, Short))
		Me._CenterCircle_1.Location = New System.Drawing.Point(134, 12)
		Me._CenterCircle_1.Name = "_CenterCircle_1"
		Me._CenterCircle_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._CenterCircle_1.Size = New System.Drawing.Size(165, 21)
		Me._CenterCircle_1.TabIndex = 18
		Me._CenterCircle_1.TabStop = True
		Me._CenterCircle_1.Text = "Circle around center of map"
		Me._CenterCircle_1.UseVisualStyleBackColor = False
		'
		'_CenterCircle_0
		'
		Me._CenterCircle_0.BackColor = System.Drawing.Color.Transparent
		Me._CenterCircle_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._CenterCircle_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._CenterCircle_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CenterCircle.SetIndex(Me._CenterCircle_0, CType(0, Short))
		Me._CenterCircle_0.Location = New System.Drawing.Point(8, 12)
		Me._CenterCircle_0.Name = "_CenterCircle_0"
		Me._CenterCircle_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._CenterCircle_0.Size = New System.Drawing.Size(122, 21)
		Me._CenterCircle_0.TabIndex = 17
		Me._CenterCircle_0.TabStop = True
		Me._CenterCircle_0.Text = "No circles shown"
		Me._CenterCircle_0.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.Color.Transparent
		Me.Frame2.Controls.Add(Me.DXunitsCombo)
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(16, 8)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(237, 69)
		Me.Frame2.TabIndex = 13
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Distance Units of Measure"
		'
		'DXunitsCombo
		'
		Me.DXunitsCombo.FormattingEnabled = True
		Me.DXunitsCombo.Location = New System.Drawing.Point(27, 31)
		Me.DXunitsCombo.Name = "DXunitsCombo"
		Me.DXunitsCombo.Size = New System.Drawing.Size(153, 22)
		Me.DXunitsCombo.TabIndex = 16
		'
		'EsriTab
		'
		Me.EsriTab.Controls.Add(Me.ESRIgraphic_options)
		Me.EsriTab.Controls.Add(Me.GroupBox1)
		Me.EsriTab.Location = New System.Drawing.Point(4, 22)
		Me.EsriTab.Name = "EsriTab"
		Me.EsriTab.Padding = New System.Windows.Forms.Padding(3)
		Me.EsriTab.Size = New System.Drawing.Size(573, 377)
		Me.EsriTab.TabIndex = 4
		Me.EsriTab.Text = "ESRI Data"
		Me.EsriTab.UseVisualStyleBackColor = True
		'
		'ESRIgraphic_options
		'
		Me.ESRIgraphic_options.Controls.Add(Me.Label20)
		Me.ESRIgraphic_options.Controls.Add(Me.ESRItransparentPloygons)
		Me.ESRIgraphic_options.Controls.Add(Me.EsriShapeLineColor)
		Me.ESRIgraphic_options.Location = New System.Drawing.Point(22, 241)
		Me.ESRIgraphic_options.Name = "ESRIgraphic_options"
		Me.ESRIgraphic_options.Size = New System.Drawing.Size(278, 101)
		Me.ESRIgraphic_options.TabIndex = 1
		Me.ESRIgraphic_options.TabStop = False
		Me.ESRIgraphic_options.Text = "Graphic Options"
		'
		'Label20
		'
		Me.Label20.AutoSize = True
		Me.Label20.Location = New System.Drawing.Point(61, 58)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(84, 14)
		Me.Label20.TabIndex = 3
		Me.Label20.Text = "Shape line color"
		'
		'ESRItransparentPloygons
		'
		Me.ESRItransparentPloygons.AutoSize = True
		Me.ESRItransparentPloygons.Location = New System.Drawing.Point(35, 30)
		Me.ESRItransparentPloygons.Name = "ESRItransparentPloygons"
		Me.ESRItransparentPloygons.Size = New System.Drawing.Size(151, 18)
		Me.ESRItransparentPloygons.TabIndex = 0
		Me.ESRItransparentPloygons.Text = "Polygons are Transparent"
		Me.ESRItransparentPloygons.UseVisualStyleBackColor = True
		'
		'EsriShapeLineColor
		'
		Me.EsriShapeLineColor.Location = New System.Drawing.Point(30, 54)
		Me.EsriShapeLineColor.Name = "EsriShapeLineColor"
		Me.EsriShapeLineColor.Size = New System.Drawing.Size(25, 23)
		Me.EsriShapeLineColor.TabIndex = 2
		Me.EsriShapeLineColor.UseVisualStyleBackColor = True
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.EsriTextColorLabel)
		Me.GroupBox1.Controls.Add(Me.EsriTextColor)
		Me.GroupBox1.Controls.Add(Me.Label7)
		Me.GroupBox1.Controls.Add(Me.ESRIdbfcolumn)
		Me.GroupBox1.Controls.Add(Me.ESRIcaptionoverlap)
		Me.GroupBox1.Controls.Add(Me.ERSIlabelboxed)
		Me.GroupBox1.Controls.Add(Me.Label6)
		Me.GroupBox1.Controls.Add(Me.ESRIminPixel)
		Me.GroupBox1.Controls.Add(Me.Label4)
		Me.GroupBox1.Controls.Add(Me.ESRIcaptionFontSize)
		Me.GroupBox1.Controls.Add(Me.ESRIshowcaptions)
		Me.GroupBox1.Location = New System.Drawing.Point(22, 22)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(278, 213)
		Me.GroupBox1.TabIndex = 0
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Caption/Labels Display"
		'
		'EsriTextColorLabel
		'
		Me.EsriTextColorLabel.AutoSize = True
		Me.EsriTextColorLabel.Location = New System.Drawing.Point(107, 188)
		Me.EsriTextColorLabel.Name = "EsriTextColorLabel"
		Me.EsriTextColorLabel.Size = New System.Drawing.Size(95, 14)
		Me.EsriTextColorLabel.TabIndex = 10
		Me.EsriTextColorLabel.Text = "Caption Text Color"
		'
		'EsriTextColor
		'
		Me.EsriTextColor.Location = New System.Drawing.Point(76, 184)
		Me.EsriTextColor.Name = "EsriTextColor"
		Me.EsriTextColor.Size = New System.Drawing.Size(25, 23)
		Me.EsriTextColor.TabIndex = 9
		Me.EsriTextColor.UseVisualStyleBackColor = True
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(107, 155)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(120, 14)
		Me.Label7.TabIndex = 8
		Me.Label7.Text = ".dbf Column for Caption"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ESRIdbfcolumn
		'
		Me.ESRIdbfcolumn.FormattingEnabled = True
		Me.ESRIdbfcolumn.Location = New System.Drawing.Point(35, 152)
		Me.ESRIdbfcolumn.Name = "ESRIdbfcolumn"
		Me.ESRIdbfcolumn.Size = New System.Drawing.Size(66, 22)
		Me.ESRIdbfcolumn.TabIndex = 7
		'
		'ESRIcaptionoverlap
		'
		Me.ESRIcaptionoverlap.AutoSize = True
		Me.ESRIcaptionoverlap.Location = New System.Drawing.Point(35, 128)
		Me.ESRIcaptionoverlap.Name = "ESRIcaptionoverlap"
		Me.ESRIcaptionoverlap.Size = New System.Drawing.Size(139, 18)
		Me.ESRIcaptionoverlap.TabIndex = 6
		Me.ESRIcaptionoverlap.Text = "OK to Overlap Captions"
		Me.ESRIcaptionoverlap.UseVisualStyleBackColor = True
		'
		'ERSIlabelboxed
		'
		Me.ERSIlabelboxed.AutoSize = True
		Me.ERSIlabelboxed.Location = New System.Drawing.Point(35, 104)
		Me.ERSIlabelboxed.Name = "ERSIlabelboxed"
		Me.ERSIlabelboxed.Size = New System.Drawing.Size(174, 18)
		Me.ERSIlabelboxed.TabIndex = 5
		Me.ERSIlabelboxed.Text = "Put box around captions/labels"
		Me.ERSIlabelboxed.UseVisualStyleBackColor = True
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(107, 79)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(158, 14)
		Me.Label6.TabIndex = 4
		Me.Label6.Text = "Minimum size to display (pixels)"
		'
		'ESRIminPixel
		'
		Me.ESRIminPixel.FormattingEnabled = True
		Me.ESRIminPixel.Location = New System.Drawing.Point(35, 76)
		Me.ESRIminPixel.Name = "ESRIminPixel"
		Me.ESRIminPixel.Size = New System.Drawing.Size(66, 22)
		Me.ESRIminPixel.TabIndex = 3
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(107, 51)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(114, 14)
		Me.Label4.TabIndex = 2
		Me.Label4.Text = "Font Size for Captions"
		'
		'ESRIcaptionFontSize
		'
		Me.ESRIcaptionFontSize.FormatString = """##"""
		Me.ESRIcaptionFontSize.FormattingEnabled = True
		Me.ESRIcaptionFontSize.Location = New System.Drawing.Point(35, 48)
		Me.ESRIcaptionFontSize.MaxDropDownItems = 15
		Me.ESRIcaptionFontSize.MaxLength = 2
		Me.ESRIcaptionFontSize.Name = "ESRIcaptionFontSize"
		Me.ESRIcaptionFontSize.Size = New System.Drawing.Size(66, 22)
		Me.ESRIcaptionFontSize.TabIndex = 1
		Me.ESRIcaptionFontSize.Text = "10"
		'
		'ESRIshowcaptions
		'
		Me.ESRIshowcaptions.AutoSize = True
		Me.ESRIshowcaptions.Location = New System.Drawing.Point(18, 24)
		Me.ESRIshowcaptions.Name = "ESRIshowcaptions"
		Me.ESRIshowcaptions.Size = New System.Drawing.Size(106, 18)
		Me.ESRIshowcaptions.TabIndex = 0
		Me.ESRIshowcaptions.Text = "Display Captions"
		Me.ESRIshowcaptions.UseVisualStyleBackColor = True
		'
		'FileNetTab
		'
		Me.FileNetTab.Controls.Add(Me.GroupBox5)
		Me.FileNetTab.Controls.Add(Me.Multiuserbox)
		Me.FileNetTab.Controls.Add(Me.EmailGroup)
		Me.FileNetTab.Controls.Add(Me.DatabaseBox)
		Me.FileNetTab.Location = New System.Drawing.Point(4, 22)
		Me.FileNetTab.Name = "FileNetTab"
		Me.FileNetTab.Padding = New System.Windows.Forms.Padding(3)
		Me.FileNetTab.Size = New System.Drawing.Size(573, 377)
		Me.FileNetTab.TabIndex = 5
		Me.FileNetTab.Text = "Servers"
		Me.FileNetTab.UseVisualStyleBackColor = True
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.Label18)
		Me.GroupBox5.Controls.Add(Me.GoogleIcon1)
		Me.GroupBox5.Controls.Add(Me.GenerateKMLfile)
		Me.GroupBox5.Location = New System.Drawing.Point(259, 113)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(306, 84)
		Me.GroupBox5.TabIndex = 3
		Me.GroupBox5.TabStop = False
		Me.GroupBox5.Text = "Google Earth (.KML file generation)"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.Location = New System.Drawing.Point(149, 47)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(126, 14)
		Me.Label18.TabIndex = 2
		Me.Label18.Text = "Google Earth Icon to Use"
		'
		'GoogleIcon1
		'
		Me.GoogleIcon1.FormattingEnabled = True
		Me.GoogleIcon1.Location = New System.Drawing.Point(13, 44)
		Me.GoogleIcon1.Name = "GoogleIcon1"
		Me.GoogleIcon1.Size = New System.Drawing.Size(125, 22)
		Me.GoogleIcon1.TabIndex = 1
		'
		'GenerateKMLfile
		'
		Me.GenerateKMLfile.AutoSize = True
		Me.GenerateKMLfile.Location = New System.Drawing.Point(13, 20)
		Me.GenerateKMLfile.Name = "GenerateKMLfile"
		Me.GenerateKMLfile.Size = New System.Drawing.Size(262, 18)
		Me.GenerateKMLfile.TabIndex = 0
		Me.GenerateKMLfile.Text = "Periodically Generate .KML file of tracked objects"
		Me.GenerateKMLfile.UseVisualStyleBackColor = True
		'
		'Multiuserbox
		'
		Me.Multiuserbox.Controls.Add(Me.DBintervalCaption)
		Me.Multiuserbox.Controls.Add(Me.IntervalUpDown)
		Me.Multiuserbox.Controls.Add(Me.SingleUserButton)
		Me.Multiuserbox.Controls.Add(Me.MultiUserButton)
		Me.Multiuserbox.Location = New System.Drawing.Point(11, 108)
		Me.Multiuserbox.Name = "Multiuserbox"
		Me.Multiuserbox.Size = New System.Drawing.Size(242, 89)
		Me.Multiuserbox.TabIndex = 2
		Me.Multiuserbox.TabStop = False
		Me.Multiuserbox.Text = "Multi User Options"
		'
		'DBintervalCaption
		'
		Me.DBintervalCaption.AutoSize = True
		Me.DBintervalCaption.Location = New System.Drawing.Point(24, 61)
		Me.DBintervalCaption.Name = "DBintervalCaption"
		Me.DBintervalCaption.Size = New System.Drawing.Size(133, 14)
		Me.DBintervalCaption.TabIndex = 3
		Me.DBintervalCaption.Text = "Database Refresh Interval"
		'
		'IntervalUpDown
		'
		Me.IntervalUpDown.Increment = New Decimal(New Integer() {5, 0, 0, 0})
		Me.IntervalUpDown.Location = New System.Drawing.Point(160, 58)
		Me.IntervalUpDown.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
		Me.IntervalUpDown.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
		Me.IntervalUpDown.Name = "IntervalUpDown"
		Me.IntervalUpDown.Size = New System.Drawing.Size(41, 20)
		Me.IntervalUpDown.TabIndex = 2
		Me.IntervalUpDown.Value = New Decimal(New Integer() {30, 0, 0, 0})
		'
		'SingleUserButton
		'
		Me.SingleUserButton.AutoSize = True
		Me.SingleUserButton.Location = New System.Drawing.Point(14, 17)
		Me.SingleUserButton.Name = "SingleUserButton"
		Me.SingleUserButton.Size = New System.Drawing.Size(140, 18)
		Me.SingleUserButton.TabIndex = 1
		Me.SingleUserButton.TabStop = True
		Me.SingleUserButton.Text = "Stand-Alone  or  Server"
		Me.SingleUserButton.UseVisualStyleBackColor = True
		'
		'MultiUserButton
		'
		Me.MultiUserButton.AutoSize = True
		Me.MultiUserButton.Location = New System.Drawing.Point(14, 36)
		Me.MultiUserButton.Name = "MultiUserButton"
		Me.MultiUserButton.Size = New System.Drawing.Size(204, 18)
		Me.MultiUserButton.TabIndex = 0
		Me.MultiUserButton.TabStop = True
		Me.MultiUserButton.Text = "Client - Periodically Read from Server"
		Me.MultiUserButton.UseVisualStyleBackColor = True
		'
		'EmailGroup
		'
		Me.EmailGroup.Controls.Add(Me.TestEmailStatus)
		Me.EmailGroup.Controls.Add(Me.Label16)
		Me.EmailGroup.Controls.Add(Me.FromAddressBox)
		Me.EmailGroup.Controls.Add(Me.Label15)
		Me.EmailGroup.Controls.Add(Me.EmailSendToBox)
		Me.EmailGroup.Controls.Add(Me.TestEmailButton)
		Me.EmailGroup.Controls.Add(Me.Label14)
		Me.EmailGroup.Controls.Add(Me.Label13)
		Me.EmailGroup.Controls.Add(Me.EmailPasswordBox)
		Me.EmailGroup.Controls.Add(Me.EmailUserNameBox)
		Me.EmailGroup.Controls.Add(Me.Label12)
		Me.EmailGroup.Controls.Add(Me.EmailPortBox)
		Me.EmailGroup.Controls.Add(Me.SSLBox)
		Me.EmailGroup.Controls.Add(Me.Label11)
		Me.EmailGroup.Controls.Add(Me.EmailServerBox)
		Me.EmailGroup.Controls.Add(Me.EmailingEnabledCheck)
		Me.EmailGroup.Location = New System.Drawing.Point(11, 202)
		Me.EmailGroup.Name = "EmailGroup"
		Me.EmailGroup.Size = New System.Drawing.Size(557, 169)
		Me.EmailGroup.TabIndex = 1
		Me.EmailGroup.TabStop = False
		Me.EmailGroup.Text = "Email Server Settings"
		'
		'TestEmailStatus
		'
		Me.TestEmailStatus.Location = New System.Drawing.Point(6, 85)
		Me.TestEmailStatus.Multiline = True
		Me.TestEmailStatus.Name = "TestEmailStatus"
		Me.TestEmailStatus.Size = New System.Drawing.Size(147, 78)
		Me.TestEmailStatus.TabIndex = 16
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.Location = New System.Drawing.Point(182, 146)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(108, 14)
		Me.Label16.TabIndex = 15
		Me.Label16.Text = "Show email as From:"
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'FromAddressBox
		'
		Me.FromAddressBox.Location = New System.Drawing.Point(292, 140)
		Me.FromAddressBox.Name = "FromAddressBox"
		Me.FromAddressBox.Size = New System.Drawing.Size(259, 20)
		Me.FromAddressBox.TabIndex = 14
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.Location = New System.Drawing.Point(160, 123)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(130, 14)
		Me.Label15.TabIndex = 12
		Me.Label15.Text = "Email Address to send to:"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'EmailSendToBox
		'
		Me.EmailSendToBox.Location = New System.Drawing.Point(292, 117)
		Me.EmailSendToBox.Name = "EmailSendToBox"
		Me.EmailSendToBox.Size = New System.Drawing.Size(259, 20)
		Me.EmailSendToBox.TabIndex = 11
		'
		'TestEmailButton
		'
		Me.TestEmailButton.Location = New System.Drawing.Point(6, 59)
		Me.TestEmailButton.Name = "TestEmailButton"
		Me.TestEmailButton.Size = New System.Drawing.Size(95, 23)
		Me.TestEmailButton.TabIndex = 10
		Me.TestEmailButton.Text = "Send Test Email"
		Me.TestEmailButton.UseVisualStyleBackColor = True
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(226, 88)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(60, 14)
		Me.Label14.TabIndex = 9
		Me.Label14.Text = "Password:"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.Location = New System.Drawing.Point(198, 68)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(91, 14)
		Me.Label13.TabIndex = 8
		Me.Label13.Text = "SMTP Host Login:"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'EmailPasswordBox
		'
		Me.EmailPasswordBox.Location = New System.Drawing.Point(292, 85)
		Me.EmailPasswordBox.Name = "EmailPasswordBox"
		Me.EmailPasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.EmailPasswordBox.Size = New System.Drawing.Size(259, 20)
		Me.EmailPasswordBox.TabIndex = 7
		Me.EmailPasswordBox.UseSystemPasswordChar = True
		'
		'EmailUserNameBox
		'
		Me.EmailUserNameBox.Location = New System.Drawing.Point(292, 65)
		Me.EmailUserNameBox.Name = "EmailUserNameBox"
		Me.EmailUserNameBox.Size = New System.Drawing.Size(259, 20)
		Me.EmailUserNameBox.TabIndex = 6
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.Location = New System.Drawing.Point(416, 38)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(66, 14)
		Me.Label12.TabIndex = 5
		Me.Label12.Text = "Port Number"
		'
		'EmailPortBox
		'
		Me.EmailPortBox.Location = New System.Drawing.Point(488, 38)
		Me.EmailPortBox.Name = "EmailPortBox"
		Me.EmailPortBox.Size = New System.Drawing.Size(63, 20)
		Me.EmailPortBox.TabIndex = 4
		'
		'SSLBox
		'
		Me.SSLBox.AutoSize = True
		Me.SSLBox.Location = New System.Drawing.Point(292, 38)
		Me.SSLBox.Name = "SSLBox"
		Me.SSLBox.Size = New System.Drawing.Size(68, 18)
		Me.SSLBox.TabIndex = 3
		Me.SSLBox.Text = "Use SSL"
		Me.SSLBox.UseVisualStyleBackColor = True
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.Location = New System.Drawing.Point(166, 12)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(124, 14)
		Me.Label11.TabIndex = 2
		Me.Label11.Text = "SMTP Host (Mail Server)"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'EmailServerBox
		'
		Me.EmailServerBox.Location = New System.Drawing.Point(292, 12)
		Me.EmailServerBox.Name = "EmailServerBox"
		Me.EmailServerBox.Size = New System.Drawing.Size(259, 20)
		Me.EmailServerBox.TabIndex = 1
		'
		'EmailingEnabledCheck
		'
		Me.EmailingEnabledCheck.AutoSize = True
		Me.EmailingEnabledCheck.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.EmailingEnabledCheck.Location = New System.Drawing.Point(11, 19)
		Me.EmailingEnabledCheck.Name = "EmailingEnabledCheck"
		Me.EmailingEnabledCheck.Size = New System.Drawing.Size(142, 19)
		Me.EmailingEnabledCheck.TabIndex = 0
		Me.EmailingEnabledCheck.Text = "Email Client Enabled"
		Me.EmailingEnabledCheck.UseVisualStyleBackColor = True
		'
		'DatabaseBox
		'
		Me.DatabaseBox.Controls.Add(Me.dbConfigButton)
		Me.DatabaseBox.Controls.Add(Me.TrackedObjectsDirectoryName)
		Me.DatabaseBox.Location = New System.Drawing.Point(14, 13)
		Me.DatabaseBox.Name = "DatabaseBox"
		Me.DatabaseBox.Size = New System.Drawing.Size(551, 89)
		Me.DatabaseBox.TabIndex = 0
		Me.DatabaseBox.TabStop = False
		Me.DatabaseBox.Text = "Tracked Object Database Configuration"
		'
		'dbConfigButton
		'
		Me.dbConfigButton.Location = New System.Drawing.Point(23, 45)
		Me.dbConfigButton.Name = "dbConfigButton"
		Me.dbConfigButton.Size = New System.Drawing.Size(157, 22)
		Me.dbConfigButton.TabIndex = 2
		Me.dbConfigButton.Text = "Configure Database Server"
		Me.dbConfigButton.UseVisualStyleBackColor = True
		'
		'TrackedObjectsDirectoryName
		'
		Me.TrackedObjectsDirectoryName.Enabled = False
		Me.TrackedObjectsDirectoryName.Location = New System.Drawing.Point(24, 19)
		Me.TrackedObjectsDirectoryName.Name = "TrackedObjectsDirectoryName"
		Me.TrackedObjectsDirectoryName.Size = New System.Drawing.Size(510, 20)
		Me.TrackedObjectsDirectoryName.TabIndex = 0
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.UserLoginGroupBox5)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(573, 377)
		Me.TabPage1.TabIndex = 6
		Me.TabPage1.Text = "Users & Login"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'UserLoginGroupBox5
		'
		Me.UserLoginGroupBox5.Controls.Add(Me.SetRightsGrouping)
		Me.UserLoginGroupBox5.Controls.Add(Me.UserMustLogin)
		Me.UserLoginGroupBox5.Location = New System.Drawing.Point(17, 22)
		Me.UserLoginGroupBox5.Name = "UserLoginGroupBox5"
		Me.UserLoginGroupBox5.Size = New System.Drawing.Size(543, 337)
		Me.UserLoginGroupBox5.TabIndex = 0
		Me.UserLoginGroupBox5.TabStop = False
		Me.UserLoginGroupBox5.Text = "User Login Configuration"
		'
		'SetRightsGrouping
		'
		Me.SetRightsGrouping.Controls.Add(Me.ManageLogCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.ChangePassButton)
		Me.SetRightsGrouping.Controls.Add(Me.EditUserCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.Button5)
		Me.SetRightsGrouping.Controls.Add(Me.Button4)
		Me.SetRightsGrouping.Controls.Add(Me.ExitProgramCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.AckAlertsCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.ImporterCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.EditBasicCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.ReportPrintCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.AdminCheckBox1)
		Me.SetRightsGrouping.Controls.Add(Me.ProgramUserListBox)
		Me.SetRightsGrouping.Location = New System.Drawing.Point(6, 75)
		Me.SetRightsGrouping.Name = "SetRightsGrouping"
		Me.SetRightsGrouping.Size = New System.Drawing.Size(526, 256)
		Me.SetRightsGrouping.TabIndex = 1
		Me.SetRightsGrouping.TabStop = False
		Me.SetRightsGrouping.Text = "Set Individual User Privaleges  "
		'
		'ManageLogCheckBox1
		'
		Me.ManageLogCheckBox1.AutoSize = True
		Me.ManageLogCheckBox1.Location = New System.Drawing.Point(281, 202)
		Me.ManageLogCheckBox1.Name = "ManageLogCheckBox1"
		Me.ManageLogCheckBox1.Size = New System.Drawing.Size(133, 18)
		Me.ManageLogCheckBox1.TabIndex = 11
		Me.ManageLogCheckBox1.Text = "Manage the LOG table"
		Me.ManageLogCheckBox1.UseVisualStyleBackColor = True
		'
		'ChangePassButton
		'
		Me.ChangePassButton.Location = New System.Drawing.Point(21, 124)
		Me.ChangePassButton.Name = "ChangePassButton"
		Me.ChangePassButton.Size = New System.Drawing.Size(117, 24)
		Me.ChangePassButton.TabIndex = 10
		Me.ChangePassButton.Text = "Change Password"
		Me.ChangePassButton.UseVisualStyleBackColor = True
		'
		'EditUserCheckBox1
		'
		Me.EditUserCheckBox1.AutoSize = True
		Me.EditUserCheckBox1.Location = New System.Drawing.Point(281, 178)
		Me.EditUserCheckBox1.Name = "EditUserCheckBox1"
		Me.EditUserCheckBox1.Size = New System.Drawing.Size(169, 18)
		Me.EditUserCheckBox1.TabIndex = 9
		Me.EditUserCheckBox1.Text = "Add and Edit Tracked Objects"
		Me.EditUserCheckBox1.UseVisualStyleBackColor = True
		'
		'Button5
		'
		Me.Button5.Location = New System.Drawing.Point(21, 58)
		Me.Button5.Name = "Button5"
		Me.Button5.Size = New System.Drawing.Size(118, 27)
		Me.Button5.TabIndex = 8
		Me.Button5.Text = "Delete this User"
		Me.Button5.UseVisualStyleBackColor = True
		'
		'Button4
		'
		Me.Button4.Location = New System.Drawing.Point(21, 91)
		Me.Button4.Name = "Button4"
		Me.Button4.Size = New System.Drawing.Size(117, 27)
		Me.Button4.TabIndex = 7
		Me.Button4.Text = "Create a New User"
		Me.Button4.UseVisualStyleBackColor = True
		'
		'ExitProgramCheckBox1
		'
		Me.ExitProgramCheckBox1.AutoSize = True
		Me.ExitProgramCheckBox1.Location = New System.Drawing.Point(281, 154)
		Me.ExitProgramCheckBox1.Name = "ExitProgramCheckBox1"
		Me.ExitProgramCheckBox1.Size = New System.Drawing.Size(86, 18)
		Me.ExitProgramCheckBox1.TabIndex = 6
		Me.ExitProgramCheckBox1.Text = "Exit Program"
		Me.ExitProgramCheckBox1.UseVisualStyleBackColor = True
		'
		'AckAlertsCheckBox1
		'
		Me.AckAlertsCheckBox1.AutoSize = True
		Me.AckAlertsCheckBox1.Location = New System.Drawing.Point(281, 130)
		Me.AckAlertsCheckBox1.Name = "AckAlertsCheckBox1"
		Me.AckAlertsCheckBox1.Size = New System.Drawing.Size(125, 18)
		Me.AckAlertsCheckBox1.TabIndex = 5
		Me.AckAlertsCheckBox1.Text = "Acknowledge Alerts"
		Me.AckAlertsCheckBox1.UseVisualStyleBackColor = True
		'
		'ImporterCheckBox1
		'
		Me.ImporterCheckBox1.AutoSize = True
		Me.ImporterCheckBox1.Location = New System.Drawing.Point(281, 106)
		Me.ImporterCheckBox1.Name = "ImporterCheckBox1"
		Me.ImporterCheckBox1.Size = New System.Drawing.Size(143, 18)
		Me.ImporterCheckBox1.TabIndex = 4
		Me.ImporterCheckBox1.Text = "Track/waypoint Importer"
		Me.ImporterCheckBox1.UseVisualStyleBackColor = True
		'
		'EditBasicCheckBox1
		'
		Me.EditBasicCheckBox1.AutoSize = True
		Me.EditBasicCheckBox1.Location = New System.Drawing.Point(281, 82)
		Me.EditBasicCheckBox1.Name = "EditBasicCheckBox1"
		Me.EditBasicCheckBox1.Size = New System.Drawing.Size(115, 18)
		Me.EditBasicCheckBox1.TabIndex = 3
		Me.EditBasicCheckBox1.Text = "Edit Basic Settings"
		Me.EditBasicCheckBox1.UseVisualStyleBackColor = True
		'
		'ReportPrintCheckBox1
		'
		Me.ReportPrintCheckBox1.AutoSize = True
		Me.ReportPrintCheckBox1.Location = New System.Drawing.Point(281, 58)
		Me.ReportPrintCheckBox1.Name = "ReportPrintCheckBox1"
		Me.ReportPrintCheckBox1.Size = New System.Drawing.Size(96, 18)
		Me.ReportPrintCheckBox1.TabIndex = 2
		Me.ReportPrintCheckBox1.Text = "Report Printing"
		Me.ReportPrintCheckBox1.UseVisualStyleBackColor = True
		'
		'AdminCheckBox1
		'
		Me.AdminCheckBox1.AutoSize = True
		Me.AdminCheckBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AdminCheckBox1.Location = New System.Drawing.Point(281, 34)
		Me.AdminCheckBox1.Name = "AdminCheckBox1"
		Me.AdminCheckBox1.Size = New System.Drawing.Size(167, 20)
		Me.AdminCheckBox1.TabIndex = 1
		Me.AdminCheckBox1.Text = "Administrator (All rights)"
		Me.AdminCheckBox1.UseVisualStyleBackColor = True
		'
		'ProgramUserListBox
		'
		Me.ProgramUserListBox.FormattingEnabled = True
		Me.ProgramUserListBox.Location = New System.Drawing.Point(22, 30)
		Me.ProgramUserListBox.Name = "ProgramUserListBox"
		Me.ProgramUserListBox.Size = New System.Drawing.Size(225, 22)
		Me.ProgramUserListBox.TabIndex = 0
		'
		'UserMustLogin
		'
		Me.UserMustLogin.AutoSize = True
		Me.UserMustLogin.Location = New System.Drawing.Point(27, 31)
		Me.UserMustLogin.Name = "UserMustLogin"
		Me.UserMustLogin.Size = New System.Drawing.Size(226, 18)
		Me.UserMustLogin.TabIndex = 0
		Me.UserMustLogin.Text = "Require User to Login upon Program Start"
		Me.UserMustLogin.UseVisualStyleBackColor = True
		'
		'Options
		'
		Me.Options.Controls.Add(Me.SystemIDbox)
		Me.Options.Controls.Add(Me.GroupBox6)
		Me.Options.Controls.Add(Me.ExternalProgGroup)
		Me.Options.Controls.Add(Me.GeocodingGroup)
		Me.Options.Location = New System.Drawing.Point(4, 22)
		Me.Options.Name = "Options"
		Me.Options.Size = New System.Drawing.Size(573, 377)
		Me.Options.TabIndex = 7
		Me.Options.Text = "Options"
		Me.Options.UseVisualStyleBackColor = True
		'
		'SystemIDbox
		'
		Me.SystemIDbox.Controls.Add(Me.Label24)
		Me.SystemIDbox.Controls.Add(Me.GpsGatePasswordBox)
		Me.SystemIDbox.Controls.Add(Me.Label23)
		Me.SystemIDbox.Controls.Add(Me.Label22)
		Me.SystemIDbox.Controls.Add(Me.SystemID)
		Me.SystemIDbox.Location = New System.Drawing.Point(292, 153)
		Me.SystemIDbox.Name = "SystemIDbox"
		Me.SystemIDbox.Size = New System.Drawing.Size(258, 131)
		Me.SystemIDbox.TabIndex = 3
		Me.SystemIDbox.TabStop = False
		Me.SystemIDbox.Text = "GpsGate Options"
		'
		'Label24
		'
		Me.Label24.AutoSize = True
		Me.Label24.Location = New System.Drawing.Point(29, 97)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(57, 14)
		Me.Label24.TabIndex = 4
		Me.Label24.Text = "Password"
		'
		'GpsGatePasswordBox
		'
		Me.GpsGatePasswordBox.Location = New System.Drawing.Point(89, 94)
		Me.GpsGatePasswordBox.Name = "GpsGatePasswordBox"
		Me.GpsGatePasswordBox.Size = New System.Drawing.Size(124, 20)
		Me.GpsGatePasswordBox.TabIndex = 3
		'
		'Label23
		'
		Me.Label23.AutoSize = True
		Me.Label23.Location = New System.Drawing.Point(31, 19)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(55, 14)
		Me.Label23.TabIndex = 2
		Me.Label23.Text = "System ID"
		'
		'Label22
		'
		Me.Label22.AutoSize = True
		Me.Label22.Location = New System.Drawing.Point(34, 39)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(195, 28)
		Me.Label22.TabIndex = 1
		Me.Label22.Text = "Used with GpsGate to identify vehicles" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from this system. Prefix of User Name." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'SystemID
		'
		Me.SystemID.Location = New System.Drawing.Point(89, 16)
		Me.SystemID.MaxLength = 8
		Me.SystemID.Name = "SystemID"
		Me.SystemID.Size = New System.Drawing.Size(84, 20)
		Me.SystemID.TabIndex = 0
		'
		'GroupBox6
		'
		Me.GroupBox6.Controls.Add(Me.GroupRestrictionsListbox)
		Me.GroupBox6.Controls.Add(Me.RestrictDbCheck)
		Me.GroupBox6.Location = New System.Drawing.Point(23, 145)
		Me.GroupBox6.Name = "GroupBox6"
		Me.GroupBox6.Size = New System.Drawing.Size(235, 217)
		Me.GroupBox6.TabIndex = 2
		Me.GroupBox6.TabStop = False
		Me.GroupBox6.Text = "My Record Restrictions"
		'
		'GroupRestrictionsListbox
		'
		Me.GroupRestrictionsListbox.FormattingEnabled = True
		Me.GroupRestrictionsListbox.Location = New System.Drawing.Point(18, 47)
		Me.GroupRestrictionsListbox.Name = "GroupRestrictionsListbox"
		Me.GroupRestrictionsListbox.Size = New System.Drawing.Size(199, 154)
		Me.GroupRestrictionsListbox.TabIndex = 1
		'
		'RestrictDbCheck
		'
		Me.RestrictDbCheck.AutoSize = True
		Me.RestrictDbCheck.Location = New System.Drawing.Point(16, 19)
		Me.RestrictDbCheck.Name = "RestrictDbCheck"
		Me.RestrictDbCheck.Size = New System.Drawing.Size(178, 18)
		Me.RestrictDbCheck.TabIndex = 0
		Me.RestrictDbCheck.Text = "Restrict Access by User Group"
		Me.RestrictDbCheck.UseVisualStyleBackColor = True
		'
		'ExternalProgGroup
		'
		Me.ExternalProgGroup.Controls.Add(Me.MP2010Autostart)
		Me.ExternalProgGroup.Controls.Add(Me.MP2010Displayed)
		Me.ExternalProgGroup.Location = New System.Drawing.Point(289, 28)
		Me.ExternalProgGroup.Name = "ExternalProgGroup"
		Me.ExternalProgGroup.Size = New System.Drawing.Size(262, 104)
		Me.ExternalProgGroup.TabIndex = 1
		Me.ExternalProgGroup.TabStop = False
		Me.ExternalProgGroup.Text = "External Program Interfaces"
		'
		'MP2010Autostart
		'
		Me.MP2010Autostart.AutoSize = True
		Me.MP2010Autostart.Location = New System.Drawing.Point(45, 53)
		Me.MP2010Autostart.Name = "MP2010Autostart"
		Me.MP2010Autostart.Size = New System.Drawing.Size(162, 18)
		Me.MP2010Autostart.TabIndex = 1
		Me.MP2010Autostart.Text = "Automatically Start MapPoint"
		Me.MP2010Autostart.UseVisualStyleBackColor = True
		'
		'MP2010Displayed
		'
		Me.MP2010Displayed.AutoSize = True
		Me.MP2010Displayed.Location = New System.Drawing.Point(22, 31)
		Me.MP2010Displayed.Name = "MP2010Displayed"
		Me.MP2010Displayed.Size = New System.Drawing.Size(205, 18)
		Me.MP2010Displayed.TabIndex = 0
		Me.MP2010Displayed.Text = "Microsoft MapPoint 2010 Map Display"
		Me.MP2010Displayed.UseVisualStyleBackColor = True
		'
		'GeocodingGroup
		'
		Me.GeocodingGroup.Controls.Add(Me.GeoCoderItems)
		Me.GeocodingGroup.Location = New System.Drawing.Point(23, 28)
		Me.GeocodingGroup.Name = "GeocodingGroup"
		Me.GeocodingGroup.Size = New System.Drawing.Size(236, 104)
		Me.GeocodingGroup.TabIndex = 0
		Me.GeocodingGroup.TabStop = False
		Me.GeocodingGroup.Text = "Geocoding (address look-up)"
		'
		'GeoCoderItems
		'
		Me.GeoCoderItems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.GeoCoderItems.FormattingEnabled = True
		Me.GeoCoderItems.Location = New System.Drawing.Point(16, 28)
		Me.GeoCoderItems.Name = "GeoCoderItems"
		Me.GeoCoderItems.Size = New System.Drawing.Size(202, 22)
		Me.GeoCoderItems.TabIndex = 0
		'
		'IconOffsetY
		'
		Me.IconOffsetY.Location = New System.Drawing.Point(0, 0)
		Me.IconOffsetY.Name = "IconOffsetY"
		Me.IconOffsetY.Size = New System.Drawing.Size(100, 23)
		Me.IconOffsetY.TabIndex = 0
		'
		'IconOffsetX
		'
		Me.IconOffsetX.Location = New System.Drawing.Point(0, 0)
		Me.IconOffsetX.Name = "IconOffsetX"
		Me.IconOffsetX.Size = New System.Drawing.Size(100, 23)
		Me.IconOffsetX.TabIndex = 0
		'
		'SaveExitButton
		'
		Me.SaveExitButton.Location = New System.Drawing.Point(3, 409)
		Me.SaveExitButton.Name = "SaveExitButton"
		Me.SaveExitButton.Size = New System.Drawing.Size(96, 25)
		Me.SaveExitButton.TabIndex = 5
		Me.SaveExitButton.Text = "Save and Exit"
		Me.SaveExitButton.UseVisualStyleBackColor = True
		'
		'IgnitionInListBox
		'
		Me.IgnitionInListBox.FormattingEnabled = True
		Me.IgnitionInListBox.Location = New System.Drawing.Point(44, 29)
		Me.IgnitionInListBox.Name = "IgnitionInListBox"
		Me.IgnitionInListBox.Size = New System.Drawing.Size(196, 22)
		Me.IgnitionInListBox.TabIndex = 0
		'
		'ConfigForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(584, 439)
		Me.Controls.Add(Me.SaveExitButton)
		Me.Controls.Add(Me.ExitButton)
		Me.Controls.Add(Me.ConfigTab)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(4, 30)
		Me.MaximizeBox = False
		Me.MaximumSize = New System.Drawing.Size(600, 475)
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(600, 475)
		Me.Name = "ConfigForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.Text = "Program Properties"
		Me.Frame9.ResumeLayout(False)
		Me.Frame9.PerformLayout()
		Me.TrackedObjectsFrame.ResumeLayout(False)
		Me.TrackedObjectsFrame.PerformLayout()
		Me.ConfigTab.ResumeLayout(False)
		Me._ConfigTab_TabPage0.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.LogFrame.ResumeLayout(False)
		Me.LogFrame.PerformLayout()
		Me.HomeFrame.ResumeLayout(False)
		Me.FixedFrame.ResumeLayout(False)
		Me.FixedFrame.PerformLayout()
		Me.Frame8.ResumeLayout(False)
		Me.Frame8.PerformLayout()
		Me._ConfigTab_TabPage1.ResumeLayout(False)
		Me.IgnitionBox.ResumeLayout(False)
		Me.AlertGroup.ResumeLayout(False)
		Me.AlertGroup.PerformLayout()
		Me.Frame12.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me._ConfigTab_TabPage2.ResumeLayout(False)
		Me._Frame7_0.ResumeLayout(False)
		Me._Frame7_0.PerformLayout()
		Me._Frame7_1.ResumeLayout(False)
		Me._Frame7_1.PerformLayout()
		Me._ConfigTab_TabPage3.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame11.ResumeLayout(False)
		Me.TrackFrame.ResumeLayout(False)
		Me.TrackFrame.PerformLayout()
		CType(Me.PlotDotSizeUD, System.ComponentModel.ISupportInitialize).EndInit()
		Me.MapCenterFrame.ResumeLayout(False)
		Me.MapCenterFrame.PerformLayout()
		Me.LabelOffset.ResumeLayout(False)
		Me.LabelOffset.PerformLayout()
		CType(Me.IconYoffset, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.IconXoffset, System.ComponentModel.ISupportInitialize).EndInit()
		Me.CircleFrame.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.EsriTab.ResumeLayout(False)
		Me.ESRIgraphic_options.ResumeLayout(False)
		Me.ESRIgraphic_options.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.FileNetTab.ResumeLayout(False)
		Me.GroupBox5.ResumeLayout(False)
		Me.GroupBox5.PerformLayout()
		Me.Multiuserbox.ResumeLayout(False)
		Me.Multiuserbox.PerformLayout()
		CType(Me.IntervalUpDown, System.ComponentModel.ISupportInitialize).EndInit()
		Me.EmailGroup.ResumeLayout(False)
		Me.EmailGroup.PerformLayout()
		Me.DatabaseBox.ResumeLayout(False)
		Me.DatabaseBox.PerformLayout()
		Me.TabPage1.ResumeLayout(False)
		Me.UserLoginGroupBox5.ResumeLayout(False)
		Me.UserLoginGroupBox5.PerformLayout()
		Me.SetRightsGrouping.ResumeLayout(False)
		Me.SetRightsGrouping.PerformLayout()
		Me.Options.ResumeLayout(False)
		Me.SystemIDbox.ResumeLayout(False)
		Me.SystemIDbox.PerformLayout()
		Me.GroupBox6.ResumeLayout(False)
		Me.GroupBox6.PerformLayout()
		Me.ExternalProgGroup.ResumeLayout(False)
		Me.ExternalProgGroup.PerformLayout()
		Me.GeocodingGroup.ResumeLayout(False)
		CType(Me.CenterCircle, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Option1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ShellText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SysLogCheckbox, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TrackCheck, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
