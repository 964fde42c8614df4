<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogDatabase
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogDatabase))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ManageLogCheck = New System.Windows.Forms.CheckBox
        Me.MaxTablesGroupBox = New System.Windows.Forms.GroupBox
        Me.MaxTablesCombo = New System.Windows.Forms.ComboBox
        Me.ExitButton = New System.Windows.Forms.Button
        Me.AutoPurgeBox = New System.Windows.Forms.GroupBox
        Me.PruneNow = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PurgeDayNumber = New System.Windows.Forms.NumericUpDown
        Me.EraseOld = New System.Windows.Forms.CheckBox
        Me.BackupGroupBox = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.AutoBackupInterval = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.CompactDatabase = New System.Windows.Forms.GroupBox
        Me.LogFileSizeText = New System.Windows.Forms.Label
        Me.CompactButton = New System.Windows.Forms.Button
        Me.ManualFrame = New System.Windows.Forms.GroupBox
        Me.Command3 = New System.Windows.Forms.Button
        Me.DayCount = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Command2 = New System.Windows.Forms.Button
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.BackupEngineText = New System.Windows.Forms.Label
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.PruneStatus = New System.Windows.Forms.Label
        Me.PendingCount = New System.Windows.Forms.Label
        Me.LastBackupText = New System.Windows.Forms.Label
        Me.LogInfo2 = New System.Windows.Forms.Label
        Me.LogInfo1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.MyLogList = New System.Windows.Forms.ListView
        Me.Label2 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.MaxTablesGroupBox.SuspendLayout()
        Me.AutoPurgeBox.SuspendLayout()
        CType(Me.PurgeDayNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackupGroupBox.SuspendLayout()
        Me.CompactDatabase.SuspendLayout()
        Me.ManualFrame.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Frame1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(664, 414)
        Me.SplitContainer1.SplitterDistance = 243
        Me.SplitContainer1.TabIndex = 1
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ManageLogCheck)
        Me.Frame1.Controls.Add(Me.MaxTablesGroupBox)
        Me.Frame1.Controls.Add(Me.ExitButton)
        Me.Frame1.Controls.Add(Me.AutoPurgeBox)
        Me.Frame1.Controls.Add(Me.BackupGroupBox)
        Me.Frame1.Controls.Add(Me.CompactDatabase)
        Me.Frame1.Controls.Add(Me.ManualFrame)
        Me.Frame1.Controls.Add(Me.Command2)
        Me.Frame1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(0, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(243, 414)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Log Management"
        '
        'ManageLogCheck
        '
        Me.ManageLogCheck.AutoSize = True
        Me.ManageLogCheck.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.ManageLogCheck.Location = New System.Drawing.Point(25, 26)
        Me.ManageLogCheck.Name = "ManageLogCheck"
        Me.ManageLogCheck.Size = New System.Drawing.Size(191, 20)
        Me.ManageLogCheck.TabIndex = 14
        Me.ManageLogCheck.Text = "Enable LOG Management"
        Me.ManageLogCheck.UseVisualStyleBackColor = True
        '
        'MaxTablesGroupBox
        '
        Me.MaxTablesGroupBox.Controls.Add(Me.MaxTablesCombo)
        Me.MaxTablesGroupBox.Location = New System.Drawing.Point(11, 331)
        Me.MaxTablesGroupBox.Name = "MaxTablesGroupBox"
        Me.MaxTablesGroupBox.Size = New System.Drawing.Size(217, 45)
        Me.MaxTablesGroupBox.TabIndex = 13
        Me.MaxTablesGroupBox.TabStop = False
        Me.MaxTablesGroupBox.Text = "Maximum Number of Table Backups"
        '
        'MaxTablesCombo
        '
        Me.MaxTablesCombo.FormattingEnabled = True
        Me.MaxTablesCombo.Location = New System.Drawing.Point(7, 17)
        Me.MaxTablesCombo.Name = "MaxTablesCombo"
        Me.MaxTablesCombo.Size = New System.Drawing.Size(108, 22)
        Me.MaxTablesCombo.TabIndex = 2
        '
        'ExitButton
        '
        Me.ExitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExitButton.Location = New System.Drawing.Point(160, 384)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(72, 24)
        Me.ExitButton.TabIndex = 12
        Me.ExitButton.Text = "Close"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'AutoPurgeBox
        '
        Me.AutoPurgeBox.Controls.Add(Me.PruneNow)
        Me.AutoPurgeBox.Controls.Add(Me.Label4)
        Me.AutoPurgeBox.Controls.Add(Me.Label3)
        Me.AutoPurgeBox.Controls.Add(Me.PurgeDayNumber)
        Me.AutoPurgeBox.Controls.Add(Me.EraseOld)
        Me.AutoPurgeBox.Location = New System.Drawing.Point(11, 194)
        Me.AutoPurgeBox.Name = "AutoPurgeBox"
        Me.AutoPurgeBox.Size = New System.Drawing.Size(217, 63)
        Me.AutoPurgeBox.TabIndex = 11
        Me.AutoPurgeBox.TabStop = False
        Me.AutoPurgeBox.Text = "Auto Prune LOG Table"
        '
        'PruneNow
        '
        Me.PruneNow.Location = New System.Drawing.Point(169, 22)
        Me.PruneNow.Name = "PruneNow"
        Me.PruneNow.Size = New System.Drawing.Size(41, 26)
        Me.PruneNow.TabIndex = 4
        Me.PruneNow.Text = "Go"
        Me.PruneNow.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(121, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "days"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Older than:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PurgeDayNumber
        '
        Me.PurgeDayNumber.Location = New System.Drawing.Point(81, 37)
        Me.PurgeDayNumber.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.PurgeDayNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PurgeDayNumber.Name = "PurgeDayNumber"
        Me.PurgeDayNumber.Size = New System.Drawing.Size(40, 20)
        Me.PurgeDayNumber.TabIndex = 1
        Me.PurgeDayNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'EraseOld
        '
        Me.EraseOld.AutoSize = True
        Me.EraseOld.Location = New System.Drawing.Point(14, 15)
        Me.EraseOld.Name = "EraseOld"
        Me.EraseOld.Size = New System.Drawing.Size(109, 18)
        Me.EraseOld.TabIndex = 0
        Me.EraseOld.Text = "Erase Old Entries"
        Me.EraseOld.UseVisualStyleBackColor = True
        '
        'BackupGroupBox
        '
        Me.BackupGroupBox.Controls.Add(Me.Label5)
        Me.BackupGroupBox.Controls.Add(Me.AutoBackupInterval)
        Me.BackupGroupBox.Controls.Add(Me.Button1)
        Me.BackupGroupBox.Location = New System.Drawing.Point(11, 267)
        Me.BackupGroupBox.Name = "BackupGroupBox"
        Me.BackupGroupBox.Size = New System.Drawing.Size(217, 56)
        Me.BackupGroupBox.TabIndex = 10
        Me.BackupGroupBox.TabStop = False
        Me.BackupGroupBox.Text = "Backup LOG Table "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 14)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "LOG copy interval"
        '
        'AutoBackupInterval
        '
        Me.AutoBackupInterval.FormattingEnabled = True
        Me.AutoBackupInterval.Location = New System.Drawing.Point(9, 29)
        Me.AutoBackupInterval.Name = "AutoBackupInterval"
        Me.AutoBackupInterval.Size = New System.Drawing.Size(108, 22)
        Me.AutoBackupInterval.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(119, 27)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Backup Now"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CompactDatabase
        '
        Me.CompactDatabase.Controls.Add(Me.LogFileSizeText)
        Me.CompactDatabase.Controls.Add(Me.CompactButton)
        Me.CompactDatabase.Location = New System.Drawing.Point(11, 126)
        Me.CompactDatabase.Name = "CompactDatabase"
        Me.CompactDatabase.Size = New System.Drawing.Size(223, 62)
        Me.CompactDatabase.TabIndex = 9
        Me.CompactDatabase.TabStop = False
        Me.CompactDatabase.Text = "Compact Database"
        '
        'LogFileSizeText
        '
        Me.LogFileSizeText.AutoSize = True
        Me.LogFileSizeText.Location = New System.Drawing.Point(11, 14)
        Me.LogFileSizeText.Name = "LogFileSizeText"
        Me.LogFileSizeText.Size = New System.Drawing.Size(39, 14)
        Me.LogFileSizeText.TabIndex = 1
        Me.LogFileSizeText.Text = "Label3"
        '
        'CompactButton
        '
        Me.CompactButton.Location = New System.Drawing.Point(46, 31)
        Me.CompactButton.Name = "CompactButton"
        Me.CompactButton.Size = New System.Drawing.Size(130, 22)
        Me.CompactButton.TabIndex = 0
        Me.CompactButton.Text = "Compact Now"
        Me.CompactButton.UseVisualStyleBackColor = True
        '
        'ManualFrame
        '
        Me.ManualFrame.BackColor = System.Drawing.SystemColors.Control
        Me.ManualFrame.Controls.Add(Me.Command3)
        Me.ManualFrame.Controls.Add(Me.DayCount)
        Me.ManualFrame.Controls.Add(Me.Label1)
        Me.ManualFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ManualFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ManualFrame.Location = New System.Drawing.Point(11, 62)
        Me.ManualFrame.Name = "ManualFrame"
        Me.ManualFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.ManualFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ManualFrame.Size = New System.Drawing.Size(220, 58)
        Me.ManualFrame.TabIndex = 2
        Me.ManualFrame.TabStop = False
        Me.ManualFrame.Text = "Manually Delete Old LOG Entries"
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(113, 18)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(77, 25)
        Me.Command3.TabIndex = 5
        Me.Command3.Text = "Execute"
        Me.Command3.UseVisualStyleBackColor = False
        '
        'DayCount
        '
        Me.DayCount.AcceptsReturn = True
        Me.DayCount.BackColor = System.Drawing.SystemColors.Window
        Me.DayCount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DayCount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DayCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DayCount.Location = New System.Drawing.Point(12, 20)
        Me.DayCount.MaxLength = 0
        Me.DayCount.Name = "DayCount"
        Me.DayCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DayCount.Size = New System.Drawing.Size(37, 20)
        Me.DayCount.TabIndex = 3
        Me.DayCount.Text = "Text1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(52, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(41, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "days"
        '
        'Command2
        '
        Me.Command2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(11, 384)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(107, 25)
        Me.Command2.TabIndex = 1
        Me.Command2.Text = "Save and Exit"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Frame4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer2.Size = New System.Drawing.Size(417, 414)
        Me.SplitContainer2.SplitterDistance = 162
        Me.SplitContainer2.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BackupEngineText)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 101)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(259, 53)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Log Table Backup Engine Status"
        '
        'BackupEngineText
        '
        Me.BackupEngineText.AutoSize = True
        Me.BackupEngineText.Location = New System.Drawing.Point(22, 25)
        Me.BackupEngineText.Name = "BackupEngineText"
        Me.BackupEngineText.Size = New System.Drawing.Size(22, 14)
        Me.BackupEngineText.TabIndex = 3
        Me.BackupEngineText.Text = "OK"
        Me.BackupEngineText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.PruneStatus)
        Me.Frame4.Controls.Add(Me.PendingCount)
        Me.Frame4.Controls.Add(Me.LastBackupText)
        Me.Frame4.Controls.Add(Me.LogInfo2)
        Me.Frame4.Controls.Add(Me.LogInfo1)
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(12, 12)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(393, 83)
        Me.Frame4.TabIndex = 8
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Log Table Statistics"
        '
        'PruneStatus
        '
        Me.PruneStatus.AutoSize = True
        Me.PruneStatus.Location = New System.Drawing.Point(10, 51)
        Me.PruneStatus.Name = "PruneStatus"
        Me.PruneStatus.Size = New System.Drawing.Size(66, 14)
        Me.PruneStatus.TabIndex = 13
        Me.PruneStatus.Text = "PruneStatus"
        '
        'PendingCount
        '
        Me.PendingCount.AutoSize = True
        Me.PendingCount.Location = New System.Drawing.Point(10, 26)
        Me.PendingCount.Name = "PendingCount"
        Me.PendingCount.Size = New System.Drawing.Size(45, 14)
        Me.PendingCount.TabIndex = 12
        Me.PendingCount.Text = "Pending"
        '
        'LastBackupText
        '
        Me.LastBackupText.AutoSize = True
        Me.LastBackupText.Location = New System.Drawing.Point(10, 39)
        Me.LastBackupText.Name = "LastBackupText"
        Me.LastBackupText.Size = New System.Drawing.Size(85, 14)
        Me.LastBackupText.TabIndex = 11
        Me.LastBackupText.Text = "LastBackupText"
        '
        'LogInfo2
        '
        Me.LogInfo2.BackColor = System.Drawing.SystemColors.Control
        Me.LogInfo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LogInfo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogInfo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LogInfo2.Location = New System.Drawing.Point(10, 63)
        Me.LogInfo2.Name = "LogInfo2"
        Me.LogInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LogInfo2.Size = New System.Drawing.Size(165, 17)
        Me.LogInfo2.TabIndex = 10
        Me.LogInfo2.Text = "File Size"
        '
        'LogInfo1
        '
        Me.LogInfo1.BackColor = System.Drawing.SystemColors.Control
        Me.LogInfo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LogInfo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogInfo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LogInfo1.Location = New System.Drawing.Point(10, 14)
        Me.LogInfo1.Name = "LogInfo1"
        Me.LogInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LogInfo1.Size = New System.Drawing.Size(165, 12)
        Me.LogInfo1.TabIndex = 9
        Me.LogInfo1.Text = "Number of Records"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.MyLogList)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(417, 248)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "List of LOG tables and backups"
        '
        'MyLogList
        '
        Me.MyLogList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyLogList.Location = New System.Drawing.Point(3, 16)
        Me.MyLogList.Name = "MyLogList"
        Me.MyLogList.ShowGroups = False
        Me.MyLogList.Size = New System.Drawing.Size(411, 229)
        Me.MyLogList.TabIndex = 0
        Me.MyLogList.UseCompatibleStateImageBehavior = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-200, 252)
        Me.Label2.MaximumSize = New System.Drawing.Size(200, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(198, 28)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Periodically compact the database  to reduce size and increase performance. "
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 200
        '
        'LogDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(664, 414)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MinimumSize = New System.Drawing.Size(500, 450)
        Me.Name = "LogDatabase"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Log Table Management"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.MaxTablesGroupBox.ResumeLayout(False)
        Me.AutoPurgeBox.ResumeLayout(False)
        Me.AutoPurgeBox.PerformLayout()
        CType(Me.PurgeDayNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackupGroupBox.ResumeLayout(False)
        Me.BackupGroupBox.PerformLayout()
        Me.CompactDatabase.ResumeLayout(False)
        Me.CompactDatabase.PerformLayout()
        Me.ManualFrame.ResumeLayout(False)
        Me.ManualFrame.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents LogInfo2 As System.Windows.Forms.Label
    Public WithEvents LogInfo1 As System.Windows.Forms.Label
    Public WithEvents ManualFrame As System.Windows.Forms.GroupBox
    Public WithEvents DayCount As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents CompactDatabase As System.Windows.Forms.GroupBox
    Friend WithEvents CompactButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LogFileSizeText As System.Windows.Forms.Label
    Friend WithEvents BackupGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents AutoBackupInterval As System.Windows.Forms.ComboBox
    Friend WithEvents AutoPurgeBox As System.Windows.Forms.GroupBox
    Friend WithEvents EraseOld As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PurgeDayNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents LastBackupText As System.Windows.Forms.Label
    Friend WithEvents BackupEngineText As System.Windows.Forms.Label
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents MyLogList As System.Windows.Forms.ListView
    Friend WithEvents PendingCount As System.Windows.Forms.Label
    Friend WithEvents PruneStatus As System.Windows.Forms.Label
    Friend WithEvents PruneNow As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MaxTablesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MaxTablesCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ManageLogCheck As System.Windows.Forms.CheckBox
    Private WithEvents ContextMenuStripLM As System.Windows.Forms.ContextMenuStrip
End Class
