' Declares the controls, shared state and disposal for a form that configures communication
' channels. Two parallel groups of controls, suffixed 1 and 2, each pair a serial port picker, a
' network port box and a set of GPS source radio buttons with a device list. The first group also
' holds an IP address, a remote port and a listener-or-server choice. Seven-slot arrays of serial
' ports and channel settings are public, so other code can read and fill them. The constructor
' only builds the controls, but the local host entry is resolved before that as a field
' initializer.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports System.Security.Permissions
Imports System.Net
Imports System.Net.Sockets

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Communications
    Inherits System.Windows.Forms.Form

    '****************************************************************************
    ' DESCRIPTION:	User Interface window for setting up the communication channels
    ' that the software will recognize. Also includes user selection for GPS
    ' options including user GPS, GPS emulation, or GPS ignore.
    '****************************************************************************

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents COMcombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents UseSerialCom2 As System.Windows.Forms.CheckBox
    Friend WithEvents ComPortLabel2 As System.Windows.Forms.Label
    Friend WithEvents GPSFrame2 As System.Windows.Forms.GroupBox
    Friend WithEvents MyGPSbutton2 As System.Windows.Forms.RadioButton
    Friend WithEvents IgnoreBut2 As System.Windows.Forms.RadioButton
    Friend WithEvents ObjButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents NetFrame2 As System.Windows.Forms.GroupBox
    Friend WithEvents WinSockCheck2 As System.Windows.Forms.CheckBox
    Friend WithEvents PortNum2 As System.Windows.Forms.TextBox
    Friend WithEvents PortNumLabel2 As System.Windows.Forms.Label
    Friend WithEvents DeviceGroup2 As System.Windows.Forms.GroupBox
    Friend WithEvents DeviceList2 As System.Windows.Forms.ComboBox
    Friend WithEvents _CommTab_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents EnabledCheck1 As System.Windows.Forms.CheckBox
    Friend WithEvents DeviceGroup1 As System.Windows.Forms.GroupBox
    Friend WithEvents DeviceList1 As System.Windows.Forms.ComboBox
    Friend WithEvents NetFrame1 As System.Windows.Forms.GroupBox
    Friend WithEvents PortNum1 As System.Windows.Forms.TextBox
    Friend WithEvents WinSockCheck1 As System.Windows.Forms.CheckBox
    Friend WithEvents PortNumLabel1 As System.Windows.Forms.Label
    Friend WithEvents SerFrame1 As System.Windows.Forms.GroupBox
    Friend WithEvents UseSerialCom1 As System.Windows.Forms.CheckBox
    Friend WithEvents COMcombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComPortLabel1 As System.Windows.Forms.Label
    Friend WithEvents GPSframe1 As System.Windows.Forms.GroupBox
    Friend WithEvents IgnoreBut1 As System.Windows.Forms.RadioButton
    Friend WithEvents MyGPSbutton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ObjButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents IPaddrLabel1 As System.Windows.Forms.Label
    Friend WithEvents IPBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListenerButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ServerButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RemotePortLabel As System.Windows.Forms.Label
    Friend WithEvents RemotePort As System.Windows.Forms.TextBox
    Friend WithEvents MyIPcombo As System.Windows.Forms.ComboBox
    Friend WithEvents IPlistLabel As System.Windows.Forms.Label

    Friend LocalIPAddr As System.Net.IPAddress
    ''' <summary>
    ''' Field initializers run before the constructor body, so this lookup of the machine's own name
    ''' happens each time the form is created, and any exception it raises escapes from New before
    ''' InitializeComponent runs.
    ''' </summary>
    Dim HostName As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())

    ''' <summary>
    ''' The bound 6 gives seven slots, indices 0 through 6, and each stays Nothing until assigned.
    ''' Channel below has the same seven slots, so both arrays accept the same indices.
    ''' </summary>
    Public MyPorts As DisposableSerialPort() = New DisposableSerialPort(6) {}
    Public Channel As ChannelSettings() = New ChannelSettings(6) {}

    Private m_SerialStream As IO.Stream

    Private MyIP As System.Net.IPHostEntry

    ''' <summary>
    ''' DebuggerNonUserCode lets the debugger step over this constructor by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is released only on an explicit Dispose call (Disposing True),
        ' not during finalization. The base form is disposed in both cases.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

End Class
