' Builds and drives the per-channel connection setup for up to MAX_CHANNELS links, each of which
' can be a serial port or a TCP/IP listener or talker. InitializeCommunications maps six rows of
' designer controls into the Channel array, gives channels 2 and up channel 1's layout, and
' creates their TCP/IP controls in code. It then fills the COM, device and local-address lists and
' loads each channel's saved DataChannel settings into those controls. OpenTheChannels sends every
' channel through OpenAChannel, which checks the license, resets the channel with CloseAChannel,
' then starts TCP/IP or serial by DataChannel(I).Type. Option Compare Text makes the file's plain
' string comparisons case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.Threading

Partial Friend Class Communications
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run before the lists or channels are used, because BuildComList and the open routines
    ''' read controls through the Channel array that this method fills in. The order inside it also
    ''' matters: controls are mapped first, then copied, then handlers attached, then lists filled,
    ''' then saved settings applied.
    ''' </summary>
    Public Sub InitializeCommunications()
		
		'Initialize communications between PC and TrackingPoint GPS trackers.

        MyIP = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
        ' Cleared here so that later COM detection starts from a state where no port has been
        ' found yet.
        FirstComFound = False

        EventLogger.WriteLogEntry("Checking COM ports.")

		'initialize control arrays


        Channel(1).EnabledButton = EnabledCheck1
        ' Channel is indexed from 1, matching the numbered designer controls; every loop below
        ' runs over 1 (or 2) to MAX_CHANNELS.
        Channel(2).EnabledButton = EnabledCheck2
        Channel(3).EnabledButton = EnabledCheck3
        Channel(4).EnabledButton = EnabledCheck4
        Channel(5).EnabledButton = EnabledCheck5
        Channel(6).EnabledButton = EnabledCheck6
		
        Channel(1).ComCombos = COMcombo1
        Channel(2).ComCombos = COMcombo2
        Channel(3).ComCombos = COMcombo3
        Channel(4).ComCombos = COMcombo4
        Channel(5).ComCombos = COMcombo5
        Channel(6).ComCombos = COMcombo6

        Channel(1).SerialComSelected = UseSerialCom1
        Channel(2).SerialComSelected = UseSerialCom2
        Channel(3).SerialComSelected = UseSerialCom3
        Channel(4).SerialComSelected = UseSerialCom4
        Channel(5).SerialComSelected = UseSerialCom5
        Channel(6).SerialComSelected = UseSerialCom6

        Channel(1).DeviceCombo = DeviceList1
        Channel(2).DeviceCombo = DeviceList2
        Channel(3).DeviceCombo = DeviceList3
        Channel(4).DeviceCombo = DeviceList4
        Channel(5).DeviceCombo = DeviceList5
        Channel(6).DeviceCombo = DeviceList6

        Channel(1).IgnoreButton = IgnoreBut1
        Channel(2).IgnoreButton = IgnoreBut2
        Channel(3).IgnoreButton = IgnoreBut3
        Channel(4).IgnoreButton = IgnoreBut4
        Channel(5).IgnoreButton = IgnoreBut5
        Channel(6).IgnoreButton = IgnoreBut6

        ' Each channel's WinSockSelected check box also supplies the container (its Parent) that
        ' receives the TCP/IP controls created for channels 2 and up.
        Channel(1).WinSockSelected = WinSockCheck1
        Channel(2).WinSockSelected = WinSockCheck2
        Channel(3).WinSockSelected = WinSockCheck3
        Channel(4).WinSockSelected = WinSockCheck4
        Channel(5).WinSockSelected = WinSockCheck5
        Channel(6).WinSockSelected = WinSockCheck6

        Channel(1).IPPortNumber = PortNum1
        Channel(2).IPPortNumber = PortNum2
        Channel(3).IPPortNumber = PortNum3
        Channel(4).IPPortNumber = PortNum4
        Channel(5).IPPortNumber = PortNum5
        Channel(6).IPPortNumber = PortNum6

        Channel(1).FrameSerial = SerFrame1
        Channel(2).FrameSerial = SerFrame2
        Channel(3).FrameSerial = SerFrame3
        Channel(4).FrameSerial = SerFrame4
        Channel(5).FrameSerial = SerFrame5
        Channel(6).FrameSerial = SerFrame6

        Channel(1).FrameGPS = GPSframe1
        Channel(2).FrameGPS = GPSFrame2
        Channel(3).FrameGPS = GPSframe3
        Channel(4).FrameGPS = GPSframe4
        Channel(5).FrameGPS = GPSframe5
        Channel(6).FrameGPS = GPSframe6

        Channel(1).FrameNet = NetFrame1
        Channel(2).FrameNet = NetFrame2
        Channel(3).FrameNet = NetFrame3
        Channel(4).FrameNet = NetFrame4
        Channel(5).FrameNet = NetFrame5
        Channel(6).FrameNet = NetFrame6

        Channel(1).ComLabel = ComPortLabel1
        Channel(2).ComLabel = ComPortLabel2
        Channel(3).ComLabel = ComPortLabel3
        Channel(4).ComLabel = ComPortLabel4
        Channel(5).ComLabel = ComPortLabel5
        Channel(6).ComLabel = ComPortLabel6

        Channel(1).MyGPSButton = MyGPSbutton1
        Channel(2).MyGPSButton = MyGPSbutton2
        Channel(3).MyGPSButton = MyGPSbutton3
        Channel(4).MyGPSButton = MyGPSbutton4
        Channel(5).MyGPSButton = MyGPSbutton5
        Channel(6).MyGPSButton = MyGPSbutton6

        Channel(1).ObjAsGPS = ObjButton1
        Channel(2).ObjAsGPS = ObjButton2
        Channel(3).ObjAsGPS = ObjButton3
        Channel(4).ObjAsGPS = ObjButton4
        Channel(5).ObjAsGPS = ObjButton5
        Channel(6).ObjAsGPS = ObjButton6

        Channel(1).DeviceGrouping = DeviceGroup1
        Channel(2).DeviceGrouping = DeviceGroup2
        Channel(3).DeviceGrouping = DeviceGroup3
        Channel(4).DeviceGrouping = DeviceGroup4
        Channel(5).DeviceGrouping = DeviceGroup5
        Channel(6).DeviceGrouping = DeviceGroup6

        Channel(1).PortNumLabel = PortNumLabel1
        Channel(2).PortNumLabel = PortNumLabel2
        Channel(3).PortNumLabel = PortNumLabel3
        Channel(4).PortNumLabel = PortNumLabel4
        Channel(5).PortNumLabel = PortNumLabel5
        Channel(6).PortNumLabel = PortNumLabel6

		' K is a Short but also receives FindStringExact's result further down; -1 fits, so the
		' no-match test still works.
		Dim I As Short
		Dim C As String
		Dim K As Short
		'give every TCP/IP check the same text as the first one
        WinSockCheck2.Text = WinSockCheck1.Text
        WinSockCheck3.Text = WinSockCheck1.Text
        WinSockCheck4.Text = WinSockCheck1.Text
        WinSockCheck5.Text = WinSockCheck1.Text
        WinSockCheck6.Text = WinSockCheck1.Text
        ' Only channel 1 has designer-made TCP/IP controls; the loop below creates matching
        ' controls for the other channels by copying these properties.
        Channel(1).TCPlistenButton = ServerButton1
        Channel(1).TCPtalkerButton = ListenerButton1
        Channel(1).IPaddLabel = IPaddrLabel1
        Channel(1).IPtextBox = IPBox1
        Channel(1).RemotePortLabel = RemotePortLabel
        Channel(1).RemotePort = RemotePort
        Channel(1).MyIPcombos = MyIPcombo
        Channel(1).IPlistLabels = IPlistLabel

        Dim IpList As ArrayList
        IpList = MyTCPio.FindMyIPv4List

        MyIPcombo.Items.Clear()
        ' "None Found" is added first and removed once at least one address follows, so the combo
        ' always has at least one item and index 0 is valid. For example, two addresses give three
        ' items, the placeholder is removed, and the first address is selected; no addresses leave
        ' only "None Found".
        MyIPcombo.Items.Add("None Found")
        For Each C In IpList
            MyIPcombo.Items.Add(C)
        Next
        If MyIPcombo.Items.Count > 1 Then
            MyIPcombo.Items.RemoveAt(0)
        End If
        MyIPcombo.SelectedIndex = 0

        'set the locaions of the serial parts of the screen for channels 2-6 to be the same as channel 1
        'these may be moved by other parts of the program

        For I = 2 To MAX_CHANNELS

            ' All channels share channel 1's positions and sizes, so each channel's controls sit
            ' in the same place inside their own container.
            Channel(I).IPPortNumber.Location = Channel(1).IPPortNumber.Location
            Channel(I).WinSockSelected.Location = Channel(1).WinSockSelected.Location
            Channel(I).DeviceCombo.Location = Channel(1).DeviceCombo.Location
            Channel(I).SerialComSelected.Location = Channel(1).SerialComSelected.Location
            Channel(I).ComCombos.Location = Channel(1).ComCombos.Location
            Channel(I).ComCombos.Location = Channel(1).ComCombos.Location
            Channel(I).EnabledButton.Location = Channel(1).EnabledButton.Location
            Channel(I).FrameSerial.Location = Channel(1).FrameSerial.Location
            Channel(I).FrameSerial.Size = Channel(1).FrameSerial.Size
            Channel(I).FrameGPS.Size = Channel(1).FrameGPS.Size
            Channel(I).FrameGPS.Location = Channel(1).FrameGPS.Location
            Channel(I).FrameNet.Size = Channel(1).FrameNet.Size
            Channel(I).FrameNet.Location = Channel(1).FrameNet.Location
            Channel(I).ComLabel.Location = Channel(1).ComLabel.Location
            Channel(I).MyGPSButton.Location = Channel(1).MyGPSButton.Location
            Channel(I).MyGPSButton.Size = Channel(1).MyGPSButton.Size
            Channel(I).DeviceGrouping.Location = Channel(1).DeviceGrouping.Location
            Channel(I).DeviceGrouping.Size = Channel(1).DeviceGrouping.Size
            Channel(I).PortNumLabel.Location = Channel(1).PortNumLabel.Location
            Channel(I).IgnoreButton.Location = Channel(1).IgnoreButton.Location
            Channel(I).IgnoreButton.Size = Channel(1).IgnoreButton.Size
            Channel(I).ObjAsGPS.Location = Channel(1).ObjAsGPS.Location
            Channel(I).ObjAsGPS.Size = Channel(1).ObjAsGPS.Size

            'set the location of the TCp/IP part of the screen for channels 2-6 to be the same as channel 1
            'these may be moved by other parts of the program

            Channel(I).TCPlistenButton = New RadioButton
            ' Placing both radio buttons in the same container makes them mutually exclusive, so
            ' checking the talker button later unchecks the listener.
            Channel(I).TCPlistenButton.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).TCPlistenButton.Location = Channel(1).TCPlistenButton.Location
            Channel(I).TCPlistenButton.Size = Channel(1).TCPlistenButton.Size
            Channel(I).TCPlistenButton.Text = Channel(1).TCPlistenButton.Text
            Channel(I).TCPlistenButton.Font = Channel(1).TCPlistenButton.Font
            ' The listener starts checked. The handlers are attached only after this loop, so this
            ' assignment fires no CheckedChanged event.
            Channel(I).TCPlistenButton.Checked = True


            Channel(I).TCPtalkerButton = New RadioButton
            Channel(I).TCPtalkerButton.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).TCPtalkerButton.Location = Channel(1).TCPtalkerButton.Location
            Channel(I).TCPtalkerButton.Size = Channel(1).TCPtalkerButton.Size
            Channel(I).TCPtalkerButton.Text = Channel(1).TCPtalkerButton.Text
            Channel(I).TCPtalkerButton.Font = Channel(1).TCPtalkerButton.Font

            Channel(I).IPtextBox = New TextBox
            Channel(I).IPtextBox.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).IPtextBox.Location = Channel(1).IPtextBox.Location
            Channel(I).IPtextBox.Size = Channel(1).IPtextBox.Size
            Channel(I).IPtextBox.Text = Channel(1).IPtextBox.Text
            Channel(I).IPtextBox.Font = Channel(1).IPtextBox.Font

            Channel(I).IPaddLabel = New Label
            Channel(I).IPaddLabel.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).IPaddLabel.Location = Channel(1).IPaddLabel.Location
            Channel(I).IPaddLabel.Size = Channel(1).IPaddLabel.Size
            Channel(I).IPaddLabel.Text = Channel(1).IPaddLabel.Text
            Channel(I).IPaddLabel.Font = Channel(1).IPaddLabel.Font

            Channel(I).RemotePortLabel = New Label
            Channel(I).RemotePortLabel.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).RemotePortLabel.Location = Channel(1).RemotePortLabel.Location
            Channel(I).RemotePortLabel.Size = Channel(1).RemotePortLabel.Size
            Channel(I).RemotePortLabel.Text = Channel(1).RemotePortLabel.Text
            Channel(I).RemotePortLabel.Font = Channel(1).RemotePortLabel.Font

            Channel(I).RemotePort = New TextBox
            Channel(I).RemotePort.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).RemotePort.Location = Channel(1).RemotePort.Location
            Channel(I).RemotePort.Size = Channel(1).RemotePort.Size
            Channel(I).RemotePort.Text = Channel(1).RemotePort.Text
            Channel(I).RemotePort.Font = Channel(1).RemotePort.Font

            Channel(I).IPlistLabels = New Label
            Channel(I).IPlistLabels.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).IPlistLabels.Location = Channel(1).IPlistLabels.Location
            Channel(I).IPlistLabels.Size = Channel(1).IPlistLabels.Size
            Channel(I).IPlistLabels.Text = Channel(1).IPlistLabels.Text
            Channel(I).IPlistLabels.Font = Channel(1).IPlistLabels.Font

            Channel(I).MyIPcombos = New ComboBox
            Channel(I).MyIPcombos.Parent = Channel(I).WinSockSelected.Parent
            Channel(I).MyIPcombos.Location = Channel(1).MyIPcombos.Location
            Channel(I).MyIPcombos.Size = Channel(1).MyIPcombos.Size
            Channel(I).MyIPcombos.Items.Clear()
            ' Copies channel 1's finished address list item by item, so every channel offers the
            ' same local addresses, including the "None Found" placeholder when it is present.
            For K = 0 To Channel(1).MyIPcombos.Items.Count - 1
                Channel(I).MyIPcombos.Items.Add(Channel(1).MyIPcombos.Items(K))
            Next
            ' Safe index, because channel 1's combo always keeps at least one item.
            Channel(I).MyIPcombos.SelectedIndex = 0
            Channel(I).MyIPcombos.Font = Channel(1).MyIPcombos.Font
        Next
        
        ' Runs after the copy loop so the controls created in code are covered too. State changes
        ' made further down in this method, such as checking a TCP/IP button, will now raise these
        ' handlers.
        For I = 1 To MAX_CHANNELS
            AddHandler Channel(I).TCPtalkerButton.CheckedChanged, AddressOf ServerType_CheckedChanged
            AddHandler Channel(I).TCPlistenButton.CheckedChanged, AddressOf ServerType_CheckedChanged
            AddHandler Channel(I).IPtextBox.KeyDown, AddressOf IPaddress_ValueChanged
            AddHandler Channel(I).WinSockSelected.CheckedChanged, AddressOf WinSockCheck_Validated
        Next

        'add devices to list
        BuildComList()

        ' BuildComList has to fill the COM lists before this loop, because FindStringExact below
        ' searches them.
        For I = 1 To MAX_CHANNELS

            ComTabs.SelectedIndex = I
            Channel(I).EnabledButton.Text = "Enable this channel"
            'Add all the required GPStrackers to the list.  Make sure the names are
            'protected in the Configuration Module in Global.Vb

            For K = 0 To UBound(GpsDevice) - 1
                ' Device types with empty TypeText are skipped. The upper bound UBound - 1 means
                ' the last GpsDevice element is never offered.
                If Len(GpsDevice(K).TypeText) > 0 Then
                    Channel(I).DeviceCombo.Items.Add(GpsDevice(K).TypeText)
                    Channel(I).DeviceCombo.SelectedIndex = Channel(I).DeviceCombo.Items.Count - 1
                    Channel(I).DeviceCombo.SelectedValue = K
                End If
            Next
            ' Whatever was selected while adding items, the first device type ends up selected.
            Channel(I).DeviceCombo.SelectedIndex = 0

            ' FindStringExact does a case-insensitive whole-name match and returns -1 when no item
            ' equals the saved name. In that case the first item is selected instead.
            K = Channel(I).ComCombos.FindStringExact(DataChannel(I).ComName)
            If K = -1 Then
                If Channel(I).ComCombos.Items.Count > 0 Then
                    ' Any failure while selecting the first COM entry is ignored, so the channel
                    ' simply has no selection.
                    Try
                        Channel(I).ComCombos.SelectedIndex = 0
                    Catch ex As Exception

                    End Try
                End If
            Else
                Channel(I).ComCombos.SelectedIndex = K
            End If
            ' The ignore option is forced on for every channel, whatever was saved.
            Channel(I).IgnoreButton.Checked = True

            'display all the channel parameters
            If LicenseType = 1 Then
                ' A LicenseType of 1 forces the channel to serial (Type 1) before it is displayed,
                ' whatever type was saved.
                DataChannel(I).Type = 1
            End If
            ' Type 3 is the TCP/IP listener, 4 the talker and 1 serial, matching OpenAChannel. Any
            ' other value leaves the check boxes in their designer state.
            Select Case DataChannel(I).Type
                Case 3
                    Channel(I).WinSockSelected.CheckState = CheckState.Checked
                    Channel(I).IPPortNumber.Enabled = True
                    Channel(I).TCPlistenButton.Checked = True

                    Channel(I).SerialComSelected.CheckState = CheckState.Unchecked
                    Channel(I).MyIPcombos.Enabled = True
                    ' Only the listener case passes the saved local address to the combo; a talker
                    ' keeps the first entry selected.
                    Sub1.PositionCombo(Channel(I).MyIPcombos, DataChannel(I).MyIPaddress)
                Case 4
                    Channel(I).WinSockSelected.CheckState = CheckState.Checked
                    Channel(I).IPPortNumber.Enabled = True
                    Channel(I).TCPtalkerButton.Checked = True

                    Channel(I).SerialComSelected.CheckState = CheckState.Unchecked
                    Channel(I).MyIPcombos.Enabled = True
                Case 1
                    Channel(I).WinSockSelected.CheckState = CheckState.Unchecked
                    Channel(I).SerialComSelected.CheckState = CheckState.Checked
                    Channel(I).MyIPcombos.Enabled = False
            End Select
            Channel(I).IPPortNumber.Text = Str(53884 + I)
            Channel(I).RemotePort.Text = DataChannel(I).RemotePort.ToString
            Channel(I).IPPortNumber.Text = DataChannel(I).IPPort
            Channel(I).IPtextBox.Text = DataChannel(I).RemoteIP
            Channel(I).IgnoreButton.Checked = True
            ' This only turns the option on; a saved False leaves the check box as it already was.
            If DataChannel(I).MyGPS = True Then
                Channel(I).MyGPSButton.Checked = True
            End If

            If DataChannel(I).NMEAtracking = True Then
                Channel(I).ObjAsGPS.Checked = True
            End If
            ' Writes the displayed state back, so NMEAtracking ends up equal to the check box,
            ' including a check set in the designer.
            DataChannel(I).NMEAtracking = Channel(I).ObjAsGPS.Checked
        Next
        ' Closes the progress display once every channel row has been loaded.
        ProgressForm.HideProgress()

        'initialize commands used to control the M7s
        M7CommandText(0) = "ATRQ"
        ' Fills slots 0 to 3 of the command table; the assignment order does not matter.
        M7CommandText(1) = "ATFX"
		M7CommandText(3) = "SHOW"
		M7CommandText(2) = "ATFY"

    End Sub

    ''' <summary>
    ''' Compares the given name with each port name reported by the system, upper-cased on both
    ''' sides, so "com3" matches "COM3". Any exception, including a Nothing name, is swallowed and
    ''' the result stays False.
    ''' </summary>
    Public Function IsCommPortHere(ByVal ComPortName As String) As Boolean

        'does the named com port exist in this PC?
        Dim IsCom As Boolean = False
        Try
            For I As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                If My.Computer.Ports.SerialPortNames.Item(I).ToUpperInvariant = ComPortName.ToUpper Then
                    IsCom = True
                    Exit For
                End If
            Next
        Catch uae As UnauthorizedAccessException
            'likely means another instance of the app is running VS in debug mode
        Catch ex As Exception
        End Try
        ' The result is stored in the function name and then returned, so both forms give the same
        ' value.
        IsCommPortHere = IsCom

        Return IsCommPortHere

    End Function

    ''' <summary>
    ''' Only channel 1's list is read from the system; the other channels copy it item by item, so
    ''' all lists hold the same entries in the same order. With ports COM1 and COM3, every combo
    ''' gets those two; with none, every combo gets only NoComportMessage, which
    ''' InitializeCommunications then selects because no saved name matches it.
    ''' </summary>
    Public Sub BuildComList()


        'builds the list in the first combo box with accessible com ports
        Channel(1).ComCombos.Items.Clear()
        Dim K As Integer
        For K = 0 To My.Computer.Ports.SerialPortNames.Count - 1
            Channel(1).ComCombos.Items.Add(My.Computer.Ports.SerialPortNames.Item(K))
        Next K

        If Channel(1).ComCombos.Items.Count <= 0 Then
            Channel(1).ComCombos.Items.Add(Configuration.NoComportMessage)
            'message on screen.

        End If

        For I As Integer = 2 To MAX_CHANNELS
            Channel(I).ComCombos.Items.Clear()
            ' J counts from 1 to Count, so J - 1 walks indices 0 to Count - 1.
            For J As Integer = 1 To Channel(1).ComCombos.Items.Count
                Channel(I).ComCombos.Items.Add(Channel(1).ComCombos.Items(J - 1))
            Next J
        Next I

    End Sub

    ''' <summary>
    ''' The Load event does nothing, so controls are wired only when InitializeCommunications is
    ''' called.
    ''' </summary>
    Private Sub Communications_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub
  
    ''' <summary>
    ''' Each channel's input buffer is cleared before it opens. Exceptions are caught per channel,
    ''' so one failed channel does not stop the others from being tried.
    ''' </summary>
    Public Sub OpenTheChannels()
        Dim I As Short
        Dim comChosen As String = ""
        For I = 1 To MAX_CHANNELS
            Try
                InBuff(I) = ""
                OpenAChannel(I)
            Catch uae As UnauthorizedAccessException
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Resets the channel's connection flag and counters, releases its serial port if it has one,
    ''' and pauses its TCP/IP worker. OpenAChannel calls it first, so every open starts from this
    ''' cleared state.
    ''' </summary>
    Public Sub CloseAChannel(ByRef I As Integer)

        DataChannel(I).Bytecount = 0
        DataChannel(I).Connected = False
        DataChannel(I).OpenErr = False
        DataChannel(I).ForwardedMessages = 0
        DataChannel(I).Duplicates = 0


        ' The dispose runs for every channel, enabled or not, and any exception it raises is
        ' discarded.
        Try
            'We need to close channels even if they're disabled, for the case where we
            'change channel status on the fly.
            If MyPorts(I) IsNot Nothing Then
                MyPorts(I).Dispose()
            End If

        Catch uae As UnauthorizedAccessException
        Catch ex As Exception
        End Try


        ' Runs for serial channels too, so a channel that changed from TCP/IP to serial has no
        ' TCP/IP activity left.
        MyTCPioPause(I)

    End Sub

    ''' <summary>
    ''' Opens one channel according to its saved settings. Failures show up in
    ''' DataChannel(I).OpenErr or in a message box, never as an exception to the caller.
    ''' </summary>
    Public Sub OpenAChannel(ByVal I As Integer)

        Dim status As String = ""
        Dim message As String = ""
        Dim port As Integer = 13000

        Dim host As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
        ' The channel timer is reset even when the license check below rejects the channel.
        CHANTimer(I) = 0
        ' And binds tighter than Or, so this reads LicenseType = -1 Or (LicenseType = 0 And I >
        ' 1). A license of -1 blocks every channel, and 0 allows only channel 1; for example, 0
        ' with I = 1 gives False Or (True And False), and the channel opens.
        If LicenseType = -1 Or LicenseType = 0 And I > 1 Then
            message = "Invalid License for opening channel " & Str(I)
            EventLogger.WriteLogEntry("Invalid License for opening channel " & Str(I))

            Exit Sub

        End If

        Try

            ' The format error count is cleared on every open attempt, including attempts on
            ' disabled channels.
            DataChannel(I).FormatErrors = 0
            'try closing the channel to refresh it
            CloseAChannel(I)

            ' A disabled channel is still closed above but nothing is reopened, and it does not
            ' count an open try.
            If DataChannel(I).Enabled = True Then

                DataChannel(I).OpenTries = DataChannel(I).OpenTries + 1
                Select Case DataChannel(I).Type
                    Case 3 'tcp/ip Listener
                        Try
                            ' For a listener, a False return and an exception are handled alike: a
                            ' message box, OpenErr set, and an early exit.
                            If Not MyTCPioStart(I) Then
                                MsgBox("Error. Cannot open TCP/IP port on Channel " & I.ToString)
                                DataChannel(I).OpenErr = True
                                Exit Sub
                            End If
                        Catch ex As Exception
                            MsgBox("Error. Cannot open TCP/IP port on Channel " & I.ToString)
                            DataChannel(I).OpenErr = True
                            Exit Sub
                        End Try
                    Case 4 ' Tcp/IP talker
                        Try
                            ' For a talker the return value is not checked; OpenErr is cleared
                            ' whenever the start raises no exception.
                            MyTCPioStart(I)
                            DataChannel(I).OpenErr = False
                        Catch ex As Exception
                            message = "Cannot start TCP Listener thread.  " & ex.Message

                            DataChannel(I).OpenErr = True
                            Exit Sub
                        End Try
                    Case 1 'serial
                        ' TCP/IP is paused again before the serial port is opened, and
                        ' OpenSerialPort's text result goes into message.
                        MyTCPioPause(I)
                        message = OpenSerialPort(I)
                End Select
            Else

            End If
        Catch uae As UnauthorizedAccessException

        Catch ex As Exception

        End Try


    End Sub


End Class
