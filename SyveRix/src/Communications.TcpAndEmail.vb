' Sends HTML email through SMTP without blocking, and manages per-channel TCP tasks and the form
' controls that configure them. SendEmail builds a message from the Configuration settings and
' queues it with SendAsync; SMTPServer_OnCompleted then records the outcome before the message and
' client are disposed. The selected tab index plus one names a channel, and Channel, DataChannel,
' Tasks and MyPorts are all indexed by that number, from 1 up to MAX_CHANNELS. CreateAtask builds
' a MyTCPio with a listener thread and a talker thread, MyTCPioStart configures it as server or
' client from DataChannel, and MyTCPioPause closes its sockets and waits for it to go idle. Option
' Compare Text makes string comparisons in the file, including the key-character checks,
' text-based rather than binary.
Option Compare Text

#Region "Imports"

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Net.Mail

#End Region

Partial Friend Class Communications
    Inherits System.Windows.Forms.Form

#Region "Local Channel variables"

    Public Delegate Sub myDelegate()

#End Region

#Region "Email Module"

    ''' <summary>
    ''' Returns -1 when nothing was queued, or otherwise the running EmailMessagesSent count used as
    ''' this message's token, so a caller can match it to the send. The outcome arrives later
    ''' through SendCompleted, not through this return value.
    ''' </summary>
    Function SendEmail(ByVal toaddy As String, fromaddy As String, subject As String, body As String) As Integer

        Dim message As New MailMessage()
        Dim smtpClient As New SmtpClient()
        Dim ValidMail As Boolean = True
        Dim x As Integer = -1
        Dim MyResourceToken As String = "randonTokenTestValue"


        ' An empty sender or recipient only clears ValidMail, so the message is still assembled
        ' but never handed to SendAsync.
        If Len(fromaddy) = 0 Then ValidMail = False
        If Len(toaddy) = 0 Then ValidMail = False

        Try
            ' An empty list from the parser also blocks sending. Any exception while reading
            ' addresses is swallowed here, and ValidMail keeps whatever value it already had.
            Dim toEmails As ArrayList = Sub1.ParseEmailAddresses(toaddy)
            If toEmails.Count > 0 Then
                For Each adr As String In toEmails
                    Dim ToAddres As New MailAddress(adr)
                    message.[To].Add(ToAddres)
                Next
            Else
                ValidMail = False
            End If

        Catch ex As Exception
        End Try

        'add from, to, and HTML alternate view 
        'to the mail message
        Try
            ' The MailAddress constructor can reject the sender, and the catch below then stores
            ' the reason in EmailErrorMessage and blocks the send.
            If ValidMail = True Then
                Dim from As New MailAddress(fromaddy)
                message.From = from
                message.Subject = subject
                message.Body = body
                message.IsBodyHtml = True

                ' EmailPortNum is converted with CInt, so a value that is not numeric throws here
                ' and is handled by the same catch as a bad sender.
                smtpClient.Host = Configuration.EmailServerName
                smtpClient.Port = CInt(Configuration.EmailPortNum)
                smtpClient.DeliveryMethod = SmtpDeliveryMethod.Network
                smtpClient.EnableSsl = Configuration.EmailUseSSL
                smtpClient.UseDefaultCredentials = False
                smtpClient.Credentials = New Net.NetworkCredential(Configuration.EmailUserName, Configuration.EmailPassword)
            End If
        Catch ex As Exception
            Configuration.EmailErrorMessage = ex.Message
            ValidMail = False
        End Try


        ' Handlers run in the order they were added, so the status handler reads the result before
        ' the lambda disposes the message and client. Both are attached even when no send happens,
        ' and then they never fire.
        AddHandler smtpClient.SendCompleted, AddressOf SMTPServer_OnCompleted
        AddHandler smtpClient.SendCompleted, Sub(s As Object, ev As AsyncCompletedEventArgs)
                                                 message.Dispose()
                                                 smtpClient.Dispose()
                                             End Sub

        If ValidMail = True Then
            Try
                ' The counter is increased before sending, so it doubles as a unique token. For
                ' example, if it was 4, the message is queued with token "5" and 5 is returned.
                Configuration.EmailMessagesSent = Configuration.EmailMessagesSent + 1
                smtpClient.SendAsync(message, Configuration.EmailMessagesSent.ToString)
                x = Configuration.EmailMessagesSent
            Catch ex As Exception
                ' When SendAsync itself throws, the message never reaches the completion handlers,
                ' so the error is counted here. The counter increased above stays increased.
                Configuration.EmailErrors = Configuration.EmailErrors + 1
                smtpClient.SendAsyncCancel()
                Configuration.EmailErrorMessage = ex.Message
                x = -1
            End Try
        End If

        Try
            ' Only an unsent message is disposed here, because after a successful SendAsync the
            ' SendCompleted lambda owns disposal.
            If x = -1 Then
                message.Dispose()
                smtpClient.Dispose()
            End If
        Catch ex As Exception
        End Try

        Return x
    End Function

    ''' <summary>
    ''' Completion handler for SendAsync. It updates the configuration dialog's status label only
    ''' while that label is visible, and always updates EmailErrorMessage.
    ''' </summary>
    Public Sub SMTPServer_OnCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        ' The Boolean holds first the cancelled flag and then the label's visibility, so each
        ' branch re-reads visibility before writing the label.
        Dim x As Boolean = e.Cancelled
        If x = True Then
            x = ConfigForm.TestEmailStatus.Visible
            If x = True Then ConfigForm.TestEmailStatus.Text = "Canceled."
            Configuration.EmailErrorMessage = "Email canceled."
        Else
            If e.Error Is Nothing Then
                'Nothing bad happened, email was sent successfully.
                x = ConfigForm.TestEmailStatus.Visible
                If x = True Then ConfigForm.TestEmailStatus.Text = "Success!"
                ' A successful send clears any earlier error text, so EmailErrorMessage describes
                ' only the latest message.
                Configuration.EmailErrorMessage = ""
            Else
                Configuration.EmailErrorMessage = "Could not complete sending."
                ' Failed deliveries add to EmailErrors, but cancellations do not.
                Configuration.EmailErrors = Configuration.EmailErrors + 1
                x = ConfigForm.TestEmailStatus.Visible
                If x = True Then ConfigForm.TestEmailStatus.Text = "Failed. " & e.Error.Message & vbNewLine & "Check server settings."
            End If
        End If
    End Sub

#End Region

#Region "TCP stuff"

    Private Sub EnabledCheck1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' One handler serves all six channel checkboxes. It acts on the channel of the selected tab,
    ''' not on the sender, so it assumes the clicked box is on the visible tab.
    ''' </summary>
    Private Sub EnabledCheck3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnabledCheck6.CheckedChanged, EnabledCheck5.CheckedChanged, EnabledCheck4.CheckedChanged, EnabledCheck3.CheckedChanged, EnabledCheck2.CheckedChanged, EnabledCheck1.CheckedChanged
        Dim i As Int16
        Try
            ' The index has no lower-bound check, so with no tab selected (index -1) channel 0 is
            ' used and any resulting exception is swallowed.
            i = ComTabs.SelectedIndex + 1
            If i <= MAX_CHANNELS Then
                DataChannel(i).Enabled = Channel(i).EnabledButton.Checked
                If DataChannel(i).Enabled = True Then
                End If
                EnableComOptions(i)
                ' After EnableComOptions has updated the controls, a disabled serial frame closes
                ' that channel's open serial port. Access errors from Close are ignored.
                If Channel(i).FrameSerial.Enabled = False Then
                    If MyPorts(i).IsOpen = True Then
                        MyPorts(i).Close()
                    End If
                End If
            End If
        Catch ex As UnauthorizedAccessException
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' In listen mode the remote address and port fields are hidden, because a server accepts
    ''' connections instead of dialing out. In talker mode they are shown and enabled. Channels that
    ''' are not enabled are left unchanged.
    ''' </summary>
    Private Sub ServerType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim x As Int16


        x = ComTabs.SelectedIndex + 1
        If x <= MAX_CHANNELS Then
            If DataChannel(x).Enabled = True Then
                If Channel(x).TCPlistenButton.Checked = True Then
                    Channel(x).IPtextBox.Visible = False
                    Channel(x).IPaddLabel.Visible = False
                    Channel(x).RemotePort.Visible = False
                    Channel(x).RemotePortLabel.Visible = False
                Else
                    Channel(x).IPtextBox.Visible = True
                    Channel(x).IPaddLabel.Enabled = True
                    Channel(x).IPaddLabel.Visible = True
                    Channel(x).RemotePort.Visible = True
                    Channel(x).RemotePortLabel.Visible = True
                    Channel(x).RemotePort.Enabled = True
                    Channel(x).IPtextBox.Enabled = True
                End If
                If x <= MAX_CHANNELS And x > 0 Then
                End If
            End If
        End If
    End Sub

    Private Sub ListenerButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Prepares Tasks(Index) from DataChannel(Index). Type 3 becomes a server and type 4 a client,
    ''' and any other type leaves the task unused. The result is True on every path, so callers must
    ''' check InitializedOK or watch for the message box to learn whether the channel was
    ''' configured.
    ''' </summary>
    Public Function MyTCPioStart(ByVal Index As Int16) As Boolean

        Dim Err4 As Boolean = False
        Dim ErrMsg4 As String = ""
        Dim br2 As Boolean = True
        Dim MyNetAddress As IPAddress = Nothing
        Dim i As Integer
        Dim ErrStr As String


        Try
            ' A missing task is created first, which also starts its threads, so the fields set
            ' below go to a live task.
            If (Tasks(Index) Is Nothing) Then
                CreateAtask(Index)
            End If
        Catch ex As Exception
        End Try

        Try
            'Clear old inputbuffer
            Tasks(Index).TCPinputbuff = ""
            Tasks(Index).Channel = Index
            Tasks(Index).ForceStop = False
            Tasks(Index).ForwardMessage = ""
            Tasks(Index).InitializedOK = False
        Catch ex As Exception
        End Try

        'TCP|IP task 
        Try
            ' A configured local address is parsed. When it is blank, or when parsing throws, the
            ' first IPv4 address found by FindMyIPv4 is used instead.
            If DataChannel(Index).MyIPaddress.Length > 0 Then
                MyNetAddress = System.Net.IPAddress.Parse(DataChannel(Index).MyIPaddress)
            Else
                MyNetAddress = MyTCPio.FindMyIPv4()
            End If
        Catch ex As Exception
            MyNetAddress = MyTCPio.FindMyIPv4()
        End Try
        Try
            ' A Nothing result leaves the task's previous local address in place rather than
            ' clearing it.
            If MyNetAddress Is Nothing = False Then
                Tasks(Index).MyIPaddress = MyNetAddress
            End If
            Tasks(Index).PortNumber = DataChannel(Index).IPPort
        Catch ex As Exception
        End Try

        Select Case DataChannel(Index).Type
            Case 3
                'Only use port numbers used by no other devices 
                'Check for another device using the same port number
                For i = 1 To MAX_CHANNELS
                    ' Two server channels may not share a port. For example, if channels 2 and 5
                    ' are both type 3 on port 5000, starting either one reports the conflict,
                    ' while a client channel on that port is ignored.
                    If (DataChannel(i).IPPort = DataChannel(Index).IPPort And Index <> i) And DataChannel(i).Type = 3 Then
                        Err4 = True
                        ErrMsg4 = "Port number already used"
                    End If
                Next

                ' Ports below 1024 are refused. Port 1024 itself passes, despite the wording of
                ' the message.
                If (DataChannel(Index).IPPort < 1024) Then
                    Err4 = True
                    ErrMsg4 = "Port number must be greater than 1024."
                End If

                If Err4 = False Then
                    'Set port number
                    Try
                        Tasks(Index).PortNumber = DataChannel(Index).IPPort
                        Tasks(Index).TaskJob = MyTCPio.TaskFunction.TASK_SERVER
                        Tasks(Index).PortNumber = DataChannel(Index).IPPort
                        Tasks(Index).Channel = Index
                        ' RESTART tells the task to rebuild its listener with the new port.
                        Tasks((Index)).MyState = TCPIOstates.RESTART
                        Tasks(Index).InitializedOK = True
                    Catch ex As Exception
                        ErrMsg4 = "Invalid port number on channel " & Index.ToString
                    End Try
                Else
                    ' Validation errors are shown to the user, and the task's InitializedOK stays
                    ' False.
                    MsgBox("Error. Cannot start channel " & Index.ToString & " " & ErrMsg4)
                    ErrMsg4 = ""
                End If
            Case 4
                Try
                    ' If ServerIP is Nothing, this ToString call throws and the general handler
                    ' reports it as an invalid address.
                    ErrStr = DataChannel(Index).ServerIP.ToString
                    If DataChannel(Index).ServerIP.Length >= 8 Then
                        Tasks(Index).ServerIPaddress = System.Net.IPAddress.Parse(DataChannel(Index).ServerIP)
                    Else
                        ErrMsg4 = "Invalid IP address on channel  " & Index.ToString
                        Err4 = True
                    End If

                Catch vne As System.ArgumentNullException
                    ErrMsg4 = "Invalid IP address or port! " & vne.Message
                    Err4 = True
                Catch fe As FormatException
                    ErrMsg4 = "Invalid IP format or port. (" & DataChannel(Index).ServerIP & ")  " & fe.Message
                    Err4 = True
                Catch ex As Exception
                    ErrMsg4 = "Invalid IP address or port! (" & DataChannel(Index).ServerIP & ")  " & ex.Message
                    Err4 = True
                End Try


                'Set port number
                If Err4 = False Then
                    Try
                        ' The remote port is copied without a range check. It is set only after
                        ' the address parsed, and the job switches to client mode last.
                        Tasks(Index).ServerPort = DataChannel(Index).RemotePort
                        Tasks(Index).TaskJob = MyTCPio.TaskFunction.TASK_CLIENT
                        Tasks(Index).InitializedOK = True
                    Catch ex As Exception
                    End Try
                Else
                    MsgBox("Error. Cannot start channel " & Index.ToString & " " & ErrMsg4)
                End If

            ' Any other channel type parks the task as TASK_UNUSED without stopping sockets that
            ' are already open.
            Case Else
                Tasks(Index).TaskJob = MyTCPio.TaskFunction.TASK_UNUSED
        End Select
        Return br2
    End Function

    ''' <summary>
    ''' Marks the task unused and closes its accepted connection, listener and outgoing client. It
    ''' then waits up to one second for the worker to report UNUSED.
    ''' </summary>
    Public Sub MyTCPioPause(ByVal Index As Integer)
        Dim ti As MyTCPio
        Dim startTime As DateTime
        Dim endTime As DateTime
        Dim timeDiff As TimeSpan

        ti = Tasks(Index)

        Try
            If ti IsNot Nothing Then
                ti.TaskJob = MyTCPio.TaskFunction.TASK_UNUSED

                ' Each thread that exists gets its sockets closed. Close and Stop errors are
                ' ignored so that the remaining sockets are still closed.
                If ti.ServerSub IsNot Nothing Then
                    Try
                        If ti.MyTCPServerClient IsNot Nothing Then
                            ti.MyTCPServerClient.Close()
                        End If

                        If ti.MyTCPserver IsNot Nothing Then
                            ti.MyTCPserver.Stop()
                        End If

                        If ti.MyTCPClient IsNot Nothing Then
                            ti.MyTCPClient.Close()
                        End If
                    Catch ex1 As Exception
                    End Try
                End If

                'Close connections
                If ti.ClientSub IsNot Nothing Then
                    Try
                        If ti.MyTCPServerClient IsNot Nothing Then
                            ti.MyTCPServerClient.Close()
                        End If

                        If ti.MyTCPserver IsNot Nothing Then
                            ti.MyTCPserver.Stop()
                        End If
                    Catch ex1 As Exception
                    End Try
                End If

                startTime = Now
                endTime = Now

                timeDiff = endTime.Subtract(startTime)
                ' This loop spins without sleeping, so the calling thread, usually the UI thread,
                ' is busy for up to 1000 ms if the task never reaches UNUSED.
                While (ti.MyState <> TCPIOstates.UNUSED) And (timeDiff.TotalMilliseconds < 1000)
                    endTime = Now
                    timeDiff = endTime.Subtract(startTime)
                End While
            End If
            ' The channel is marked disconnected even if the wait timed out or the task did not
            ' exist.
            DataChannel(Index).Connected = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces any existing task with a new MyTCPio, disposing the old one first, and starts its
    ''' server and client threads.
    ''' </summary>
    Public Sub CreateAtask(ByVal Index As Int16)
        Dim ti, ti2 As MyTCPio

        Try
            If Not Tasks(Index) Is Nothing Then
                Tasks(Index).Dispose()
                Tasks(Index) = Nothing
            End If
        Catch ex As Exception
        End Try

        Tasks(Index) = New MyTCPio
        ti = Tasks(Index)
        ti2 = Tasks(Index)

        Try
            'Return server pointer
            Tasks(Index).ServerHandle = 0
            Tasks(Index).ClientHandle = 0
            Tasks(Index).Channel = Index
            Tasks(Index).ForceStop = False
            Tasks(Index).MyState = TCPIOstates.RESTART
            DataChannel(Index).TCPconnectionState = TCPIOstates.RESTART
            Tasks(Index).ForwardMessage = ""
            Tasks(Index).ServerSub = Nothing
            Tasks(Index).TaskJob = MyTCPio.TaskFunction.TASK_UNUSED

            Try
                If Tasks(Index).ServerSub IsNot Nothing Then
                    Tasks(Index).ServerSub = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If Tasks(Index).ClientSub IsNot Nothing Then
                    Tasks(Index).ClientSub = Nothing
                End If
            Catch ex As Exception
            End Try

            'Start server and links to other devices
            Tasks(Index).ServerSub = New Thread(AddressOf ti.TCPListen)
            ' Thread names carry the channel number, for example "RTPC-Client-CH3", which
            ' identifies the channel in a debugger.
            Tasks(Index).ClientSub = New Thread(AddressOf ti.TCPtalk)
            Tasks(Index).ServerSub.Name = "RTPC-Server-CH" & Index.ToString
            Tasks(Index).ClientSub.Name = "RTPC-Client-CH" & Index.ToString
            ' The talker thread receives the task object as its start parameter and is started
            ' before the listener thread.
            Tasks(Index).ClientSub.Start(ti)
            Tasks(Index).ServerSub.Start()
            ' ServerPort is reset only after both threads have started, so MyTCPioStart must set
            ' it before a client job can connect.
            Tasks(Index).ServerPort = 0
            Tasks(Index).InitializedOK = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Callback for Socket.BeginDisconnect. The socket must be passed as the async state, and
    ''' EndDisconnect completes the request and raises any error, which is ignored here.
    ''' </summary>
    Private Sub DisconnectCallback(ByVal ar As IAsyncResult)
        ' Complete the disconnect request.  
        Dim s As Socket = CType(ar.AsyncState, Socket)

        Try
            s.EndDisconnect(ar)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Identical to DisconnectCallback. It casts the async state to a Socket and ignores errors
    ''' from EndDisconnect.
    ''' </summary>
    Private Sub DisconnectServer(ByVal ar As IAsyncResult)
        ' Complete the disconnect request.  
        Dim s As Socket = CType(ar.AsyncState, Socket)

        Try
            s.EndDisconnect(ar)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub RemotePort_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub OnlyNumbers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Any character outside 0 to 9 is marked handled and never reaches the text box, including
        ' Backspace and other control characters.
        If e.KeyChar < "0" Or e.KeyChar > "9" Then e.Handled = True
    End Sub

    Private Sub DeviceList1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Int16
        Dim ti As Int32

        Try
            i = ComTabs.SelectedIndex + 1
            If i <= MAX_CHANNELS Then
                ti = Channel(i).DeviceCombo.SelectedIndex + 1
                ' The fourth device entry (SelectedIndex 3) forces the channel into TCP talker
                ' mode over WinSock.
                If ti = 4 Then
                    Channel(i).TCPtalkerButton.Checked = True
                    Channel(i).WinSockSelected.Checked = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the selected channel's controls to match its enabled box and its serial
    ''' or WinSock choice.
    ''' </summary>
    Private Sub WinSockCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ComChan As Int16

        ComChan = ComTabs.SelectedIndex + 1
        Try


            ' Unlike the other handlers, this one also rejects channel 0, which is what an
            ' unselected tab (index -1) produces.
            If ComChan > 0 And ComChan <= MAX_CHANNELS Then
                If Channel(ComChan).EnabledButton.Checked = True Then
                    If Channel(ComChan).WinSockSelected.Checked = True Then
                        Channel(ComChan).MyIPcombos.Enabled = True
                        Channel(ComChan).IPlistLabels.Enabled = True
                        Channel(ComChan).ComCombos.Enabled = False
                        Channel(ComChan).IPPortNumber.Enabled = True
                        Channel(ComChan).PortNumLabel.Enabled = True
                        Channel(ComChan).ComLabel.Enabled = False
                        Channel(ComChan).SerialComSelected.Checked = False
                        Channel(ComChan).TCPlistenButton.Enabled = True
                        Channel(ComChan).TCPtalkerButton.Enabled = True
                        If Channel(ComChan).TCPlistenButton.Checked = True Then
                            Channel(ComChan).IPtextBox.Visible = False
                            Channel(ComChan).IPaddLabel.Visible = False
                            Channel(ComChan).RemotePortLabel.Visible = False
                            Channel(ComChan).RemotePort.Visible = False
                        Else
                            Channel(ComChan).IPtextBox.Visible = True
                            Channel(ComChan).IPaddLabel.Visible = True
                            Channel(ComChan).RemotePortLabel.Visible = True
                            Channel(ComChan).RemotePortLabel.Visible = True
                            Channel(ComChan).RemotePort.Enabled = True
                            Channel(ComChan).RemotePort.Visible = True
                            Channel(ComChan).IPaddLabel.Enabled = True
                        End If
                    Else
                        Channel(ComChan).MyIPcombos.Enabled = False
                        Channel(ComChan).IPlistLabels.Enabled = False
                        Channel(ComChan).ComCombos.Enabled = False
                        Channel(ComChan).IPPortNumber.Enabled = False
                        Channel(ComChan).PortNumLabel.Enabled = False
                        Channel(ComChan).ComLabel.Enabled = False
                        Channel(ComChan).TCPlistenButton.Enabled = False
                        Channel(ComChan).TCPtalkerButton.Enabled = False
                    End If
                    ' This check runs after the WinSock branch, so if both boxes are checked,
                    ' serial wins, WinSock is unchecked and the network controls are disabled.
                    If Channel(ComChan).SerialComSelected.Checked = True Then
                        Channel(ComChan).ComCombos.Enabled = True
                        Channel(ComChan).WinSockSelected.Checked = False
                        Channel(ComChan).IPPortNumber.Enabled = False
                        Channel(ComChan).RemotePort.Enabled = False
                        Channel(ComChan).PortNumLabel.Enabled = False
                        Channel(ComChan).ComLabel.Enabled = True
                        Channel(ComChan).TCPlistenButton.Enabled = False
                        Channel(ComChan).TCPtalkerButton.Enabled = False
                        Channel(ComChan).MyIPcombos.Enabled = False
                        Channel(ComChan).IPlistLabels.Enabled = False
                    End If
                    ' Ensures a role is chosen: when neither listen nor talk is checked, listen
                    ' becomes the default.
                    If Channel(ComChan).TCPlistenButton.Checked = False And Channel(ComChan).TCPtalkerButton.Checked = False Then
                        Channel(ComChan).TCPlistenButton.Checked = True
                    End If
                Else
                    ' A disabled channel also disables its serial and WinSock selectors, so the
                    ' user cannot change transport until the channel is enabled again.
                    Channel(ComChan).ComCombos.Enabled = False
                    Channel(ComChan).IPPortNumber.Enabled = False
                    Channel(ComChan).PortNumLabel.Enabled = False
                    Channel(ComChan).ComLabel.Enabled = False
                    Channel(ComChan).SerialComSelected.Enabled = False
                    Channel(ComChan).WinSockSelected.Enabled = False
                    Channel(ComChan).TCPlistenButton.Enabled = False
                    Channel(ComChan).TCPtalkerButton.Enabled = False
                    Channel(ComChan).MyIPcombos.Enabled = False
                    Channel(ComChan).IPlistLabels.Enabled = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Local structures"

    ''' <summary>
    ''' Holds references to one channel's controls so that code can reach them as
    ''' Channel(i).Control. The controls themselves belong to the form, and the structure only
    ''' points to them.
    ''' </summary>
    Public Structure ChannelSettings
        Dim EnabledButton As CheckBox
        Dim ComCombos As ComboBox
        Dim SerialComSelected As CheckBox
        Dim DeviceCombo As ComboBox
        Dim IgnoreButton As RadioButton
        Dim TelnetFrame As GroupBox
        Dim WinSockSelected As CheckBox
        Dim IPPortNumber As TextBox
        Dim RemotePort As TextBox
        Dim FrameSerial As GroupBox
        Dim FrameNet As GroupBox
        Dim FrameStatus As GroupBox
        Dim FrameGPS As GroupBox
        Dim ComLabel As Label
        Dim MyGPSButton As RadioButton
        Dim ObjAsGPS As RadioButton
        Dim DeviceGrouping As GroupBox
        Dim PortNumLabel As Label
        Dim TCPtalkerButton As RadioButton
        Dim TCPlistenButton As RadioButton
        Dim IPtextBox As TextBox
        Dim IPaddLabel As Label
        Dim RemotePortLabel As Label
        Dim IPlistLabels As Label
        Dim MyIPcombos As ComboBox

    End Structure

#End Region

End Class
