' Parses text arriving on data channels into tracked-object updates and relays messages between
' channels. CheckForMessage cuts InBuff(I) into CR-ended "$" sentences, which ReceiveNMEAMessage
' dispatches by type, and SOH…EOT radio frames, which ProcessWMX reads. HandleInput repeats this
' up to ten times per call, finds or adds the object row for the reported ID, and passes it to
' GotNewPositionMessage for display, rules, logging, track dots and viewer windows. Non-duplicate
' sentences marked OKtoForward are copied into each Bluetooth channel's MessageQueue, and
' ForwardMessages hands one queued message per channel to that channel's task per call.
' HandleOutput writes the single OutBoundMessage as a stuffed frame to the first enabled radio
' channel. LastMessage is shared state: parsing fills it and every later step reads it.
Option Compare Text
Option Strict Off

Imports GpsToolsNET
Imports System.Threading

Class RadioCommunications : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the most recently logged report for each object ID, one entry per ID. SecondsSinceLog
    ''' reads it to throttle logging, and UpdateLogArray maintains it, growing it up to 9999
    ''' entries.
    ''' </summary>
    Dim LastReportsLogged() As POS_MESSAGE

    '___________________________________________________________________________

    Public Sub send_keepalive(ByVal I As Integer)
        ' Resets the channel's keepalive count before queuing the identify text. The UID passed is
        ' the current millisecond, a value from 0 to 999.
        DataChannel(I).KeepAliveTimer = 0
        Dim s As String = MakeTornetoIdentify(I)
        PutMessageInOneQueue(s, I, Now.Millisecond)
    End Sub
    '___________________________________________________________________________
    Public Sub HandleOutput()
        Dim COURSE As Single
        Dim DIST As Double
        Dim K As Short
        Dim OK As Boolean = False
        Dim ex As exception
        Try
            Dim Cidx, chan, Wdx, wagtype As Short
            Dim MessageToSend As String
            Dim Qidx As Short
            Dim chanstr As String
            ' Status stays FREE unless an enabled channel's device is a base or mobile radio. The
            ' message goes out there as a radio frame, as ProcessWMX reads one: SENT once it is
            ' written, QUEUED (tried again on the next tick) while the channel does not take it.
            OutBoundMessage.Status = MSGS.FREE
            For Cidx = 1 To MAX_CHANNELS
                wagtype = GpsDevice(DataChannel(Cidx).Device).DeviceDriver
                If wagtype = DEVICES.BASE_OR_MOBILE_RADIO And DataChannel(Cidx).Enabled Then
                    chan = Cidx
                    OutBoundMessage.Port = chan
                    ' The header's status is 0: a message, not a report on one.
                    MessageToSend = Chr(WMX_SOH) & WMXstuff(OutBoundMessage.SourceID & "," & OutBoundMessage.DestID & "," & OutBoundMessage.Sequence & ",0") & Chr(WMX_SOT) & WMXstuff(OutBoundMessage.MessageText) & Chr(WMX_ETX) & Chr(WMX_EOT)
                    Select Case DataChannel(chan).Type
                        Case CHANTYPES.BLUETOOTH
                            PutMessageInOneQueue(MessageToSend, chan, OutBoundMessage.Sequence)
                            MessageToSend = ""
                        Case Else
                            My.Forms.Communications.OutputData(chan, MessageToSend)
                    End Select
                    ' The status depends only on whether MessageToSend is empty here. The
                    ' Bluetooth branch empties it itself. The other branch depends on what
                    ' OutputData leaves in it.
                    OutBoundMessage.Status = If(MessageToSend = "", MSGS.SENT, MSGS.QUEUED)
                    ' Only the first matching channel is used, so one outbound message goes to one
                    ' radio channel.
                    Exit For
                End If
            Next
        Catch ex
        End Try
    End Sub
    '___________________________________________________________________________
    Public Sub HandleInput(ByRef I As Short)
        Dim XX As Boolean
        Dim NowTime, ThenTime As Date
        Dim NewUID As Integer
        Dim TS As TimeSpan
        Dim Chan As Integer
        Dim idx As Long = 0
        Chan = 0
        NowTime = Now()
        Dim myObjectsRow As DataRow = Nothing
        Dim MyObjectsRow_ID As Integer
        Try
            LastMessage.NewMessage = False
            LastMessage.ID = CStr(0)
            Dim wtf As String
            ' Chan only counts passes. Each call handles at most ten messages and stops early once
            ' the buffer is empty. A pass that finds no complete message still counts, so a
            ' trickle of partial data ends the call after ten passes.
            While Chan < 10 And InBuff(I).Length > 0
                Try
                    NowTime = Now
                    XX = CheckForMessage(I)
                    If XX Then
                        ' A non-numeric or absent ID gives 0 or less, which later skips the update
                        ' entirely.
                        MyObjectsRow_ID = MakeDecimal(LastMessage.ID)
                        If Not FindDtObjectByID(LastMessage.ID.ToString, myObjectsRow) Then
                            If (AutoAdd) And (MyObjectsRow_ID > 0) And (Not RestrictData) Then
                                myObjectsRow = AddNewID(MyObjectsRow_ID, "NEW " & Trim(MyObjectsRow_ID.ToString))
                            Else
                                myObjectsRow = Nothing
                                MyObjectsRow_ID = 0
                                EraseLastMessage()
                            End If
                        End If
                        If MyObjectsRow_ID > 0 Then
                            GotNewPositionMessage(myObjectsRow, I)
                            ThenTime = Now
                            ' NowTime was taken at the start of this pass, so the timing includes
                            ' CheckForMessage's parsing as well as the row update.
                            TS = ThenTime.Subtract(NowTime)
                            ThenTime = Now
                            ' The newest timing goes in at index 0. Trimming from index 20 keeps
                            ' the 20 most recent.
                            MessageProcessTime.Insert(0, TS.TotalMilliseconds)
                            While (MessageProcessTime.Count > 20)
                                MessageProcessTime.RemoveAt(20)
                            End While
                        End If
                    End If

                Catch ex As UnauthorizedAccessException
                Catch ex As Exception
                End Try
                Chan += 1
            End While
        Catch ex As UnauthorizedAccessException
        Catch ex As Exception
        End Try
    End Sub
    '___________________________________________________________________________
    Public Function GotNewPositionMessage(ByVal MyObjectsRow As DataRow, ByVal Pnum As Integer) As Boolean
        ' If the ID cannot be read it stays -1, so the CurrentObjectShown check only matches when
        ' that is also -1.
        Dim MyObjectsID As Integer = -1
        Dim MyObjectsRowPosition As Long = 0
        Dim LogThis As Boolean = False
        If MyObjectsRow IsNot Nothing Then
            Try
                MyObjectsID = MyObjectsRow.Item("ID")
            Catch ex As Exception
            End Try
            ' A null Enabled value counts as enabled and is written back to the row.
            If IsDBNull(MyObjectsRow.Item("Enabled")) Then
                MyObjectsRow.Item("Enabled") = True
            End If

            Try
                If Convert.ToBoolean(MyObjectsRow.Item("Enabled")) Then
                    NewMessageFromObject(MyObjectsRow, Pnum)
                    If CurrentObjectShown = MyObjectsID Then
                        frmMain.ShowObjInfo_dr(MyObjectsRow)
                        If MapFollowSelected Then CenterMapOnObject(MyObjectsRow)
                    End If
                    CheckRules(MyObjectsRow)
                    ' Logging decision, for example: OnlyLogMoving on, DXmoved 5 below
                    ' MinDistanceToLog 10, MinTimeBetweenLogs 30, and the last log for this ID 45
                    ' s ago gives 45 ≥ 30, so the report is logged. A result of -1 (no earlier
                    ' entry, or an unparsable time) also logs. This means the first report of an
                    ' ID is always logged.
                    If MyObjectsRow.Item("Logged") = True Then
                        If Not OnlyLogMoving Then
                            LogThis = True
                        ElseIf LastMessage.DXmoved >= MinDistanceToLog Then
                            LogThis = True
                        ElseIf MinTimeBetweenLogs >= 0 Then
                            Dim NewTime As Integer = SecondsSinceLog(LastMessage)
                            If NewTime >= MinTimeBetweenLogs Or NewTime = -1 Then
                                LogThis = True
                            End If
                        End If
                        If Pnum = 0 Then LogThis = False
                        If LicenseType = 1 Then
                            LogThis = False
                        End If
                        If LogThis Then
                            SaveMessageToLog("Update", "", "", MyObjectsRow, "")
                            ' Storing the just-logged report makes it the baseline for the next
                            ' SecondsSinceLog interval.
                            UpdateLogArray(LastMessage)
                        End If
                    End If
                    ' While the log replay window is visible, live reports do not move objects or
                    ' add track dots.
                    If Not My.Forms.LogReplay.Visible Then
                        RepositionObject(MyObjectsRow)
                        If (DrawTrackDots And LastMessage.DXmoved >= Dot_distance And MyObjectsRow!Displayed) Then
                            ' A new dot is placed only when UpdatePreviousDot returns False.
                            If Not UpdatePreviousDot(LastMessage, MyObjectsRowPosition) Then
                                PlaceTrackDot(MyObjectsRowPosition)
                            End If
                        End If
                    End If
                    UpdateAviewer(MyObjectsRow)
                End If
                ' Runs for disabled objects too, so their row is still stored.
                If Pnum <> 0 Then UpdateDataRow(MyObjectsRow)
            Catch ex As UnauthorizedAccessException
                ' Both handlers defer to StoreRowAfterError, which still tries to store the row
                ' and refresh viewers. The function assigns no return value, so callers receive
                ' False.
                StoreRowAfterError(MyObjectsRow, Pnum, ex)
            Catch ex As Exception
                StoreRowAfterError(MyObjectsRow, Pnum, ex)
            End Try
            MyObjectsRow = Nothing
        End If
    End Function
    '____________________________________________________________________________________
    Private Sub StoreRowAfterError(ByVal MyObjectsRow As DataRow, ByVal Pnum As Integer, ByVal ex As Exception)
        ' Both the original exception and any failure while storing are only traced, so the
        ' caller's Catch always completes.
        System.Diagnostics.Trace.WriteLine("GotNewPositionMessage: " & ex.ToString())
        Try
            If Pnum <> 0 Then UpdateDataRow(MyObjectsRow)
            UpdateAviewer(MyObjectsRow)
        Catch inner As Exception
            System.Diagnostics.Trace.WriteLine("GotNewPositionMessage: " & inner.ToString())
        End Try
    End Sub
    '____________________________________________________________________________________
    Private Sub UpdateLogArray(ByRef NewReport As POS_MESSAGE)
        Dim idx As Integer
        Try
            ' The first logged report creates a one-element array.
            If LastReportsLogged Is Nothing Then
                ReDim LastReportsLogged(0)
                LastReportsLogged(0) = NewReport
                Exit Sub
            End If
            For idx = 0 To LastReportsLogged.Count - 1
                ' Matching on ID replaces the older entry, keeping one entry per object.
                If GetThisInt(LastReportsLogged(idx).ID) = NewReport.ID Then
                    LastReportsLogged(idx) = NewReport
                    Exit Sub
                End If
            Next
            ' Once 9999 IDs are stored, new IDs are not added. SecondsSinceLog then returns -1 for
            ' them, so their reports pass the time test every time.
            If LastReportsLogged.Count < 9999 Then
                ' Count is one past the last index, so ReDim Preserve to Count adds exactly one
                ' slot. For example, entries 0 to 2 become 0 to 3, and the new report goes in slot
                ' 3.
                ReDim Preserve LastReportsLogged(LastReportsLogged.Count)
                LastReportsLogged(LastReportsLogged.Count - 1) = NewReport
            End If
        Catch ex As Exception
            ' A failure here only marks LastMessage.ReportInterval as -1.
            LastMessage.ReportInterval = -1
        End Try
    End Sub
    '__________________________________________________________________________________________________
    Private Function SecondsSinceLog(ByRef NewReport As POS_MESSAGE) As Integer
        Dim d1, d2 As Date
        Dim idx As Integer
        Dim TS As TimeSpan
        Dim thisReport As POS_MESSAGE
        ' -1 means "no previous log known" and makes GotNewPositionMessage log the report.
        SecondsSinceLog = -1
        Try
            If LastReportsLogged Is Nothing Then Exit Try
            If LastReportsLogged.Length = 0 Then Exit Try
            ' Uses the first entry with the same ID. UpdateLogArray keeps only one per ID.
            For Each thisReport In LastReportsLogged
                If thisReport.ID = NewReport.ID Then
                    ' Both Time strings must parse as dates; a parse failure is caught and gives
                    ' -1. For example, "12:00:00" then "12:00:45" gives 45. A newer time earlier
                    ' than the stored one gives a negative count, which fails the ≥ test.
                    d1 = Date.Parse(thisReport.Time)
                    d2 = Date.Parse(NewReport.Time)
                    TS = d2.Subtract(d1)
                    Return CInt(TS.TotalSeconds)
                End If
            Next
        Catch ex As Exception
            LastMessage.ReportInterval = -1
        End Try
        Return -1
    End Function
    '__________________________________________________________________________________________________
    Sub UpdateAviewer(ByRef MyObjectsRow As DataRow)
        Dim idx As Integer
        Try
            ' Viewer slots 1 to 20 are scanned, and the scan stops at the first empty slot. Any
            ' viewer placed after a gap is never updated.
            For idx = 1 To 20
                If (ViewerForms(idx) IsNot Nothing) Then
                    ' Only a visible viewer showing this object's ID is refreshed.
                    If (ViewerForms(idx).ID = MyObjectsRow!ID) And ViewerForms(idx).Visible Then
                        ViewerForms(idx).ObjectName = MyObjectsRow!Name
                        ViewerForms(idx).Speed = MyObjectsRow!Speed
                        ViewerForms(idx).Altitude = MyObjectsRow!Altitude
                        ' With no known closest POI, the viewer shows "?" and distance -1.
                        If Not IsDBNull(MyObjectsRow!ClosestPOIname) Then
                            ViewerForms(idx).NearestPOI = MyObjectsRow!ClosestPOIname
                            ViewerForms(idx).NearestPOIdx = MyObjectsRow!ClosestPOIdistance
                        Else
                            ViewerForms(idx).NearestPOI = "?"
                            ViewerForms(idx).NearestPOIdx = -1
                        End If
                        ViewerForms(idx).Refresh()
                    End If
                Else
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    '________________________________________________________________________________________
    Public Function CheckForMessage(ByRef I As Short) As Boolean
        Dim IX As Short
        Dim IXend As Short
        Dim ICR As Short
        Dim IN4 As Short
        Dim M As String
        Dim Len1 As Object
        Dim Len2 As Object
        Dim OK As Boolean
        Dim Bogus As Short
        Dim Il As Boolean = False
        Dim UID As Long = 0
        Bogus = 0
        OK = False
        CheckForMessage = False

        Try
            ' Outside command mode, leading characters are dropped until the buffer starts with
            ' "$" or Chr(1), discarding noise before a sentence or frame. Locked is set while
            ' InBuff(I) is rewritten and cleared afterwards.
            If Not CommandMode(I) Then
                DataChannel(I).Locked = True
                While Not Il And Len(InBuff(I)) > 0
                    If (Strings.Left(InBuff(I), 1) <> "$") And (Asc(Strings.Left(InBuff(I), 1)) <> 1) Then
                        InBuff(I) = Strings.Right(InBuff(I), (Len(InBuff(I)) - 1))
                    Else
                        Il = True
                    End If
                End While
                DataChannel(I).Locked = False
            Else
                ' In command mode OK starts True, so the parsing loop never runs and the result is
                ' False.
                OK = True
            End If
            ' Each pass tries one CR-ended line and then one frame. The loop ends after three
            ' passes, on a discarded stray frame end, or on buffer trimming.
            Do Until OK
                IX = InStr(InBuff(I), Chr(1))
                IXend = InStr(InBuff(I), Chr(4))
                ICR = InStr(InBuff(I), vbCr)
                Bogus = Bogus + 1
                ' A line is taken when a CR exists and comes before any SOH. For "$GPGGA…\r"
                ' followed by Chr(1)…, ICR < IX, so the sentence is handled first.
                If ((ICR > 0) And (IX = 0)) Or ((ICR > 0) And (ICR < IX)) Then
                    ' M keeps the CR, and its length is what is cut from the buffer below.
                    M = Strings.Left(InBuff(I), ICR)
                    Len2 = M.Length
                    Il = False
                    DataChannel(I).Locked = True
                    ' A line that does not start with "$" is removed without counting an error.
                    If Strings.Left(M, 1) = "$" Then
                        OK = True
                        ' A bad checksum is tolerated only when CheckNMEAChecksum is off.
                        ' Otherwise FormatErrors goes up and the sentence is dropped.
                        If TestChecksum(M) Or Not CheckNMEAChecksum Then
                            CheckForMessage = ReceiveNMEAMessage(M, I, UID)
                            OK = True
                        Else
                            DataChannel(I).FormatErrors = DataChannel(I).FormatErrors + 1
                            CheckForMessage = False
                        End If
                    End If
                    Len1 = Len(InBuff(I))
                    DataChannel(I).Locked = True
                    If Len1 > Len2 Then
                        InBuff(I) = Strings.Right(InBuff(I), Len1 - Len2)
                    Else
                        InBuff(I) = ""
                    End If
                    DataChannel(I).Locked = False
                    CHANTimer(I) = 0
                    DataChannel(I).NoCommunications = False
                    LastChannel = I
                    ' Only sentences that produced a position update are checked. A UID seen among
                    ' the last 32 is counted as a duplicate and neither forwarded nor reported.
                    ' ReceiveNMEAMessage resets OKtoForward and sets it itself only for $PRAVE.
                    If CheckForMessage Then
                        If Not CheckForDuplicate(UID) Then
                            If LastMessage.OKtoForward Then PutMessageInQueue(M, I, UID)
                        Else
                            DataChannel(I).Duplicates += 1
                            CheckForMessage = False
                            LastMessage.MessageIn = False
                        End If
                    End If
                End If
                IX = InStr(InBuff(I), Chr(1))
                IXend = InStr(InBuff(I), Chr(4))
                ICR = InStr(InBuff(I), vbCr)
                ' A frame is taken when both SOH and EOT exist and no CR precedes the SOH. A frame
                ' never sets the function's result, so HandleInput treats it as no position
                ' message.
                If ((IX > 0) And (IXend > 0) And ((ICR = 0) Or (ICR > IX))) Then
                    If IX < IXend Then
                        Try
                            ' M runs from the SOH up to but not including the EOT. With SOH at 1
                            ' and EOT at 20, M has 19 characters.
                            M = Mid(InBuff(I), IX, IXend - IX)
                            Il = ProcessWMX(M, I)
                        Catch
                            Il = False
                        End Try
                        DataChannel(I).Locked = True
                        Len1 = Len(InBuff(I))
                        ' The frame is removed through its EOT whether or not ProcessWMX accepted
                        ' it.
                        InBuff(I) = Strings.Right(InBuff(I), Len1 - IXend)
                        DataChannel(I).Locked = False
                        DataChannel(I).NoCommunications = False
                        CHANTimer(I) = 0
                    Else
                        DataChannel(I).Locked = True
                        Len1 = Len(InBuff(I))
                        If Len1 > IXend Then
                            InBuff(I) = Strings.Right(InBuff(I), Len1 - IXend)
                        Else
                            InBuff(I) = ""
                        End If
                        DataChannel(I).Locked = False
                        OK = True
                    End If
                End If
                ' A buffer over 9000 characters loses its oldest 500, which bounds memory when no
                ' terminator ever arrives.
                If Len(InBuff(I)) > 9000 Then
                    InBuff(I) = Strings.Right(InBuff(I), Len(InBuff(I)) - 500)
                    OK = True
                End If
                If Bogus >= 3 Then OK = True
            Loop
        Catch
        End Try
        ' Always unlocks, even when parsing threw.
        DataChannel(I).Locked = False
    End Function
    '________________________________________________________________________________________
    ''' <summary>
    ''' Reads a framed radio (OTA) message: SOH, the header "SourceID,DestID,Sequence,Status" in
    ''' comma fields as the sentences use, SOT, the message text, ETX; CheckForMessage has already
    ''' cut the EOT. A control character within is sent as DLE followed by the character plus
    ''' WMX_TX. The message is kept in InBoundMessage. A Status above 0 reports on the outbound
    ''' message of that Sequence (2 sent to 6 failed, as MessageForm shows it). Returns False, and
    ''' counts a format error, for a frame it cannot read.
    ''' </summary>
    Public Function ProcessWMX(ByRef M As String, ByRef I As Short) As Boolean
        Dim ISOT As Integer = InStr(M, Chr(WMX_SOT))
        Dim IETX As Integer = InStr(M, Chr(WMX_ETX))
        Dim Header As String
        ' A missing ETX gives IETX = 0, which is below any found ISOT, so one test rejects
        ' missing, misplaced and too-long frames.
        If Len(M) > MAX_WMX_LEN Or ISOT = 0 Or IETX < ISOT Then
            DataChannel(I).FormatErrors = DataChannel(I).FormatErrors + 1
            Return False
        End If
        ' For SOH "12,7,3,0" SOT "Hi" ETX, ISOT is 10 and IETX is 13. The header is Mid(M, 2, 8) =
        ' "12,7,3,0" and the text is Mid(M, 11, 2) = "Hi".
        Header = WMXunstuff(Mid(M, 2, ISOT - 2))
        With InBoundMessage
            .SourceID = GetCSWord(Header, 1)
            .DestID = GetCSWord(Header, 2)
            .Sequence = GetCSInt(Header, 3)
            .Status = GetCSInt(Header, 4)
            .MessageText = WMXunstuff(Mid(M, ISOT + 1, IETX - ISOT - 1))
            .Port = I
            ' A delivery report changes OutBoundMessage.Status only when its Sequence matches the
            ' current outbound message. Reports for older sequences are ignored.
            If .Status > 0 And .Sequence = OutBoundMessage.Sequence Then OutBoundMessage.Status = .Status
        End With
        DataChannel(I).Messages += 1
        DataChannel(I).LastMsg = "WMX"
        Return True
    End Function

    ''' <summary>
    ''' Undoes the DLE escapes of a frame's part: DLE and "A" (1 + WMX_TX) give Chr(1).
    ''' </summary>
    Private Function WMXunstuff(ByVal S As String) As String
        Dim Result As String = ""
        Dim IX As Integer = 1
        Do While IX <= Len(S)
            ' A DLE as the very last character has nothing to escape and is kept as it is.
            If Asc(Mid(S, IX, 1)) = WMX_DLE And IX < Len(S) Then
                IX += 1
                Result &= Chr(Asc(Mid(S, IX, 1)) - WMX_TX)
            Else
                Result &= Mid(S, IX, 1)
            End If
            IX += 1
        Loop
        Return Result
    End Function
    ''' <summary>
    ''' The DLE escapes of a frame's part, which WMXunstuff undoes: a control character, or DLE
    ''' itself, goes as DLE followed by the character plus WMX_TX.
    ''' </summary>
    Private Function WMXstuff(ByVal S As String) As String
        Dim Result As String = ""
        For Each C As Char In S
            ' Escaping covers every character below 32 and DLE itself, so WMXunstuff recovers the
            ' original exactly.
            If Asc(C) < 32 Or Asc(C) = WMX_DLE Then Result &= Chr(WMX_DLE) & Chr(Asc(C) + WMX_TX) Else Result &= C
        Next
        Return Result
    End Function
    '_______________________________________________________________________
    Public Function PutMessageInOneQueue(ByRef MsgText As String, ByRef ChannelNum As Integer, ByRef UID As Long) As Integer
        Try
            ' Queues only onto a Bluetooth channel whose device driver is not TORNETO; other
            ' channels ignore the message. The origin port is recorded as 0.
            If DataChannel(ChannelNum).Type = CHANTYPES.BLUETOOTH Then
                Select Case GpsDevice(DataChannel(ChannelNum).Device).DeviceDriver
                    Case DEVICES.TORNETO
                    Case Else
                        AddMessageToQueue(MsgText, ChannelNum, 0, UID)
                End Select
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' The loop covers all channels, so the channel the message arrived on also gets a copy if it
    ''' is a suitable Bluetooth channel.
    ''' </summary>
    Public Function PutMessageInQueue(ByRef MsgText As String, ByRef ChannelNum As Integer, ByRef UID As Long) As Integer
        ' Offers the message to every Bluetooth channel 1 to 6 whose driver is not TORNETO,
        ' tagging each copy with ChannelNum as its origin port.
        For I As Integer = 1 To MAX_CHANNELS
            Try
                If DataChannel(I).Type = CHANTYPES.BLUETOOTH Then
                    Select Case GpsDevice(DataChannel(I).Device).DeviceDriver
                        Case DEVICES.TORNETO
                        Case Else
                            AddMessageToQueue(MsgText, I, ChannelNum, UID)
                    End Select
                End If
            Catch ex As Exception
            End Try
        Next
    End Function
    '____________________________________________________________________________________
    Public Sub AddMessageToQueue(ByRef M As String, ByRef Q As Integer, ByRef ChannelNum As Integer, ByRef UID As Long)
        Dim I As Integer = 0
        Dim x As Boolean = False
        Try
            ' The message takes the first slot from 0 to 31 with empty text. When all 32 are full,
            ' the message is dropped without notice. Slot 32 is never filled here; ForwardMessages
            ' keeps it as the blank that shifts in.
            While I < 32 And Not x
                If MessageQueue(Q, I).MessageText.Length = 0 Then
                    MessageQueue(Q, I).MessageText = M
                    MessageQueue(Q, I).Processed = False
                    MessageQueue(Q, I).Port = ChannelNum
                    MessageQueue(Q, I).MessageUID = UID
                    x = True
                End If
                I += 1
            End While
        Catch ex As Exception
        End Try
    End Sub
    '____________________________________________________________________________________
    Public Sub ForwardMessages()
        Dim FM As Boolean
        FM = False
        If MessageQueue Is Nothing Then Exit Sub
        For Chan As Integer = 1 To MAX_CHANNELS
            FM = False
            Try
                ' Only the head slot 0 is considered, and only while it is not yet Processed.
                If DataChannel(Chan).Type = CHANTYPES.BLUETOOTH And Not MessageQueue(Chan, 0).Processed Then
                    If Tasks(Chan) IsNot Nothing Then
                        If Tasks(Chan).ForwardMessage IsNot Nothing Then
                            ' A task still holding non-empty ForwardMessage text is busy, so the
                            ' head waits for a later call. A ForwardMessage of Nothing counts as
                            ' free.
                            If Tasks(Chan).ForwardMessage.Length = 0 Then
                                Tasks(Chan).ForwardMessage = MessageQueue(Chan, 0).MessageText
                                MessageQueue(Chan, 0).Processed = True
                                MessageQueue(Chan, 0).MessageText = ""
                                FM = True
                            End If
                        Else
                            Tasks(Chan).ForwardMessage = MessageQueue(Chan, 0).MessageText
                            MessageQueue(Chan, 0).Processed = True
                            MessageQueue(Chan, 0).MessageText = ""
                            FM = True
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If FM Then
                    ' After a hand-off the queue shifts down one slot. For example, A, B, ""
                    ' becomes B, "", with A now in the task. Slot 32 is then reset as an empty,
                    ' processed slot.
                    For idx As Integer = 0 To 31
                        MessageQueue(Chan, idx) = MessageQueue(Chan, idx + 1)
                    Next
                    MessageQueue(Chan, 32).Processed = True
                    MessageQueue(Chan, 32).MessageText = ""
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
    '________________________________________________________________________________________
    Public Function CheckForDuplicate(ByRef UID As Long) As Boolean
        ' Remembers the last 32 UIDs. Adding the 33rd drops the oldest, so a repeat arriving after
        ' 32 other messages is no longer caught.
        If MessageUIDlist.Contains(UID) Then
            CheckForDuplicate = True
        Else
            MessageUIDlist.Add(UID)
            CheckForDuplicate = False
        End If
        If MessageUIDlist.Count > 32 Then MessageUIDlist.RemoveAt(0)
    End Function
    '________________________________________________________________________________________
    Public Function ReceiveNMEAMessage(ByRef M As String, ByRef CH As Short, ByRef UniquID As Long) As Boolean
        Dim Cs As String
        Dim P As Position
        P = New Position
        Dim position_update As Boolean
        Try
            ' LastMessage is cleared first, so fields from the previous sentence never leak into
            ' this one.
            EraseLastMessage()
            LastMessage.OKtoForward = False
            position_update = False
            ' The sentence type is the first comma field, trimmed and upper-cased, so "$gpgga"
            ' matches "$GPGGA".
            Cs = UCase(Trim(GetCSWord(M, 1)))
            ComTimer(CH) = 0
            ' The UID stays 0 unless the matching handler returns one.
            UniquID = 0
        Catch
            Cs = ""
        End Try
        Try
            Select Case Cs
                Case "$GPGGA"
                    Try
                        NMEAmessages = NMEAmessages + 1
                        UniquID = DO_GPGGA(M)
                        If LastMessage.NewMessage Then position_update = True
                        ' Only the channel marked as the user's own GPS, with a fix quality above
                        ' 0, moves Home (unless it is fixed) and resets MYGPSTimer.
                        If DataChannel(CH).MyGPS And LastMessage.Quality > 0 Then
                            If Not FixedHomePos Then
                                Home.Latitude = LastMessage.Lat
                                Home.Longitude = LastMessage.Lon
                            End If
                            If (CenterOnMyGPS And Not MapFollowSelected) Then
                                P.Latitude = LastMessage.Lat
                                P.Longitude = LastMessage.Lon
                                CenterMapOnPosition(P)
                            End If
                            MyLastNMEA = LastMessage
                            If LastMessage.Quality > 0 Then
                                MYGPSTimer = 0
                            End If
                        End If
                    Catch
                    End Try
                Case "$GPGLL"
                    Try
                        NMEAmessages = NMEAmessages + 1
                        UniquID = DO_GPGLL(M)
                        If LastMessage.NewMessage Then
                            position_update = True
                            ' On a tracking channel, a GLL fix is attributed to the channel's
                            ' ObjID, so a plain GPS feed updates that object.
                            If DataChannel(CH).NMEAtracking And LastMessage.Quality > 0 Then
                                LastMessage.MessageIn = "$GPGLL"
                                LastMessage.ID = Str(DataChannel(CH).ObjID)
                            End If
                            If DataChannel(CH).MyGPS And LastMessage.Quality > 0 Then
                                If Not FixedHomePos Then
                                    Home.Latitude = LastMessage.Lat
                                    Home.Longitude = LastMessage.Lon
                                End If
                                If (CenterOnMyGPS And Not MapFollowSelected) Then
                                    P.Latitude = LastMessage.Lat
                                    P.Longitude = LastMessage.Lon
                                    CenterMapOnPosition(P)
                                End If
                                MyLastNMEA = LastMessage
                                If LastMessage.Quality > 0 Then
                                    MYGPSTimer = 0
                                End If
                            End If
                        End If
                    Catch
                    End Try
                Case "$PRAVE"
                    Try
                        UniquID = DO_PRAVE(M)
                        position_update = LastMessage.NewMessage
                        LastMessage.OKtoForward = LastMessage.NewMessage
                        DataChannel(CH).PRAVEcount += 1
                    Catch
                    End Try
                ' $PRAVI only updates channel status and never reports a position.
                Case "$PRAVI"
                    Try
                        If Do_PRAVI(M, CH) Then
                            DataChannel(CH).LastMsg = "$PRAVI"
                            CHANTimer(CH) = 0
                            DataChannel(CH).NoCommunications = False
                            DataChannel(CH).Messages += 1
                        End If
                        position_update = False
                    Catch
                    End Try
                Case "$GPGSV"
                    DO_GPGSV(M)
                Case "$GPGSA"
                    UniquID = DO_GPGSA(M)
                Case "$GPWPL"
                    UniquID = DO_WPL(M)
                ' Besides Home and centering, RMC also sets MyHomeDirection and shows or hides the
                ' direction arrow from the course.
                Case "$GPRMC"
                    Try
                        NMEAmessages = NMEAmessages + 1
                        UniquID = DO_GPRMC(M)
                        If LastMessage.NewMessage Then position_update = True
                        If LastMessage.Quality > 0 Then
                            If DataChannel(CH).MyGPS Then
                                P.Latitude = LastMessage.Lat
                                P.Longitude = LastMessage.Lon
                                If Not FixedHomePos Then
                                    Home.Latitude = LastMessage.Lat
                                    Home.Longitude = LastMessage.Lon
                                    MyHomeDirection = LastMessage.Direction
                                End If
                                If CenterOnMyGPS And Not MapFollowSelected Then
                                    CenterMapOnPosition(P)
                                End If
                                If ShowDirectionArrow Then
                                    ShowTheDirectionArrow(P, LastMessage.Direction)
                                Else
                                    HideHomeArrow()
                                End If
                                MyLastNMEA = LastMessage
                                MYGPSTimer = 0
                            End If
                        End If
                    Catch
                    End Try
            End Select
        Catch
        End Try
        ' Counts every sentence, recognised or not, and records its type as the channel's last
        ' message.
        DataChannel(CH).Messages += 1
        DataChannel(CH).LastMsg = Cs
        TotalMessages += 1
        Return position_update
    End Function
    '_____________________________________________________________________________________________________________________
    Private Function MakeUID(ByVal M As String) As Long
        'Creates a unique message identifier composed of: UTC time, ID, and message
        Dim II As Integer
        ' For example, UTCTime 123519.4 and ID "42" give 1235190042. Multiplied by 10000 and plus
        ' the character codes of "$GPGGA" (394), that becomes 12351900420394. Only the first 8
        ' characters of M are summed.
        MakeUID = 0
        M = M.Trim
        If M.Length > 8 Then M = Mid(M, 1, 8)
        Try
            MakeUID = Int(LastMessage.UTCTime)
        Catch
        End Try
        Try
            MakeUID = MakeUID * 10000 + Val(LastMessage.ID)
        Catch
        End Try
        Try
            MakeUID = MakeUID * 10000
            For II = 1 To Len(M)
                MakeUID = MakeUID + Asc(Mid(M, II, 1))
            Next
        Catch
        End Try
    End Function
    ' ______________________________________________________________________________________________
    Private Sub RadioCommunications_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub
End Class
