' Shows live communication and database statistics: a grid with one row per data channel, a
' three-row table of database files, GPS readouts, a processing-load bar graph and email and tweet
' counts. Load builds the columns and the three file rows, then calls PopulateChannels. Timer1
' calls PopulateChannels again on each tick while the form is visible, then shifts LoadHistory and
' redraws the graph. PopulateChannels adds each channel's TimeUsed into LoadHistory(0) and zeroes
' it, so each graph bar holds the usage since the previous refresh. A cell click stores
' ChannelClicked, which the context menu reads to reset counters or open the terminal window.
' Option Compare Text makes string comparisons here case-insensitive, so a database type of
' "Access" also matches "ACCESS".
Option Compare Text
Friend Class StatsForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Per-channel hint text, indexed by channel number from 1. PopulateChannels rebuilds each
    ''' entry on every pass, appending the protocol sentence for TCP channels.
    ''' </summary>
    Dim Hint(6) As String
    ''' <summary>
    ''' Index 0 collects the load of the current refresh. Indexes 1 to MAX_LOAD_HISTORY hold older
    ''' samples, newest at 1, and Timer1_Tick moves them up by one on each tick.
    ''' </summary>
    Dim LoadHistory(MAX_LOAD_HISTORY) As Integer
    Dim HistoryIndex As Integer = 0

    ''' <summary>
    ''' Also sets the number of graph bars and the width of several grid columns, so changing it
    ''' changes both.
    ''' </summary>
    Const MAX_LOAD_HISTORY As Integer = 100 'Number of lines to hold in history.
    Const LOAD_BIT_HEIGHT As Integer = 20
    Dim bit As Bitmap = New Bitmap(MAX_LOAD_HISTORY, LOAD_BIT_HEIGHT)
    Dim g As Graphics = Graphics.FromImage(bit)
    Dim myPen As Pen = New Pen(Color.Blue, 1)
    Dim LastSyncTime As Single = 0
    Dim CurrentSyncTime As Single = 0

    Dim ContextRowClicked As Integer = 0
    Private WithEvents StatsContextMenu As System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' Closing the form does the same cleanup as Escape in KeyDown: it lifts any input pause and
    ''' detaches and hides the terminal window.
    ''' </summary>
    Private Sub StatsForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        PauseInputs = False
        If TerminalForm.Visible = True Then
            TerminalForm.ChannelNumber = 0
            TerminalForm.Hide()
        End If
    End Sub
    Private Sub StatsForm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub
    ''' <summary>
    ''' Only Escape is handled. It hides rather than closes the form, so the grids keep their rows
    ''' and the timer keeps running. It then hides the terminal and gives focus back to frmMain.
    ''' </summary>
    Private Sub StatsForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.Hide()
                If TerminalForm.Visible = True Then
                    TerminalForm.ChannelNumber = 0
                    TerminalForm.Hide()
                End If
                frmMain.Activate()
        End Select
    End Sub

    ''' <summary>
    ''' Both Try blocks swallow any exception, so a failure in the file-grid setup skips the rest of
    ''' that block but the channel grid is still built.
    ''' </summary>
    Private Sub StatsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim expression As System.Exception
        Try
            ' StatsToolTip is assigned here, not declared in this form, so each Load replaces the
            ' tooltip object it refers to.
            StatsToolTip = New ToolTip

            ' The menu starts empty. MyContextMenuOpening fills it each time it opens, and
            ' MyContextMenuHandler acts on the chosen item.
            StatsContextMenu = New System.Windows.Forms.ContextMenuStrip
            AddHandler StatsContextMenu.ItemClicked, AddressOf MyContextMenuHandler
            AddHandler StatsContextMenu.Opening, AddressOf MyContextMenuOpening
            Me.ChannelGrid.ContextMenuStrip = StatsContextMenu

            PauseInputs = False
            Me.Text = "Communication Statistics"
            NmeaMessageCount.Text = ""
            MyLong.Text = ""
            MyLat.Text = ""
            MySatCount.Text = ""
            MyUTCtime.Text = ""
            MyAltitude.Text = ""

            Me.FileStatsGrid.Columns.Add("Table", "Table")
            Me.FileStatsGrid.Columns.Add("RecordCount", "Records")
            Me.FileStatsGrid.Columns.Add("Size", "Size ")
            Me.FileStatsGrid.Columns.Add("Database", "Database")
            Me.FileStatsGrid.Columns.Add("Connection", "Connection")

            SetColumn(FileStatsGrid, "Table", 120, True, "Table")
            SetColumn(FileStatsGrid, "Size", 70, True, "Size")
            SetColumn(FileStatsGrid, "RecordCount", 60, True, "RecordCount")
            SetColumn(FileStatsGrid, "Database", 500, True, "Database")
            ' The Connection column width uses MAX_LOAD_HISTORY, so it is 100 pixels while that
            ' constant is 100.
            SetColumn(FileStatsGrid, "Connection", MAX_LOAD_HISTORY, True, "Connection")

            ' The format applies only to numeric cell values. UpdateDatabaseInformation stores
            ' strings such as "2(MB)", which the grid shows unformatted.
            Me.FileStatsGrid.Columns("Size").DefaultCellStyle.Format = "####0.00"
            Me.FileStatsGrid.Columns("Size").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.FileStatsGrid.Columns("RecordCount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.FileStatsGrid.Columns("Connection").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.FileStatsGrid.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            Me.FileStatsGrid.AllowUserToAddRows = False
            Me.FileStatsGrid.AllowUserToDeleteRows = False

            Me.FileStatsGrid.RowHeadersVisible = False

        Catch expression
        End Try

        Try
            ' The row height is set before the rows are added so that the three new rows take it.
            Me.FileStatsGrid.RowTemplate.Height = 16
            ' UpdateDatabaseInformation writes to rows 0, 1 and 2 by index: row 0 is the Log
            ' table, row 1 ObjectData and row 2 RTsystem. These three rows must exist before the
            ' first refresh.
            FileStatsGrid.Rows.Add()
            FileStatsGrid.Rows.Add()
            FileStatsGrid.Rows.Add()
        Catch expression
        End Try

        Me.ChannelGrid.Columns.Add("CH", "CH")
        Me.ChannelGrid.Columns.Add("Messages", "Messages In")
        Me.ChannelGrid.Columns.Add("LastMsg", "Last Msg")
        Me.ChannelGrid.Columns.Add("IO", "I/O Status")
        Me.ChannelGrid.Columns.Add("Type", "Chan Type")
        Me.ChannelGrid.Columns.Add("Errors", "Msg Errors")

        Me.ChannelGrid.Columns.Add("Device", "Device")
        Me.ChannelGrid.Columns.Add("LocalIP", "Local IP Addr")

        Me.ChannelGrid.Columns.Add("Tries", "Tries")
        Me.ChannelGrid.Columns.Add("Settings", "Settings")
        Me.ChannelGrid.Columns.Add("Thread", "OS Thread")
        ' The Thread column stays hidden but PopulateChannels still fills it with handles, thread
        ' state and the status text.
        Me.ChannelGrid.Columns("Thread").Visible = False
        Me.ChannelGrid.Columns.Add("Loading", "Loading")
        Me.ChannelGrid.Columns.Add("Bytes", "Queue")
        Me.ChannelGrid.Columns.Add("Dup", "Duplicates")
        Me.ChannelGrid.Columns.Add("MessOut", "Messages out")
        Me.ChannelGrid.Columns.Add("Sender", "Sender")

        Me.ChannelGrid.Columns("CH").Width = 25
        Me.ChannelGrid.Columns("Messages").Width = MAX_LOAD_HISTORY
        Me.ChannelGrid.Columns("LastMsg").Width = 60
        Me.ChannelGrid.Columns("IO").Width = 180
        Me.ChannelGrid.Columns("Type").Width = MAX_LOAD_HISTORY
        Me.ChannelGrid.Columns("Errors").Width = 40
        Me.ChannelGrid.Columns("Device").Width = 150

        Me.ChannelGrid.Columns("Tries").Width = 40
        Me.ChannelGrid.Columns("Settings").Width = MAX_LOAD_HISTORY
        Me.ChannelGrid.Columns("Loading").Width = 45
        Me.ChannelGrid.Columns("Bytes").Width = 60
        Me.ChannelGrid.Columns("LocalIP").Width = 120
        Me.ChannelGrid.Columns("Dup").Width = 60
        Me.ChannelGrid.Columns("MessOut").Width = 60
        Me.ChannelGrid.Columns("Sender").Width = 150

        Me.ChannelGrid.AllowUserToAddRows = False
        Me.ChannelGrid.AllowUserToDeleteRows = False
        ' Clearing CurrentCell stops the grid from showing the first cell as selected when the
        ' form opens.
        Me.ChannelGrid.CurrentCell = Nothing

        EmailStatus.Text = ""

        ' The first fill happens here, so the grid has content before the first timer tick.
        PopulateChannels()

    End Sub

    ''' <summary>
    ''' Fills one grid row per channel from DataChannel, Communications.MyPorts, Tasks and
    ''' ExchangedInfo, then refreshes the database rows and the email and tweet strip. Each channel
    ''' is wrapped in its own Try, so one failing channel leaves the rest of the table to be filled.
    ''' Row n-1 shows channel n.
    ''' </summary>
    Public Sub PopulateChannels()
        Dim SpotUsed As Long = 0
        Dim loopC As Short
        Dim Row As Short
        Dim Status As String

        ' Status is cleared only here, not for each channel. A channel whose branch sets no status
        ' keeps the previous channel's text in its Thread column.
        Status = ""
        ChannelGrid.ClearSelection()
        ' This starts a new load sample. The loop adds every channel's TimeUsed to it, and the
        ' next timer tick shifts it into LoadHistory(1).
        LoadHistory(0) = 0

        For loopC = 1 To MAX_CHANNELS
            Try
                Hint(loopC) = "Port " & Str(loopC) & " "
                ' Rows are added on demand, so the grid grows to MAX_CHANNELS rows on the first
                ' pass and later passes only overwrite cells.
                While (loopC > Me.ChannelGrid.RowCount)             'Make sure there is a row for the next channel
                    Me.ChannelGrid.Rows.Add()
                End While
                Row = CShort(loopC - 1)                               'Row = channel.
                ChannelGrid.Rows(Row).Cells(2).Value = 33
                ChannelGrid.Rows(Row).Cells("CH").Value = Str(loopC)
                ' Long messages are cut to 10 characters with "..." added. A 15-character message
                ' shows its first 10 characters followed by "...", while a message of 10
                ' characters or fewer shows unchanged.
                If Len(DataChannel(loopC).LastMsg) > 10 Then
                    ChannelGrid.Rows(Row).Cells("LastMsg").Value = Strings.Left(DataChannel(loopC).LastMsg, 10) & "..."
                Else
                    ChannelGrid.Rows(Row).Cells("LastMsg").Value = Strings.Left(DataChannel(loopC).LastMsg, 10)
                End If

                If DataChannel(loopC).Enabled Then

                    ' Each channel type sets Type, IO, Settings, the CH cell colour and Status in
                    ' its own way. The fields shared by every enabled channel follow after the
                    ' Select.
                    Select Case DataChannel(loopC).Type
                        Case SerialOrTCP.RS232
                            If Not Communications.MyPorts(loopC) Is Nothing Then
                                ChannelGrid.Rows(Row).Cells("Type").Value = "RS232 " & Communications.MyPorts(loopC).PortName
                                ' For an open serial port, CTS and NoCommunications choose the
                                ' colour. CTS not held gives red with no traffic and yellow with
                                ' traffic. CTS held gives light sky blue in both cases, with only
                                ' the status text differing.
                                If Communications.MyPorts(loopC).IsOpen Then
                                    If Not Communications.MyPorts(loopC).CtsHolding Then
                                        If DataChannel(loopC).NoCommunications Then
                                            Status = "Not Connected or Power Off"
                                            ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.Red
                                        Else
                                            ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.Yellow
                                            Status = "Connected - CTS not holding"
                                        End If
                                    Else
                                        If DataChannel(loopC).NoCommunications Then
                                            Status = "No communications"
                                            ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightSkyBlue
                                        Else
                                            Status = "Connected"
                                            ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightSkyBlue
                                        End If
                                    End If
                                    ChannelGrid.Rows(Row).Cells("IO").Value = Status ' Status

                                Else
                                    ' A closed port is pink. It reads "Non-existant" only after at
                                    ' least one open attempt found the port absent on this
                                    ' machine, and "Closed" otherwise.
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightPink
                                    If DataChannel(loopC).ExistsHere = False And DataChannel(loopC).OpenTries > 0 Then
                                        ChannelGrid.Rows(Row).Cells("IO").Value = "Non-existant"
                                    Else
                                        ChannelGrid.Rows(Row).Cells("IO").Value = "Closed"

                                    End If

                                End If
                                ChannelGrid.Rows(Row).Cells("CH").Value = Str(loopC)
                                ' The four serial settings are joined without separators, using
                                ' each value's ToString. For example, 4800 baud, Parity.None, 8
                                ' data bits and StopBits.One give "4800None8One".
                                ChannelGrid.Rows(Row).Cells("Settings").Value = Communications.MyPorts(loopC).BaudRate.ToString() & Communications.MyPorts(loopC).Parity.ToString() & Communications.MyPorts(loopC).DataBits.ToString() & Communications.MyPorts(loopC).StopBits.ToString()
                                ChannelGrid.Rows(Row).Cells("Sender").Value = DataChannel(loopC).Device.ToString()
                            Else    'Serial port not initalized.
                                ChannelGrid.Rows(Row).Cells("Type").Value = "RS232 "
                                Status = "Configuration error."
                            End If

                        Case SerialOrTCP.TCP_Server
                            Hint(loopC) = Hint(loopC) & " This port uses TCP/IP Server protocol."
                            ChannelGrid.Rows(Row).Cells("Type").Value = "TCP/IP Server"
                            ' Any exception from building the local address is caught here, such
                            ' as Tasks(loopC) being Nothing, so the cell keeps its old value and
                            ' the rest of the row is still filled.
                            Try
                                ChannelGrid.Rows(Row).Cells("LocalIP").Value = Tasks(loopC).MyIPaddress.ToString & ":" & Tasks(loopC).PortNumber.ToString
                            Catch expression2 As System.Exception
                            End Try

                            If DataChannel(loopC).Connected Then
                                ChannelGrid.Rows(Row).Cells("IO").Value = "Connected to " & DataChannel(loopC).RemoteIP ' I/O
                                ChannelGrid.Rows(Row).Cells("Settings").Value = "Port:" & DataChannel(loopC).IPPort.ToString
                            Else
                                ChannelGrid.Rows(Row).Cells("IO").Value = "Listen " & DataChannel(loopC).IPPort
                                ChannelGrid.Rows(Row).Cells("Settings").Value = " --- "
                            End If

                            ' The states shown here clear Sender, except CONNECTED. A connected
                            ' server channel therefore keeps the last sender text written below
                            ' until the state changes.
                            Select Case DataChannel(loopC).TCPconnectionState
                                Case TCPIOstates.NOT_STARTED
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.White
                                    Status = "Not Started"
                                    ChannelGrid.Rows(Row).Cells("Sender").Value = ""
                                Case TCPIOstates.CONNECTED
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightSkyBlue
                                    Status = "Connected"
                                Case TCPIOstates.STOPPING
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.Pink
                                    Status = "Stopped"
                                    ChannelGrid.Rows(Row).Cells("Sender").Value = ""
                                Case TCPIOstates.CONNECTING
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightGreen
                                    Status = "Waiting"
                                    ChannelGrid.Rows(Row).Cells("Sender").Value = ""
                                Case TCPIOstates.RESTARTING
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightSlateGray
                                    Status = "Restarting"
                                    ChannelGrid.Rows(Row).Cells("Sender").Value = ""
                                Case TCPIOstates.CONNECT_REFUSED
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.Pink
                                    Status = "Refused"
                                    ChannelGrid.Rows(Row).Cells("Sender").Value = ""
                            End Select

                            ' NewInfo is cleared after one display, so the sender text is written
                            ' once per exchange. Later passes keep it only while the CONNECTED
                            ' case leaves the cell alone.
                            If ExchangedInfo(loopC).NewInfo Then
                                ChannelGrid.Rows(Row).Cells("Sender").Value = ExchangedInfo(loopC).SenderIP & "," & ExchangedInfo(loopC).Channel & "," & ExchangedInfo(loopC).UserName & "," & ExchangedInfo(loopC).SoftwareVersion      ' Sender 
                                ExchangedInfo(loopC).NewInfo = False
                            End If

                        Case SerialOrTCP.TCP_Client
                            ChannelGrid.Rows(Row).Cells("Type").Value = "TCP/IP Relay"            'Type
                            Hint(loopC) = Hint(loopC) & " This port uses TCP/IP Client protocol."
                            ChannelGrid.Rows(Row).Cells("LocalIP").Value = DataChannel(loopC).MyIPaddress.ToString                             'MyIP
                            ChannelGrid.Rows(Row).Cells("Settings").Value = DataChannel(loopC).ServerIP.ToString() & ":" & DataChannel(loopC).RemotePort.ToString()
                            ' Client channels always blank Sender. Only server channels show
                            ' exchanged sender details.
                            ChannelGrid.Rows(Row).Cells("Sender").Value = ""
                            Select Case DataChannel(loopC).TCPconnectionState
                                Case TCPIOstates.NOT_STARTED
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.White
                                    ChannelGrid.Rows(Row).Cells("IO").Value = ""
                                    Status = "Not Started"
                                Case TCPIOstates.CONNECTED
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightSkyBlue
                                    ChannelGrid.Rows(Row).Cells("IO").Value = "Connected to: " & DataChannel(loopC).ServerIP.ToString()
                                    Status = "Connected"
                                Case TCPIOstates.STOPPING
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.Pink
                                    ChannelGrid.Rows(Row).Cells("IO").Value = ""
                                    Status = "Stopped"
                                Case TCPIOstates.LISTENING
                                    ChannelGrid.Rows(Row).Cells("IO").Value = "OK. Send to: " & DataChannel(loopC).ServerIP.ToString() & ":" & DataChannel(loopC).RemotePort
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightGreen
                                    Status = "Waiting for Data"
                                Case TCPIOstates.CONNECTING
                                    ChannelGrid.Rows(Row).Cells("IO").Value = "Attempting connection to: " & DataChannel(loopC).ServerIP.ToString() & ":" & DataChannel(loopC).RemotePort
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightGreen
                                    Status = "Waiting"

                                Case TCPIOstates.RESTARTING
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.LightSlateGray
                                    ChannelGrid.Rows(Row).Cells("IO").Value = ""
                                    Status = "Restarting"
                                Case TCPIOstates.CONNECT_REFUSED
                                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.Pink
                                    ChannelGrid.Rows(Row).Cells("IO").Value = "Connection refused: " & DataChannel(loopC).ServerIP.ToString() & ":" & DataChannel(loopC).RemotePort
                                    Status = "Refused"
                            End Select
                    End Select
                    ' The GpsDevice table is indexed by the channel's Device value to get the
                    ' device name shown.
                    ChannelGrid.Rows(Row).Cells("Device").Value = GpsDevice(DataChannel(loopC).Device).TypeText
                    ChannelGrid.Rows(Row).Cells("Loading").Value = DataChannel(loopC).TimeUsed
                    ' Enabled channels show the length of their pending input buffer in the Queue
                    ' column. Disabled channels show their Bytecount there instead.
                    ChannelGrid.Rows(Row).Cells("Bytes").Value = InBuff(loopC).Length
                Else
                    ChannelGrid.Text = Str(loopC)
                    ChannelGrid.Rows(Row).Cells("IO").Value = ""            'Status
                    ChannelGrid.Rows(Row).Cells("Settings").Value = ""      ' Settings
                    ChannelGrid.Rows(Row).Cells("Device").Value = ""
                    ChannelGrid.Rows(Row).Cells("Loading").Value = DataChannel(loopC).TimeUsed
                    Me.ChannelGrid.Rows(Row).Cells("Bytes").Value = DataChannel(loopC).Bytecount.ToString
                    ChannelGrid.Rows(Row).Cells("CH").Style.BackColor = Color.White
                    Status = "Unused"
                End If

                ' These counters are written for every channel, enabled or not.
                ChannelGrid.Rows(Row).Cells("Dup").Value = DataChannel(loopC).Duplicates.ToString
                ChannelGrid.Rows(Row).Cells("MessOut").Value = DataChannel(loopC).ForwardedMessages.ToString
                ChannelGrid.Rows(Row).Cells("Tries").Value = Str(DataChannel(loopC).OpenTries)
                ChannelGrid.Rows(Row).Cells("Errors").Value = Str(DataChannel(loopC).FormatErrors)
                If Not Tasks(loopC) Is Nothing Then
                    ChannelGrid.Rows(Row).Cells("Thread").Value = Tasks(loopC).ServerHandle.ToString & " : " & _
                                                                  Tasks(loopC).ClientHandle.ToString & " : " & _
                                                                  DataChannel(loopC).ThreadState.ToString & " : " & _
                                                                  Status
                Else
                    ChannelGrid.Rows(Row).Cells("Thread").Value = "-"
                End If
                ' SpotUsed adds up Bytecount over all channels. The label is rewritten on each
                ' pass, so after the loop it holds the total.
                SpotUsed = SpotUsed + DataChannel(loopC).Bytecount
                ByteCount.Text = Str(SpotUsed)
                ' Shown as "Messages/PRAVEcount", for example "120/3". The "Reset Counters" menu
                ' item sets both parts to 0.
                ChannelGrid.Rows(Row).Cells("Messages").Value = DataChannel(loopC).Messages.ToString & "/" & DataChannel(loopC).PRAVEcount.ToString    ' Messages

                'Account for this cycle to the loading:
                LoadHistory(0) = CInt(LoadHistory(0) + DataChannel(loopC).TimeUsed)
                ' Zeroing after the value is added makes TimeUsed count only the time since this
                ' refresh. It is skipped if an earlier line for this channel threw.
                DataChannel(loopC).TimeUsed = 0
            Catch
            End Try
        Next loopC
        If MultiUser Then
            MultiUserInfo.Visible = True
        Else    'Not multiuser
            MultiUserInfo.Visible = False
        End If
        UpdateDatabaseInformation()

        ' DiscoveredUpdates is shown as a plain count after "Updates: ".
        MultiInfo.Text = "Updates: " & DiscoveredUpdates.ToString

        EmailStatusStrip.Enabled = True
        EmailStatus.Text = ""

        ' The strip text is built from its parts, for example "Emails: 5 / 0  Tweets: 2 / 1
        ' (sent/errors)". The tweet part appears only when a tweet was sent or failed. The strip
        ' is hidden when neither part applies.
        If EmailingEnabled Then EmailStatus.Text = "Emails: " & EmailMessagesSent.ToString & " / " & EmailErrors.ToString
        If (SocialTwitter.TwitterMessageCount > 0) Or (SocialTwitter.TwitterErrorCount > 0) Then
            If EmailStatus.Text.Length > 1 Then EmailStatus.Text = EmailStatus.Text & "  "
            EmailStatus.Text = EmailStatus.Text & "Tweets: " & SocialTwitter.TwitterMessageCount.ToString & " / " & SocialTwitter.TwitterErrorCount.ToString
        End If
        If EmailStatus.Text.Length > 1 Then
            EmailStatus.Text = EmailStatus.Text & " (sent/errors)"
            EmailStatusStrip.Visible = True
        Else
            EmailStatusStrip.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the three file rows that Load created. Sizes are whole megabytes of 1,000,000 bytes,
    ''' and CInt rounds to the nearest even number on a tie. So 2,500,000 bytes shows "2(MB)" and
    ''' 3,500,000 bytes shows "4(MB)". File sizes are read only for the ACCESS database type, and
    ''' other types show "-".
    ''' </summary>
    Private Sub UpdateDatabaseInformation()
        Dim intSize As Integer   'Size of the file in MB.
        Dim intRecordCount As Integer

        If MyDatabaseType = "ACCESS" Then
            Try
                ' A missing file or an empty path shows 0 MB. Any exception from reading the
                ' length also falls back to 0.
                If (FileExists(MyObjectsDatabase)) And (MyObjectsDatabase.Length > 0) Then
                    intSize = CInt(FileLen(MyObjectsDatabase) / 1000000) 'get the size in MBytes
                Else
                    intSize = 0
                End If
            Catch expression As System.Exception
                intSize = 0
            End Try
            FileStatsGrid.Rows(1).Cells("Size").Value = intSize.ToString & "(MB)"
        Else
            FileStatsGrid.Rows(1).Cells("Size").Value = "-"
        End If

        ' When dtObjects is Nothing the record count cell is left as it was.
        If Not dtObjects Is Nothing Then
            intRecordCount = dtObjects.Rows.Count
            FileStatsGrid.Rows(1).Cells("Recordcount").Value = intRecordCount.ToString
        End If

        FileStatsGrid.Rows(1).Cells("Database").Value = DBAdminForm.OurDatabaseInfo()

        FileStatsGrid.Rows(1).Cells("Table").Value = "ObjectData"
        If SQLdatabase.ConnectedOK Then
            FileStatsGrid.Rows(1).Cells("Connection").Value = "OK"
        Else
            FileStatsGrid.Rows(1).Cells("Connection").Value = "Error"
        End If


        ' The log file size follows the same ACCESS-only rule as the objects database.
        If MyDatabaseType = "ACCESS" Then
            Try
                intSize = CInt(FileLen(MyLogFile) / 1000000)
            Catch expression As System.Exception
                intSize = 0
                intRecordCount = 0
            End Try
            FileStatsGrid.Rows(0).Cells("Size").Value = intSize.ToString & "(MB)"
        Else
            FileStatsGrid.Rows(0).Cells("Size").Value = "-"
        End If

        ' LogRecordCount is shown as held, without the ToString used for the other rows.
        FileStatsGrid.Rows(0).Cells("Recordcount").Value = LogRecordCount
        FileStatsGrid.Rows(0).Cells("Database").Value = DBAdminForm.OurLogTableInfo()
        FileStatsGrid.Rows(0).Cells("Table").Value = "Log"
        If ConnectedToLogTable Then
            FileStatsGrid.Rows(0).Cells("Connection").Value = "OK"
        Else
            FileStatsGrid.Rows(0).Cells("Connection").Value = "Error"
        End If

        ' The system database row is filled for every database type. Its record count is the fence
        ' rows plus the rule rows, for example 12 fences and 30 rules give 42.
        Try
            If FileExists(TheSystemDatabaseFileName) Then
                intSize = CInt(FileLen(TheSystemDatabaseFileName) / 1000000)
                intRecordCount = dtFences.Rows.Count + dtRules.Rows.Count
            Else
                intSize = 0
                intRecordCount = 0
            End If
        Catch expression As System.Exception
            intSize = 0
            intRecordCount = 0
        End Try
        FileStatsGrid.Rows(2).Cells("Size").Value = intSize.ToString & "(MB)"
        FileStatsGrid.Rows(2).Cells("Recordcount").Value = intRecordCount.ToString

        FileStatsGrid.Rows(2).Cells("Database").Value = "MS ACCESS  File: " & TheSystemDatabaseFileName
        FileStatsGrid.Rows(2).Cells("Table").Value = "RTsystem"
        ' This row's Connection cell only tests whether dtFences is loaded. It does not test a
        ' live connection.
        If Not dtFences Is Nothing Then
            FileStatsGrid.Rows(2).Cells("Connection").Value = "OK"
        Else
            FileStatsGrid.Rows(2).Cells("Connection").Value = "Error"
        End If

    End Sub

    ''' <summary>
    ''' Losing focus lifts any input pause started by pressing on Label1, so the pause cannot
    ''' outlast the form's focus.
    ''' </summary>
    Private Sub StatsForm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        PauseInputs = False
    End Sub
    Private Sub StatsForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' The frame and channel grid are made 400 twips narrower than the form. At 15 twips per
        ' pixel that is about 27 pixels. The file grid sits 20 pixels inside its group box.
        Frame2.Width = CInt(Compatibility.VB6.TwipsToPixelsX(Compatibility.VB6.PixelsToTwipsX(Me.Width) - 400))
        ChannelGrid.Width = CInt(Compatibility.VB6.TwipsToPixelsX(Compatibility.VB6.PixelsToTwipsX(Me.Width) - 400))
        FileStatsGroup.Width = Me.Width - 270
        FileStatsGrid.Width = Me.Width - 290
    End Sub

    ''' <summary>
    ''' The port list is rebuilt before the channels are reopened, so the open step uses the current
    ''' set of ports. Failures are swallowed.
    ''' </summary>
    Private Sub ResetBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResetBut.Click
        Try
            Communications.BuildComList()
            Communications.OpenTheChannels()
        Catch expression As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every tick, but the channel grid, the GPS fields and the load graph refresh only
    ''' while the form is visible. The refresh countdown, the Get/Put times, the processing average
    ''' and the geocoder status update even while the form is hidden.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim loopC As Integer

        Try
            ' Int drops the fraction of the remaining interval before it is shown.
            NextRefresh.Text = Str(Int(DBrefreshInterval - DatabaseRefreshTimer))
            ' TotalMilliseconds covers the whole TimeSpan, so 1.25 s shows
            ' as 1250.
            DBrefreshTime.Text = Format(TimeSpanGet.TotalMilliseconds, "##0") & "/" & Format(TimeSpanPut.TotalMilliseconds, "##0") & " Get/Put"

            If Me.Visible Then
                PopulateChannels()
                NmeaMessageCount.Text = Str(TotalMessages)
                ' A latitude of exactly 0 is treated as no fix, so longitude, latitude and
                ' altitude all show "?". An altitude of exactly 0 also shows "?".
                If (MyGPS.Lat = 0) Then
                    MyLong.Text = "?"
                    MyLat.Text = "?"
                    MyAltitude.Text = "?"
                Else
                    MyLong.Text = RadToString(MyGPS.Lon, "lon")
                    MyLat.Text = RadToString(MyGPS.Lat, "lat")
                    If MyGPS.Altitude = 0 Then
                        MyAltitude.Text = "?"
                    Else
                        MyAltitude.Text = CStr(MyGPS.Altitude)
                    End If
                End If
                MySatCount.Text = CStr(SatellitesInView)

                MyUTCtime.Text = UTCtoSTRING(MyGPS.UTCTime, 2)

                ' A new bitmap the size of the picture box is drawn on every tick. These locals
                ' hide the class-level bit, g and myPen fields.
                Dim bit As Bitmap = New Bitmap(LoadGraph.Width, LoadGraph.Height)
                Dim g As Graphics = Graphics.FromImage(bit)
                Dim myPen As Pen = New Pen(Color.Green, 1)
                Dim X As Integer
                Dim Y As Integer
                Dim U As Single
                Dim V As Single

                ' The loop runs downward so each slot is read and drawn before it takes its lower
                ' neighbour's value. An upward loop would copy LoadHistory(0) into every slot.
                ' Slot 1 receives the sum PopulateChannels just gathered.
                For loopC = MAX_LOAD_HISTORY To 1 Step -1
                    ' Bar height is load divided by 40, rounded. A sample of 400 gives 10, so on a
                    ' 20-pixel graph Y is 20 - 10 - 1 = 9. Each line runs from row LOAD_BIT_HEIGHT
                    ' up to Y.
                    Y = CInt(LoadGraph.Height - System.Convert.ToInt64(LoadHistory(loopC) / 40) - 1)
                    LoadHistory(loopC) = LoadHistory(loopC - 1)  'Move the others over
                    U = LoadGraph.Width
                    V = 100
                    ' Slot n is drawn at n hundredths of the width, so slot 100 sits at the right
                    ' edge and the newest sample, slot 1, sits near the left.
                    X = CInt(System.Convert.ToInt64(LoadGraph.Width * (loopC / 100)))
                    g.DrawLine(myPen, X, LOAD_BIT_HEIGHT, X, Y)
                Next
                g.Dispose()
                myPen.Dispose()
                ' The new image is assigned before the old one is disposed, so the picture box
                ' never shows a disposed image.
                Dim oldImage As Image = LoadGraph.Image
                LoadGraph.Image = bit
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End If
            Dim AVE As Single
            Dim NewTime As Single
            Try                                         'Display how much time is used to process a message on average
                AVE = 0
                MessageProcessTime.TrimToSize()
                ' The mean of all entries in MessageProcessTime is shown to one decimal. Entries
                ' of 2 and 4 show "3.0", and an empty list shows "-".
                If MessageProcessTime.Count > 0 Then
                    For Each NewTime In MessageProcessTime
                        AVE += NewTime
                    Next
                    AVE = AVE / MessageProcessTime.Count
                    AverageMessageProcessing.Text = Format(AVE, "####.0")
                Else
                    AverageMessageProcessing.Text = "-"
                End If
            Catch ex As Exception
                AverageMessageProcessing.Text = "?"
            End Try
            ' The status reads "LoopCounter/GeocodeCounter". When timings exist it adds their
            ' whole-number mean, for example times of 100 and 151 give 126 after CInt rounding.
            If Not ReverseGeocoderToUse = ReverseGeodocers.NONE Then
                GeocoderStatus.Text = GeoCoder.LoopCounter.ToString & "/" & GeoCoder.GeocodeCounter.ToString
                Dim intTimeSegment As Integer
                If Not GeocodeTimes Is Nothing Then
                    If GeocodeTimes.Count > 0 Then
                        intTimeSegment = 0
                        For loopC = 0 To GeocodeTimes.Count - 1
                            intTimeSegment += System.Convert.ToInt32(GeocodeTimes.Item(loopC))
                        Next
                        intTimeSegment = CInt(intTimeSegment / GeocodeTimes.Count)
                        GeocoderStatus.Text = GeocoderStatus.Text & "  " & intTimeSegment.ToString & "mS avg."
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
    ''' <summary>
    ''' Holding the mouse down on Label1 sets PauseInputs, and releasing it clears the pause.
    ''' </summary>
    Private Sub Label1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        PauseInputs = True
    End Sub
    Private Sub Label1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        PauseInputs = False
    End Sub

    Private Sub Frame2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame2.Enter

    End Sub
    ''' <summary>
    ''' This holds the channel chosen by the last CellClick. It is 0 after a click outside rows 0 to
    ''' 5, and the context menu reads it.
    ''' </summary>
    Dim ChannelClicked As Integer = 0

    ''' <summary>
    ''' Any click inside a channel row stores the channel for the context menu. Ctrl+click on an
    ''' enabled channel also opens the terminal for it, but only for an admin user.
    ''' </summary>
    Private Sub ChannelGrid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ChannelGrid.CellClick
        Dim myModifiers As Long = Control.ModifierKeys
        ' A header click gives RowIndex -1, so MyChannel is 0. The MAX_CHANNELS test accepts only
        ' channels 1 to 6.
        Dim MyChannel As Integer = e.RowIndex + 1

        Try
            If (MyChannel > 0) And (MyChannel <= MAX_CHANNELS) Then
                ChannelClicked = MyChannel
                If ((myModifiers And Keys.Control) = Keys.Control) And (DataChannel(MyChannel).Enabled = True) Then
                    Try
                        If TheCurrentProgramUser.Admin Then
                            ' A terminal that cannot take focus, such as a hidden or closed one,
                            ' is replaced by a new Terminal. A terminal that can take focus is
                            ' kept, and a separator line announcing the channel change goes into
                            ' TerminalRXtext.
                            If Not TerminalForm.CanFocus Then
                                TerminalForm = New Terminal
                            Else
                                TerminalRXtext = "  =============== Changed to Channel " & MyChannel.ToString & "  =============== " & vbCrLf
                            End If
                            TerminalForm.Show()
                            ' ChannelNumber is set after Show. The Escape and close handlers set
                            ' it back to 0 when they hide the terminal.
                            TerminalForm.ChannelNumber = MyChannel
                            TerminalForm.Text = "Terminal: CH" & MyChannel.ToString
                        End If
                    Catch ex As System.Exception
                    End Try
                End If
            Else
                ChannelClicked = 0
            End If
        Catch ex As System.Exception

        End Try

    End Sub
    Private Sub ChannelGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChannelGrid.MouseDown
    End Sub

    Private Sub ChannelGrid_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChannelGrid.MouseHover
        Try

        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' This uses the same 1 to 6 channel range and admin check as a Ctrl+click on the grid.
    ''' </summary>
    Public Sub StartTerminal(ByRef I As Integer)
        Try
            If (I > 0) And (I <= MAX_CHANNELS) Then
                Try
                    If TheCurrentProgramUser.Admin Then
                        If Not TerminalForm.CanFocus Then TerminalForm = New Terminal
                        TerminalForm.Show()
                        TerminalForm.ChannelNumber = I
                        TerminalForm.Text = "Terminal: CH" & I.ToString
                    End If
                Catch ex As System.Exception
                End Try
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    Private Sub MyContextMenuHandler(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        Dim MyRow As DataRow = Nothing
        ' The control name is upper-cased to test it, so only clicks from ChannelGrid are handled.
        ' Other sources fall through to Case Else.
        Dim MySender As String = StatsContextMenu.SourceControl.Name.ToUpper
        Select Case MySender
            Case "CHANNELGRID"
                Try
                    Select Case e.ClickedItem.Text
                        Case "Reset Counters"
                            ' This accepts 0 to 6. A value of 0 is what remains when no channel
                            ' row was clicked.
                            If (ChannelClicked >= 0) And (ChannelClicked <= MAX_CHANNELS) Then
                                DataChannel(ChannelClicked).Messages = 0
                                DataChannel(ChannelClicked).PRAVEcount = 0
                            End If
                        Case "Terminal Window"
                            ' ChannelClicked is 0 when no channel row was clicked, and
                            ' StartTerminal then does nothing.
                            StartTerminal(ChannelClicked)
                        Case Else
                    End Select

                Catch ex As System.Exception
                End Try
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' The menu is cleared and refilled on every opening, so the two items never repeat. The item
    ''' texts must match the Case labels in MyContextMenuHandler.
    ''' </summary>
    Private Sub MyContextMenuOpening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim MyRow As DataRow = Nothing
        Dim MySender As String = StatsContextMenu.SourceControl.Name.ToUpper
        Try
            StatsContextMenu.Items.Clear()
            StatsContextMenu.Items.Add("Reset Counters")
            StatsContextMenu.Items.Add("Terminal Window")
        Catch ex As Exception
        End Try
    End Sub

End Class
