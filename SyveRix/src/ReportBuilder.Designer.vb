<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportBuilder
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ReportSelection = New System.Windows.Forms.ComboBox
        Me.GeoFilter = New System.Windows.Forms.GroupBox
        Me.GroupFilterBox = New System.Windows.Forms.GroupBox
        Me.UserGroupCombo = New System.Windows.Forms.ComboBox
        Me.GroupFilterCheck = New System.Windows.Forms.CheckBox
        Me.GeoFenceGroup = New System.Windows.Forms.GroupBox
        Me.FenceNameList = New System.Windows.Forms.ComboBox
        Me.GeoFilterCheck = New System.Windows.Forms.CheckBox
        Me.InputFilterGroup = New System.Windows.Forms.GroupBox
        Me.InputTreeView = New System.Windows.Forms.TreeView
        Me.InputFiltering = New System.Windows.Forms.CheckBox
        Me.ParmGroupBox2 = New System.Windows.Forms.GroupBox
        Me.ParmValueBox = New System.Windows.Forms.TextBox
        Me.LogicCombo = New System.Windows.Forms.ComboBox
        Me.ParmNameCombo = New System.Windows.Forms.ComboBox
        Me.ParamFilterCheck = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ReportID2 = New System.Windows.Forms.TextBox
        Me.ReportID1 = New System.Windows.Forms.TextBox
        Me.LimiteIDbutton = New System.Windows.Forms.RadioButton
        Me.AllIDButton = New System.Windows.Forms.RadioButton
        Me.DateFilterBox = New System.Windows.Forms.GroupBox
        Me.TimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.TimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Date2 = New System.Windows.Forms.DateTimePicker
        Me.DateFilterCheck = New System.Windows.Forms.CheckBox
        Me.Date1 = New System.Windows.Forms.DateTimePicker
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.DecendingButton1 = New System.Windows.Forms.RadioButton
        Me.AscendingButton = New System.Windows.Forms.RadioButton
        Me.Report1 = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Me.CreateButton = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.ReplayButton = New System.Windows.Forms.Button
        Me.TableNameBox = New System.Windows.Forms.GroupBox
        Me.TableListCombo = New System.Windows.Forms.ComboBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ProgressBox = New System.Windows.Forms.GroupBox
        Me.ProgressText = New System.Windows.Forms.Label
        Me.IntervalBox = New System.Windows.Forms.GroupBox
        Me.IntervalFilteringCheckBox = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.MinReportInterval = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GeoFilter.SuspendLayout()
        Me.GroupFilterBox.SuspendLayout()
        Me.GeoFenceGroup.SuspendLayout()
        Me.InputFilterGroup.SuspendLayout()
        Me.ParmGroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.DateFilterBox.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TableNameBox.SuspendLayout()
        Me.ProgressBox.SuspendLayout()
        Me.IntervalBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ReportSelection)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 50)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Report Type (Choose One)"
        '
        'ReportSelection
        '
        Me.ReportSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportSelection.FormattingEnabled = True
        Me.ReportSelection.Location = New System.Drawing.Point(26, 19)
        Me.ReportSelection.Name = "ReportSelection"
        Me.ReportSelection.Size = New System.Drawing.Size(281, 24)
        Me.ReportSelection.TabIndex = 0
        '
        'GeoFilter
        '
        Me.GeoFilter.Controls.Add(Me.IntervalBox)
        Me.GeoFilter.Controls.Add(Me.GroupFilterBox)
        Me.GeoFilter.Controls.Add(Me.GeoFenceGroup)
        Me.GeoFilter.Controls.Add(Me.InputFilterGroup)
        Me.GeoFilter.Controls.Add(Me.ParmGroupBox2)
        Me.GeoFilter.Controls.Add(Me.GroupBox3)
        Me.GeoFilter.Controls.Add(Me.DateFilterBox)
        Me.GeoFilter.Location = New System.Drawing.Point(2, 105)
        Me.GeoFilter.Name = "GeoFilter"
        Me.GeoFilter.Size = New System.Drawing.Size(661, 304)
        Me.GeoFilter.TabIndex = 1
        Me.GeoFilter.TabStop = False
        Me.GeoFilter.Text = "Record Filters for the Report"
        '
        'GroupFilterBox
        '
        Me.GroupFilterBox.Controls.Add(Me.UserGroupCombo)
        Me.GroupFilterBox.Controls.Add(Me.GroupFilterCheck)
        Me.GroupFilterBox.Location = New System.Drawing.Point(362, 16)
        Me.GroupFilterBox.Name = "GroupFilterBox"
        Me.GroupFilterBox.Size = New System.Drawing.Size(277, 48)
        Me.GroupFilterBox.TabIndex = 12
        Me.GroupFilterBox.TabStop = False
        Me.GroupFilterBox.Text = "Group Filter"
        '
        'UserGroupCombo
        '
        Me.UserGroupCombo.AllowDrop = True
        Me.UserGroupCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UserGroupCombo.FormattingEnabled = True
        Me.UserGroupCombo.Location = New System.Drawing.Point(120, 15)
        Me.UserGroupCombo.Name = "UserGroupCombo"
        Me.UserGroupCombo.Size = New System.Drawing.Size(133, 21)
        Me.UserGroupCombo.TabIndex = 5
        '
        'GroupFilterCheck
        '
        Me.GroupFilterCheck.AutoSize = True
        Me.GroupFilterCheck.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GroupFilterCheck.Location = New System.Drawing.Point(20, 17)
        Me.GroupFilterCheck.Name = "GroupFilterCheck"
        Me.GroupFilterCheck.Size = New System.Drawing.Size(80, 17)
        Me.GroupFilterCheck.TabIndex = 7
        Me.GroupFilterCheck.Text = "Group Filter"
        Me.GroupFilterCheck.UseVisualStyleBackColor = True
        '
        'GeoFenceGroup
        '
        Me.GeoFenceGroup.Controls.Add(Me.FenceNameList)
        Me.GeoFenceGroup.Controls.Add(Me.GeoFilterCheck)
        Me.GeoFenceGroup.Location = New System.Drawing.Point(362, 70)
        Me.GeoFenceGroup.Name = "GeoFenceGroup"
        Me.GeoFenceGroup.Size = New System.Drawing.Size(277, 50)
        Me.GeoFenceGroup.TabIndex = 11
        Me.GeoFenceGroup.TabStop = False
        Me.GeoFenceGroup.Text = "Geofence Filter"
        '
        'FenceNameList
        '
        Me.FenceNameList.AllowDrop = True
        Me.FenceNameList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FenceNameList.FormattingEnabled = True
        Me.FenceNameList.Location = New System.Drawing.Point(123, 16)
        Me.FenceNameList.Name = "FenceNameList"
        Me.FenceNameList.Size = New System.Drawing.Size(143, 21)
        Me.FenceNameList.TabIndex = 5
        '
        'GeoFilterCheck
        '
        Me.GeoFilterCheck.AutoSize = True
        Me.GeoFilterCheck.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GeoFilterCheck.Location = New System.Drawing.Point(13, 19)
        Me.GeoFilterCheck.Name = "GeoFilterCheck"
        Me.GeoFilterCheck.Size = New System.Drawing.Size(98, 17)
        Me.GeoFilterCheck.TabIndex = 7
        Me.GeoFilterCheck.Text = "Geofence Filter"
        Me.GeoFilterCheck.UseVisualStyleBackColor = True
        '
        'InputFilterGroup
        '
        Me.InputFilterGroup.Controls.Add(Me.InputTreeView)
        Me.InputFilterGroup.Controls.Add(Me.InputFiltering)
        Me.InputFilterGroup.Location = New System.Drawing.Point(362, 143)
        Me.InputFilterGroup.Name = "InputFilterGroup"
        Me.InputFilterGroup.Size = New System.Drawing.Size(277, 154)
        Me.InputFilterGroup.TabIndex = 10
        Me.InputFilterGroup.TabStop = False
        Me.InputFilterGroup.Text = "Digital Input Filter"
        '
        'InputTreeView
        '
        Me.InputTreeView.Location = New System.Drawing.Point(15, 42)
        Me.InputTreeView.Name = "InputTreeView"
        Me.InputTreeView.Size = New System.Drawing.Size(251, 99)
        Me.InputTreeView.TabIndex = 2
        '
        'InputFiltering
        '
        Me.InputFiltering.AutoSize = True
        Me.InputFiltering.Location = New System.Drawing.Point(15, 19)
        Me.InputFiltering.Name = "InputFiltering"
        Me.InputFiltering.Size = New System.Drawing.Size(123, 17)
        Me.InputFiltering.TabIndex = 0
        Me.InputFiltering.Text = "Filter on Input Status"
        Me.InputFiltering.UseVisualStyleBackColor = True
        '
        'ParmGroupBox2
        '
        Me.ParmGroupBox2.Controls.Add(Me.ParmValueBox)
        Me.ParmGroupBox2.Controls.Add(Me.LogicCombo)
        Me.ParmGroupBox2.Controls.Add(Me.ParmNameCombo)
        Me.ParmGroupBox2.Controls.Add(Me.ParamFilterCheck)
        Me.ParmGroupBox2.Location = New System.Drawing.Point(5, 175)
        Me.ParmGroupBox2.Name = "ParmGroupBox2"
        Me.ParmGroupBox2.Size = New System.Drawing.Size(178, 122)
        Me.ParmGroupBox2.TabIndex = 9
        Me.ParmGroupBox2.TabStop = False
        Me.ParmGroupBox2.Text = "Parameter Filter"
        '
        'ParmValueBox
        '
        Me.ParmValueBox.Location = New System.Drawing.Point(68, 96)
        Me.ParmValueBox.Name = "ParmValueBox"
        Me.ParmValueBox.Size = New System.Drawing.Size(90, 20)
        Me.ParmValueBox.TabIndex = 11
        '
        'LogicCombo
        '
        Me.LogicCombo.FormattingEnabled = True
        Me.LogicCombo.Location = New System.Drawing.Point(99, 69)
        Me.LogicCombo.Name = "LogicCombo"
        Me.LogicCombo.Size = New System.Drawing.Size(59, 21)
        Me.LogicCombo.TabIndex = 10
        '
        'ParmNameCombo
        '
        Me.ParmNameCombo.FormattingEnabled = True
        Me.ParmNameCombo.Location = New System.Drawing.Point(42, 42)
        Me.ParmNameCombo.Name = "ParmNameCombo"
        Me.ParmNameCombo.Size = New System.Drawing.Size(116, 21)
        Me.ParmNameCombo.TabIndex = 9
        '
        'ParamFilterCheck
        '
        Me.ParamFilterCheck.AutoSize = True
        Me.ParamFilterCheck.Location = New System.Drawing.Point(17, 19)
        Me.ParamFilterCheck.Name = "ParamFilterCheck"
        Me.ParamFilterCheck.Size = New System.Drawing.Size(59, 17)
        Me.ParamFilterCheck.TabIndex = 8
        Me.ParamFilterCheck.Text = "Enable"
        Me.ParamFilterCheck.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.ReportID2)
        Me.GroupBox3.Controls.Add(Me.ReportID1)
        Me.GroupBox3.Controls.Add(Me.LimiteIDbutton)
        Me.GroupBox3.Controls.Add(Me.AllIDButton)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 106)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(351, 63)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ID Range"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(270, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "To this ID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(175, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "From this ID"
        '
        'ReportID2
        '
        Me.ReportID2.Location = New System.Drawing.Point(261, 37)
        Me.ReportID2.Name = "ReportID2"
        Me.ReportID2.Size = New System.Drawing.Size(81, 20)
        Me.ReportID2.TabIndex = 3
        '
        'ReportID1
        '
        Me.ReportID1.Location = New System.Drawing.Point(170, 37)
        Me.ReportID1.Name = "ReportID1"
        Me.ReportID1.Size = New System.Drawing.Size(81, 20)
        Me.ReportID1.TabIndex = 2
        '
        'LimiteIDbutton
        '
        Me.LimiteIDbutton.AutoSize = True
        Me.LimiteIDbutton.Location = New System.Drawing.Point(17, 38)
        Me.LimiteIDbutton.Name = "LimiteIDbutton"
        Me.LimiteIDbutton.Size = New System.Drawing.Size(141, 17)
        Me.LimiteIDbutton.TabIndex = 1
        Me.LimiteIDbutton.TabStop = True
        Me.LimiteIDbutton.Text = "Limit Report to these IDs"
        Me.LimiteIDbutton.UseVisualStyleBackColor = True
        '
        'AllIDButton
        '
        Me.AllIDButton.AutoSize = True
        Me.AllIDButton.Location = New System.Drawing.Point(17, 16)
        Me.AllIDButton.Name = "AllIDButton"
        Me.AllIDButton.Size = New System.Drawing.Size(77, 17)
        Me.AllIDButton.TabIndex = 0
        Me.AllIDButton.TabStop = True
        Me.AllIDButton.Text = "Include All "
        Me.AllIDButton.UseVisualStyleBackColor = True
        '
        'DateFilterBox
        '
        Me.DateFilterBox.Controls.Add(Me.TimePicker2)
        Me.DateFilterBox.Controls.Add(Me.TimePicker1)
        Me.DateFilterBox.Controls.Add(Me.Label2)
        Me.DateFilterBox.Controls.Add(Me.Label1)
        Me.DateFilterBox.Controls.Add(Me.Date2)
        Me.DateFilterBox.Controls.Add(Me.DateFilterCheck)
        Me.DateFilterBox.Controls.Add(Me.Date1)
        Me.DateFilterBox.Location = New System.Drawing.Point(6, 16)
        Me.DateFilterBox.Name = "DateFilterBox"
        Me.DateFilterBox.Size = New System.Drawing.Size(350, 85)
        Me.DateFilterBox.TabIndex = 2
        Me.DateFilterBox.TabStop = False
        Me.DateFilterBox.Text = "Date Range"
        '
        'TimePicker2
        '
        Me.TimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimePicker2.Location = New System.Drawing.Point(258, 60)
        Me.TimePicker2.Name = "TimePicker2"
        Me.TimePicker2.ShowUpDown = True
        Me.TimePicker2.Size = New System.Drawing.Size(84, 20)
        Me.TimePicker2.TabIndex = 6
        '
        'TimePicker1
        '
        Me.TimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimePicker1.Location = New System.Drawing.Point(258, 35)
        Me.TimePicker1.Name = "TimePicker1"
        Me.TimePicker1.ShowUpDown = True
        Me.TimePicker1.Size = New System.Drawing.Size(84, 20)
        Me.TimePicker1.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "To"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "From"
        '
        'Date2
        '
        Me.Date2.Location = New System.Drawing.Point(42, 60)
        Me.Date2.Name = "Date2"
        Me.Date2.Size = New System.Drawing.Size(187, 20)
        Me.Date2.TabIndex = 2
        '
        'DateFilterCheck
        '
        Me.DateFilterCheck.AutoSize = True
        Me.DateFilterCheck.Location = New System.Drawing.Point(100, 12)
        Me.DateFilterCheck.Name = "DateFilterCheck"
        Me.DateFilterCheck.Size = New System.Drawing.Size(110, 17)
        Me.DateFilterCheck.TabIndex = 0
        Me.DateFilterCheck.Text = "Enable Date Filter"
        Me.DateFilterCheck.UseVisualStyleBackColor = True
        '
        'Date1
        '
        Me.Date1.Location = New System.Drawing.Point(42, 35)
        Me.Date1.Name = "Date1"
        Me.Date1.Size = New System.Drawing.Size(187, 20)
        Me.Date1.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DecendingButton1)
        Me.GroupBox4.Controls.Add(Me.AscendingButton)
        Me.GroupBox4.Location = New System.Drawing.Point(360, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(303, 38)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Sort Order on Report"
        '
        'DecendingButton1
        '
        Me.DecendingButton1.AutoSize = True
        Me.DecendingButton1.Location = New System.Drawing.Point(135, 13)
        Me.DecendingButton1.Name = "DecendingButton1"
        Me.DecendingButton1.Size = New System.Drawing.Size(99, 17)
        Me.DecendingButton1.TabIndex = 1
        Me.DecendingButton1.TabStop = True
        Me.DecendingButton1.Text = "Sort Decending"
        Me.DecendingButton1.UseVisualStyleBackColor = True
        '
        'AscendingButton
        '
        Me.AscendingButton.AutoSize = True
        Me.AscendingButton.Location = New System.Drawing.Point(22, 14)
        Me.AscendingButton.Name = "AscendingButton"
        Me.AscendingButton.Size = New System.Drawing.Size(97, 17)
        Me.AscendingButton.TabIndex = 0
        Me.AscendingButton.TabStop = True
        Me.AscendingButton.Text = "Sort Ascending"
        Me.AscendingButton.UseVisualStyleBackColor = True
        '
        'CreateButton
        '
        Me.CreateButton.Location = New System.Drawing.Point(130, 468)
        Me.CreateButton.Name = "CreateButton"
        Me.CreateButton.Size = New System.Drawing.Size(88, 27)
        Me.CreateButton.TabIndex = 2
        Me.CreateButton.Text = "Create Report"
        Me.CreateButton.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(572, 466)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(84, 29)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Exit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ReplayButton
        '
        Me.ReplayButton.Location = New System.Drawing.Point(2, 469)
        Me.ReplayButton.Name = "ReplayButton"
        Me.ReplayButton.Size = New System.Drawing.Size(89, 26)
        Me.ReplayButton.TabIndex = 4
        Me.ReplayButton.Text = "Replay On Map"
        Me.ReplayButton.UseVisualStyleBackColor = True
        '
        'TableNameBox
        '
        Me.TableNameBox.Controls.Add(Me.TableListCombo)
        Me.TableNameBox.Location = New System.Drawing.Point(360, 56)
        Me.TableNameBox.Name = "TableNameBox"
        Me.TableNameBox.Size = New System.Drawing.Size(303, 43)
        Me.TableNameBox.TabIndex = 5
        Me.TableNameBox.TabStop = False
        Me.TableNameBox.Text = "Table to Use for Report"
        '
        'TableListCombo
        '
        Me.TableListCombo.FormattingEnabled = True
        Me.TableListCombo.Location = New System.Drawing.Point(60, 18)
        Me.TableListCombo.Name = "TableListCombo"
        Me.TableListCombo.Size = New System.Drawing.Size(218, 21)
        Me.TableListCombo.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(194, 13)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(170, 19)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 6
        '
        'ProgressBox
        '
        Me.ProgressBox.Controls.Add(Me.ProgressText)
        Me.ProgressBox.Controls.Add(Me.ProgressBar1)
        Me.ProgressBox.Location = New System.Drawing.Point(7, 425)
        Me.ProgressBox.Name = "ProgressBox"
        Me.ProgressBox.Size = New System.Drawing.Size(374, 38)
        Me.ProgressBox.TabIndex = 6
        Me.ProgressBox.TabStop = False
        Me.ProgressBox.Text = "Progress Building Report"
        '
        'ProgressText
        '
        Me.ProgressText.AutoSize = True
        Me.ProgressText.Location = New System.Drawing.Point(19, 18)
        Me.ProgressText.Name = "ProgressText"
        Me.ProgressText.Size = New System.Drawing.Size(57, 13)
        Me.ProgressText.TabIndex = 7
        Me.ProgressText.Text = "Progress..."
        Me.ProgressText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IntervalBox
        '
        Me.IntervalBox.Controls.Add(Me.Label6)
        Me.IntervalBox.Controls.Add(Me.MinReportInterval)
        Me.IntervalBox.Controls.Add(Me.Label5)
        Me.IntervalBox.Controls.Add(Me.IntervalFilteringCheckBox)
        Me.IntervalBox.Location = New System.Drawing.Point(189, 175)
        Me.IntervalBox.Name = "IntervalBox"
        Me.IntervalBox.Size = New System.Drawing.Size(166, 121)
        Me.IntervalBox.TabIndex = 13
        Me.IntervalBox.TabStop = False
        Me.IntervalBox.Text = "Interval Filter"
        '
        'IntervalFilteringCheckBox
        '
        Me.IntervalFilteringCheckBox.AutoSize = True
        Me.IntervalFilteringCheckBox.Location = New System.Drawing.Point(12, 21)
        Me.IntervalFilteringCheckBox.Name = "IntervalFilteringCheckBox"
        Me.IntervalFilteringCheckBox.Size = New System.Drawing.Size(59, 17)
        Me.IntervalFilteringCheckBox.TabIndex = 0
        Me.IntervalFilteringCheckBox.Text = "Enable"
        Me.IntervalFilteringCheckBox.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 39)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Limit entries on the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "report to a maximum " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of one entry every"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MinReportInterval
        '
        Me.MinReportInterval.FormattingEnabled = True
        Me.MinReportInterval.Location = New System.Drawing.Point(23, 88)
        Me.MinReportInterval.Name = "MinReportInterval"
        Me.MinReportInterval.Size = New System.Drawing.Size(67, 21)
        Me.MinReportInterval.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(92, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "seconds"
        '
        'ReportBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 497)
        Me.Controls.Add(Me.ProgressBox)
        Me.Controls.Add(Me.TableNameBox)
        Me.Controls.Add(Me.ReplayButton)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CreateButton)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GeoFilter)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimumSize = New System.Drawing.Size(684, 533)
        Me.Name = "ReportBuilder"
        Me.Text = "GaldaVik Report Builder"
        Me.GroupBox1.ResumeLayout(False)
        Me.GeoFilter.ResumeLayout(False)
        Me.GroupFilterBox.ResumeLayout(False)
        Me.GroupFilterBox.PerformLayout()
        Me.GeoFenceGroup.ResumeLayout(False)
        Me.GeoFenceGroup.PerformLayout()
        Me.InputFilterGroup.ResumeLayout(False)
        Me.InputFilterGroup.PerformLayout()
        Me.ParmGroupBox2.ResumeLayout(False)
        Me.ParmGroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.DateFilterBox.ResumeLayout(False)
        Me.DateFilterBox.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TableNameBox.ResumeLayout(False)
        Me.ProgressBox.ResumeLayout(False)
        Me.ProgressBox.PerformLayout()
        Me.IntervalBox.ResumeLayout(False)
        Me.IntervalBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GeoFilter As System.Windows.Forms.GroupBox
    Friend WithEvents ReportSelection As System.Windows.Forms.ComboBox
    Friend WithEvents Report1 As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Friend WithEvents CreateButton As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DateFilterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DateFilterBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Date2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DecendingButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents AscendingButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LimiteIDbutton As System.Windows.Forms.RadioButton
    Friend WithEvents AllIDButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ReportID2 As System.Windows.Forms.TextBox
    Friend WithEvents ReportID1 As System.Windows.Forms.TextBox
    Friend WithEvents TimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents FenceNameList As System.Windows.Forms.ComboBox
    Friend WithEvents GeoFilterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ParmGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ParamFilterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ParmValueBox As System.Windows.Forms.TextBox
    Friend WithEvents LogicCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ParmNameCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ReplayButton As System.Windows.Forms.Button
    Friend WithEvents TableNameBox As System.Windows.Forms.GroupBox
    Friend WithEvents TableListCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressText As System.Windows.Forms.Label
    Friend WithEvents InputFilterGroup As System.Windows.Forms.GroupBox
    Friend WithEvents InputFiltering As System.Windows.Forms.CheckBox
    Friend WithEvents InputTreeView As System.Windows.Forms.TreeView
    Friend WithEvents GeoFenceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents GroupFilterBox As System.Windows.Forms.GroupBox
    Friend WithEvents UserGroupCombo As System.Windows.Forms.ComboBox
    Friend WithEvents GroupFilterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents IntervalBox As System.Windows.Forms.GroupBox
    Friend WithEvents IntervalFilteringCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MinReportInterval As System.Windows.Forms.ComboBox
End Class
