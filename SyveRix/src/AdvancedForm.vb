' Provides a window for sending query commands to a radio on a serial port and showing its
' replies. Activation sends "+++" to put the radio into command mode, Load builds the shared
' Configuration.CommandList and fills Combo1 from it, and Command3 writes the chosen command with
' CR LF and marks a reply as pending. Timer1 polls Configuration.InBuff for the port, formats a
' reply holding "OK" with FindNumber or CleanUp according to the command's ParmType, and gives up
' after five seconds. After MaxCommandTime idle seconds, or on Command2, ExitCommandMode leaves
' command mode and hides the form. Every handler takes the port index as PortNumText minus one, so
' "1" selects index 0.
Option Compare Text
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class AdvancedForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Form heights in twips passed to FormSize: the small one for short replies and typing, the
    ''' large one for text replies longer than 30 characters.
    ''' </summary>
    Const SmallWindow As Short = 3000
    Const LargeWindow As Short = 6000
    ''' <summary>
    ''' Seconds of ActivityTimer without a send or reply before Timer1 calls ExitCommandMode.
    ''' </summary>
    Const MaxCommandTime As Short = 40
    ''' <summary>
    ''' Holds the command last sent, whose Command text and Units are read by FindNumber and CleanUp
    ''' when its reply arrives.
    ''' </summary>
    Dim CurrentCommand As Configuration.RadioCommand
    ''' <summary>
    ''' True from a successful send until Timer1 sees "OK", "ERROR" or the five-second timeout;
    ''' while set, Activated does not resend "+++".
    ''' </summary>
    Dim PendingCommand As Boolean
    ''' <summary>
    ''' Seconds since the last send, reply or activation, increased by Timer1 on every tick.
    ''' </summary>
    Dim ActivityTimer As Single
    ''' <summary>
    ''' Commands sent since the last activation; while it is zero Timer1 discards early input.
    ''' </summary>
    Dim CommandCount As Integer

    ''' <summary>
    ''' Index of the "MANUAL" entry, set by Load and compared with Combo1.SelectedIndex.
    ''' </summary>
    Dim ManualIndex As Integer

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ExitCommandMode()
    End Sub

    ''' <summary>
    ''' Sends the selected command and records it as pending. Combo1 items were inserted in
    ''' CommandList order, so SelectedIndex indexes CommandList directly.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim CmdString As String
        Dim junk As String
        Dim port As Short
        If Combo1.SelectedIndex >= 0 Then
            CmdString = Configuration.CommandList(Combo1.SelectedIndex).Command
            ' For the manual entry the typed text is sent instead, and it is also what
            ' CurrentCommand.Command holds, so CleanUp looks for the echo of the typed text.
            If CmdString = "MANUAL" Then
                CmdString = Trim(RichTextBox1.Text)
            End If
            junk = CmdString & vbCrLf
            port = Val(PortNumText.Text) - 1
            ' The send result is stored as the port's command-mode flag, so a failed write also
            ' marks the port as out of command mode.
            Configuration.CommandMode(port) = Communications.OutputData(port, junk)
            ' Resetting here restarts both the five-second reply timeout and the idle count
            ' towards MaxCommandTime.
            ActivityTimer = 0

            If Configuration.CommandMode(port) Then
                PendingCommand = True
                CommandCount = CommandCount + 1
                CurrentCommand.Command = CmdString
                CurrentCommand.Description = Configuration.CommandList(Combo1.SelectedIndex).Description
                CurrentCommand.ParmType = Configuration.CommandList(Combo1.SelectedIndex).ParmType
                CurrentCommand.Units = Configuration.CommandList(Combo1.SelectedIndex).Units
                RichTextBox1.Text = ""
                StatusText.Text = "Waiting for response to: " & Configuration.CommandList(Combo1.SelectedIndex).Command

            Else
                RichTextBox1.Text = "Error. Unit is not in Command mode."
                PendingCommand = False
                StatusText.Text = "Command Failed."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so "+++" is resent and the counters are
    ''' reset each time no reply is pending, not only when the form is first shown.
    ''' </summary>
    Private Sub AdvancedForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Dim port As Short
        If PendingCommand Then Exit Sub
        ' A pending reply must not be disturbed, so activation during one changes nothing.
        port = Val(PortNumText.Text) - 1
        Configuration.CommandMode(port) = Communications.OutputData(port, "+++")
        If Not Configuration.CommandMode(port) Then
            ' If "+++" could not be written the form is hidden, but the lines below still run.
            Me.Hide()
        Else
            ' Clears anything received before "+++" so Timer1 does not read stale text as a reply.
            Configuration.InBuff(port) = ""

        End If
        StatusText.Text = "Select Command."
        FormSize(SmallWindow)
        ActivityTimer = 0
        RichTextBox1.Text = ""
        ' With CommandCount at zero and ActivityTimer just reset, Timer1 keeps clearing InBuff and
        ' RichTextBox1 for about two seconds, discarding what arrives right after "+++".
        CommandCount = 0


    End Sub

    ''' <summary>
    ''' Fills CommandList with 17 entries, indexes 0 to 16. ParmType 4 makes Timer1 format the reply
    ''' with FindNumber as a number plus Units, and ParmType 8 with CleanUp as text.
    ''' </summary>
    Private Sub AdvancedForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim index As Short

        index = 0
        Configuration.CommandList(index).Command = "ATFT"
        Configuration.CommandList(index).Description = "Read Transmit Frequency"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = "MHz"

        index = index + 1
        Configuration.CommandList(index).Command = "ATFR"
        Configuration.CommandList(index).Description = "Read Receive Frequency"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = "MHz"

        index = index + 1
        Configuration.CommandList(index).Command = "ATRQ"
        Configuration.CommandList(index).Description = "Read On-Channel RF noise Level"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = "dBm"

        index = index + 1
        Configuration.CommandList(index).Command = "ATDT"
        Configuration.CommandList(index).Description = "Read the TOID"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = ""

        index = index + 1
        Configuration.CommandList(index).Command = "ATMY"
        Configuration.CommandList(index).Description = "Read the MYID"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = ""

        index = index + 1
        Configuration.CommandList(index).Command = "TDMATIME"
        Configuration.CommandList(index).Description = "TDMA Frame Time"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = "Seconds"

        index = index + 1
        Configuration.CommandList(index).Command = "SLOTTIME"
        Configuration.CommandList(index).Description = "TDMA Slot Time"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = "mS"

        index = index + 1
        Configuration.CommandList(index).Command = "ATSL"
        Configuration.CommandList(index).Description = "Read Serial Number"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""

        index = index + 1
        Configuration.CommandList(index).Command = "ATVR"
        Configuration.CommandList(index).Description = "Read Firmware Version"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""

        index = index + 1
        Configuration.CommandList(index).Command = "ATPO"
        Configuration.CommandList(index).Description = "Read RF Power Setting"
        Configuration.CommandList(index).ParmType = 4
        Configuration.CommandList(index).Units = "%"

        index = index + 1
        Configuration.CommandList(index).Command = "GX"
        Configuration.CommandList(index).Description = "Read GPS Settings"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""

        index = index + 1
        Configuration.CommandList(index).Command = "SHOW"
        Configuration.CommandList(index).Description = "Show Radio Settings"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""
        index = index + 1
        Configuration.CommandList(index).Command = "STAT"
        Configuration.CommandList(index).Description = "Communication Statistics"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""
        index = index + 1
        Configuration.CommandList(index).Command = "STAT 1"
        Configuration.CommandList(index).Description = "GPS Statistics"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""
        index = index + 1
        Configuration.CommandList(index).Command = "STAT 2"
        Configuration.CommandList(index).Description = "Communication Statistics"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""
        index = index + 1
        Configuration.CommandList(index).Command = "STAT 3"
        Configuration.CommandList(index).Description = "Compile Date"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""
        index = index + 1
        Configuration.CommandList(index).Command = "MANUAL"
        Configuration.CommandList(index).Description = "Manual Command"
        Configuration.CommandList(index).ParmType = 8
        Configuration.CommandList(index).Units = ""
        ' ManualIndex becomes 16, the last entry filled.
        ManualIndex = index
        index = 0
        ' The loop stops at the first entry whose Command is empty, so the entry after "MANUAL"
        ' must have no Command or further entries would be listed.
        Do While Len(Configuration.CommandList(index).Command) > 0
            Combo1.Items.Insert(index, Configuration.CommandList(index).Description)
            index = index + 1
        Loop

        ' Selecting the first entry means Command3 always finds SelectedIndex at 0 or above after
        ' Load.
        Combo1.SelectedIndex = 0
        RichTextBox1.Text = ""
        CommandCount = 0

    End Sub


    Private Sub RichTextBox1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RichTextBox1.Click
        ' In manual mode a click clears the previous reply and shrinks the window so a new command
        ' can be typed.
        If Combo1.SelectedIndex = ManualIndex Then
            RichTextBox1.Text = ""
            FormSize(SmallWindow)
        End If
    End Sub

    Private Sub RichTextBox1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyDown

    End Sub

    Private Sub RichTextBox1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        Dim i As Short
        If Len(RichTextBox1.Text) > 0 Then
            ' Only the text before the first line feed is kept, so a manual command stays on one line.
            i = InStr(RichTextBox1.Text, Chr(10), CompareMethod.Text)
            ' Subtracting one drops the line feed itself: "ATVR" followed by a line feed at
            ' position 5 is cut to the first 4 characters.
            If i > 0 Then
                i = i - 1
                RichTextBox1.Text = Strings.Left(RichTextBox1.Text, i)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Polls for a reply on every tick and enforces both timeouts.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim Data As String
        Dim port As Short
        port = Val(PortNumText.Text) - 1

        ' The interval is in milliseconds, so a 250 ms interval adds 0.25 second per tick and five
        ' seconds pass after 20 ticks.
        ActivityTimer = ActivityTimer + Timer1.Interval / 1000
        ' A reply slower than five seconds is abandoned; resetting ActivityTimer also restarts the
        ' idle count.
        If PendingCommand And ActivityTimer > 5 Then
            RichTextBox1.Text = ""
            Configuration.InBuff(port) = ""
            PendingCommand = False
            StatusText.Text = "Error. No response from radio."
            ActivityTimer = 0
        End If

        ' Replies are read only for port indexes 0 to 5; other ports never leave the pending state
        ' except by timeout.
        If PendingCommand And port >= 0 And port < 6 Then
            If Len(Configuration.InBuff(port)) > 0 Then

                ' A buffer holding neither "OK" nor "ERROR" is left alone, so partial replies keep
                ' building across ticks.
                If InStr(Configuration.InBuff(port), "OK") > 0 Then
                    ActivityTimer = 0
                    StatusText.Text = "Received response. Select next command."

                    Select Case CurrentCommand.ParmType
                        Case 8
                            ' The raw buffer length, echo and "OK" included, decides the window
                            ' size: 31 or more characters get the large window.
                            If Len(Configuration.InBuff(port)) > 30 Then
                                FormSize(LargeWindow)
                            Else
                                FormSize(SmallWindow)
                            End If
                            Data = CleanUp(Configuration.InBuff(port))
                        Case 4
                            FormSize(SmallWindow)
                            Data = FindNumber(Configuration.InBuff(port))
                        ' Types 5 and 7 and any other type take the same path as type 4.
                        Case 5, 7
                            FormSize(SmallWindow)
                            Data = FindNumber(Configuration.InBuff(port))
                        Case Else
                            FormSize(SmallWindow)
                            Data = FindNumber(Configuration.InBuff(port))

                    End Select

                    RichTextBox1.Text = Data
                    ' Clearing the buffer here means the "ERROR" test below finds nothing after an
                    ' "OK" reply has been handled.
                    Configuration.InBuff(port) = ""
                    PendingCommand = False
                End If
                If InStr(Configuration.InBuff(port), "ERROR") > 0 Then
                    ActivityTimer = 0
                    StatusText.Text = "Invalid Command. Select next command."
                    FormSize(SmallWindow)
                    Configuration.InBuff(port) = ""
                    PendingCommand = False
                End If
            End If
        Else
            ' Before any command is sent since activation, input in the first two seconds is
            ' thrown away.
            If CommandCount = 0 And port >= 0 And port < 6 And ActivityTimer < 2 Then
                Configuration.InBuff(port) = ""
                RichTextBox1.Text = ""
            End If
        End If

        ' The Visible test stops the exit from repeating on later ticks once ExitCommandMode has
        ' hidden the form, even though ActivityTimer keeps rising.
        If ActivityTimer > MaxCommandTime And Me.Visible Then
            ExitCommandMode()
        End If

    End Sub

    ''' <summary>
    ''' Lays out the form for a height H in twips. With 3000 the text box gets 500 twips, under
    ''' 1000, so its font is 14 point; with 6000 it gets 3500 twips and 8 point.
    ''' </summary>
    Sub FormSize(ByRef H As Short)

        Me.Height = VB6.TwipsToPixelsY(H)
        Frame1.Height = VB6.TwipsToPixelsY(H - 1000)
        StatusText.Top = VB6.TwipsToPixelsY(H - 800)
        Command2.Top = VB6.TwipsToPixelsY(H - 900)
        RichTextBox1.Height = VB6.TwipsToPixelsY(H - 2500)

        If VB6.PixelsToTwipsY(RichTextBox1.Height) < 1000 Then
            RichTextBox1.Font = VB6.FontChangeSize(RichTextBox1.Font, 14)
        Else
            RichTextBox1.Font = VB6.FontChangeSize(RichTextBox1.Font, 8)
        End If

    End Sub

    ''' <summary>
    ''' Takes the first run of digits, ".", "+" and "-" in NT, letting A to F join only after a
    ''' digit has been seen, and stops at the first other character after that. Letters before any
    ''' digit, such as the echoed command, are skipped.
    ''' </summary>
    Function FindNumber(ByRef NT As String) As String
        Dim FindChar As String
        Dim i As Short
        ' The result starts as "0", which is replaced by the first digit found. A reply with no
        ' digits therefore gives "0" plus the units.
        FindNumber = CStr(0)
        Dim NewVar As Boolean = False
        Dim DigitFound As Boolean = False
        i = 1
        Do While NewVar = False And i <= Len(NT)
            FindChar = Mid(NT, i, 1)
            If InStr("0123456789.+-", FindChar, CompareMethod.Text) > 0 Then
                If Not DigitFound Then FindNumber = ""
                FindNumber = FindNumber & FindChar
                DigitFound = True
            Else
                ' The match ignores case, so lowercase a to f also extend the number, and "E" in a
                ' value such as "1E3" is kept.
                If InStr("ABDCEF", FindChar, CompareMethod.Text) > 0 And DigitFound Then
                    FindNumber = FindNumber & FindChar
                Else
                    If DigitFound Then
                        NewVar = True
                    End If
                End If
            End If
            i = i + 1
        Loop
        ' Values of four characters or fewer are not scaled, so "4501" stays "4501MHz".
        If Len(FindNumber) > 4 And CurrentCommand.Units = "MHz" Then
            ' Worked example: the reply "ATFT" CR LF "450125000" CR LF "OK" collects "450125000".
            ' Val gives 450125000, which is divided by 1000000 and trimmed to "450.125", so the
            ' result is "450.125MHz".
            FindNumber = Trim(Str(Val(FindNumber) / 1000000))
        End If
        FindNumber = FindNumber & CurrentCommand.Units
    End Function

    ''' <summary>
    ''' Returns the reply text between the echoed command and "OK", without control characters at
    ''' either end, followed by Units.
    ''' </summary>
    Function CleanUp(ByRef NT As String) As String
        Dim NewVar, Goout As Boolean
        Dim tempvar, trimit As String
        Dim i As Short
        NewVar = False
        Goout = False
        ' i counts the characters before "OK". When "OK" is missing, i is -1; when the reply
        ' starts with "OK", i is 0; in both cases the whole buffer is kept.
        i = CShort(InStr(NT, "OK", CompareMethod.Text) - 1)
        If i < Len(NT) And i > 0 Then
            trimit = Strings.Left(NT, i)
        Else
            trimit = NT
        End If

        If Len(trimit) > 0 Then
            i = InStr(trimit, CurrentCommand.Command, CompareMethod.Text)
            ' The echo is removed only when the command text starts within the first nine
            ' characters.
            If i > 0 And i < Len(trimit) And i < 10 Then
                ' For "SHOW" CR LF "abc" CR LF (11 characters, echo at 1) this gives 11 - 1 - 4 =
                ' 6, keeping LF "abc" CR LF; the loops below then strip the LF and CR, leaving
                ' "abc".
                tempvar = CStr(Len(trimit) - i - Len(CurrentCommand.Command))
                If tempvar > 0 Then
                    trimit = Strings.Right(trimit, tempvar)
                End If
                ' Trim removes only spaces, so the control characters are handled by the two loops
                ' that follow.
                trimit = Trim(trimit)
            End If
        End If
        Goout = False
        'chomp off leading unprintable characters
        Do While Len(trimit) > 0 And Not Goout
            ' Characters with codes below 30, such as CR and LF, are removed from the front one at
            ' a time; the next loop does the same from the end.
            If Asc(Strings.Left(trimit, 1)) < 30 Then
                tempvar = CStr(Len(trimit) - 1)
                trimit = Strings.Right(trimit, tempvar)
            Else
                Goout = True
            End If
        Loop
        Goout = False
        Do While Len(trimit) > 0 And Not Goout
            If Asc(Strings.Right(trimit, 1)) < 30 Then
                tempvar = CStr(Len(trimit) - 1)
                trimit = Strings.Left(trimit, tempvar)
            Else
                Goout = True
            End If
        Loop
        ' The threshold here is six characters or more, one more than in FindNumber.
        If Len(trimit) > 5 And CurrentCommand.Units = "MHz" Then
            trimit = Str(Val(trimit) / 1000000)
        End If
        CleanUp = trimit & CurrentCommand.Units
    End Function

    ''' <summary>
    ''' Takes the radio out of command mode for the current port and hides the form.
    ''' </summary>
    Sub ExitCommandMode()
        Dim port As Short
        port = Val(PortNumText.Text) - 1
        'abort current command
        Configuration.CommandMode(port) = Communications.OutputData(port, vbCrLf)
        ' The flag is set to False afterwards whatever the two writes returned, so later sends
        ' require a new "+++" from Activated.
        Configuration.CommandMode(port) = Communications.OutputData(port, "EXIT" & vbCrLf)
        PendingCommand = False
        ' Hiding before the flag is cleared also makes the Visible test in Timer1 stop further
        ' exits.
        Me.Hide()
        Configuration.CommandMode(port) = False

    End Sub
End Class
