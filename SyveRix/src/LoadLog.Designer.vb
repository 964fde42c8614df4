<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadLog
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
    Public WithEvents ObjectListCombo As System.Windows.Forms.ComboBox
    Public WithEvents LoadOneCheck As System.Windows.Forms.CheckBox
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents UpperID As System.Windows.Forms.TextBox
    Public WithEvents LowerID As System.Windows.Forms.TextBox
    Public WithEvents IDrange As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents CommentFilter As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadLog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.ObjectListCombo = New System.Windows.Forms.ComboBox
        Me.LoadOneCheck = New System.Windows.Forms.CheckBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.UpperID = New System.Windows.Forms.TextBox
        Me.LowerID = New System.Windows.Forms.TextBox
        Me.IDrange = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.CommentFilter = New System.Windows.Forms.TextBox
        Me.DateFilterBox = New System.Windows.Forms.GroupBox
        Me.TimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.TimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Date2 = New System.Windows.Forms.DateTimePicker
        Me.Date1 = New System.Windows.Forms.DateTimePicker
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Stattext = New System.Windows.Forms.Label
        Me.ParmValueBox = New System.Windows.Forms.TextBox
        Me.LogicCombo = New System.Windows.Forms.ComboBox
        Me.ParamFilterCheck = New System.Windows.Forms.CheckBox
        Me.ParmNameCombo = New System.Windows.Forms.ComboBox
        Me.ParmGroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GeoFilterCheck = New System.Windows.Forms.CheckBox
        Me.FenceNameList = New System.Windows.Forms.ComboBox
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.DateFilterBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ParmGroupBox2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ObjectListCombo)
        Me.Frame4.Controls.Add(Me.LoadOneCheck)
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(4, 236)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(356, 77)
        Me.Frame4.TabIndex = 22
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Load Log Data For a Single One"
        '
        'ObjectListCombo
        '
        Me.ObjectListCombo.BackColor = System.Drawing.SystemColors.Window
        Me.ObjectListCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjectListCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjectListCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjectListCombo.Location = New System.Drawing.Point(67, 43)
        Me.ObjectListCombo.Name = "ObjectListCombo"
        Me.ObjectListCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjectListCombo.Size = New System.Drawing.Size(225, 22)
        Me.ObjectListCombo.TabIndex = 24
        Me.ObjectListCombo.Text = "Combo1"
        '
        'LoadOneCheck
        '
        Me.LoadOneCheck.BackColor = System.Drawing.SystemColors.Control
        Me.LoadOneCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.LoadOneCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadOneCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LoadOneCheck.Location = New System.Drawing.Point(13, 16)
        Me.LoadOneCheck.Name = "LoadOneCheck"
        Me.LoadOneCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LoadOneCheck.Size = New System.Drawing.Size(185, 21)
        Me.LoadOneCheck.TabIndex = 23
        Me.LoadOneCheck.Text = "Only load data for this object"
        Me.LoadOneCheck.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.UpperID)
        Me.Frame3.Controls.Add(Me.LowerID)
        Me.Frame3.Controls.Add(Me.IDrange)
        Me.Frame3.Controls.Add(Me.Label4)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(4, 158)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(356, 72)
        Me.Frame3.TabIndex = 17
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "ID Filter"
        '
        'UpperID
        '
        Me.UpperID.AcceptsReturn = True
        Me.UpperID.BackColor = System.Drawing.SystemColors.Window
        Me.UpperID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpperID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpperID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UpperID.Location = New System.Drawing.Point(163, 39)
        Me.UpperID.MaxLength = 0
        Me.UpperID.Name = "UpperID"
        Me.UpperID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UpperID.Size = New System.Drawing.Size(65, 20)
        Me.UpperID.TabIndex = 20
        Me.UpperID.Text = "Text2"
        '
        'LowerID
        '
        Me.LowerID.AcceptsReturn = True
        Me.LowerID.BackColor = System.Drawing.SystemColors.Window
        Me.LowerID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LowerID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LowerID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LowerID.Location = New System.Drawing.Point(24, 39)
        Me.LowerID.MaxLength = 0
        Me.LowerID.Name = "LowerID"
        Me.LowerID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LowerID.Size = New System.Drawing.Size(73, 20)
        Me.LowerID.TabIndex = 19
        Me.LowerID.Text = "Text1"
        '
        'IDrange
        '
        Me.IDrange.BackColor = System.Drawing.SystemColors.Control
        Me.IDrange.Cursor = System.Windows.Forms.Cursors.Default
        Me.IDrange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IDrange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IDrange.Location = New System.Drawing.Point(8, 16)
        Me.IDrange.Name = "IDrange"
        Me.IDrange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IDrange.Size = New System.Drawing.Size(249, 17)
        Me.IDrange.TabIndex = 18
        Me.IDrange.Text = "Only load the IDs within this range:"
        Me.IDrange.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(103, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(41, 17)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "to"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(287, 452)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(73, 29)
        Me.Command2.TabIndex = 8
        Me.Command2.Text = "Exit"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(4, 452)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(65, 29)
        Me.Command1.TabIndex = 7
        Me.Command1.Text = "Begin"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'CommentFilter
        '
        Me.CommentFilter.AcceptsReturn = True
        Me.CommentFilter.BackColor = System.Drawing.SystemColors.Window
        Me.CommentFilter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CommentFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CommentFilter.Location = New System.Drawing.Point(9, 20)
        Me.CommentFilter.MaxLength = 0
        Me.CommentFilter.Name = "CommentFilter"
        Me.CommentFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommentFilter.Size = New System.Drawing.Size(225, 20)
        Me.CommentFilter.TabIndex = 14
        '
        'DateFilterBox
        '
        Me.DateFilterBox.Controls.Add(Me.TimePicker2)
        Me.DateFilterBox.Controls.Add(Me.TimePicker1)
        Me.DateFilterBox.Controls.Add(Me.Label2)
        Me.DateFilterBox.Controls.Add(Me.Label3)
        Me.DateFilterBox.Controls.Add(Me.Date2)
        Me.DateFilterBox.Controls.Add(Me.Date1)
        Me.DateFilterBox.Location = New System.Drawing.Point(7, 12)
        Me.DateFilterBox.Name = "DateFilterBox"
        Me.DateFilterBox.Size = New System.Drawing.Size(353, 79)
        Me.DateFilterBox.TabIndex = 23
        Me.DateFilterBox.TabStop = False
        Me.DateFilterBox.Text = "Date Range"
        '
        'TimePicker2
        '
        Me.TimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimePicker2.Location = New System.Drawing.Point(262, 54)
        Me.TimePicker2.Name = "TimePicker2"
        Me.TimePicker2.ShowUpDown = True
        Me.TimePicker2.Size = New System.Drawing.Size(84, 20)
        Me.TimePicker2.TabIndex = 8
        '
        'TimePicker1
        '
        Me.TimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.TimePicker1.Location = New System.Drawing.Point(262, 19)
        Me.TimePicker1.Name = "TimePicker1"
        Me.TimePicker1.ShowUpDown = True
        Me.TimePicker1.Size = New System.Drawing.Size(84, 20)
        Me.TimePicker1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "To"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 14)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "From"
        '
        'Date2
        '
        Me.Date2.Location = New System.Drawing.Point(44, 54)
        Me.Date2.Name = "Date2"
        Me.Date2.Size = New System.Drawing.Size(209, 20)
        Me.Date2.TabIndex = 2
        '
        'Date1
        '
        Me.Date1.Location = New System.Drawing.Point(45, 19)
        Me.Date1.Name = "Date1"
        Me.Date1.Size = New System.Drawing.Size(209, 20)
        Me.Date1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CommentFilter)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 97)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(353, 55)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Comment Filter (leave blank to see all in range)"
        '
        'Stattext
        '
        Me.Stattext.AutoSize = True
        Me.Stattext.Location = New System.Drawing.Point(75, 459)
        Me.Stattext.Name = "Stattext"
        Me.Stattext.Size = New System.Drawing.Size(39, 14)
        Me.Stattext.TabIndex = 25
        Me.Stattext.Text = "Label1"
        Me.Stattext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ParmValueBox
        '
        Me.ParmValueBox.Location = New System.Drawing.Point(237, 47)
        Me.ParmValueBox.Name = "ParmValueBox"
        Me.ParmValueBox.Size = New System.Drawing.Size(90, 20)
        Me.ParmValueBox.TabIndex = 11
        '
        'LogicCombo
        '
        Me.LogicCombo.FormattingEnabled = True
        Me.LogicCombo.Location = New System.Drawing.Point(169, 45)
        Me.LogicCombo.Name = "LogicCombo"
        Me.LogicCombo.Size = New System.Drawing.Size(59, 22)
        Me.LogicCombo.TabIndex = 10
        '
        'ParamFilterCheck
        '
        Me.ParamFilterCheck.AutoSize = True
        Me.ParamFilterCheck.Location = New System.Drawing.Point(10, 19)
        Me.ParamFilterCheck.Name = "ParamFilterCheck"
        Me.ParamFilterCheck.Size = New System.Drawing.Size(58, 18)
        Me.ParamFilterCheck.TabIndex = 8
        Me.ParamFilterCheck.Text = "Enable"
        Me.ParamFilterCheck.UseVisualStyleBackColor = True
        '
        'ParmNameCombo
        '
        Me.ParmNameCombo.FormattingEnabled = True
        Me.ParmNameCombo.Location = New System.Drawing.Point(28, 45)
        Me.ParmNameCombo.Name = "ParmNameCombo"
        Me.ParmNameCombo.Size = New System.Drawing.Size(116, 22)
        Me.ParmNameCombo.TabIndex = 9
        '
        'ParmGroupBox2
        '
        Me.ParmGroupBox2.Controls.Add(Me.ParmValueBox)
        Me.ParmGroupBox2.Controls.Add(Me.LogicCombo)
        Me.ParmGroupBox2.Controls.Add(Me.ParmNameCombo)
        Me.ParmGroupBox2.Controls.Add(Me.ParamFilterCheck)
        Me.ParmGroupBox2.Location = New System.Drawing.Point(4, 319)
        Me.ParmGroupBox2.Name = "ParmGroupBox2"
        Me.ParmGroupBox2.Size = New System.Drawing.Size(356, 74)
        Me.ParmGroupBox2.TabIndex = 26
        Me.ParmGroupBox2.TabStop = False
        Me.ParmGroupBox2.Text = "Parameter Filter"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GeoFilterCheck)
        Me.GroupBox2.Controls.Add(Me.FenceNameList)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 398)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(353, 45)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GeoFence Filter"
        '
        'GeoFilterCheck
        '
        Me.GeoFilterCheck.AutoSize = True
        Me.GeoFilterCheck.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GeoFilterCheck.Location = New System.Drawing.Point(17, 19)
        Me.GeoFilterCheck.Name = "GeoFilterCheck"
        Me.GeoFilterCheck.Size = New System.Drawing.Size(100, 18)
        Me.GeoFilterCheck.TabIndex = 8
        Me.GeoFilterCheck.Text = "Geofence Filter"
        Me.GeoFilterCheck.UseVisualStyleBackColor = True
        '
        'FenceNameList
        '
        Me.FenceNameList.FormattingEnabled = True
        Me.FenceNameList.Location = New System.Drawing.Point(143, 17)
        Me.FenceNameList.Name = "FenceNameList"
        Me.FenceNameList.Size = New System.Drawing.Size(200, 22)
        Me.FenceNameList.TabIndex = 6
        '
        'LoadLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(367, 484)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ParmGroupBox2)
        Me.Controls.Add(Me.Stattext)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DateFilterBox)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(383, 520)
        Me.MinimumSize = New System.Drawing.Size(383, 520)
        Me.Name = "LoadLog"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Replay Position Data from Log"
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.DateFilterBox.ResumeLayout(False)
        Me.DateFilterBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ParmGroupBox2.ResumeLayout(False)
        Me.ParmGroupBox2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents DateFilterBox As System.Windows.Forms.GroupBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Date2 As System.Windows.Forms.DateTimePicker
	Friend WithEvents Date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Stattext As System.Windows.Forms.Label
    Friend WithEvents ParmValueBox As System.Windows.Forms.TextBox
    Friend WithEvents LogicCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ParamFilterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ParmNameCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ParmGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FenceNameList As System.Windows.Forms.ComboBox
    Friend WithEvents GeoFilterCheck As System.Windows.Forms.CheckBox
#End Region
End Class
