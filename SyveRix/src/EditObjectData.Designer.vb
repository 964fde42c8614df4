<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class EditObjectData
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        'This call is required by the Windows Form Designer.
		InitializeComponent()
    End Sub
	
	'Form overrides dispose to clean up component list.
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
	Public WithEvents IDbox As System.Windows.Forms.MaskedTextBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents eo_bearing As System.Windows.Forms.Label
	Public WithEvents lbl_bearing As System.Windows.Forms.Label
	Public WithEvents lbl_rssi As System.Windows.Forms.Label
	Public WithEvents lbl_temperature As System.Windows.Forms.Label
	Public WithEvents eo_rssi As System.Windows.Forms.Label
	Public WithEvents eo_temperature As System.Windows.Forms.Label
	Public WithEvents eo_voltage As System.Windows.Forms.Label
	Public WithEvents lbl_voltage As System.Windows.Forms.Label
	Public WithEvents eo_utc As System.Windows.Forms.Label
	Public WithEvents eo_lastreport As System.Windows.Forms.Label
	Public WithEvents lbl_lastreport As System.Windows.Forms.Label
	Public WithEvents eo_altitude As System.Windows.Forms.Label
	Public WithEvents eo_speed As System.Windows.Forms.Label
	Public WithEvents EO_heading As System.Windows.Forms.Label
	Public WithEvents lbl_altitude As System.Windows.Forms.Label
	Public WithEvents lbl_speed As System.Windows.Forms.Label
	Public WithEvents lbl_heading As System.Windows.Forms.Label
	Public WithEvents eo_lat As System.Windows.Forms.Label
	Public WithEvents lbl_location As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents IconDropDown As System.Windows.Forms.ComboBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents LoggedCheck As System.Windows.Forms.CheckBox
	Public WithEvents DisplayedCheck As System.Windows.Forms.CheckBox
	Public WithEvents EnabledCheck As System.Windows.Forms.CheckBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents AddButton As System.Windows.Forms.Button
	Public WithEvents DelButton As System.Windows.Forms.Button
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Command5 As System.Windows.Forms.Button
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _ObjectField_1 As System.Windows.Forms.TextBox
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents ObjectField As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditObjectData))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._ObjectField_1 = New System.Windows.Forms.TextBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.IDbox = New System.Windows.Forms.MaskedTextBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.eo_lon = New System.Windows.Forms.Label
        Me.eo_bearing = New System.Windows.Forms.Label
        Me.lbl_bearing = New System.Windows.Forms.Label
        Me.lbl_rssi = New System.Windows.Forms.Label
        Me.lbl_temperature = New System.Windows.Forms.Label
        Me.eo_rssi = New System.Windows.Forms.Label
        Me.eo_temperature = New System.Windows.Forms.Label
        Me.eo_voltage = New System.Windows.Forms.Label
        Me.lbl_voltage = New System.Windows.Forms.Label
        Me.eo_utc = New System.Windows.Forms.Label
        Me.eo_lastreport = New System.Windows.Forms.Label
        Me.lbl_lastreport = New System.Windows.Forms.Label
        Me.eo_altitude = New System.Windows.Forms.Label
        Me.eo_speed = New System.Windows.Forms.Label
        Me.EO_heading = New System.Windows.Forms.Label
        Me.lbl_altitude = New System.Windows.Forms.Label
        Me.lbl_speed = New System.Windows.Forms.Label
        Me.lbl_heading = New System.Windows.Forms.Label
        Me.eo_lat = New System.Windows.Forms.Label
        Me.lbl_location = New System.Windows.Forms.Label
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.RotateIconCheck = New System.Windows.Forms.CheckBox
        Me.SelectedColor = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.IconDropDown = New System.Windows.Forms.ComboBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.TrackDotsCheck = New System.Windows.Forms.CheckBox
        Me.LoggedCheck = New System.Windows.Forms.CheckBox
        Me.DisplayedCheck = New System.Windows.Forms.CheckBox
        Me.EnabledCheck = New System.Windows.Forms.CheckBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.AddButton = New System.Windows.Forms.Button
        Me.DelButton = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command5 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ObjectField = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.UserGroupCombo = New System.Windows.Forms.ComboBox
        Me.InputBitsUsed = New System.Windows.Forms.CheckedListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Label3 = New System.Windows.Forms.Label
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectField, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        '_ObjectField_1
        '
        Me._ObjectField_1.AcceptsReturn = True
        Me._ObjectField_1.BackColor = System.Drawing.SystemColors.Window
        Me._ObjectField_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._ObjectField_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ObjectField_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjectField.SetIndex(Me._ObjectField_1, CType(1, Short))
        Me._ObjectField_1.Location = New System.Drawing.Point(271, 22)
        Me._ObjectField_1.MaxLength = 0
        Me._ObjectField_1.Name = "_ObjectField_1"
        Me._ObjectField_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ObjectField_1.Size = New System.Drawing.Size(181, 22)
        Me._ObjectField_1.TabIndex = 0
        Me._ObjectField_1.Text = "Text1"
        Me.ToolTip1.SetToolTip(Me._ObjectField_1, "The name chosen for this object")
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.IDbox)
        Me.Frame6.Controls.Add(Me.Command1)
        Me.Frame6.Controls.Add(Me.Command2)
        Me.Frame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(4, 8)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(225, 65)
        Me.Frame6.TabIndex = 40
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "ID"
        '
        'IDbox
        '
        Me.IDbox.AllowPromptAsInput = False
        Me.IDbox.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IDbox.Location = New System.Drawing.Point(72, 16)
        Me.IDbox.Name = "IDbox"
        Me.IDbox.Size = New System.Drawing.Size(85, 26)
        Me.IDbox.TabIndex = 44
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(12, 16)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(57, 25)
        Me.Command1.TabIndex = 42
        Me.Command1.Text = "< Prev"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(164, 16)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(49, 25)
        Me.Command2.TabIndex = 41
        Me.Command2.Text = "Next >"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.eo_lon)
        Me.Frame5.Controls.Add(Me.eo_bearing)
        Me.Frame5.Controls.Add(Me.lbl_bearing)
        Me.Frame5.Controls.Add(Me.lbl_rssi)
        Me.Frame5.Controls.Add(Me.lbl_temperature)
        Me.Frame5.Controls.Add(Me.eo_rssi)
        Me.Frame5.Controls.Add(Me.eo_temperature)
        Me.Frame5.Controls.Add(Me.eo_voltage)
        Me.Frame5.Controls.Add(Me.lbl_voltage)
        Me.Frame5.Controls.Add(Me.eo_utc)
        Me.Frame5.Controls.Add(Me.eo_lastreport)
        Me.Frame5.Controls.Add(Me.lbl_lastreport)
        Me.Frame5.Controls.Add(Me.eo_altitude)
        Me.Frame5.Controls.Add(Me.eo_speed)
        Me.Frame5.Controls.Add(Me.EO_heading)
        Me.Frame5.Controls.Add(Me.lbl_altitude)
        Me.Frame5.Controls.Add(Me.lbl_speed)
        Me.Frame5.Controls.Add(Me.lbl_heading)
        Me.Frame5.Controls.Add(Me.eo_lat)
        Me.Frame5.Controls.Add(Me.lbl_location)
        Me.Frame5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(245, 120)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(241, 169)
        Me.Frame5.TabIndex = 20
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Last Reported Information"
        '
        'eo_lon
        '
        Me.eo_lon.BackColor = System.Drawing.SystemColors.Control
        Me.eo_lon.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_lon.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_lon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_lon.Location = New System.Drawing.Point(80, 61)
        Me.eo_lon.Name = "eo_lon"
        Me.eo_lon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_lon.Size = New System.Drawing.Size(161, 13)
        Me.eo_lon.TabIndex = 40
        Me.eo_lon.Text = "Location:"
        '
        'eo_bearing
        '
        Me.eo_bearing.BackColor = System.Drawing.SystemColors.Control
        Me.eo_bearing.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_bearing.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_bearing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_bearing.Location = New System.Drawing.Point(100, 155)
        Me.eo_bearing.Name = "eo_bearing"
        Me.eo_bearing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_bearing.Size = New System.Drawing.Size(77, 14)
        Me.eo_bearing.TabIndex = 39
        Me.eo_bearing.Text = "00"
        '
        'lbl_bearing
        '
        Me.lbl_bearing.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_bearing.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_bearing.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_bearing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_bearing.Location = New System.Drawing.Point(23, 156)
        Me.lbl_bearing.Name = "lbl_bearing"
        Me.lbl_bearing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_bearing.Size = New System.Drawing.Size(61, 13)
        Me.lbl_bearing.TabIndex = 38
        Me.lbl_bearing.Text = "Bearing:"
        Me.lbl_bearing.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_rssi
        '
        Me.lbl_rssi.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_rssi.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_rssi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_rssi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_rssi.Location = New System.Drawing.Point(23, 136)
        Me.lbl_rssi.Name = "lbl_rssi"
        Me.lbl_rssi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_rssi.Size = New System.Drawing.Size(61, 13)
        Me.lbl_rssi.TabIndex = 37
        Me.lbl_rssi.Text = "RSSI:"
        Me.lbl_rssi.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_temperature
        '
        Me.lbl_temperature.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_temperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_temperature.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_temperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_temperature.Location = New System.Drawing.Point(3, 124)
        Me.lbl_temperature.Name = "lbl_temperature"
        Me.lbl_temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_temperature.Size = New System.Drawing.Size(81, 12)
        Me.lbl_temperature.TabIndex = 36
        Me.lbl_temperature.Text = "Temperature:"
        Me.lbl_temperature.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'eo_rssi
        '
        Me.eo_rssi.BackColor = System.Drawing.SystemColors.Control
        Me.eo_rssi.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_rssi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_rssi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_rssi.Location = New System.Drawing.Point(100, 135)
        Me.eo_rssi.Name = "eo_rssi"
        Me.eo_rssi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_rssi.Size = New System.Drawing.Size(105, 13)
        Me.eo_rssi.TabIndex = 35
        Me.eo_rssi.Text = "00"
        '
        'eo_temperature
        '
        Me.eo_temperature.BackColor = System.Drawing.SystemColors.Control
        Me.eo_temperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_temperature.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_temperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_temperature.Location = New System.Drawing.Point(100, 123)
        Me.eo_temperature.Name = "eo_temperature"
        Me.eo_temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_temperature.Size = New System.Drawing.Size(105, 13)
        Me.eo_temperature.TabIndex = 34
        Me.eo_temperature.Text = "00"
        '
        'eo_voltage
        '
        Me.eo_voltage.BackColor = System.Drawing.SystemColors.Control
        Me.eo_voltage.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_voltage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_voltage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_voltage.Location = New System.Drawing.Point(100, 111)
        Me.eo_voltage.Name = "eo_voltage"
        Me.eo_voltage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_voltage.Size = New System.Drawing.Size(105, 13)
        Me.eo_voltage.TabIndex = 33
        Me.eo_voltage.Text = "00"
        '
        'lbl_voltage
        '
        Me.lbl_voltage.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_voltage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_voltage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_voltage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_voltage.Location = New System.Drawing.Point(23, 112)
        Me.lbl_voltage.Name = "lbl_voltage"
        Me.lbl_voltage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_voltage.Size = New System.Drawing.Size(61, 13)
        Me.lbl_voltage.TabIndex = 32
        Me.lbl_voltage.Text = "Voltaqe:"
        Me.lbl_voltage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'eo_utc
        '
        Me.eo_utc.BackColor = System.Drawing.SystemColors.Control
        Me.eo_utc.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_utc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_utc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_utc.Location = New System.Drawing.Point(100, 32)
        Me.eo_utc.Name = "eo_utc"
        Me.eo_utc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_utc.Size = New System.Drawing.Size(93, 13)
        Me.eo_utc.TabIndex = 31
        Me.eo_utc.Text = "UTC"
        '
        'eo_lastreport
        '
        Me.eo_lastreport.BackColor = System.Drawing.SystemColors.Control
        Me.eo_lastreport.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_lastreport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_lastreport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_lastreport.Location = New System.Drawing.Point(100, 20)
        Me.eo_lastreport.Name = "eo_lastreport"
        Me.eo_lastreport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_lastreport.Size = New System.Drawing.Size(137, 13)
        Me.eo_lastreport.TabIndex = 30
        Me.eo_lastreport.Text = "time on date"
        '
        'lbl_lastreport
        '
        Me.lbl_lastreport.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_lastreport.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_lastreport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_lastreport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_lastreport.Location = New System.Drawing.Point(8, 20)
        Me.lbl_lastreport.Name = "lbl_lastreport"
        Me.lbl_lastreport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_lastreport.Size = New System.Drawing.Size(85, 13)
        Me.lbl_lastreport.TabIndex = 29
        Me.lbl_lastreport.Text = "Last reception at:"
        Me.lbl_lastreport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'eo_altitude
        '
        Me.eo_altitude.BackColor = System.Drawing.SystemColors.Control
        Me.eo_altitude.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_altitude.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_altitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_altitude.Location = New System.Drawing.Point(100, 98)
        Me.eo_altitude.Name = "eo_altitude"
        Me.eo_altitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_altitude.Size = New System.Drawing.Size(105, 13)
        Me.eo_altitude.TabIndex = 28
        Me.eo_altitude.Text = "00"
        '
        'eo_speed
        '
        Me.eo_speed.BackColor = System.Drawing.SystemColors.Control
        Me.eo_speed.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_speed.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_speed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_speed.Location = New System.Drawing.Point(100, 86)
        Me.eo_speed.Name = "eo_speed"
        Me.eo_speed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_speed.Size = New System.Drawing.Size(105, 13)
        Me.eo_speed.TabIndex = 27
        Me.eo_speed.Text = "00"
        '
        'EO_heading
        '
        Me.EO_heading.BackColor = System.Drawing.SystemColors.Control
        Me.EO_heading.Cursor = System.Windows.Forms.Cursors.Default
        Me.EO_heading.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EO_heading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EO_heading.Location = New System.Drawing.Point(100, 74)
        Me.EO_heading.Name = "EO_heading"
        Me.EO_heading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EO_heading.Size = New System.Drawing.Size(105, 13)
        Me.EO_heading.TabIndex = 26
        Me.EO_heading.Text = "00"
        '
        'lbl_altitude
        '
        Me.lbl_altitude.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_altitude.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_altitude.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_altitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_altitude.Location = New System.Drawing.Point(23, 99)
        Me.lbl_altitude.Name = "lbl_altitude"
        Me.lbl_altitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_altitude.Size = New System.Drawing.Size(61, 13)
        Me.lbl_altitude.TabIndex = 25
        Me.lbl_altitude.Text = "Altitude:"
        Me.lbl_altitude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_speed
        '
        Me.lbl_speed.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_speed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_speed.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_speed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_speed.Location = New System.Drawing.Point(23, 87)
        Me.lbl_speed.Name = "lbl_speed"
        Me.lbl_speed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_speed.Size = New System.Drawing.Size(61, 13)
        Me.lbl_speed.TabIndex = 24
        Me.lbl_speed.Text = "Velocity:"
        Me.lbl_speed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_heading
        '
        Me.lbl_heading.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_heading.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_heading.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_heading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_heading.Location = New System.Drawing.Point(23, 75)
        Me.lbl_heading.Name = "lbl_heading"
        Me.lbl_heading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_heading.Size = New System.Drawing.Size(61, 13)
        Me.lbl_heading.TabIndex = 23
        Me.lbl_heading.Text = "Heading:"
        Me.lbl_heading.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'eo_lat
        '
        Me.eo_lat.BackColor = System.Drawing.SystemColors.Control
        Me.eo_lat.Cursor = System.Windows.Forms.Cursors.Default
        Me.eo_lat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eo_lat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.eo_lat.Location = New System.Drawing.Point(80, 48)
        Me.eo_lat.Name = "eo_lat"
        Me.eo_lat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.eo_lat.Size = New System.Drawing.Size(161, 13)
        Me.eo_lat.TabIndex = 22
        Me.eo_lat.Text = "Location:"
        '
        'lbl_location
        '
        Me.lbl_location.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_location.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_location.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_location.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_location.Location = New System.Drawing.Point(12, 48)
        Me.lbl_location.Name = "lbl_location"
        Me.lbl_location.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_location.Size = New System.Drawing.Size(61, 13)
        Me.lbl_location.TabIndex = 21
        Me.lbl_location.Text = "Location:"
        Me.lbl_location.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.RotateIconCheck)
        Me.Frame4.Controls.Add(Me.SelectedColor)
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.Controls.Add(Me.IconDropDown)
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(1, 200)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(225, 121)
        Me.Frame4.TabIndex = 13
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Icon for this object"
        '
        'RotateIconCheck
        '
        Me.RotateIconCheck.AutoSize = True
        Me.RotateIconCheck.Location = New System.Drawing.Point(16, 54)
        Me.RotateIconCheck.Name = "RotateIconCheck"
        Me.RotateIconCheck.Size = New System.Drawing.Size(182, 18)
        Me.RotateIconCheck.TabIndex = 19
        Me.RotateIconCheck.Text = "Rotate Icon in Direction of Travel"
        Me.RotateIconCheck.UseVisualStyleBackColor = True
        '
        'SelectedColor
        '
        Me.SelectedColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.SelectedColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.SelectedColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectedColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectedColor.Location = New System.Drawing.Point(147, 88)
        Me.SelectedColor.Name = "SelectedColor"
        Me.SelectedColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SelectedColor.Size = New System.Drawing.Size(17, 17)
        Me.SelectedColor.TabIndex = 18
        Me.SelectedColor.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 14)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Color of Track Dot"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IconDropDown
        '
        Me.IconDropDown.BackColor = System.Drawing.SystemColors.Window
        Me.IconDropDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.IconDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IconDropDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IconDropDown.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IconDropDown.Location = New System.Drawing.Point(12, 24)
        Me.IconDropDown.Name = "IconDropDown"
        Me.IconDropDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IconDropDown.Size = New System.Drawing.Size(197, 22)
        Me.IconDropDown.TabIndex = 14
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.TrackDotsCheck)
        Me.Frame2.Controls.Add(Me.LoggedCheck)
        Me.Frame2.Controls.Add(Me.DisplayedCheck)
        Me.Frame2.Controls.Add(Me.EnabledCheck)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 81)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(225, 113)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        '
        'TrackDotsCheck
        '
        Me.TrackDotsCheck.AutoSize = True
        Me.TrackDotsCheck.Location = New System.Drawing.Point(12, 87)
        Me.TrackDotsCheck.Name = "TrackDotsCheck"
        Me.TrackDotsCheck.Size = New System.Drawing.Size(160, 18)
        Me.TrackDotsCheck.TabIndex = 11
        Me.TrackDotsCheck.Text = "Place Track Dots along path"
        Me.TrackDotsCheck.UseVisualStyleBackColor = True
        '
        'LoggedCheck
        '
        Me.LoggedCheck.BackColor = System.Drawing.SystemColors.Control
        Me.LoggedCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.LoggedCheck.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoggedCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LoggedCheck.Location = New System.Drawing.Point(12, 61)
        Me.LoggedCheck.Name = "LoggedCheck"
        Me.LoggedCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LoggedCheck.Size = New System.Drawing.Size(189, 21)
        Me.LoggedCheck.TabIndex = 10
        Me.LoggedCheck.Text = "Store reports to the LOG table"
        Me.LoggedCheck.UseVisualStyleBackColor = False
        '
        'DisplayedCheck
        '
        Me.DisplayedCheck.BackColor = System.Drawing.SystemColors.Control
        Me.DisplayedCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.DisplayedCheck.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayedCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DisplayedCheck.Location = New System.Drawing.Point(12, 35)
        Me.DisplayedCheck.Name = "DisplayedCheck"
        Me.DisplayedCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DisplayedCheck.Size = New System.Drawing.Size(149, 21)
        Me.DisplayedCheck.TabIndex = 5
        Me.DisplayedCheck.Text = "Displayed on Map"
        Me.DisplayedCheck.UseVisualStyleBackColor = False
        '
        'EnabledCheck
        '
        Me.EnabledCheck.BackColor = System.Drawing.SystemColors.Control
        Me.EnabledCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.EnabledCheck.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnabledCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EnabledCheck.Location = New System.Drawing.Point(12, 10)
        Me.EnabledCheck.Name = "EnabledCheck"
        Me.EnabledCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EnabledCheck.Size = New System.Drawing.Size(165, 21)
        Me.EnabledCheck.TabIndex = 4
        Me.EnabledCheck.Text = "Enabled"
        Me.EnabledCheck.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.AddButton)
        Me.Frame1.Controls.Add(Me.DelButton)
        Me.Frame1.Controls.Add(Me.Command3)
        Me.Frame1.Controls.Add(Me.Command5)
        Me.Frame1.Controls.Add(Me.Command4)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(1, 388)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(481, 49)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        '
        'AddButton
        '
        Me.AddButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddButton.Location = New System.Drawing.Point(300, 12)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddButton.Size = New System.Drawing.Size(81, 29)
        Me.AddButton.TabIndex = 12
        Me.AddButton.Text = "Add New"
        Me.AddButton.UseVisualStyleBackColor = False
        '
        'DelButton
        '
        Me.DelButton.BackColor = System.Drawing.SystemColors.Control
        Me.DelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DelButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DelButton.Location = New System.Drawing.Point(232, 12)
        Me.DelButton.Name = "DelButton"
        Me.DelButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DelButton.Size = New System.Drawing.Size(57, 29)
        Me.DelButton.TabIndex = 11
        Me.DelButton.Text = "Delete"
        Me.DelButton.UseVisualStyleBackColor = False
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(75, 12)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(57, 29)
        Me.Command3.TabIndex = 8
        Me.Command3.Text = "Save"
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Command5
        '
        Me.Command5.BackColor = System.Drawing.SystemColors.Control
        Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command5.Location = New System.Drawing.Point(8, 12)
        Me.Command5.Name = "Command5"
        Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command5.Size = New System.Drawing.Size(61, 29)
        Me.Command5.TabIndex = 7
        Me.Command5.Text = "Exit"
        Me.Command5.UseVisualStyleBackColor = False
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.Control
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Location = New System.Drawing.Point(388, 12)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(85, 29)
        Me.Command4.TabIndex = 6
        Me.Command4.Text = "Quit - No Save"
        Me.Command4.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UserGroupCombo)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(245, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 66)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "User Group"
        '
        'UserGroupCombo
        '
        Me.UserGroupCombo.FormattingEnabled = True
        Me.UserGroupCombo.Location = New System.Drawing.Point(15, 25)
        Me.UserGroupCombo.Name = "UserGroupCombo"
        Me.UserGroupCombo.Size = New System.Drawing.Size(216, 22)
        Me.UserGroupCombo.TabIndex = 0
        '
        'InputBitsUsed
        '
        Me.InputBitsUsed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InputBitsUsed.FormattingEnabled = True
        Me.InputBitsUsed.Location = New System.Drawing.Point(3, 16)
        Me.InputBitsUsed.Name = "InputBitsUsed"
        Me.InputBitsUsed.Size = New System.Drawing.Size(234, 64)
        Me.InputBitsUsed.TabIndex = 42
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.InputBitsUsed)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(245, 301)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 93)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Digital Input Bits Used"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(345, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 16)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Name"
        '
        'EditObjectData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(488, 438)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me._ObjectField_1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "EditObjectData"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Edit Object Information"
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectField, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UserGroupCombo As System.Windows.Forms.ComboBox
    Friend WithEvents InputBitsUsed As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents SelectedColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents TrackDotsCheck As System.Windows.Forms.CheckBox
    Public WithEvents eo_lon As System.Windows.Forms.Label
    Friend WithEvents RotateIconCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
#End Region 
End Class
