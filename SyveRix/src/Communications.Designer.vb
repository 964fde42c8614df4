Partial Class Communications
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Communications))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PortNum2 = New System.Windows.Forms.TextBox
        Me.PortNum1 = New System.Windows.Forms.TextBox
        Me.ComTabs = New System.Windows.Forms.TabControl
        Me._CommTab_TabPage0 = New System.Windows.Forms.TabPage
        Me.EnabledCheck1 = New System.Windows.Forms.CheckBox
        Me.DeviceGroup1 = New System.Windows.Forms.GroupBox
        Me.DeviceList1 = New System.Windows.Forms.ComboBox
        Me.NetFrame1 = New System.Windows.Forms.GroupBox
        Me.IPlistLabel = New System.Windows.Forms.Label
        Me.MyIPcombo = New System.Windows.Forms.ComboBox
        Me.RemotePortLabel = New System.Windows.Forms.Label
        Me.RemotePort = New System.Windows.Forms.TextBox
        Me.ListenerButton1 = New System.Windows.Forms.RadioButton
        Me.ServerButton1 = New System.Windows.Forms.RadioButton
        Me.IPaddrLabel1 = New System.Windows.Forms.Label
        Me.IPBox1 = New System.Windows.Forms.TextBox
        Me.WinSockCheck1 = New System.Windows.Forms.CheckBox
        Me.PortNumLabel1 = New System.Windows.Forms.Label
        Me.SerFrame1 = New System.Windows.Forms.GroupBox
        Me.UseSerialCom1 = New System.Windows.Forms.CheckBox
        Me.COMcombo1 = New System.Windows.Forms.ComboBox
        Me.ComPortLabel1 = New System.Windows.Forms.Label
        Me.GPSframe1 = New System.Windows.Forms.GroupBox
        Me.IgnoreBut1 = New System.Windows.Forms.RadioButton
        Me.MyGPSbutton1 = New System.Windows.Forms.RadioButton
        Me.ObjButton1 = New System.Windows.Forms.RadioButton
        Me._CommTab_TabPage1 = New System.Windows.Forms.TabPage
        Me.EnabledCheck2 = New System.Windows.Forms.CheckBox
        Me.SerFrame2 = New System.Windows.Forms.GroupBox
        Me.COMcombo2 = New System.Windows.Forms.ComboBox
        Me.UseSerialCom2 = New System.Windows.Forms.CheckBox
        Me.ComPortLabel2 = New System.Windows.Forms.Label
        Me.GPSFrame2 = New System.Windows.Forms.GroupBox
        Me.MyGPSbutton2 = New System.Windows.Forms.RadioButton
        Me.IgnoreBut2 = New System.Windows.Forms.RadioButton
        Me.ObjButton2 = New System.Windows.Forms.RadioButton
        Me.NetFrame2 = New System.Windows.Forms.GroupBox
        Me.WinSockCheck2 = New System.Windows.Forms.CheckBox
        Me.PortNumLabel2 = New System.Windows.Forms.Label
        Me.DeviceGroup2 = New System.Windows.Forms.GroupBox
        Me.DeviceList2 = New System.Windows.Forms.ComboBox
        Me._CommTab_TabPage2 = New System.Windows.Forms.TabPage
        Me.EnabledCheck3 = New System.Windows.Forms.CheckBox
        Me.SerFrame3 = New System.Windows.Forms.GroupBox
        Me.UseSerialCom3 = New System.Windows.Forms.CheckBox
        Me.COMcombo3 = New System.Windows.Forms.ComboBox
        Me.ComPortLabel3 = New System.Windows.Forms.Label
        Me.NetFrame3 = New System.Windows.Forms.GroupBox
        Me.PortNum3 = New System.Windows.Forms.TextBox
        Me.WinSockCheck3 = New System.Windows.Forms.CheckBox
        Me.PortNumLabel3 = New System.Windows.Forms.Label
        Me.DeviceGroup3 = New System.Windows.Forms.GroupBox
        Me.DeviceList3 = New System.Windows.Forms.ComboBox
        Me.GPSframe3 = New System.Windows.Forms.GroupBox
        Me.MyGPSbutton3 = New System.Windows.Forms.RadioButton
        Me.IgnoreBut3 = New System.Windows.Forms.RadioButton
        Me.ObjButton3 = New System.Windows.Forms.RadioButton
        Me._CommTab_TabPage3 = New System.Windows.Forms.TabPage
        Me.EnabledCheck4 = New System.Windows.Forms.CheckBox
        Me.DeviceGroup4 = New System.Windows.Forms.GroupBox
        Me.DeviceList4 = New System.Windows.Forms.ComboBox
        Me.SerFrame4 = New System.Windows.Forms.GroupBox
        Me.UseSerialCom4 = New System.Windows.Forms.CheckBox
        Me.COMcombo4 = New System.Windows.Forms.ComboBox
        Me.ComPortLabel4 = New System.Windows.Forms.Label
        Me.NetFrame4 = New System.Windows.Forms.GroupBox
        Me.PortNum4 = New System.Windows.Forms.TextBox
        Me.WinSockCheck4 = New System.Windows.Forms.CheckBox
        Me.PortNumLabel4 = New System.Windows.Forms.Label
        Me.GPSframe4 = New System.Windows.Forms.GroupBox
        Me.MyGPSbutton4 = New System.Windows.Forms.RadioButton
        Me.IgnoreBut4 = New System.Windows.Forms.RadioButton
        Me.ObjButton4 = New System.Windows.Forms.RadioButton
        Me._CommTab_TabPage4 = New System.Windows.Forms.TabPage
        Me.EnabledCheck5 = New System.Windows.Forms.CheckBox
        Me.DeviceGroup5 = New System.Windows.Forms.GroupBox
        Me.DeviceList5 = New System.Windows.Forms.ComboBox
        Me.SerFrame5 = New System.Windows.Forms.GroupBox
        Me.UseSerialCom5 = New System.Windows.Forms.CheckBox
        Me.COMcombo5 = New System.Windows.Forms.ComboBox
        Me.ComPortLabel5 = New System.Windows.Forms.Label
        Me.NetFrame5 = New System.Windows.Forms.GroupBox
        Me.PortNum5 = New System.Windows.Forms.TextBox
        Me.WinSockCheck5 = New System.Windows.Forms.CheckBox
        Me.PortNumLabel5 = New System.Windows.Forms.Label
        Me.GPSframe5 = New System.Windows.Forms.GroupBox
        Me.MyGPSbutton5 = New System.Windows.Forms.RadioButton
        Me.IgnoreBut5 = New System.Windows.Forms.RadioButton
        Me.ObjButton5 = New System.Windows.Forms.RadioButton
        Me._CommTab_TabPage5 = New System.Windows.Forms.TabPage
        Me.EnabledCheck6 = New System.Windows.Forms.CheckBox
        Me.DeviceGroup6 = New System.Windows.Forms.GroupBox
        Me.DeviceList6 = New System.Windows.Forms.ComboBox
        Me.SerFrame6 = New System.Windows.Forms.GroupBox
        Me.UseSerialCom6 = New System.Windows.Forms.CheckBox
        Me.COMcombo6 = New System.Windows.Forms.ComboBox
        Me.ComPortLabel6 = New System.Windows.Forms.Label
        Me.NetFrame6 = New System.Windows.Forms.GroupBox
        Me.PortNum6 = New System.Windows.Forms.TextBox
        Me.WinSockCheck6 = New System.Windows.Forms.CheckBox
        Me.PortNumLabel6 = New System.Windows.Forms.Label
        Me.GPSframe6 = New System.Windows.Forms.GroupBox
        Me.MyGPSbutton6 = New System.Windows.Forms.RadioButton
        Me.ObjButton6 = New System.Windows.Forms.RadioButton
        Me.IgnoreBut6 = New System.Windows.Forms.RadioButton
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.ComTabs.SuspendLayout()
        Me._CommTab_TabPage0.SuspendLayout()
        Me.DeviceGroup1.SuspendLayout()
        Me.NetFrame1.SuspendLayout()
        Me.SerFrame1.SuspendLayout()
        Me.GPSframe1.SuspendLayout()
        Me._CommTab_TabPage1.SuspendLayout()
        Me.SerFrame2.SuspendLayout()
        Me.GPSFrame2.SuspendLayout()
        Me.NetFrame2.SuspendLayout()
        Me.DeviceGroup2.SuspendLayout()
        Me._CommTab_TabPage2.SuspendLayout()
        Me.SerFrame3.SuspendLayout()
        Me.NetFrame3.SuspendLayout()
        Me.DeviceGroup3.SuspendLayout()
        Me.GPSframe3.SuspendLayout()
        Me._CommTab_TabPage3.SuspendLayout()
        Me.DeviceGroup4.SuspendLayout()
        Me.SerFrame4.SuspendLayout()
        Me.NetFrame4.SuspendLayout()
        Me.GPSframe4.SuspendLayout()
        Me._CommTab_TabPage4.SuspendLayout()
        Me.DeviceGroup5.SuspendLayout()
        Me.SerFrame5.SuspendLayout()
        Me.NetFrame5.SuspendLayout()
        Me.GPSframe5.SuspendLayout()
        Me._CommTab_TabPage5.SuspendLayout()
        Me.DeviceGroup6.SuspendLayout()
        Me.SerFrame6.SuspendLayout()
        Me.NetFrame6.SuspendLayout()
        Me.GPSframe6.SuspendLayout()
        Me.SuspendLayout()
        '
        'PortNum2
        '
        Me.PortNum2.AcceptsReturn = True
        Me.PortNum2.BackColor = System.Drawing.SystemColors.Window
        Me.PortNum2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PortNum2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNum2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PortNum2.Location = New System.Drawing.Point(224, 56)
        Me.PortNum2.MaxLength = 0
        Me.PortNum2.Name = "PortNum2"
        Me.PortNum2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNum2.Size = New System.Drawing.Size(65, 20)
        Me.PortNum2.TabIndex = 51
        Me.PortNum2.Text = "Text1"
        Me.PortNum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.PortNum2, "Recommended port 53886")
        '
        'PortNum1
        '
        Me.PortNum1.AcceptsReturn = True
        Me.PortNum1.BackColor = System.Drawing.SystemColors.Window
        Me.PortNum1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PortNum1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNum1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PortNum1.Location = New System.Drawing.Point(23, 96)
        Me.PortNum1.MaxLength = 0
        Me.PortNum1.Name = "PortNum1"
        Me.PortNum1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNum1.Size = New System.Drawing.Size(73, 20)
        Me.PortNum1.TabIndex = 63
        Me.PortNum1.Text = "Text1"
        Me.PortNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.PortNum1, "Recommended port 53885")
        '
        'ComTabs
        '
        Me.ComTabs.Controls.Add(Me._CommTab_TabPage0)
        Me.ComTabs.Controls.Add(Me._CommTab_TabPage1)
        Me.ComTabs.Controls.Add(Me._CommTab_TabPage2)
        Me.ComTabs.Controls.Add(Me._CommTab_TabPage3)
        Me.ComTabs.Controls.Add(Me._CommTab_TabPage4)
        Me.ComTabs.Controls.Add(Me._CommTab_TabPage5)
        Me.ComTabs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComTabs.ItemSize = New System.Drawing.Size(42, 18)
        Me.ComTabs.Location = New System.Drawing.Point(4, 5)
        Me.ComTabs.MaximumSize = New System.Drawing.Size(326, 360)
        Me.ComTabs.MinimumSize = New System.Drawing.Size(326, 320)
        Me.ComTabs.Name = "ComTabs"
        Me.ComTabs.SelectedIndex = 1
        Me.ComTabs.Size = New System.Drawing.Size(326, 357)
        Me.ComTabs.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ComTabs, "Recommended port 53885-53890")
        '
        '_CommTab_TabPage0
        '
        Me._CommTab_TabPage0.Controls.Add(Me.EnabledCheck1)
        Me._CommTab_TabPage0.Controls.Add(Me.DeviceGroup1)
        Me._CommTab_TabPage0.Controls.Add(Me.NetFrame1)
        Me._CommTab_TabPage0.Controls.Add(Me.SerFrame1)
        Me._CommTab_TabPage0.Controls.Add(Me.GPSframe1)
        Me._CommTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._CommTab_TabPage0.Name = "_CommTab_TabPage0"
        Me._CommTab_TabPage0.Size = New System.Drawing.Size(318, 331)
        Me._CommTab_TabPage0.TabIndex = 0
        Me._CommTab_TabPage0.Text = "Chan 1"
        '
        'EnabledCheck1
        '
        Me.EnabledCheck1.AutoSize = True
        Me.EnabledCheck1.Location = New System.Drawing.Point(24, 22)
        Me.EnabledCheck1.Name = "EnabledCheck1"
        Me.EnabledCheck1.Size = New System.Drawing.Size(81, 18)
        Me.EnabledCheck1.TabIndex = 114
        Me.EnabledCheck1.Text = "CheckBox1"
        Me.EnabledCheck1.UseVisualStyleBackColor = True
        '
        'DeviceGroup1
        '
        Me.DeviceGroup1.BackColor = System.Drawing.SystemColors.Control
        Me.DeviceGroup1.Controls.Add(Me.DeviceList1)
        Me.DeviceGroup1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceGroup1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeviceGroup1.Location = New System.Drawing.Point(9, 239)
        Me.DeviceGroup1.Name = "DeviceGroup1"
        Me.DeviceGroup1.Padding = New System.Windows.Forms.Padding(0)
        Me.DeviceGroup1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceGroup1.Size = New System.Drawing.Size(297, 41)
        Me.DeviceGroup1.TabIndex = 66
        Me.DeviceGroup1.TabStop = False
        Me.DeviceGroup1.Text = "Device"
        '
        'DeviceList1
        '
        Me.DeviceList1.BackColor = System.Drawing.SystemColors.Window
        Me.DeviceList1.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeviceList1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DeviceList1.Location = New System.Drawing.Point(8, 12)
        Me.DeviceList1.Name = "DeviceList1"
        Me.DeviceList1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceList1.Size = New System.Drawing.Size(193, 22)
        Me.DeviceList1.TabIndex = 67
        Me.DeviceList1.Text = "Combo1"
        '
        'NetFrame1
        '
        Me.NetFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.NetFrame1.Controls.Add(Me.IPlistLabel)
        Me.NetFrame1.Controls.Add(Me.MyIPcombo)
        Me.NetFrame1.Controls.Add(Me.RemotePortLabel)
        Me.NetFrame1.Controls.Add(Me.RemotePort)
        Me.NetFrame1.Controls.Add(Me.ListenerButton1)
        Me.NetFrame1.Controls.Add(Me.ServerButton1)
        Me.NetFrame1.Controls.Add(Me.IPaddrLabel1)
        Me.NetFrame1.Controls.Add(Me.IPBox1)
        Me.NetFrame1.Controls.Add(Me.PortNum1)
        Me.NetFrame1.Controls.Add(Me.WinSockCheck1)
        Me.NetFrame1.Controls.Add(Me.PortNumLabel1)
        Me.NetFrame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetFrame1.Location = New System.Drawing.Point(9, 103)
        Me.NetFrame1.Name = "NetFrame1"
        Me.NetFrame1.Padding = New System.Windows.Forms.Padding(0)
        Me.NetFrame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetFrame1.Size = New System.Drawing.Size(297, 130)
        Me.NetFrame1.TabIndex = 61
        Me.NetFrame1.TabStop = False
        Me.NetFrame1.Text = "Network TCP/IP Communications"
        '
        'IPlistLabel
        '
        Me.IPlistLabel.AutoSize = True
        Me.IPlistLabel.Location = New System.Drawing.Point(190, 87)
        Me.IPlistLabel.Name = "IPlistLabel"
        Me.IPlistLabel.Size = New System.Drawing.Size(77, 14)
        Me.IPlistLabel.TabIndex = 74
        Me.IPlistLabel.Text = "My IP Address"
        '
        'MyIPcombo
        '
        Me.MyIPcombo.FormattingEnabled = True
        Me.MyIPcombo.Location = New System.Drawing.Point(187, 102)
        Me.MyIPcombo.Name = "MyIPcombo"
        Me.MyIPcombo.Size = New System.Drawing.Size(107, 22)
        Me.MyIPcombo.TabIndex = 73
        '
        'RemotePortLabel
        '
        Me.RemotePortLabel.AutoSize = True
        Me.RemotePortLabel.Location = New System.Drawing.Point(189, 49)
        Me.RemotePortLabel.Name = "RemotePortLabel"
        Me.RemotePortLabel.Size = New System.Drawing.Size(76, 14)
        Me.RemotePortLabel.TabIndex = 72
        Me.RemotePortLabel.Text = "Remote IP Port"
        '
        'RemotePort
        '
        Me.RemotePort.Location = New System.Drawing.Point(187, 64)
        Me.RemotePort.Name = "RemotePort"
        Me.RemotePort.Size = New System.Drawing.Size(74, 20)
        Me.RemotePort.TabIndex = 71
        '
        'ListenerButton1
        '
        Me.ListenerButton1.AutoSize = True
        Me.ListenerButton1.Location = New System.Drawing.Point(35, 54)
        Me.ListenerButton1.Name = "ListenerButton1"
        Me.ListenerButton1.Size = New System.Drawing.Size(88, 18)
        Me.ListenerButton1.TabIndex = 70
        Me.ListenerButton1.TabStop = True
        Me.ListenerButton1.Text = "Client - Relay"
        Me.ListenerButton1.UseVisualStyleBackColor = True
        '
        'ServerButton1
        '
        Me.ServerButton1.AutoSize = True
        Me.ServerButton1.Location = New System.Drawing.Point(35, 35)
        Me.ServerButton1.Name = "ServerButton1"
        Me.ServerButton1.Size = New System.Drawing.Size(107, 18)
        Me.ServerButton1.TabIndex = 69
        Me.ServerButton1.TabStop = True
        Me.ServerButton1.Text = "Server - Listener"
        Me.ServerButton1.UseVisualStyleBackColor = True
        '
        'IPaddrLabel1
        '
        Me.IPaddrLabel1.AutoSize = True
        Me.IPaddrLabel1.Location = New System.Drawing.Point(189, 9)
        Me.IPaddrLabel1.Name = "IPaddrLabel1"
        Me.IPaddrLabel1.Size = New System.Drawing.Size(99, 14)
        Me.IPaddrLabel1.TabIndex = 68
        Me.IPaddrLabel1.Text = "Remote IP Address"
        '
        'IPBox1
        '
        Me.IPBox1.Location = New System.Drawing.Point(187, 23)
        Me.IPBox1.Name = "IPBox1"
        Me.IPBox1.Size = New System.Drawing.Size(107, 20)
        Me.IPBox1.TabIndex = 67
        '
        'WinSockCheck1
        '
        Me.WinSockCheck1.BackColor = System.Drawing.SystemColors.Control
        Me.WinSockCheck1.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinSockCheck1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinSockCheck1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinSockCheck1.Location = New System.Drawing.Point(12, 12)
        Me.WinSockCheck1.Name = "WinSockCheck1"
        Me.WinSockCheck1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WinSockCheck1.Size = New System.Drawing.Size(178, 28)
        Me.WinSockCheck1.TabIndex = 62
        Me.WinSockCheck1.Text = "TCP/IP Connection"
        Me.WinSockCheck1.UseVisualStyleBackColor = False
        '
        'PortNumLabel1
        '
        Me.PortNumLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumLabel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumLabel1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumLabel1.Location = New System.Drawing.Point(12, 79)
        Me.PortNumLabel1.Name = "PortNumLabel1"
        Me.PortNumLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumLabel1.Size = New System.Drawing.Size(89, 17)
        Me.PortNumLabel1.TabIndex = 65
        Me.PortNumLabel1.Text = "Local IP Port"
        Me.PortNumLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SerFrame1
        '
        Me.SerFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SerFrame1.Controls.Add(Me.UseSerialCom1)
        Me.SerFrame1.Controls.Add(Me.COMcombo1)
        Me.SerFrame1.Controls.Add(Me.ComPortLabel1)
        Me.SerFrame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerFrame1.Location = New System.Drawing.Point(9, 46)
        Me.SerFrame1.Name = "SerFrame1"
        Me.SerFrame1.Padding = New System.Windows.Forms.Padding(0)
        Me.SerFrame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerFrame1.Size = New System.Drawing.Size(297, 57)
        Me.SerFrame1.TabIndex = 57
        Me.SerFrame1.TabStop = False
        Me.SerFrame1.Text = "Serial COM Port"
        '
        'UseSerialCom1
        '
        Me.UseSerialCom1.BackColor = System.Drawing.SystemColors.Control
        Me.UseSerialCom1.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseSerialCom1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseSerialCom1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseSerialCom1.Location = New System.Drawing.Point(12, 16)
        Me.UseSerialCom1.Name = "UseSerialCom1"
        Me.UseSerialCom1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseSerialCom1.Size = New System.Drawing.Size(133, 17)
        Me.UseSerialCom1.TabIndex = 59
        Me.UseSerialCom1.Text = "Use a serial COM port"
        Me.UseSerialCom1.UseVisualStyleBackColor = False
        '
        'COMcombo1
        '
        Me.COMcombo1.BackColor = System.Drawing.SystemColors.Window
        Me.COMcombo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.COMcombo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMcombo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.COMcombo1.Location = New System.Drawing.Point(212, 29)
        Me.COMcombo1.Name = "COMcombo1"
        Me.COMcombo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.COMcombo1.Size = New System.Drawing.Size(73, 22)
        Me.COMcombo1.TabIndex = 58
        Me.COMcombo1.Text = "None"
        '
        'ComPortLabel1
        '
        Me.ComPortLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ComPortLabel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComPortLabel1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComPortLabel1.Location = New System.Drawing.Point(220, 13)
        Me.ComPortLabel1.Name = "ComPortLabel1"
        Me.ComPortLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComPortLabel1.Size = New System.Drawing.Size(61, 13)
        Me.ComPortLabel1.TabIndex = 60
        Me.ComPortLabel1.Text = "COM Port"
        Me.ComPortLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GPSframe1
        '
        Me.GPSframe1.BackColor = System.Drawing.SystemColors.Control
        Me.GPSframe1.Controls.Add(Me.IgnoreBut1)
        Me.GPSframe1.Controls.Add(Me.MyGPSbutton1)
        Me.GPSframe1.Controls.Add(Me.ObjButton1)
        Me.GPSframe1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSframe1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GPSframe1.Location = New System.Drawing.Point(9, 286)
        Me.GPSframe1.Name = "GPSframe1"
        Me.GPSframe1.Padding = New System.Windows.Forms.Padding(0)
        Me.GPSframe1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GPSframe1.Size = New System.Drawing.Size(297, 42)
        Me.GPSframe1.TabIndex = 25
        Me.GPSframe1.TabStop = False
        Me.GPSframe1.Text = "Interpret GPS data w/o ID as:"
        '
        'IgnoreBut1
        '
        Me.IgnoreBut1.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreBut1.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreBut1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreBut1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreBut1.Location = New System.Drawing.Point(109, 16)
        Me.IgnoreBut1.Name = "IgnoreBut1"
        Me.IgnoreBut1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreBut1.Size = New System.Drawing.Size(66, 18)
        Me.IgnoreBut1.TabIndex = 28
        Me.IgnoreBut1.TabStop = True
        Me.IgnoreBut1.Text = "Ignore"
        Me.IgnoreBut1.UseVisualStyleBackColor = False
        '
        'MyGPSbutton1
        '
        Me.MyGPSbutton1.BackColor = System.Drawing.SystemColors.Control
        Me.MyGPSbutton1.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyGPSbutton1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyGPSbutton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyGPSbutton1.Location = New System.Drawing.Point(8, 16)
        Me.MyGPSbutton1.Name = "MyGPSbutton1"
        Me.MyGPSbutton1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyGPSbutton1.Size = New System.Drawing.Size(69, 18)
        Me.MyGPSbutton1.TabIndex = 26
        Me.MyGPSbutton1.TabStop = True
        Me.MyGPSbutton1.Text = "My GPS"
        Me.MyGPSbutton1.UseVisualStyleBackColor = False
        '
        'ObjButton1
        '
        Me.ObjButton1.BackColor = System.Drawing.SystemColors.Control
        Me.ObjButton1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjButton1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObjButton1.Location = New System.Drawing.Point(196, 15)
        Me.ObjButton1.Name = "ObjButton1"
        Me.ObjButton1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjButton1.Size = New System.Drawing.Size(89, 21)
        Me.ObjButton1.TabIndex = 27
        Me.ObjButton1.TabStop = True
        Me.ObjButton1.Text = "ObjectData"
        Me.ObjButton1.UseVisualStyleBackColor = False
        '
        '_CommTab_TabPage1
        '
        Me._CommTab_TabPage1.Controls.Add(Me.EnabledCheck2)
        Me._CommTab_TabPage1.Controls.Add(Me.SerFrame2)
        Me._CommTab_TabPage1.Controls.Add(Me.GPSFrame2)
        Me._CommTab_TabPage1.Controls.Add(Me.NetFrame2)
        Me._CommTab_TabPage1.Controls.Add(Me.DeviceGroup2)
        Me._CommTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._CommTab_TabPage1.Name = "_CommTab_TabPage1"
        Me._CommTab_TabPage1.Size = New System.Drawing.Size(318, 331)
        Me._CommTab_TabPage1.TabIndex = 1
        Me._CommTab_TabPage1.Text = "Chan 2"
        '
        'EnabledCheck2
        '
        Me.EnabledCheck2.AutoSize = True
        Me.EnabledCheck2.Location = New System.Drawing.Point(24, 19)
        Me.EnabledCheck2.Name = "EnabledCheck2"
        Me.EnabledCheck2.Size = New System.Drawing.Size(81, 18)
        Me.EnabledCheck2.TabIndex = 115
        Me.EnabledCheck2.Text = "CheckBox1"
        Me.EnabledCheck2.UseVisualStyleBackColor = True
        '
        'SerFrame2
        '
        Me.SerFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.SerFrame2.Controls.Add(Me.COMcombo2)
        Me.SerFrame2.Controls.Add(Me.UseSerialCom2)
        Me.SerFrame2.Controls.Add(Me.ComPortLabel2)
        Me.SerFrame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerFrame2.Location = New System.Drawing.Point(12, 43)
        Me.SerFrame2.Name = "SerFrame2"
        Me.SerFrame2.Padding = New System.Windows.Forms.Padding(0)
        Me.SerFrame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerFrame2.Size = New System.Drawing.Size(297, 81)
        Me.SerFrame2.TabIndex = 13
        Me.SerFrame2.TabStop = False
        Me.SerFrame2.Text = "Serial COM Port"
        '
        'COMcombo2
        '
        Me.COMcombo2.BackColor = System.Drawing.SystemColors.Window
        Me.COMcombo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.COMcombo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMcombo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.COMcombo2.Location = New System.Drawing.Point(208, 36)
        Me.COMcombo2.Name = "COMcombo2"
        Me.COMcombo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.COMcombo2.Size = New System.Drawing.Size(73, 22)
        Me.COMcombo2.TabIndex = 15
        Me.COMcombo2.Text = "Combo1"
        '
        'UseSerialCom2
        '
        Me.UseSerialCom2.BackColor = System.Drawing.SystemColors.Control
        Me.UseSerialCom2.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseSerialCom2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseSerialCom2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseSerialCom2.Location = New System.Drawing.Point(12, 16)
        Me.UseSerialCom2.Name = "UseSerialCom2"
        Me.UseSerialCom2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseSerialCom2.Size = New System.Drawing.Size(133, 17)
        Me.UseSerialCom2.TabIndex = 14
        Me.UseSerialCom2.Text = "Use a serial COM port"
        Me.UseSerialCom2.UseVisualStyleBackColor = False
        '
        'ComPortLabel2
        '
        Me.ComPortLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.ComPortLabel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComPortLabel2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComPortLabel2.Location = New System.Drawing.Point(212, 20)
        Me.ComPortLabel2.Name = "ComPortLabel2"
        Me.ComPortLabel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComPortLabel2.Size = New System.Drawing.Size(61, 13)
        Me.ComPortLabel2.TabIndex = 16
        Me.ComPortLabel2.Text = "COM Port"
        Me.ComPortLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GPSFrame2
        '
        Me.GPSFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.GPSFrame2.Controls.Add(Me.MyGPSbutton2)
        Me.GPSFrame2.Controls.Add(Me.IgnoreBut2)
        Me.GPSFrame2.Controls.Add(Me.ObjButton2)
        Me.GPSFrame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GPSFrame2.Location = New System.Drawing.Point(12, 268)
        Me.GPSFrame2.Name = "GPSFrame2"
        Me.GPSFrame2.Padding = New System.Windows.Forms.Padding(0)
        Me.GPSFrame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GPSFrame2.Size = New System.Drawing.Size(297, 33)
        Me.GPSFrame2.TabIndex = 30
        Me.GPSFrame2.TabStop = False
        Me.GPSFrame2.Text = "Interpret GPS data w/o ID as:"
        '
        'MyGPSbutton2
        '
        Me.MyGPSbutton2.BackColor = System.Drawing.SystemColors.Control
        Me.MyGPSbutton2.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyGPSbutton2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyGPSbutton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyGPSbutton2.Location = New System.Drawing.Point(8, 16)
        Me.MyGPSbutton2.Name = "MyGPSbutton2"
        Me.MyGPSbutton2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyGPSbutton2.Size = New System.Drawing.Size(69, 13)
        Me.MyGPSbutton2.TabIndex = 33
        Me.MyGPSbutton2.TabStop = True
        Me.MyGPSbutton2.Text = "My GPS"
        Me.MyGPSbutton2.UseVisualStyleBackColor = False
        '
        'IgnoreBut2
        '
        Me.IgnoreBut2.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreBut2.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreBut2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreBut2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreBut2.Location = New System.Drawing.Point(88, 16)
        Me.IgnoreBut2.Name = "IgnoreBut2"
        Me.IgnoreBut2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreBut2.Size = New System.Drawing.Size(53, 13)
        Me.IgnoreBut2.TabIndex = 31
        Me.IgnoreBut2.TabStop = True
        Me.IgnoreBut2.Text = "Ignore"
        Me.IgnoreBut2.UseVisualStyleBackColor = False
        '
        'ObjButton2
        '
        Me.ObjButton2.BackColor = System.Drawing.SystemColors.Control
        Me.ObjButton2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjButton2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObjButton2.Location = New System.Drawing.Point(156, 16)
        Me.ObjButton2.Name = "ObjButton2"
        Me.ObjButton2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjButton2.Size = New System.Drawing.Size(89, 13)
        Me.ObjButton2.TabIndex = 32
        Me.ObjButton2.TabStop = True
        Me.ObjButton2.Text = "ObjectData"
        Me.ObjButton2.UseVisualStyleBackColor = False
        '
        'NetFrame2
        '
        Me.NetFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.NetFrame2.Controls.Add(Me.WinSockCheck2)
        Me.NetFrame2.Controls.Add(Me.PortNum2)
        Me.NetFrame2.Controls.Add(Me.PortNumLabel2)
        Me.NetFrame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetFrame2.Location = New System.Drawing.Point(12, 130)
        Me.NetFrame2.Name = "NetFrame2"
        Me.NetFrame2.Padding = New System.Windows.Forms.Padding(0)
        Me.NetFrame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetFrame2.Size = New System.Drawing.Size(297, 85)
        Me.NetFrame2.TabIndex = 50
        Me.NetFrame2.TabStop = False
        Me.NetFrame2.Text = "Network IP Port"
        '
        'WinSockCheck2
        '
        Me.WinSockCheck2.BackColor = System.Drawing.SystemColors.Control
        Me.WinSockCheck2.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinSockCheck2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinSockCheck2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinSockCheck2.Location = New System.Drawing.Point(16, 20)
        Me.WinSockCheck2.Name = "WinSockCheck2"
        Me.WinSockCheck2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WinSockCheck2.Size = New System.Drawing.Size(137, 21)
        Me.WinSockCheck2.TabIndex = 52
        Me.WinSockCheck2.Text = "TCP/IP Server"
        Me.WinSockCheck2.UseVisualStyleBackColor = False
        '
        'PortNumLabel2
        '
        Me.PortNumLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumLabel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumLabel2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumLabel2.Location = New System.Drawing.Point(196, 16)
        Me.PortNumLabel2.Name = "PortNumLabel2"
        Me.PortNumLabel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumLabel2.Size = New System.Drawing.Size(89, 17)
        Me.PortNumLabel2.TabIndex = 53
        Me.PortNumLabel2.Text = "Port Number"
        Me.PortNumLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DeviceGroup2
        '
        Me.DeviceGroup2.BackColor = System.Drawing.SystemColors.Control
        Me.DeviceGroup2.Controls.Add(Me.DeviceList2)
        Me.DeviceGroup2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceGroup2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeviceGroup2.Location = New System.Drawing.Point(12, 221)
        Me.DeviceGroup2.Name = "DeviceGroup2"
        Me.DeviceGroup2.Padding = New System.Windows.Forms.Padding(0)
        Me.DeviceGroup2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceGroup2.Size = New System.Drawing.Size(297, 41)
        Me.DeviceGroup2.TabIndex = 55
        Me.DeviceGroup2.TabStop = False
        Me.DeviceGroup2.Text = "Device"
        '
        'DeviceList2
        '
        Me.DeviceList2.BackColor = System.Drawing.SystemColors.Window
        Me.DeviceList2.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeviceList2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceList2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DeviceList2.Location = New System.Drawing.Point(8, 12)
        Me.DeviceList2.Name = "DeviceList2"
        Me.DeviceList2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceList2.Size = New System.Drawing.Size(193, 22)
        Me.DeviceList2.TabIndex = 56
        Me.DeviceList2.Text = "Combo1"
        '
        '_CommTab_TabPage2
        '
        Me._CommTab_TabPage2.Controls.Add(Me.EnabledCheck3)
        Me._CommTab_TabPage2.Controls.Add(Me.SerFrame3)
        Me._CommTab_TabPage2.Controls.Add(Me.NetFrame3)
        Me._CommTab_TabPage2.Controls.Add(Me.DeviceGroup3)
        Me._CommTab_TabPage2.Controls.Add(Me.GPSframe3)
        Me._CommTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._CommTab_TabPage2.Name = "_CommTab_TabPage2"
        Me._CommTab_TabPage2.Size = New System.Drawing.Size(318, 331)
        Me._CommTab_TabPage2.TabIndex = 2
        Me._CommTab_TabPage2.Text = "Chan 3"
        '
        'EnabledCheck3
        '
        Me.EnabledCheck3.AutoSize = True
        Me.EnabledCheck3.Location = New System.Drawing.Point(24, 16)
        Me.EnabledCheck3.Name = "EnabledCheck3"
        Me.EnabledCheck3.Size = New System.Drawing.Size(81, 18)
        Me.EnabledCheck3.TabIndex = 115
        Me.EnabledCheck3.Text = "CheckBox1"
        Me.EnabledCheck3.UseVisualStyleBackColor = True
        '
        'SerFrame3
        '
        Me.SerFrame3.BackColor = System.Drawing.SystemColors.Control
        Me.SerFrame3.Controls.Add(Me.UseSerialCom3)
        Me.SerFrame3.Controls.Add(Me.COMcombo3)
        Me.SerFrame3.Controls.Add(Me.ComPortLabel3)
        Me.SerFrame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerFrame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerFrame3.Location = New System.Drawing.Point(12, 40)
        Me.SerFrame3.Name = "SerFrame3"
        Me.SerFrame3.Padding = New System.Windows.Forms.Padding(0)
        Me.SerFrame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerFrame3.Size = New System.Drawing.Size(297, 81)
        Me.SerFrame3.TabIndex = 75
        Me.SerFrame3.TabStop = False
        Me.SerFrame3.Text = "Serial COM Port"
        '
        'UseSerialCom3
        '
        Me.UseSerialCom3.BackColor = System.Drawing.SystemColors.Control
        Me.UseSerialCom3.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseSerialCom3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseSerialCom3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseSerialCom3.Location = New System.Drawing.Point(12, 16)
        Me.UseSerialCom3.Name = "UseSerialCom3"
        Me.UseSerialCom3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseSerialCom3.Size = New System.Drawing.Size(133, 17)
        Me.UseSerialCom3.TabIndex = 77
        Me.UseSerialCom3.Text = "Use a serial COM port"
        Me.UseSerialCom3.UseVisualStyleBackColor = False
        '
        'COMcombo3
        '
        Me.COMcombo3.BackColor = System.Drawing.SystemColors.Window
        Me.COMcombo3.Cursor = System.Windows.Forms.Cursors.Default
        Me.COMcombo3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMcombo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.COMcombo3.Location = New System.Drawing.Point(208, 36)
        Me.COMcombo3.Name = "COMcombo3"
        Me.COMcombo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.COMcombo3.Size = New System.Drawing.Size(73, 22)
        Me.COMcombo3.TabIndex = 76
        Me.COMcombo3.Text = "Combo1"
        '
        'ComPortLabel3
        '
        Me.ComPortLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.ComPortLabel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComPortLabel3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComPortLabel3.Location = New System.Drawing.Point(212, 20)
        Me.ComPortLabel3.Name = "ComPortLabel3"
        Me.ComPortLabel3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComPortLabel3.Size = New System.Drawing.Size(61, 13)
        Me.ComPortLabel3.TabIndex = 78
        Me.ComPortLabel3.Text = "COM Port"
        Me.ComPortLabel3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NetFrame3
        '
        Me.NetFrame3.BackColor = System.Drawing.SystemColors.Control
        Me.NetFrame3.Controls.Add(Me.PortNum3)
        Me.NetFrame3.Controls.Add(Me.WinSockCheck3)
        Me.NetFrame3.Controls.Add(Me.PortNumLabel3)
        Me.NetFrame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetFrame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetFrame3.Location = New System.Drawing.Point(12, 127)
        Me.NetFrame3.Name = "NetFrame3"
        Me.NetFrame3.Padding = New System.Windows.Forms.Padding(0)
        Me.NetFrame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetFrame3.Size = New System.Drawing.Size(297, 85)
        Me.NetFrame3.TabIndex = 70
        Me.NetFrame3.TabStop = False
        Me.NetFrame3.Text = "Network IP Port"
        '
        'PortNum3
        '
        Me.PortNum3.AcceptsReturn = True
        Me.PortNum3.BackColor = System.Drawing.SystemColors.Window
        Me.PortNum3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PortNum3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNum3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PortNum3.Location = New System.Drawing.Point(208, 32)
        Me.PortNum3.MaxLength = 0
        Me.PortNum3.Name = "PortNum3"
        Me.PortNum3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNum3.Size = New System.Drawing.Size(65, 20)
        Me.PortNum3.TabIndex = 72
        Me.PortNum3.Text = "Text1"
        Me.PortNum3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WinSockCheck3
        '
        Me.WinSockCheck3.BackColor = System.Drawing.SystemColors.Control
        Me.WinSockCheck3.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinSockCheck3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinSockCheck3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinSockCheck3.Location = New System.Drawing.Point(16, 20)
        Me.WinSockCheck3.Name = "WinSockCheck3"
        Me.WinSockCheck3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WinSockCheck3.Size = New System.Drawing.Size(137, 24)
        Me.WinSockCheck3.TabIndex = 71
        Me.WinSockCheck3.Text = "TCP/IP Server"
        Me.WinSockCheck3.UseVisualStyleBackColor = False
        '
        'PortNumLabel3
        '
        Me.PortNumLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumLabel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumLabel3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumLabel3.Location = New System.Drawing.Point(196, 16)
        Me.PortNumLabel3.Name = "PortNumLabel3"
        Me.PortNumLabel3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumLabel3.Size = New System.Drawing.Size(89, 17)
        Me.PortNumLabel3.TabIndex = 74
        Me.PortNumLabel3.Text = "Port Number"
        Me.PortNumLabel3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DeviceGroup3
        '
        Me.DeviceGroup3.BackColor = System.Drawing.SystemColors.Control
        Me.DeviceGroup3.Controls.Add(Me.DeviceList3)
        Me.DeviceGroup3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceGroup3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeviceGroup3.Location = New System.Drawing.Point(12, 218)
        Me.DeviceGroup3.Name = "DeviceGroup3"
        Me.DeviceGroup3.Padding = New System.Windows.Forms.Padding(0)
        Me.DeviceGroup3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceGroup3.Size = New System.Drawing.Size(297, 41)
        Me.DeviceGroup3.TabIndex = 68
        Me.DeviceGroup3.TabStop = False
        Me.DeviceGroup3.Text = "Device"
        '
        'DeviceList3
        '
        Me.DeviceList3.BackColor = System.Drawing.SystemColors.Window
        Me.DeviceList3.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeviceList3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceList3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DeviceList3.Location = New System.Drawing.Point(8, 12)
        Me.DeviceList3.Name = "DeviceList3"
        Me.DeviceList3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceList3.Size = New System.Drawing.Size(193, 22)
        Me.DeviceList3.TabIndex = 69
        Me.DeviceList3.Text = "Combo1"
        '
        'GPSframe3
        '
        Me.GPSframe3.BackColor = System.Drawing.SystemColors.Control
        Me.GPSframe3.Controls.Add(Me.MyGPSbutton3)
        Me.GPSframe3.Controls.Add(Me.IgnoreBut3)
        Me.GPSframe3.Controls.Add(Me.ObjButton3)
        Me.GPSframe3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSframe3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GPSframe3.Location = New System.Drawing.Point(12, 265)
        Me.GPSframe3.Name = "GPSframe3"
        Me.GPSframe3.Padding = New System.Windows.Forms.Padding(0)
        Me.GPSframe3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GPSframe3.Size = New System.Drawing.Size(297, 33)
        Me.GPSframe3.TabIndex = 34
        Me.GPSframe3.TabStop = False
        Me.GPSframe3.Text = "Interpret GPS data w/o ID as:"
        '
        'MyGPSbutton3
        '
        Me.MyGPSbutton3.BackColor = System.Drawing.SystemColors.Control
        Me.MyGPSbutton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyGPSbutton3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyGPSbutton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyGPSbutton3.Location = New System.Drawing.Point(8, 16)
        Me.MyGPSbutton3.Name = "MyGPSbutton3"
        Me.MyGPSbutton3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyGPSbutton3.Size = New System.Drawing.Size(69, 13)
        Me.MyGPSbutton3.TabIndex = 37
        Me.MyGPSbutton3.TabStop = True
        Me.MyGPSbutton3.Text = "My GPS"
        Me.MyGPSbutton3.UseVisualStyleBackColor = False
        '
        'IgnoreBut3
        '
        Me.IgnoreBut3.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreBut3.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreBut3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreBut3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreBut3.Location = New System.Drawing.Point(88, 16)
        Me.IgnoreBut3.Name = "IgnoreBut3"
        Me.IgnoreBut3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreBut3.Size = New System.Drawing.Size(53, 13)
        Me.IgnoreBut3.TabIndex = 35
        Me.IgnoreBut3.TabStop = True
        Me.IgnoreBut3.Text = "Ignore"
        Me.IgnoreBut3.UseVisualStyleBackColor = False
        '
        'ObjButton3
        '
        Me.ObjButton3.BackColor = System.Drawing.SystemColors.Control
        Me.ObjButton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjButton3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjButton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObjButton3.Location = New System.Drawing.Point(156, 16)
        Me.ObjButton3.Name = "ObjButton3"
        Me.ObjButton3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjButton3.Size = New System.Drawing.Size(89, 13)
        Me.ObjButton3.TabIndex = 36
        Me.ObjButton3.TabStop = True
        Me.ObjButton3.Text = "ObjectData"
        Me.ObjButton3.UseVisualStyleBackColor = False
        '
        '_CommTab_TabPage3
        '
        Me._CommTab_TabPage3.Controls.Add(Me.EnabledCheck4)
        Me._CommTab_TabPage3.Controls.Add(Me.DeviceGroup4)
        Me._CommTab_TabPage3.Controls.Add(Me.SerFrame4)
        Me._CommTab_TabPage3.Controls.Add(Me.NetFrame4)
        Me._CommTab_TabPage3.Controls.Add(Me.GPSframe4)
        Me._CommTab_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._CommTab_TabPage3.Name = "_CommTab_TabPage3"
        Me._CommTab_TabPage3.Size = New System.Drawing.Size(318, 331)
        Me._CommTab_TabPage3.TabIndex = 3
        Me._CommTab_TabPage3.Text = "Chan 4"
        '
        'EnabledCheck4
        '
        Me.EnabledCheck4.AutoSize = True
        Me.EnabledCheck4.Location = New System.Drawing.Point(24, 18)
        Me.EnabledCheck4.Name = "EnabledCheck4"
        Me.EnabledCheck4.Size = New System.Drawing.Size(81, 18)
        Me.EnabledCheck4.TabIndex = 115
        Me.EnabledCheck4.Text = "CheckBox1"
        Me.EnabledCheck4.UseVisualStyleBackColor = True
        '
        'DeviceGroup4
        '
        Me.DeviceGroup4.BackColor = System.Drawing.SystemColors.Control
        Me.DeviceGroup4.Controls.Add(Me.DeviceList4)
        Me.DeviceGroup4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceGroup4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeviceGroup4.Location = New System.Drawing.Point(12, 213)
        Me.DeviceGroup4.Name = "DeviceGroup4"
        Me.DeviceGroup4.Padding = New System.Windows.Forms.Padding(0)
        Me.DeviceGroup4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceGroup4.Size = New System.Drawing.Size(297, 41)
        Me.DeviceGroup4.TabIndex = 88
        Me.DeviceGroup4.TabStop = False
        Me.DeviceGroup4.Text = "Device"
        '
        'DeviceList4
        '
        Me.DeviceList4.BackColor = System.Drawing.SystemColors.Window
        Me.DeviceList4.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeviceList4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceList4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DeviceList4.Location = New System.Drawing.Point(8, 12)
        Me.DeviceList4.Name = "DeviceList4"
        Me.DeviceList4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceList4.Size = New System.Drawing.Size(193, 22)
        Me.DeviceList4.TabIndex = 89
        Me.DeviceList4.Text = "Combo1"
        '
        'SerFrame4
        '
        Me.SerFrame4.BackColor = System.Drawing.SystemColors.Control
        Me.SerFrame4.Controls.Add(Me.UseSerialCom4)
        Me.SerFrame4.Controls.Add(Me.COMcombo4)
        Me.SerFrame4.Controls.Add(Me.ComPortLabel4)
        Me.SerFrame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerFrame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerFrame4.Location = New System.Drawing.Point(12, 42)
        Me.SerFrame4.Name = "SerFrame4"
        Me.SerFrame4.Padding = New System.Windows.Forms.Padding(0)
        Me.SerFrame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerFrame4.Size = New System.Drawing.Size(297, 81)
        Me.SerFrame4.TabIndex = 84
        Me.SerFrame4.TabStop = False
        Me.SerFrame4.Text = "Serial COM Port"
        '
        'UseSerialCom4
        '
        Me.UseSerialCom4.BackColor = System.Drawing.SystemColors.Control
        Me.UseSerialCom4.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseSerialCom4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseSerialCom4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseSerialCom4.Location = New System.Drawing.Point(12, 16)
        Me.UseSerialCom4.Name = "UseSerialCom4"
        Me.UseSerialCom4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseSerialCom4.Size = New System.Drawing.Size(133, 17)
        Me.UseSerialCom4.TabIndex = 86
        Me.UseSerialCom4.Text = "Use a serial COM port"
        Me.UseSerialCom4.UseVisualStyleBackColor = False
        '
        'COMcombo4
        '
        Me.COMcombo4.BackColor = System.Drawing.SystemColors.Window
        Me.COMcombo4.Cursor = System.Windows.Forms.Cursors.Default
        Me.COMcombo4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMcombo4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.COMcombo4.Location = New System.Drawing.Point(208, 36)
        Me.COMcombo4.Name = "COMcombo4"
        Me.COMcombo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.COMcombo4.Size = New System.Drawing.Size(73, 22)
        Me.COMcombo4.TabIndex = 85
        Me.COMcombo4.Text = "Combo1"
        '
        'ComPortLabel4
        '
        Me.ComPortLabel4.BackColor = System.Drawing.SystemColors.Control
        Me.ComPortLabel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComPortLabel4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComPortLabel4.Location = New System.Drawing.Point(212, 20)
        Me.ComPortLabel4.Name = "ComPortLabel4"
        Me.ComPortLabel4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComPortLabel4.Size = New System.Drawing.Size(61, 13)
        Me.ComPortLabel4.TabIndex = 87
        Me.ComPortLabel4.Text = "COM Port"
        Me.ComPortLabel4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NetFrame4
        '
        Me.NetFrame4.BackColor = System.Drawing.SystemColors.Control
        Me.NetFrame4.Controls.Add(Me.PortNum4)
        Me.NetFrame4.Controls.Add(Me.WinSockCheck4)
        Me.NetFrame4.Controls.Add(Me.PortNumLabel4)
        Me.NetFrame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetFrame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetFrame4.Location = New System.Drawing.Point(12, 129)
        Me.NetFrame4.Name = "NetFrame4"
        Me.NetFrame4.Padding = New System.Windows.Forms.Padding(0)
        Me.NetFrame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetFrame4.Size = New System.Drawing.Size(297, 78)
        Me.NetFrame4.TabIndex = 79
        Me.NetFrame4.TabStop = False
        Me.NetFrame4.Text = "Network IP Port"
        '
        'PortNum4
        '
        Me.PortNum4.AcceptsReturn = True
        Me.PortNum4.BackColor = System.Drawing.SystemColors.Window
        Me.PortNum4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PortNum4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNum4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PortNum4.Location = New System.Drawing.Point(208, 32)
        Me.PortNum4.MaxLength = 0
        Me.PortNum4.Name = "PortNum4"
        Me.PortNum4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNum4.Size = New System.Drawing.Size(65, 20)
        Me.PortNum4.TabIndex = 81
        Me.PortNum4.Text = "Text1"
        Me.PortNum4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WinSockCheck4
        '
        Me.WinSockCheck4.BackColor = System.Drawing.SystemColors.Control
        Me.WinSockCheck4.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinSockCheck4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinSockCheck4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinSockCheck4.Location = New System.Drawing.Point(16, 20)
        Me.WinSockCheck4.Name = "WinSockCheck4"
        Me.WinSockCheck4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WinSockCheck4.Size = New System.Drawing.Size(137, 24)
        Me.WinSockCheck4.TabIndex = 80
        Me.WinSockCheck4.Text = "TCP/IP Server"
        Me.WinSockCheck4.UseVisualStyleBackColor = False
        '
        'PortNumLabel4
        '
        Me.PortNumLabel4.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumLabel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumLabel4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumLabel4.Location = New System.Drawing.Point(196, 16)
        Me.PortNumLabel4.Name = "PortNumLabel4"
        Me.PortNumLabel4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumLabel4.Size = New System.Drawing.Size(89, 17)
        Me.PortNumLabel4.TabIndex = 83
        Me.PortNumLabel4.Text = "Port Number"
        Me.PortNumLabel4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GPSframe4
        '
        Me.GPSframe4.BackColor = System.Drawing.SystemColors.Control
        Me.GPSframe4.Controls.Add(Me.MyGPSbutton4)
        Me.GPSframe4.Controls.Add(Me.IgnoreBut4)
        Me.GPSframe4.Controls.Add(Me.ObjButton4)
        Me.GPSframe4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSframe4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GPSframe4.Location = New System.Drawing.Point(12, 260)
        Me.GPSframe4.Name = "GPSframe4"
        Me.GPSframe4.Padding = New System.Windows.Forms.Padding(0)
        Me.GPSframe4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GPSframe4.Size = New System.Drawing.Size(297, 33)
        Me.GPSframe4.TabIndex = 38
        Me.GPSframe4.TabStop = False
        Me.GPSframe4.Text = "Interpret GPS data w/o ID as:"
        '
        'MyGPSbutton4
        '
        Me.MyGPSbutton4.BackColor = System.Drawing.SystemColors.Control
        Me.MyGPSbutton4.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyGPSbutton4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyGPSbutton4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyGPSbutton4.Location = New System.Drawing.Point(8, 16)
        Me.MyGPSbutton4.Name = "MyGPSbutton4"
        Me.MyGPSbutton4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyGPSbutton4.Size = New System.Drawing.Size(69, 13)
        Me.MyGPSbutton4.TabIndex = 41
        Me.MyGPSbutton4.TabStop = True
        Me.MyGPSbutton4.Text = "My GPS"
        Me.MyGPSbutton4.UseVisualStyleBackColor = False
        '
        'IgnoreBut4
        '
        Me.IgnoreBut4.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreBut4.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreBut4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreBut4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreBut4.Location = New System.Drawing.Point(88, 16)
        Me.IgnoreBut4.Name = "IgnoreBut4"
        Me.IgnoreBut4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreBut4.Size = New System.Drawing.Size(53, 13)
        Me.IgnoreBut4.TabIndex = 39
        Me.IgnoreBut4.TabStop = True
        Me.IgnoreBut4.Text = "Ignore"
        Me.IgnoreBut4.UseVisualStyleBackColor = False
        '
        'ObjButton4
        '
        Me.ObjButton4.BackColor = System.Drawing.SystemColors.Control
        Me.ObjButton4.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjButton4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjButton4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObjButton4.Location = New System.Drawing.Point(156, 16)
        Me.ObjButton4.Name = "ObjButton4"
        Me.ObjButton4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjButton4.Size = New System.Drawing.Size(89, 13)
        Me.ObjButton4.TabIndex = 40
        Me.ObjButton4.TabStop = True
        Me.ObjButton4.Text = "ObjectData"
        Me.ObjButton4.UseVisualStyleBackColor = False
        '
        '_CommTab_TabPage4
        '
        Me._CommTab_TabPage4.Controls.Add(Me.EnabledCheck5)
        Me._CommTab_TabPage4.Controls.Add(Me.DeviceGroup5)
        Me._CommTab_TabPage4.Controls.Add(Me.SerFrame5)
        Me._CommTab_TabPage4.Controls.Add(Me.NetFrame5)
        Me._CommTab_TabPage4.Controls.Add(Me.GPSframe5)
        Me._CommTab_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._CommTab_TabPage4.Name = "_CommTab_TabPage4"
        Me._CommTab_TabPage4.Size = New System.Drawing.Size(318, 331)
        Me._CommTab_TabPage4.TabIndex = 4
        Me._CommTab_TabPage4.Text = "Chan 5"
        '
        'EnabledCheck5
        '
        Me.EnabledCheck5.AutoSize = True
        Me.EnabledCheck5.Location = New System.Drawing.Point(24, 24)
        Me.EnabledCheck5.Name = "EnabledCheck5"
        Me.EnabledCheck5.Size = New System.Drawing.Size(81, 18)
        Me.EnabledCheck5.TabIndex = 115
        Me.EnabledCheck5.Text = "CheckBox1"
        Me.EnabledCheck5.UseVisualStyleBackColor = True
        '
        'DeviceGroup5
        '
        Me.DeviceGroup5.BackColor = System.Drawing.SystemColors.Control
        Me.DeviceGroup5.Controls.Add(Me.DeviceList5)
        Me.DeviceGroup5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceGroup5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeviceGroup5.Location = New System.Drawing.Point(16, 199)
        Me.DeviceGroup5.Name = "DeviceGroup5"
        Me.DeviceGroup5.Padding = New System.Windows.Forms.Padding(0)
        Me.DeviceGroup5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceGroup5.Size = New System.Drawing.Size(297, 41)
        Me.DeviceGroup5.TabIndex = 99
        Me.DeviceGroup5.TabStop = False
        Me.DeviceGroup5.Text = "Device"
        '
        'DeviceList5
        '
        Me.DeviceList5.BackColor = System.Drawing.SystemColors.Window
        Me.DeviceList5.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeviceList5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceList5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DeviceList5.Location = New System.Drawing.Point(8, 12)
        Me.DeviceList5.Name = "DeviceList5"
        Me.DeviceList5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceList5.Size = New System.Drawing.Size(193, 22)
        Me.DeviceList5.TabIndex = 100
        Me.DeviceList5.Text = "Combo1"
        '
        'SerFrame5
        '
        Me.SerFrame5.BackColor = System.Drawing.SystemColors.Control
        Me.SerFrame5.Controls.Add(Me.UseSerialCom5)
        Me.SerFrame5.Controls.Add(Me.COMcombo5)
        Me.SerFrame5.Controls.Add(Me.ComPortLabel5)
        Me.SerFrame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerFrame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerFrame5.Location = New System.Drawing.Point(16, 48)
        Me.SerFrame5.Name = "SerFrame5"
        Me.SerFrame5.Padding = New System.Windows.Forms.Padding(0)
        Me.SerFrame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerFrame5.Size = New System.Drawing.Size(297, 66)
        Me.SerFrame5.TabIndex = 95
        Me.SerFrame5.TabStop = False
        Me.SerFrame5.Text = "Serial COM Port"
        '
        'UseSerialCom5
        '
        Me.UseSerialCom5.BackColor = System.Drawing.SystemColors.Control
        Me.UseSerialCom5.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseSerialCom5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseSerialCom5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseSerialCom5.Location = New System.Drawing.Point(12, 16)
        Me.UseSerialCom5.Name = "UseSerialCom5"
        Me.UseSerialCom5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseSerialCom5.Size = New System.Drawing.Size(133, 17)
        Me.UseSerialCom5.TabIndex = 97
        Me.UseSerialCom5.Text = "Use a serial COM port"
        Me.UseSerialCom5.UseVisualStyleBackColor = False
        '
        'COMcombo5
        '
        Me.COMcombo5.BackColor = System.Drawing.SystemColors.Window
        Me.COMcombo5.Cursor = System.Windows.Forms.Cursors.Default
        Me.COMcombo5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMcombo5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.COMcombo5.Location = New System.Drawing.Point(208, 36)
        Me.COMcombo5.Name = "COMcombo5"
        Me.COMcombo5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.COMcombo5.Size = New System.Drawing.Size(73, 22)
        Me.COMcombo5.TabIndex = 96
        Me.COMcombo5.Text = "Combo1"
        '
        'ComPortLabel5
        '
        Me.ComPortLabel5.BackColor = System.Drawing.SystemColors.Control
        Me.ComPortLabel5.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComPortLabel5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComPortLabel5.Location = New System.Drawing.Point(212, 20)
        Me.ComPortLabel5.Name = "ComPortLabel5"
        Me.ComPortLabel5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComPortLabel5.Size = New System.Drawing.Size(61, 13)
        Me.ComPortLabel5.TabIndex = 98
        Me.ComPortLabel5.Text = "COM Port"
        Me.ComPortLabel5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NetFrame5
        '
        Me.NetFrame5.BackColor = System.Drawing.SystemColors.Control
        Me.NetFrame5.Controls.Add(Me.PortNum5)
        Me.NetFrame5.Controls.Add(Me.WinSockCheck5)
        Me.NetFrame5.Controls.Add(Me.PortNumLabel5)
        Me.NetFrame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetFrame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetFrame5.Location = New System.Drawing.Point(16, 120)
        Me.NetFrame5.Name = "NetFrame5"
        Me.NetFrame5.Padding = New System.Windows.Forms.Padding(0)
        Me.NetFrame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetFrame5.Size = New System.Drawing.Size(297, 73)
        Me.NetFrame5.TabIndex = 90
        Me.NetFrame5.TabStop = False
        Me.NetFrame5.Text = "Network IP Port"
        '
        'PortNum5
        '
        Me.PortNum5.AcceptsReturn = True
        Me.PortNum5.BackColor = System.Drawing.SystemColors.Window
        Me.PortNum5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PortNum5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNum5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PortNum5.Location = New System.Drawing.Point(208, 32)
        Me.PortNum5.MaxLength = 0
        Me.PortNum5.Name = "PortNum5"
        Me.PortNum5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNum5.Size = New System.Drawing.Size(65, 20)
        Me.PortNum5.TabIndex = 92
        Me.PortNum5.Text = "Text1"
        Me.PortNum5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WinSockCheck5
        '
        Me.WinSockCheck5.BackColor = System.Drawing.SystemColors.Control
        Me.WinSockCheck5.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinSockCheck5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinSockCheck5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinSockCheck5.Location = New System.Drawing.Point(16, 20)
        Me.WinSockCheck5.Name = "WinSockCheck5"
        Me.WinSockCheck5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WinSockCheck5.Size = New System.Drawing.Size(137, 25)
        Me.WinSockCheck5.TabIndex = 91
        Me.WinSockCheck5.Text = "TCP/IP Server"
        Me.WinSockCheck5.UseVisualStyleBackColor = False
        '
        'PortNumLabel5
        '
        Me.PortNumLabel5.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumLabel5.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumLabel5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumLabel5.Location = New System.Drawing.Point(196, 16)
        Me.PortNumLabel5.Name = "PortNumLabel5"
        Me.PortNumLabel5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumLabel5.Size = New System.Drawing.Size(89, 17)
        Me.PortNumLabel5.TabIndex = 94
        Me.PortNumLabel5.Text = "Port Number"
        Me.PortNumLabel5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GPSframe5
        '
        Me.GPSframe5.BackColor = System.Drawing.SystemColors.Control
        Me.GPSframe5.Controls.Add(Me.MyGPSbutton5)
        Me.GPSframe5.Controls.Add(Me.IgnoreBut5)
        Me.GPSframe5.Controls.Add(Me.ObjButton5)
        Me.GPSframe5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSframe5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GPSframe5.Location = New System.Drawing.Point(16, 246)
        Me.GPSframe5.Name = "GPSframe5"
        Me.GPSframe5.Padding = New System.Windows.Forms.Padding(0)
        Me.GPSframe5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GPSframe5.Size = New System.Drawing.Size(297, 33)
        Me.GPSframe5.TabIndex = 42
        Me.GPSframe5.TabStop = False
        Me.GPSframe5.Text = "Interpret GPS data w/o ID as:"
        '
        'MyGPSbutton5
        '
        Me.MyGPSbutton5.BackColor = System.Drawing.SystemColors.Control
        Me.MyGPSbutton5.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyGPSbutton5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyGPSbutton5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyGPSbutton5.Location = New System.Drawing.Point(8, 16)
        Me.MyGPSbutton5.Name = "MyGPSbutton5"
        Me.MyGPSbutton5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyGPSbutton5.Size = New System.Drawing.Size(69, 13)
        Me.MyGPSbutton5.TabIndex = 45
        Me.MyGPSbutton5.TabStop = True
        Me.MyGPSbutton5.Text = "My GPS"
        Me.MyGPSbutton5.UseVisualStyleBackColor = False
        '
        'IgnoreBut5
        '
        Me.IgnoreBut5.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreBut5.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreBut5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreBut5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreBut5.Location = New System.Drawing.Point(88, 16)
        Me.IgnoreBut5.Name = "IgnoreBut5"
        Me.IgnoreBut5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreBut5.Size = New System.Drawing.Size(53, 13)
        Me.IgnoreBut5.TabIndex = 43
        Me.IgnoreBut5.TabStop = True
        Me.IgnoreBut5.Text = "Ignore"
        Me.IgnoreBut5.UseVisualStyleBackColor = False
        '
        'ObjButton5
        '
        Me.ObjButton5.BackColor = System.Drawing.SystemColors.Control
        Me.ObjButton5.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjButton5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjButton5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObjButton5.Location = New System.Drawing.Point(156, 16)
        Me.ObjButton5.Name = "ObjButton5"
        Me.ObjButton5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjButton5.Size = New System.Drawing.Size(89, 13)
        Me.ObjButton5.TabIndex = 44
        Me.ObjButton5.TabStop = True
        Me.ObjButton5.Text = "ObjectData"
        Me.ObjButton5.UseVisualStyleBackColor = False
        '
        '_CommTab_TabPage5
        '
        Me._CommTab_TabPage5.Controls.Add(Me.EnabledCheck6)
        Me._CommTab_TabPage5.Controls.Add(Me.DeviceGroup6)
        Me._CommTab_TabPage5.Controls.Add(Me.SerFrame6)
        Me._CommTab_TabPage5.Controls.Add(Me.NetFrame6)
        Me._CommTab_TabPage5.Controls.Add(Me.GPSframe6)
        Me._CommTab_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me._CommTab_TabPage5.Name = "_CommTab_TabPage5"
        Me._CommTab_TabPage5.Size = New System.Drawing.Size(318, 331)
        Me._CommTab_TabPage5.TabIndex = 5
        Me._CommTab_TabPage5.Text = "Chan 6"
        '
        'EnabledCheck6
        '
        Me.EnabledCheck6.AutoSize = True
        Me.EnabledCheck6.Location = New System.Drawing.Point(28, 18)
        Me.EnabledCheck6.Name = "EnabledCheck6"
        Me.EnabledCheck6.Size = New System.Drawing.Size(81, 18)
        Me.EnabledCheck6.TabIndex = 113
        Me.EnabledCheck6.Text = "CheckBox1"
        Me.EnabledCheck6.UseVisualStyleBackColor = True
        '
        'DeviceGroup6
        '
        Me.DeviceGroup6.BackColor = System.Drawing.SystemColors.Control
        Me.DeviceGroup6.Controls.Add(Me.DeviceList6)
        Me.DeviceGroup6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceGroup6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeviceGroup6.Location = New System.Drawing.Point(12, 209)
        Me.DeviceGroup6.Name = "DeviceGroup6"
        Me.DeviceGroup6.Padding = New System.Windows.Forms.Padding(0)
        Me.DeviceGroup6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceGroup6.Size = New System.Drawing.Size(297, 41)
        Me.DeviceGroup6.TabIndex = 110
        Me.DeviceGroup6.TabStop = False
        Me.DeviceGroup6.Text = "Device"
        '
        'DeviceList6
        '
        Me.DeviceList6.BackColor = System.Drawing.SystemColors.Window
        Me.DeviceList6.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeviceList6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceList6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DeviceList6.Location = New System.Drawing.Point(12, 12)
        Me.DeviceList6.Name = "DeviceList6"
        Me.DeviceList6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeviceList6.Size = New System.Drawing.Size(193, 22)
        Me.DeviceList6.TabIndex = 111
        Me.DeviceList6.Text = "Combo1"
        '
        'SerFrame6
        '
        Me.SerFrame6.BackColor = System.Drawing.SystemColors.Control
        Me.SerFrame6.Controls.Add(Me.UseSerialCom6)
        Me.SerFrame6.Controls.Add(Me.COMcombo6)
        Me.SerFrame6.Controls.Add(Me.ComPortLabel6)
        Me.SerFrame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerFrame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SerFrame6.Location = New System.Drawing.Point(12, 52)
        Me.SerFrame6.Name = "SerFrame6"
        Me.SerFrame6.Padding = New System.Windows.Forms.Padding(0)
        Me.SerFrame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SerFrame6.Size = New System.Drawing.Size(297, 72)
        Me.SerFrame6.TabIndex = 106
        Me.SerFrame6.TabStop = False
        Me.SerFrame6.Text = "Serial COM Port"
        '
        'UseSerialCom6
        '
        Me.UseSerialCom6.BackColor = System.Drawing.SystemColors.Control
        Me.UseSerialCom6.Cursor = System.Windows.Forms.Cursors.Default
        Me.UseSerialCom6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseSerialCom6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UseSerialCom6.Location = New System.Drawing.Point(12, 16)
        Me.UseSerialCom6.Name = "UseSerialCom6"
        Me.UseSerialCom6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UseSerialCom6.Size = New System.Drawing.Size(133, 17)
        Me.UseSerialCom6.TabIndex = 108
        Me.UseSerialCom6.Text = "Use a serial COM port"
        Me.UseSerialCom6.UseVisualStyleBackColor = False
        '
        'COMcombo6
        '
        Me.COMcombo6.BackColor = System.Drawing.SystemColors.Window
        Me.COMcombo6.Cursor = System.Windows.Forms.Cursors.Default
        Me.COMcombo6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMcombo6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.COMcombo6.Location = New System.Drawing.Point(208, 36)
        Me.COMcombo6.Name = "COMcombo6"
        Me.COMcombo6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.COMcombo6.Size = New System.Drawing.Size(73, 22)
        Me.COMcombo6.TabIndex = 107
        Me.COMcombo6.Text = "Combo1"
        '
        'ComPortLabel6
        '
        Me.ComPortLabel6.BackColor = System.Drawing.SystemColors.Control
        Me.ComPortLabel6.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComPortLabel6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComPortLabel6.Location = New System.Drawing.Point(212, 20)
        Me.ComPortLabel6.Name = "ComPortLabel6"
        Me.ComPortLabel6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComPortLabel6.Size = New System.Drawing.Size(61, 13)
        Me.ComPortLabel6.TabIndex = 109
        Me.ComPortLabel6.Text = "COM Port"
        Me.ComPortLabel6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'NetFrame6
        '
        Me.NetFrame6.BackColor = System.Drawing.SystemColors.Control
        Me.NetFrame6.Controls.Add(Me.PortNum6)
        Me.NetFrame6.Controls.Add(Me.WinSockCheck6)
        Me.NetFrame6.Controls.Add(Me.PortNumLabel6)
        Me.NetFrame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetFrame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetFrame6.Location = New System.Drawing.Point(12, 130)
        Me.NetFrame6.Name = "NetFrame6"
        Me.NetFrame6.Padding = New System.Windows.Forms.Padding(0)
        Me.NetFrame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetFrame6.Size = New System.Drawing.Size(297, 73)
        Me.NetFrame6.TabIndex = 101
        Me.NetFrame6.TabStop = False
        Me.NetFrame6.Text = "Network IP Port"
        '
        'PortNum6
        '
        Me.PortNum6.AcceptsReturn = True
        Me.PortNum6.BackColor = System.Drawing.SystemColors.Window
        Me.PortNum6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PortNum6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNum6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PortNum6.Location = New System.Drawing.Point(208, 32)
        Me.PortNum6.MaxLength = 0
        Me.PortNum6.Name = "PortNum6"
        Me.PortNum6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNum6.Size = New System.Drawing.Size(65, 20)
        Me.PortNum6.TabIndex = 103
        Me.PortNum6.Text = "Text1"
        Me.PortNum6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WinSockCheck6
        '
        Me.WinSockCheck6.BackColor = System.Drawing.SystemColors.Control
        Me.WinSockCheck6.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinSockCheck6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinSockCheck6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WinSockCheck6.Location = New System.Drawing.Point(16, 20)
        Me.WinSockCheck6.Name = "WinSockCheck6"
        Me.WinSockCheck6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WinSockCheck6.Size = New System.Drawing.Size(137, 22)
        Me.WinSockCheck6.TabIndex = 102
        Me.WinSockCheck6.Text = "TCP/IP Server"
        Me.WinSockCheck6.UseVisualStyleBackColor = False
        '
        'PortNumLabel6
        '
        Me.PortNumLabel6.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumLabel6.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumLabel6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumLabel6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumLabel6.Location = New System.Drawing.Point(196, 16)
        Me.PortNumLabel6.Name = "PortNumLabel6"
        Me.PortNumLabel6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumLabel6.Size = New System.Drawing.Size(89, 17)
        Me.PortNumLabel6.TabIndex = 105
        Me.PortNumLabel6.Text = "Port Number"
        Me.PortNumLabel6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GPSframe6
        '
        Me.GPSframe6.BackColor = System.Drawing.SystemColors.Control
        Me.GPSframe6.Controls.Add(Me.MyGPSbutton6)
        Me.GPSframe6.Controls.Add(Me.ObjButton6)
        Me.GPSframe6.Controls.Add(Me.IgnoreBut6)
        Me.GPSframe6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSframe6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GPSframe6.Location = New System.Drawing.Point(12, 256)
        Me.GPSframe6.Name = "GPSframe6"
        Me.GPSframe6.Padding = New System.Windows.Forms.Padding(0)
        Me.GPSframe6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GPSframe6.Size = New System.Drawing.Size(297, 39)
        Me.GPSframe6.TabIndex = 46
        Me.GPSframe6.TabStop = False
        Me.GPSframe6.Text = "Interpret GPS data w/o ID as:"
        '
        'MyGPSbutton6
        '
        Me.MyGPSbutton6.BackColor = System.Drawing.SystemColors.Control
        Me.MyGPSbutton6.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyGPSbutton6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyGPSbutton6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyGPSbutton6.Location = New System.Drawing.Point(8, 16)
        Me.MyGPSbutton6.Name = "MyGPSbutton6"
        Me.MyGPSbutton6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyGPSbutton6.Size = New System.Drawing.Size(69, 20)
        Me.MyGPSbutton6.TabIndex = 49
        Me.MyGPSbutton6.TabStop = True
        Me.MyGPSbutton6.Text = "My GPS"
        Me.MyGPSbutton6.UseVisualStyleBackColor = False
        '
        'ObjButton6
        '
        Me.ObjButton6.BackColor = System.Drawing.SystemColors.Control
        Me.ObjButton6.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjButton6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjButton6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObjButton6.Location = New System.Drawing.Point(184, 16)
        Me.ObjButton6.Name = "ObjButton6"
        Me.ObjButton6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjButton6.Size = New System.Drawing.Size(89, 20)
        Me.ObjButton6.TabIndex = 48
        Me.ObjButton6.TabStop = True
        Me.ObjButton6.Text = "ObjectData"
        Me.ObjButton6.UseVisualStyleBackColor = False
        '
        'IgnoreBut6
        '
        Me.IgnoreBut6.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreBut6.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreBut6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreBut6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreBut6.Location = New System.Drawing.Point(100, 16)
        Me.IgnoreBut6.Name = "IgnoreBut6"
        Me.IgnoreBut6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreBut6.Size = New System.Drawing.Size(78, 20)
        Me.IgnoreBut6.TabIndex = 47
        Me.IgnoreBut6.TabStop = True
        Me.IgnoreBut6.Text = "Ignore"
        Me.IgnoreBut6.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(4, 363)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(65, 25)
        Me.Command2.TabIndex = 1
        Me.Command2.Text = "Save"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(259, 364)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(69, 25)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "Exit"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Communications
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(334, 390)
        Me.ControlBox = False
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.ComTabs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.Name = "Communications"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "System Communications"
        Me.ComTabs.ResumeLayout(False)
        Me._CommTab_TabPage0.ResumeLayout(False)
        Me._CommTab_TabPage0.PerformLayout()
        Me.DeviceGroup1.ResumeLayout(False)
        Me.NetFrame1.ResumeLayout(False)
        Me.NetFrame1.PerformLayout()
        Me.SerFrame1.ResumeLayout(False)
        Me.GPSframe1.ResumeLayout(False)
        Me._CommTab_TabPage1.ResumeLayout(False)
        Me._CommTab_TabPage1.PerformLayout()
        Me.SerFrame2.ResumeLayout(False)
        Me.GPSFrame2.ResumeLayout(False)
        Me.NetFrame2.ResumeLayout(False)
        Me.NetFrame2.PerformLayout()
        Me.DeviceGroup2.ResumeLayout(False)
        Me._CommTab_TabPage2.ResumeLayout(False)
        Me._CommTab_TabPage2.PerformLayout()
        Me.SerFrame3.ResumeLayout(False)
        Me.NetFrame3.ResumeLayout(False)
        Me.NetFrame3.PerformLayout()
        Me.DeviceGroup3.ResumeLayout(False)
        Me.GPSframe3.ResumeLayout(False)
        Me._CommTab_TabPage3.ResumeLayout(False)
        Me._CommTab_TabPage3.PerformLayout()
        Me.DeviceGroup4.ResumeLayout(False)
        Me.SerFrame4.ResumeLayout(False)
        Me.NetFrame4.ResumeLayout(False)
        Me.NetFrame4.PerformLayout()
        Me.GPSframe4.ResumeLayout(False)
        Me._CommTab_TabPage4.ResumeLayout(False)
        Me._CommTab_TabPage4.PerformLayout()
        Me.DeviceGroup5.ResumeLayout(False)
        Me.SerFrame5.ResumeLayout(False)
        Me.NetFrame5.ResumeLayout(False)
        Me.NetFrame5.PerformLayout()
        Me.GPSframe5.ResumeLayout(False)
        Me._CommTab_TabPage5.ResumeLayout(False)
        Me._CommTab_TabPage5.PerformLayout()
        Me.DeviceGroup6.ResumeLayout(False)
        Me.SerFrame6.ResumeLayout(False)
        Me.NetFrame6.ResumeLayout(False)
        Me.NetFrame6.PerformLayout()
        Me.GPSframe6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
