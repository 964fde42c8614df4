Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Receiving positions from the program's start: the main window runs as the program runs it, and
''' its timers take the input of the channels. The licence check stays; each test sets LicenseType
''' behind it and opens its channels from there. A GPS receiver or radio is a pty pair from socat
''' (the program's end is named as a USB serial port, which the program lists); a TCP peer is a
''' socket on this machine, on ports 47003-47008.
''' </summary>
Public Class ReceiveTests
    Implements IDisposable

    ''' <summary>Message boxes are answered with OK, once the start has answered its own.</summary>
    Private ReadOnly User As Answerer
    ''' <summary>What ends the devices and peers of a test.</summary>
    Private ReadOnly Cleanup As New List(Of Action)

    ''' <summary>
    ''' xUnit makes a new instance for each test and calls Dispose after it, so each test starts
    ''' with a fresh main window, answerer, licence and closed channels.
    ''' </summary>
    Public Sub New()
        NewMainWindow()
        User = New Answerer("OK")
        ' The start leaves the licence invalid; the check is kept, and the unlimited licence is
        ' set behind it.
        Assert.Equal(Configuration.LICENSE_INVALID, Start.LicenseType)
        Configuration.LicenseType = Configuration.LICENSE_UNLIMITED
        ' Channels opened from the settings at start are closed, so only the ones a test opens
        ' take input.
        CloseTheChannels()
        ' The timers run on the thread that starts them, which is the one that waits below.
        Main.Timer1.Enabled = True
        Main.Timer2.Enabled = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timers stop first, so no tick handles a channel while it is being closed.
        Main.Timer1.Enabled = False
        Main.Timer2.Enabled = False
        User.Dispose()
        ' The channels close before the Cleanup actions run, in the order they were added. The
        ' program therefore lets go of its ports and sockets before the peers, listeners and socat
        ' lines go away.
        CloseTheChannels()
        For Each Action As Action In Cleanup
            Action()
        Next
        ' The licence goes back to invalid so the unlimited one does not outlast the test.
        Configuration.LicenseType = Configuration.LICENSE_INVALID
    End Sub

    ''' <summary>Disables and closes every channel, and ends their TCP tasks.</summary>
    Private Shared Sub CloseTheChannels()
        ' Channels are numbered from 1 to MAX_CHANNELS inclusive.
        For I As Integer = 1 To Configuration.MAX_CHANNELS
            Configuration.DataChannel(I).Enabled = False
            Configuration.DataChannel(I).MyGPS = False
            Configuration.DataChannel(I).NMEAtracking = False
            Forms.Communications.CloseAChannel(I)
            ' A running TCP task is asked to stop through ForceStop and is then dropped, so the
            ' next open makes its own.
            If Configuration.Tasks(I) IsNot Nothing Then Configuration.Tasks(I).ForceStop = True
            Configuration.Tasks(I) = Nothing
            ' Emptying InBuff keeps a partial line from one test from being joined to the next
            ' test's input.
            Configuration.InBuff(I) = ""
        Next
    End Sub

    Private Function NewSerialLine(ByVal Number As Integer) As SerialLine
        Dim Line As New SerialLine(Number)
        ' The line's Dispose, which ends socat, runs from Dispose after the channels are closed.
        Cleanup.Add(AddressOf Line.Dispose)
        Return Line
    End Function

    ''' <summary>A peer that the program's TCP talker connects to.</summary>
    Private Function NewServer(ByVal Port As Integer) As TcpListener
        ' The listener is bound to loopback, so only this machine can reach it.
        Dim Server As New TcpListener(IPAddress.Loopback, Port)
        Server.Start()
        Cleanup.Add(AddressOf Server.Stop)
        Return Server
    End Function

    ''' <summary>The connection that the program's TCP talker makes to Server.</summary>
    Private Function Accept(ByVal Server As TcpListener) As NetworkStream
        ' AcceptTcpClient blocks until a client comes, so Pending is polled first; the test then
        ' fails, rather than hangs, if the program never connects.
        Assert.True(WaitFor(AddressOf Server.Pending))
        Dim Peer As TcpClient = Server.AcceptTcpClient
        Cleanup.Add(AddressOf Peer.Close)
        Return Peer.GetStream
    End Function

    ''' <summary>A device that connects to the program's TCP listener.</summary>
    Private Function NewDevice(ByVal Port As Integer) As NetworkStream
        Dim Device As TcpClient = Nothing
        ' The listener starts on the channel's thread; a refused client is not used again.
        Assert.True(WaitFor(Function()
                                Device = New TcpClient
                                Try
                                    Device.Connect(IPAddress.Loopback, Port)
                                    Return True
                                Catch ex As SocketException
                                    Device.Close()
                                    Return False
                                End Try
                            End Function))
        ' Device holds the last client made, the one that connected, so only that client is closed
        ' at cleanup.
        Cleanup.Add(AddressOf Device.Close)
        Return Device.GetStream
    End Function

    Private Shared Sub Send(ByVal Stream As IO.Stream, ByVal Text As String)
        ' ASCII encoding turns any character above 127 into "?".
        Dim Bytes As Byte() = Encoding.ASCII.GetBytes(Text)
        Stream.Write(Bytes, 0, Bytes.Length)
        Stream.Flush()
    End Sub

    ''' <summary>What the stream brings until Expected is among it, or Seconds have passed.</summary>
    Private Shared Function ReceiveUntil(ByVal Stream As IO.Stream, ByVal Expected As String, Optional ByVal Seconds As Integer = 25) As String
        Dim Text As New StringBuilder
        Dim Buffer(4095) As Byte
        Dim Reading As Threading.Tasks.Task(Of Integer) = Nothing
        WaitFor(Function()
                    ' Only one read is outstanding at a time: each poll starts a read if none is
                    ' pending, and otherwise checks the one that is.
                    If Reading Is Nothing Then Reading = Stream.ReadAsync(Buffer, 0, Buffer.Length)
                    If Reading.IsCompleted Then
                        ' A faulted or cancelled read adds nothing, while a finished one adds its
                        ' bytes; the next poll then starts a new read.
                        If Reading.Status = Threading.Tasks.TaskStatus.RanToCompletion Then Text.Append(Encoding.ASCII.GetString(Buffer, 0, Reading.Result))
                        Reading = Nothing
                    End If
                    ' The whole text so far is searched, so Expected may arrive split across two
                    ' reads.
                    Return Text.ToString.Contains(Expected)
                End Function, Seconds)
        ' The text is returned even when Expected never came, so the caller's Contains assert
        ' shows what did arrive.
        Return Text.ToString
    End Function

    Private Shared Sub OpenTCPChannel(ByVal Channel As Integer, ByVal Type As Short, ByVal Port As Integer, Optional ByVal Device As Short = 1)
        ' The local and remote address and port are set to the same loopback port, so the helper
        ' serves both a listening CHAN_TCP channel and a talking CHAN_TCP_TALK one; Device
        ' defaults to 1.
        With Configuration.DataChannel(Channel)
            .Enabled = True
            .Type = Type
            .Device = Device
            .MyIPaddress = IPAddress.Loopback.ToString
            .IPPort = Port
            .ServerIP = IPAddress.Loopback.ToString
            .RemotePort = Port
        End With
        Forms.Communications.OpenAChannel(Channel)
    End Sub

    Private Shared Sub OpenSerialChannel(ByVal Channel As Integer, ByVal Line As SerialLine)
        Configuration.DataChannel(Channel).Enabled = True
        Configuration.DataChannel(Channel).Type = Configuration.CHAN_RS232
        Configuration.DataChannel(Channel).ComName = Line.PortName
        Forms.Communications.OpenAChannel(Channel)
        ' The test fails here if the program cannot open the pty link.
        Assert.True(Forms.Communications.MyPorts(Channel).IsOpen)
    End Sub

    <Fact>
    Public Sub NmeaOnASerialPortSetUpOnTheCommunicationsFormMovesItsObject()
        Dim Line As SerialLine = NewSerialLine(4701)
        Dim Form As Communications = Forms.Communications

        ' configIO_Click opens the communications form for setting up the channel.
        Main.configIO_Click(Main.configIO, EventArgs.Empty)
        ' Activated, as a window manager activates the window shown: it lists the ports again.
        Raise(Form, "OnActivated", EventArgs.Empty)
        Form.ComTabs.SelectedIndex = 0
        Form.EnabledCheck1.Checked = True
        Assert.True(Form.SerFrame1.Enabled)
        ' Ticking the serial port unticks the network, and the serial tick stays.
        Form.WinSockCheck1.Checked = True
        Form.UseSerialCom1.Checked = True
        Assert.False(Form.WinSockCheck1.Checked)
        ' The socat link's name is among the listed ports, so it is chosen by its exact text.
        Form.COMcombo1.SelectedIndex = Form.COMcombo1.FindStringExact(Line.PortName)
        Form.DeviceList1.SelectedIndex = 1
        Form.ObjButton1.Checked = True
        ' Command2 applies the setup and opens the port.
        Form.Command2.PerformClick()
        Assert.True(Form.MyPorts(1).IsOpen)
        ' Under Mono a key's KeyValue carries Ctrl's bit too.
        Raise(Form.IPBox1, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.A))
        Line.Send("$GPGLL,4916.45,N,12311.12,W,225444,A,A*5C" & vbCrLf)

        Assert.True(WaitFor(Function() Row(9001) IsNot Nothing AndAlso IconOf(9001) IsNot Nothing))
        ' In NMEA ddmm.mm form, 4916.45 N is 49 + 16.45/60 = 49.274167, and 12311.12 W is -(123 +
        ' 11.12/60) = -123.185333; both the row and the icon must hold these.
        Assert.Equal(49.274167, CDbl(Row(9001)("Latitude")), 5)
        Assert.Equal(-123.185333, CDbl(Row(9001)("Longitude")), 5)
        Assert.Equal(49.274167, IconOf(9001).Position.Latitude, 5)
        Assert.Equal(-123.185333, IconOf(9001).Position.Longitude, 5)
        ' The applied setup is written to the configuration file, port name included.
        Assert.Contains("Channel1.ComName=" & Line.PortName, IO.File.ReadAllText(Configuration.RavConfig))
    End Sub

    <Fact>
    Public Sub MyGpsSetsHomeAndCentresTheMap()
        Dim Line As SerialLine = NewSerialLine(4702)
        ' With FixedHomePos off, a position from the channel marked MyGPS sets Home.
        Configuration.FixedHomePos = False
        Configuration.DataChannel(2).MyGPS = True
        OpenSerialChannel(2, Line)
        ' The GGA latitude 4807.038 N is 48 + 7.038/60 = 48.1173, and the longitude 01131.000 E is
        ' 11 + 31/60 = 11.516667; the map centres there too.
        Line.Send("$GPGGA,123519,4807.038,N,01131.000,E,1,08,0.9,545.4,M,46.9,M,,*47" & vbCrLf)

        Assert.True(WaitFor(Function() Math.Abs(Configuration.Home.Latitude - 48.1173) < 0.00001))
        ' Home is fixed again as soon as it has moved, so later sentences leave it where it is.
        Configuration.FixedHomePos = True
        Assert.Equal(11.516667, Configuration.Home.Longitude, 5)
        Assert.Equal(48.1173, Main.Map1.Position.Latitude, 5)
        Assert.Equal(11.516667, Main.Map1.Position.Longitude, 5)
        ' The RMC date field, 230394, is copied as text into MyGPS.UTCdate.
        Line.Send("$GPRMC,123519,A,4807.038,N,01131.000,E,022.4,084.4,230394,003.1,W,A*07" & vbCrLf)
        Assert.True(WaitFor(Function() Configuration.MyGPS.UTCdate = "230394"))
    End Sub

    <Fact>
    Public Sub APraveReportToTheTcpListenerMovesItsObject()
        ' A CHAN_TCP channel listens on the port, and the test's device connects to it.
        OpenTCPChannel(3, Configuration.CHAN_TCP, 47003)
        ' The PRAVE ID field 0042 becomes object 42. The latitude 4807.0380 reads as 48.1173, and
        ' the signed longitude -12311.1200 as -(123 + 11.12/60) = -123.185333.
        Send(NewDevice(47003), "$PRAVE,0042,0000,4807.0380,-12311.1200,123519,1,08,545,20,12.5,0,-70,35,90,A*2A" & vbCrLf)

        Assert.True(WaitFor(Function() IconOf(42) IsNot Nothing))
        Assert.Equal(48.1173, CDbl(Row(42)("Latitude")), 5)
        Assert.Equal(-123.185333, CDbl(Row(42)("Longitude")), 5)
        Assert.Equal(48.1173, IconOf(42).Position.Latitude, 5)
        Assert.Equal(-123.185333, IconOf(42).Position.Longitude, 5)
        Assert.Equal(1, Configuration.DataChannel(3).PRAVEcount)

        ' A channel closed stops listening.
        Configuration.DataChannel(3).Enabled = False
        ' Once disabled and closed, the channel refuses new connections, so Connect throws.
        Forms.Communications.CloseAChannel(3)
        Using Device As New TcpClient
            Assert.Throws(Of SocketException)(Sub() Device.Connect(IPAddress.Loopback, 47003))
        End Using
    End Sub

    <Fact>
    Public Sub ATcpTalkerTakesReportsFromItsServer()
        ' Here the test is the server: the CHAN_TCP_TALK channel connects out to it, and reports
        ' sent back over that connection are read like any others.
        Dim Server As TcpListener = NewServer(47004)
        OpenTCPChannel(4, Configuration.CHAN_TCP_TALK, 47004)
        ' 5130.0000 is 51 + 30/60 = 51.5, and -00007.5000 is -(7.5/60) = -0.125.
        Send(Accept(Server), "$PRAVE,0043,0000,5130.0000,-00007.5000,101010,1,07,30,18,12.1,0,-60,10,45,A*18" & vbCrLf)

        Assert.True(WaitFor(Function() IconOf(43) IsNot Nothing))
        Assert.Equal(51.5, CDbl(Row(43)("Latitude")), 5)
        Assert.Equal(-0.125, IconOf(43).Position.Longitude, 5)
    End Sub

    <Fact>
    Public Sub ReportsAreForwardedAndKeptAliveOverARelay()
        Dim Server As TcpListener = NewServer(47006)
        ' Channel 5 listens on 47005 for the device, and channel 6 talks to the test's server on
        ' 47006, which plays the relay's far end.
        OpenTCPChannel(5, Configuration.CHAN_TCP, 47005)
        OpenTCPChannel(6, Configuration.CHAN_TCP_TALK, 47006)
        Dim Relay As NetworkStream = Accept(Server)
        Send(NewDevice(47005), "$PRAVE,0044,0000,4000.0000,-07400.0000,101011,1,07,30,18,12.1,0,-60,10,45,A*1C" & vbCrLf)

        ' The device's report on channel 5 comes out on channel 6's connection.
        Assert.Contains("$PRAVE,0044,", ReceiveUntil(Relay, "$PRAVE,0044,"))
        ' The keep-alive goes out once its count passes 15 seconds.
        Configuration.DataChannel(6).KeepAliveTimer = 15
        Assert.Contains("$PRAVI,127.0.0.1,", ReceiveUntil(Relay, "$PRAVI,"))
        ' At least two messages have gone out: the report and the keep-alive.
        Assert.True(Configuration.DataChannel(6).ForwardedMessages >= 2)
    End Sub

    <Fact>
    Public Sub AGpsGateChannelConnectsToForwardAndOnlyCountsTheAnswer()
        ' Device 3 on the talking channel is the GpsGate kind, and its keep-alive count starts at
        ' 0.
        Const GPSGATE_DEVICE As Short = 3
        Dim Server As TcpListener = NewServer(47008)
        OpenTCPChannel(3, Configuration.CHAN_TCP_TALK, 47008, GPSGATE_DEVICE)
        Configuration.DataChannel(3).KeepAliveTimer = 0
        OpenTCPChannel(2, Configuration.CHAN_TCP, 47007)
        ' After three seconds with nothing to forward, no connection has been made; the channel
        ' waits to connect until a report comes.
        WaitFor(Function() False, 3)
        Assert.False(Server.Pending)

        ' A report reaching channel 2 opens the connection and is forwarded on it.
        Send(NewDevice(47007), "$PRAVE,0045,0000,4000.0000,-07400.0000,101012,1,07,30,18,12.1,0,-60,10,45,A*1E" & vbCrLf)
        Dim Gate As NetworkStream = Accept(Server)
        Assert.Contains("$PRAVE,0045,", ReceiveUntil(Gate, "$PRAVE,0045,"))
        Send(Gate, "$PRAVE,0049,0000,4000.0000,-07400.0000,101015,1,07,30,18,12.1,0,-60,10,45,A*15" & vbCrLf)

        ' What the gateway sends back is only counted, in Bytecount and LastMsg: the buffer stays
        ' empty and object 49 is not made.
        Assert.True(WaitFor(Function() Configuration.DataChannel(3).Bytecount > 0))
        Assert.Equal("GpsGate", Configuration.DataChannel(3).LastMsg)
        Assert.Equal("", Configuration.InBuff(3))
        Assert.Null(Row(49))
    End Sub

    <Fact>
    Public Sub TheTerminalShowsWhatArrivesAndSendsWhatIsTyped()
        Dim Line As SerialLine = NewSerialLine(4703)
        OpenSerialChannel(1, Line)
        ' The terminal on channel 1 shows the text arriving on it; the line sent here ends with CR
        ' alone.
        Forms.StatsForm.StartTerminal(1)
        Line.Send("ATRQ 12" & vbCr)

        Assert.True(WaitFor(Function() Configuration.TerminalForm.RichTextBox1.Text.Contains("ATRQ 12")))
        ' The "+++" button sends that text out on the line to the device's end.
        Configuration.TerminalForm.PlusPlus.PerformClick()
        Assert.Contains("+++", ReceiveUntil(Line.Device, "+++"))
        Configuration.TerminalForm.ExitButton.PerformClick()
    End Sub

    <Fact>
    Public Sub TheMessageFormSendsAFrameToTheRadioAndShowsItsReport()
        Dim Line As SerialLine = NewSerialLine(4704)
        OpenSerialChannel(1, Line)
        Dim Form As MessageForm = Forms.MessageForm
        Form.Show()
        ' Channel 1's device is an NMEA receiver: no radio takes the message.
        Configuration.DataChannel(1).Device = 1
        ' Nothing goes out, and the status asks for a message.
        Form.Command2.PerformClick()
        Assert.True(WaitFor(Function() Form.MessageStatus.Items(0).Text = "Enter Message"))

        ' With device 0, the message is framed and sent to ID 42.
        Configuration.DataChannel(1).Device = 0
        Form.TOIDbox.Text = "42"
        Form.MessageText.Text = "Return to base"
        Form.Command2.PerformClick()
        ' The sequence is read after sending, so it is the one the outbound frame carried and the
        ' reply must quote.
        Dim Sequence As Short = Configuration.OutBoundMessage.Sequence

        ' The serial line sends ASCII: the text's leading Chr(254) goes as "?".
        Assert.EndsWith(Chr(1) & ",42," & Sequence & ",0" & Chr(2) & "?XReturn to base" & Chr(3) & Chr(4), ReceiveUntil(Line.Device, Chr(4)))
        Assert.True(WaitFor(Function() Form.MessageStatus.Items(0).Text = "Sent"))
        ' The reply from 42 quotes the same sequence with 3 in its last field; the status then
        ' turns to Delivered and its text, Read, goes into InBoundMessage.
        Line.Send(Chr(1) & "42,0," & Sequence & ",3" & Chr(2) & "Read" & Chr(3) & Chr(4))
        Assert.True(WaitFor(Function() Form.MessageStatus.Items(0).Text = "Delivered"))
        Assert.Equal("Read", Configuration.InBoundMessage.MessageText)
        Form.Command1.PerformClick()
    End Sub

    <Fact>
    Public Sub StatisticsCountWhatArrivesAndResetClearsTheErrors()
        Dim Line As SerialLine = NewSerialLine(4705)
        OpenSerialChannel(1, Line)
        Main.stCHbutton.PerformClick()
        Dim Row As DataGridViewRow = Forms.StatsForm.ChannelGrid.Rows(0)
        ' Counts are taken relative to what the channel held before.
        Dim Messages As Integer = Configuration.DataChannel(1).Messages
        ' Four lines are sent: a good sentence, the same sentence with a wrong checksum, a garbled
        ' line and the good sentence again.
        Line.Send("$GPGLL,4916.45,N,12311.12,W,225445,A,A*5D" & vbCrLf)
        Line.Send("$GPGLL,4916.45,N,12311.12,W,225445,A,A*00" & vbCrLf)
        Line.Send("#%&garbled" & vbCrLf)
        Line.Send("$GPGLL,4916.45,N,12311.12,W,225445,A,A*5D" & vbCrLf)

        ' The repeat of the first sentence is counted as a duplicate.
        Assert.True(WaitFor(Function() CStr(Row.Cells("Dup").Value) = "1"))
        ' The message count grows by 2 for the four lines sent, and the cell shows it over the
        ' PRAVE count.
        Assert.Equal((Messages + 2) & "/" & Configuration.DataChannel(1).PRAVEcount, Row.Cells("Messages").Value)
        ' The bad checksum and the garbled line together show as one error, padded with a leading
        ' space.
        Assert.Equal(" 1", Row.Cells("Errors").Value)
        ' Reset zeroes the errors and duplicates without closing the port.
        Forms.StatsForm.ResetBut.PerformClick()
        Assert.True(WaitFor(Function() CStr(Row.Cells("Errors").Value) = " 0" And CStr(Row.Cells("Dup").Value) = "0"))
        Assert.True(Forms.Communications.MyPorts(1).IsOpen)
        Forms.StatsForm.Hide()
    End Sub

    ''' <summary>Input that HandleInput takes from channel 5's buffer, as Timer2 hands it on.</summary>
    Private Shared Sub HandleInput(ByVal Text As String)
        ' The text goes straight into channel 5's buffer and is parsed at once, with no timer and
        ' no device involved.
        Dim Channel As Short = 5
        Configuration.InBuff(Channel) = Text
        Forms.RadioCommunications.HandleInput(Channel)
    End Sub

    <Fact>
    Public Sub FixesThatTheParsersRejectAddNoObject()
        ' Channel 5 is set up for NMEA tracking of object 9005.
        Configuration.DataChannel(5).NMEAtracking = True
        Configuration.DataChannel(5).ObjID = 9005
        Dim BadPrave As Long = Configuration.BadPraveMessages

        ' A fix that the receiver marks void, and a report with 45 satellites.
        HandleInput("$GPGLL,4916.45,N,12311.12,W,225444,V,N*44" & vbCr & "$PRAVE,0046,0000,4000.0000,-07400.0000,101012,1,45,30,18,12.1,0,-60,10,45,A*1B" & vbCr)

        ' The void GLL sentence makes no object 9005, and the PRAVE report with 45 satellites is
        ' rejected and counted as a bad PRAVE message.
        Assert.Null(Row(9005))
        Assert.Null(Row(46))
        Assert.Equal(BadPrave + 1, Configuration.BadPraveMessages)
    End Sub

    <Fact>
    Public Sub AnUnknownIDIsAddedOnlyWhenAutoAddIsOn()
        ' With AutoAdd off, an unknown ID is dropped. With it on, a later report, whose time field
        ' is one second on, adds the object under the name NEW and its ID.
        Configuration.AutoAdd = False
        HandleInput("$PRAVE,0047,0000,4000.0000,-07400.0000,101012,1,07,30,18,12.1,0,-60,10,45,A*1C" & vbCr)
        Assert.Null(Row(47))

        Configuration.AutoAdd = True
        HandleInput("$PRAVE,0047,0000,4000.0000,-07400.0000,101013,1,07,30,18,12.1,0,-60,10,45,A*1D" & vbCr)
        Assert.Equal("NEW 47", Row(47)("Name"))
    End Sub

    <Fact>
    Public Sub ChecksumsAreTestedUnlessTheSettingTurnsThemOff()
        ' The check passes with a lower-case hex checksum and a trailing CR, and fails on a wrong
        ' checksum or on none at all.
        Assert.True(NMEA.TestChecksum("$GPGLL,4916.45,N,12311.12,W,225444,A,A*5c" & vbCr))
        ' This 5D differs from the 5C that the same sentence carries just above.
        Assert.False(NMEA.TestChecksum("$GPGLL,4916.45,N,12311.12,W,225444,A,A*5D"))
        Assert.False(NMEA.TestChecksum("$GPGLL,4916.45,N,12311.12,W,225444,A,A"))

        ' With the check off, a report whose checksum is *00 is still accepted. The setting is
        ' turned back on before the assert, so a failing assert cannot leave it off.
        Configuration.CheckNMEAChecksum = False
        HandleInput("$PRAVE,0048,0000,4000.0000,-07400.0000,101014,1,07,30,18,12.1,0,-60,10,45,A*00" & vbCr)
        Configuration.CheckNMEAChecksum = True
        Assert.NotNull(Row(48))
    End Sub

    <Fact>
    Public Sub RadioFramesAreUnescapedAndABrokenFrameIsCounted()
        ' In a radio frame, Chr(127) escapes the next character: J (74) stands for line feed (10),
        ' so A, Chr(127), J, B becomes A, LF, B. The 7 before the first comma is the source ID.
        HandleInput(Chr(1) & "7,0,9,0" & Chr(2) & "A" & Chr(127) & "JB" & Chr(3) & Chr(4))
        Assert.Equal("7", Configuration.InBoundMessage.SourceID)
        Assert.Equal("A" & vbLf & "B", Configuration.InBoundMessage.MessageText)

        Dim Errors As Integer = Configuration.DataChannel(5).FormatErrors
        ' A frame with no Chr(2) and no text adds one format error.
        HandleInput(Chr(1) & "7,0,10,0 without its text" & Chr(3) & Chr(4))
        Assert.Equal(Errors + 1, Configuration.DataChannel(5).FormatErrors)
    End Sub
End Class

''' <summary>
''' A serial line: a pty pair from socat. The program's end is named /dev/ttyUSB(Number), where the
''' program lists serial ports; the device's end is written and read here.
''' </summary>
Friend Class SerialLine
    Implements IDisposable

    Public ReadOnly PortName As String
    Public ReadOnly Device As IO.FileStream
    Private ReadOnly Socat As Process

    Public Sub New(ByVal Number As Integer)
        ' The program's end is linked under /dev, where the program lists serial ports, and the
        ' device's end goes in the temp directory under the same number.
        PortName = "/dev/ttyUSB" & Number
        Dim DeviceName As String = IO.Path.Combine(IO.Path.GetTempPath, "SyveRix.Tests.tty" & Number)
        ' socat joins two raw ptys with echo off, so bytes pass unchanged and nothing written
        ' comes back to its writer; each link= makes its name a symbolic link to its pty.
        Socat = Process.Start("socat", "pty,raw,echo=0,link=" & PortName & " pty,raw,echo=0,link=" & DeviceName)
        ' The links appear only once socat is set up, so their existence is polled for up to 10
        ' seconds before the device end is opened.
        WaitFor(Function() IO.File.Exists(PortName) And IO.File.Exists(DeviceName), 10)
        ' The device end is opened read-write, so a test can both send to the program and read
        ' what it writes.
        Device = New IO.FileStream(DeviceName, IO.FileMode.Open, IO.FileAccess.ReadWrite)
    End Sub

    Public Sub Send(ByVal Text As String)
        Dim Bytes As Byte() = Encoding.ASCII.GetBytes(Text)
        Device.Write(Bytes, 0, Bytes.Length)
        Device.Flush()
    End Sub

    ''' <summary>socat removes its links when it is asked to end.</summary>

    Public Sub Dispose() Implements IDisposable.Dispose
        ' kill with no signal option sends SIGTERM. Both the kill command and socat are waited
        ' for, so socat has ended before the device end is closed.
        Process.Start("kill", Socat.Id.ToString).WaitForExit()
        Socat.WaitForExit()
        Device.Dispose()
    End Sub
End Class
