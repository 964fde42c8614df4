' Runs one data channel's TCP traffic as two long-running loops on a MyTCPio object. TCPListen
' accepts one inbound connection at a time, and TCPtalk connects out to a configured server. Each
' loop keeps running until ForceStop is set on the Tasks entry chosen by Channel. Received text is
' raised through MyTCPioDataReceived to MyDataRx, which appends it to the channel's InBuff; for a
' GpsGate device it goes to a GPSgate receiver instead. Outbound text reaches the client loop
' through ForwardMessage, while ServerTalks writes to the accepted server connection. Every state
' change is raised as an event whose handler copies the connected flag, TCPIOstates value and
' thread state into DataChannel for that channel.
Option Compare Text
Option Explicit On
Imports System
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports CrystalDecisions.Shared
Imports System.NET.NetworkInformation

Friend Class MyTCPio
    Inherits System.Windows.Forms.Form

    Public Delegate Sub DataReceived(ByVal sender As Object, ByVal D As String, ByVal C As Short, ByVal I As Integer)
    Public Delegate Sub DataToSend(ByVal sender As Object, ByVal D As String)
    Public Delegate Sub IPConnected(ByVal sender As Object, ByVal e As MyTCPio)

    Public Enum TaskFunction
        TASK_UNUSED
        TASK_SERVER
        TASK_CLIENT
    End Enum
    ''' <summary>
    ''' Both loops read TaskJob again on every pass, so changing it switches a running loop between
    ''' server, client and idle at its next pass.
    ''' </summary>
    Friend TaskJob As TaskFunction
    Friend NewData As String
    Friend PortNumber As Integer
    ''' <summary>
    ''' This is the local address the listener binds to. When it is Nothing, TCPListen and TCPtalk
    ''' fill it with the host's first IPv4 address.
    ''' </summary>
    Friend MyIPaddress As IPAddress
    ''' <summary>
    ''' This is the peer address of the connection accepted by TCPListen. ServerConnectionChange
    ''' copies it into DataChannel only while connected.
    ''' </summary>
    Friend RemoteIPaddress As IPAddress
    Friend RemotePort As Integer
    ''' <summary>
    ''' This is the target for TCPtalk. A connect is tried only when this address is set and
    ''' ServerPort is greater than 1; otherwise the pass reports RESTART.
    ''' </summary>
    Friend ServerIPaddress As IPAddress
    Friend ServerPort As Integer
    Friend IsConnected As Boolean
    Friend Channel As Integer
    ''' <summary>
    ''' ForceStop is checked between steps only. It does not interrupt a blocking AcceptTcpClient,
    ''' Read or Connect, so a loop ends after the current blocking call returns.
    ''' </summary>
    Friend ForceStop As Boolean
    ''' <summary>
    ''' This is a one-shot request. The client loop clears it, closes the current connection and
    ''' starts a new connect pass.
    ''' </summary>
    Friend ResquestReconnect As Boolean = False
    ''' <summary>
    ''' TCPtalk sets this for GpsGate channels, which makes each connect wait until ForwardMessage
    ''' holds something to send.
    ''' </summary>
    Friend WaitForOutBoundData As Boolean = False
    ''' <summary>
    ''' These hold the managed thread ids of the two loops. A non-zero ServerHandle is what TCPtalk
    ''' waits for before it fixes its receive handler.
    ''' </summary>
    Friend ServerHandle As Integer
    Friend ClientHandle As Integer
    Friend ClientState As TCPIOstates = TCPIOstates.NONEXISTANT
    Friend MyState As TCPIOstates = TCPIOstates.NONEXISTANT
    ''' <summary>
    ''' Holds text that MyDataRx received with a channel index of zero or less. It is prepended to
    ''' the next chunk stored for a positive index.
    ''' </summary>
    Friend TCPinputbuff As String
    Friend ServerSub As Thread
    Friend ClientSub As Thread
    ''' <summary>
    ''' This is the pending outbound text for the client loop. It holds only one message: a new
    ''' value replaces one that has not yet been sent, and the loop clears it when it takes it.
    ''' </summary>
    Friend ForwardMessage As String = ""
    Friend MyTCPServerClient As System.Net.Sockets.TcpClient
    Friend MyTCPserver As TcpListener
    Friend MyTCPClient As TcpClient
    Private WithEvents ClientStream As NetworkStream
    Private WithEvents ServerStream As NetworkStream
    ''' <summary>
    ''' Shared by every instance, so all callers of DoBeginAcceptSocket wait on and reset the same
    ''' event.
    ''' </summary>
    Public Shared theclientConnected As New System.Threading.ManualResetEvent(False)
    Friend InitializedOK As Boolean = False

    Public Event MyTCPioDataReceived As DataReceived
    Public Event MyTCPioConnected As IPConnected

    Public Event ClientConnected As IPConnected
    Public Event ClientDataSent As IPConnected
    Public Event ClientSendThisData As DataToSend


    ''' <summary>
    ''' This is the server loop. Each pass binds a new listener, waits for one client, and relays
    ''' its data until the peer closes or a read fails. It then stops the listener and starts over.
    ''' States are reported through MyTCPioConnected as RESTART, WAITING, RUNNING and finally
    ''' STOPPED.
    ''' </summary>
    Public Sub TCPListen()

        Dim Iplen As Integer
        Dim Hostbuff As String
        Dim NeedRepeat As Boolean
        Dim FirstTime As Boolean


        Dim msg As String
        Dim dp As IPEndPoint
        Dim MyHostEntry As IPHostEntry = System.Net.Dns.GetHostEntry(Dns.GetHostName())
        Dim HostIP As String
        msg = ""
        Dim WeGoOn As Boolean = True
        Dim ObjNum As Integer = Channel
        Dim ObjMyTCPio As MyTCPio
        FirstTime = True
        ' ForceStop, TaskJob and the reported state come from the Tasks entry for this channel.
        ' The listener and client sockets are the fields of Me.
        ObjMyTCPio = Tasks(ObjNum)

        Try
            ' Removing before adding keeps MyDataRx subscribed once if TCPListen runs again on the
            ' same object. Removing a handler that is not subscribed does nothing.
            RemoveHandler MyTCPioDataReceived, AddressOf MyDataRx
        Catch ex As Exception
        End Try
        Try
            AddHandler MyTCPioDataReceived, AddressOf MyDataRx
            AddHandler MyTCPioConnected, AddressOf ServerConnectionChange
            ' TCPtalk spins until this id is non-zero.
            ServerHandle = System.Threading.Thread.CurrentThread.ManagedThreadId



            MyState = TCPIOstates.RESTART
            IsConnected = False


            ' ServerConnectionChange reads e.ServerSub.ThreadState, so ServerSub has to be
            ' assigned before this first event. Any failure here is swallowed by the Catch.
            RaiseEvent MyTCPioConnected(Me, ObjMyTCPio)
        Catch ex As Exception
        End Try


        If ObjNum < 1 Or ObjNum > 6 Then
            WeGoOn = False
        End If

        Do While ObjMyTCPio.ForceStop = False
            Select Case ObjMyTCPio.TaskJob
                Case TaskFunction.TASK_SERVER
                    ' A configured address is kept. Otherwise the first IPv4 address of the host is
                    ' used. MyTCPioStart sets the address after this thread has started.
                    Try
                        If MyIPaddress Is Nothing Then MyIPaddress = FindMyIPv4()
                    Catch ex As Exception
                        MyIPaddress = FindMyIPv4()

                    End Try
                    HostIP = MyIPaddress.ToString()
                    ObjMyTCPio.IsConnected = False
                    MyTCPserver = Nothing

                    ' A fresh listener is built on every pass because the previous one was
                    ' stopped. ReuseAddress is set before Start binds, so the same port can be
                    ' bound again right after the last connection closed.
                    MyTCPserver = New TcpListener(MyIPaddress, PortNumber)
                    MyTCPserver.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)

                    Try
                        MyTCPserver.Start()
                        IPAddressProblem = ""

                    Catch ex As Exception
                        ' When the exception text says the address is not valid, the message is
                        ' published in IPAddressProblem and the loop pauses 10 seconds before
                        ' retrying. A later successful Start clears the message.
                        If InStr(ex.ToString, "not valid", CompareMethod.Text) Then
                            IPAddressProblem = "Invalid IP address on Channel " & CStr(ObjNum) & ". Configured address is " & HostIP
                            System.Threading.Thread.Sleep(10000)
                        End If
                        MyTCPserver.Stop()
                    End Try

                    If FirstTime Then
                        Try
                            ObjMyTCPio.MyState = TCPIOstates.WAITING
                            RaiseEvent MyTCPioConnected(Me, ObjMyTCPio)
                            Try
                                ' Blocks until a peer connects. Only one client is served per
                                ' pass, and the next accept waits until this connection has ended
                                ' and a new listener exists.
                                MyTCPServerClient = MyTCPserver.AcceptTcpClient()

                                If MyTCPServerClient.Connected Then
                                    ObjMyTCPio.MyState = TCPIOstates.RUNNING
                                    ObjMyTCPio.IsConnected = True

                                    dp = CType(MyTCPServerClient.Client.RemoteEndPoint, IPEndPoint)
                                    ObjMyTCPio.RemoteIPaddress = dp.Address
                                Else
                                    ObjMyTCPio.MyState = TCPIOstates.REFUSED
                                    ObjMyTCPio.IsConnected = False

                                End If
                            Catch ex As Exception
                                ObjMyTCPio.MyState = TCPIOstates.RESTART
                                ObjMyTCPio.IsConnected = False
                            End Try

                            RaiseEvent MyTCPioConnected(Me, ObjMyTCPio)

                            If Not MyTCPServerClient Is Nothing Then
                                If Not MyTCPServerClient.Client Is Nothing Then
                                    If MyTCPServerClient.Client.Connected Then
                                        dp = CType(MyTCPServerClient.Client.RemoteEndPoint, IPEndPoint)
                                        ObjMyTCPio.RemoteIPaddress = dp.Address

                                    End If
                                End If

                                ' Each pass does one blocking Read, raises the data, and then
                                ' checks whether the connection should be dropped.
                                Do While MyTCPServerClient.Client.Connected And ObjMyTCPio.ForceStop = False

                                    Dim StreamToClient As NetworkStream = MyTCPServerClient.GetStream
                                    ObjMyTCPio.IsConnected = True

                                    ' The array has ReceiveBufferSize + 1 elements. Read fills at
                                    ' most ReceiveBufferSize of them, so the last byte always
                                    ' stays zero and the InStr below always finds a null after a
                                    ' successful read.
                                    Dim bytesFrom(MyTCPServerClient.ReceiveBufferSize) As [Byte]

                                    ObjMyTCPio.MyState = TCPIOstates.RUNNING
                                    RaiseEvent MyTCPioConnected(Me, ObjMyTCPio)

                                    If ObjMyTCPio.ForceStop = False Then
                                        Try
                                            StreamToClient.Read(bytesFrom, 0, MyTCPServerClient.ReceiveBufferSize)
                                            msg = System.Text.Encoding.ASCII.GetString(bytesFrom)
                                            ' Iplen is the 1-based position of the first null. For
                                            ' example, if "ABC" arrives, the bytes are
                                            ' 65,66,67,0,…, so Iplen is 4.
                                            Iplen = InStr(msg, vbNullChar, CompareMethod.Text)
                                        Catch ex As Exception
                                            Iplen = 0

                                            ObjMyTCPio.MyState = TCPIOstates.RESTART
                                        End Try
                                        If Iplen > 0 Then
                                            ' Trim strips leading and trailing nulls, and Left
                                            ' then cuts at the first-null position. "ABC" becomes
                                            ' "ABC" with length 3. "AB", null, "CD" gives Iplen 3
                                            ' and keeps "AB" plus the null. A zero-byte read gives
                                            ' "" with length 0.
                                            msg = Strings.Left(msg.Trim(vbNullChar), Iplen)
                                            Iplen = msg.Length

                                            ' An empty string with length 0 is still raised when
                                            ' the peer has closed. MyDataRx then leaves the
                                            ' no-communications timer alone because the text is
                                            ' empty.
                                            RaiseEvent MyTCPioDataReceived(Me, msg, CShort(Iplen), ObjMyTCPio.Channel)         'SEND DATA TO MAIN

                                        Else
                                            msg = ""
                                        End If

                                    Else
                                        Iplen = 0

                                    End If

                                    ' bytesFrom(0) is zero when Read returned no bytes, which
                                    ' happens when the peer closed. It is also zero when a message
                                    ' begins with a null byte. Either case, or a failed read,
                                    ' closes this connection, and the outer loop later builds a
                                    ' new listener.
                                    If bytesFrom(0) = 0 Or ObjMyTCPio.MyState = TCPIOstates.RESTART Then
                                        MyTCPserver.Stop()
                                        MyTCPServerClient.Close()
                                        IsConnected = False


                                    End If
                                Loop
                            End If
                            ' Reached after any session ends. It reports RESTART and not
                            ' connected, then releases both sockets before the next pass.
                            ObjMyTCPio.MyState = TCPIOstates.RESTART

                            ObjMyTCPio.IsConnected = False
                            RaiseEvent MyTCPioConnected(Me, ObjMyTCPio)
                            If Not MyTCPServerClient Is Nothing Then
                                MyTCPServerClient.Close()
                            End If
                            MyTCPserver.Stop()

                        Catch ex As Exception
                            MyTCPserver.Stop()
                        End Try
                    End If

                ' This branch covers a task that is not a server. It polls every 500 ms so that
                ' switching TaskJob takes effect quickly. It raises no event, so DataChannel keeps
                ' whatever was last reported.
                Case Else
                    Try
                        ObjMyTCPio.IsConnected = False
                        MyTCPserver = Nothing
                        ObjMyTCPio.MyState = TCPIOstates.UNUSED
                        Thread.Sleep(500)
                    Catch ex As Exception
                    End Try

            End Select

        Loop
        ' Runs once ForceStop ends the loop. It closes the listener socket and any accepted
        ' client, then reports STOPPED.
        Try
            If Not MyTCPserver Is Nothing Then
                MyTCPserver.Server.Close()
                MyTCPserver.Stop()
            End If
            If Not MyTCPServerClient Is Nothing Then
                MyTCPServerClient.Close()
            End If
        Catch ex As Exception
        End Try
        ObjMyTCPio.MyState = TCPIOstates.STOPPED
        RaiseEvent MyTCPioConnected(Me, ObjMyTCPio)

    End Sub
    ''' <summary>
    ''' Blocks the caller until one connection has been accepted through the asynchronous path and
    ''' DoAcceptSocketCallback has signalled. The wait has no timeout.
    ''' </summary>
    Public Shared Sub DoBeginAcceptSocket(ByVal listener As TcpListener)
        ' Set the event to nonsignaled state.
        theclientConnected.Reset()

        ' Start an asynchronous socket to listen for connections.
        listener.BeginAcceptSocket(New AsyncCallback(AddressOf DoAcceptSocketCallback), listener)

        ' Wait until a connection is made and processed before 
        ' continuing.
        theclientConnected.WaitOne()
    End Sub


    ''' <summary>
    ''' Completes an accept started with the TcpListener as the async state, and hands the accepted
    ''' socket to the caller.
    ''' </summary>
    Public Function EndAcceptSocket(ByVal asyncResult As IAsyncResult) As System.Net.Sockets.Socket
        Dim handler As System.NET.Sockets.Socket
        Dim listener As System.NET.Sockets.TcpListener = CType(asyncResult.AsyncState, TcpListener)
        handler = listener.EndAcceptSocket(asyncResult)
        Return handler

    End Function
    ''' <summary>
    ''' Finishes the accept on the listener passed as state and then releases the thread waiting in
    ''' DoBeginAcceptSocket.
    ''' </summary>
    Public Shared Sub DoAcceptSocketCallback(ByVal ar As IAsyncResult)
        ' Get the socket that handles the client request.
        Dim handler As Socket
        Dim listener As TcpListener = CType(ar.AsyncState, TcpListener)
        handler = listener.EndAcceptSocket(ar)

        ' Signal the calling thread to continue.
        theclientConnected.Set()
    End Sub
    ''' <summary>
    ''' Writes text as ASCII to the connection accepted by TCPListen. TXtext is cleared only after a
    ''' successful write, so a non-empty value on return means nothing was sent. That happens with
    ''' no client, with a closed or unwritable stream, or when the write fails. All errors are
    ''' swallowed.
    ''' </summary>
    Public Sub ServerTalks(ByRef TXtext As String)
        Dim WriteBuff() As Byte
        Try
            If Not MyTCPServerClient Is Nothing And TXtext.Length > 0 Then
                If MyTCPServerClient.Client.Connected() Then
                    ServerStream = MyTCPServerClient.GetStream()
                    If ServerStream.CanWrite Then
                        If TXtext.Length > 0 Then
                            WriteBuff = System.Text.Encoding.ASCII.GetBytes(TXtext)

                            Try

                                ServerStream.Write(WriteBuff, 0, WriteBuff.Length)
                                TXtext = ""
                            Catch ex As Exception

                            End Try
                        End If

                    End If

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first IPv4 address in the host's DNS entry, in the order DNS lists them, or
    ''' Nothing when the host resolves only to other address families.
    ''' </summary>
    Public Function FindMyIPv4() As IPAddress
        Dim MyHostEntry As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())
        Dim Addresses As System.Net.IPAddress = Nothing
        Dim SelectedAddress As IPAddress
        SelectedAddress = Nothing


        For Each Addresses In MyHostEntry.AddressList
            If Addresses.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                SelectedAddress = Addresses
                Exit For
            End If
        Next
        Return SelectedAddress

    End Function
    ''' <summary>
    ''' Returns every IPv4 address of the host as a string, in DNS order. The list is empty when
    ''' there are none.
    ''' </summary>
    Public Function FindMyIPv4List() As ArrayList
        Dim MyHostEntry As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())
        Dim Addresses As System.Net.IPAddress = Nothing
        Dim AddressList As New ArrayList
        For Each Addresses In MyHostEntry.AddressList
            If Addresses.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                AddressList.Add(Addresses.ToString)
            End If
        Next
        Return AddressList

    End Function
    ''' <summary>
    ''' Builds a label such as "Host:pc1 Domain:lab.local" from the machine's global IP properties.
    ''' </summary>
    Public Function GetMyHostInfo() As String
        Dim MyIPProperties As NetworkInformation.IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()
        Return "Host:" & MyIPProperties.HostName & " Domain:" & MyIPProperties.DomainName

    End Function
    ''' <summary>
    ''' Returns the names of interfaces that support IPv4 and report IPv4 properties. It returns
    ''' names, not addresses.
    ''' </summary>
    Public Function ListIPv4NetworkInterfaces() As ArrayList
        Dim nics As NetworkInformation.NetworkInterface() = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        Dim adapterProperties As NetworkInformation.IPGlobalProperties = NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
        Dim InterfaceList As New ArrayList
        Dim InterfaceIP As String
        For Each nic As NetworkInformation.NetworkInterface In nics
            Try

                If nic.Supports(NetworkInformation.NetworkInterfaceComponent.IPv4) Then


                    Dim adapterProperties1 As NetworkInformation.IPInterfaceProperties = nic.GetIPProperties
                    Dim properties As NetworkInformation.IPv4InterfaceProperties = adapterProperties1.GetIPv4Properties()
                    If Not (properties Is Nothing) Then

                        ' Item(0) throws for an interface with no unicast address. Because the
                        ' name is added after this line, the Catch leaves such an interface out of
                        ' the list.
                        InterfaceIP = CType(nic.GetIPProperties.UnicastAddresses.Item(0), System.Net.NetworkInformation.UnicastIPAddressInformation).Address.ToString

                        InterfaceList.Add(nic.Name)

                    End If
                End If
            Catch ex As Exception
            End Try
        Next

        Return InterfaceList

    End Function

    ''' <summary>
    ''' Mirrors the server loop's connection state into DataChannel for the channel. RemoteIP is
    ''' shown only while connected with a known peer and is cleared in every other case.
    ''' </summary>
    Public Sub ServerConnectionChange(ByVal sender As Object, ByVal e As MyTCPio)


        Dim chan As Integer
        chan = e.Channel

        DataChannel(chan).Connected = e.IsConnected
        DataChannel(chan).TCPconnectionState = e.MyState
        DataChannel(chan).ThreadState = e.ServerSub.ThreadState
        If e.IsConnected And Not e.RemoteIPaddress Is Nothing Then
            DataChannel(chan).RemoteIP = e.RemoteIPaddress.ToString
        Else
            DataChannel(chan).RemoteIP = ""
        End If

    End Sub

    ''' <summary>
    ''' This is the client counterpart. It copies ClientState and the ClientSub thread state, leaves
    ''' RemoteIP untouched, and ignores any failure, for example when ClientSub is not yet assigned.
    ''' </summary>
    Public Sub ClientConnectionChange(ByVal sender As Object, ByVal e As MyTCPio)
        Dim chan As Integer
        chan = e.Channel
        Try
            DataChannel(chan).Connected = e.IsConnected
            DataChannel(chan).TCPconnectionState = e.ClientState
            DataChannel(chan).ThreadState = e.ClientSub.ThreadState
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Raised after each forwarded write that leaves the client connected. It resets the channel's
    ''' timer and counts the message.
    ''' </summary>
    Public Sub MyDataSent(ByVal sender As Object, ByVal e As MyTCPio)
        Dim chan As Integer
        chan = e.Channel
        CHANTimer(chan) = 0.0#

        DataChannel(chan).ForwardedMessages = DataChannel(chan).ForwardedMessages + 1

    End Sub
    ''' <summary>
    ''' Queues text for the client loop, which sends it on its next 40 ms pass.
    ''' </summary>
    Public Sub MyDataToSend(ByVal sender As Object, ByVal D As String)

        Try
            ForwardMessage = D
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores received text in the channel's InBuff, counts bytes and echoes the text to the
    ''' terminal. Text with an index of zero or less is only held in TCPinputbuff.
    ''' </summary>
    Public Sub MyDataRx(ByVal sender As Object, ByVal D As String, ByVal C As Short, ByVal Index As Integer)

        ' In the client path, D is the whole decoded buffer, trailing zeros included, and C is the
        ' byte count from Read. For example, 5 bytes read leaves 5 characters here.
        D = Strings.Left(D, C)
        Dim Ilen As Integer, Jlen As Integer
        Ilen = Len(D)
        Jlen = TCPinputbuff.Length
        If Index > 0 Then
            ' Ilen is reused for the existing InBuff length, so the limit below counts the new
            ' chunk, the held text and what is already buffered.
            Ilen = InBuff(Index).Length

            If Len(D) > 0 Then
                DataChannel(Index).NoCommunications = False
                CHANTimer(Index) = 0
            End If
            ' While the channel is Locked, the new chunk is discarded and TCPinputbuff is kept for
            ' later.
            If DataChannel(Index).Locked = False Then
                Try


                    ' The buffer is capped below 10000 characters. For example, with 9990
                    ' buffered, nothing held and C = 20, the total is 10010, so the chunk is
                    ' dropped.
                    If C + Ilen + Jlen < 10000 Then
                        InBuff(Index) = InBuff(Index) & TCPinputbuff & D
                        TCPinputbuff = ""
                        ' Guards the running count against passing Integer.MaxValue. Near that
                        ' limit the count simply stops growing.
                        If DataChannel(Index).Bytecount < CDbl(Integer.MaxValue) - C - Jlen Then
                            DataChannel(Index).Bytecount = DataChannel(Index).Bytecount + C + Jlen
                        End If

                        ' Only the new chunk is echoed, and only when the terminal shows this
                        ' channel.
                        If TerminalForm.Visible Then
                            If TerminalForm.ChannelNumber = Index And D.Length > 0 Then
                                TerminalRXtext = TerminalRXtext & D

                            End If
                        End If
                    Else


                    End If
                Catch ex As Exception

                End Try
            End If
        Else
            ' Held here until a later call with a positive index flushes it into InBuff.
            TCPinputbuff = TCPinputbuff & D
        End If

    End Sub

    ''' <summary>
    ''' This is the client loop. Each pass makes a new TcpClient, optionally waits for outbound
    ''' data, and connects to ServerIPaddress. It then polls every 40 ms to send ForwardMessage and
    ''' read available data until the connection ends. Errors lead to RESTART and a retry.
    ''' </summary>
    Public Sub TCPtalk(ByVal ObjMyTCPio As MyTCPio)
        Dim StartTime As Date
        Dim FinishTime As Date
        Dim ts As TimeSpan
        Dim ObjNum As Integer
        Dim msg As String
        Dim TalkBuff() As Byte
        Dim GPS As GPSgate
        ObjNum = ObjMyTCPio.Channel
        msg = ""
        Dim WeGoOn As Boolean = True
        Dim ObjMyTCPioX As MyTCPio
        ' ForceStop, TaskJob, states and ForwardMessage are read from the Tasks entry for the
        ' parameter's channel.
        ObjMyTCPioX = Tasks(ObjNum)
        AddHandler ClientConnected, AddressOf ClientConnectionChange
        AddHandler ClientDataSent, AddressOf MyDataSent
        AddHandler ClientSendThisData, AddressOf MyDataToSend
        ' TCPListen, on the same task, subscribes MyDataRx as it starts and then sets ServerHandle.
        ' Waiting for it keeps it from undoing the removal below for a GpsGate channel.
        Do While ServerHandle = 0 And Not ForceStop
            System.Threading.Thread.Sleep(5)
        Loop
        ' Removing before adding leaves MyDataRx subscribed exactly once before the first pass.
        RemoveHandler MyTCPioDataReceived, AddressOf MyDataRx
        AddHandler MyTCPioDataReceived, AddressOf MyDataRx
        ObjMyTCPioX.IsConnected = False
        ObjMyTCPioX.ClientHandle = System.Threading.Thread.CurrentThread.ManagedThreadId
        ForwardMessage = ""
        ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RESTART
        RaiseEvent ClientConnected(Me, ObjMyTCPio)
        Do While ObjMyTCPioX.ForceStop = False

            Try

                If ObjMyTCPioX.TaskJob = TaskFunction.TASK_CLIENT Then
                    If Not MyTCPClient Is Nothing Then
                        MyTCPClient = Nothing
                    End If
                    ' A new TcpClient is made for every attempt because a closed one cannot
                    ' connect again.
                    MyTCPClient = New System.Net.Sockets.TcpClient()
                    ObjMyTCPioX.IsConnected = False
                    Try

                        ' The device driver is checked on every pass, so changing a channel's
                        ' device switches the receive handler at the next connect attempt.
                        If GpsDevice(DataChannel(ObjNum).Device).DeviceDriver = GpsReceiverDriver.GPSGATE Then

                            ' One GPSgate instance is kept across reconnects. Received data is
                            ' routed to its GPSgateRx in place of MyDataRx.
                            If GPS Is Nothing Then
                                GPS = New GPSgate
                                GPS.StartGPSgateComms(ObjNum)
                                RemoveHandler MyTCPioDataReceived, AddressOf MyDataRx
                                AddHandler MyTCPioDataReceived, AddressOf GPS.GPSgateRx
                            End If
                            Try
                                ' Removed again on every GpsGate pass so that MyDataRx stays
                                ' unsubscribed.
                                RemoveHandler MyTCPioDataReceived, AddressOf MyDataRx
                            Catch ex As Exception
                            End Try
                            WaitForOutBoundData = True
                        Else
                            ' Leaving GpsGate detaches and stops the GPSgate receiver, and
                            ' restores a single MyDataRx subscription.
                            If Not GPS Is Nothing Then
                                RemoveHandler MyTCPioDataReceived, AddressOf GPS.GPSgateRx
                                GPS.StopGPSGateComms(ObjNum)
                                GPS = Nothing
                            End If
                            RemoveHandler MyTCPioDataReceived, AddressOf MyDataRx
                            AddHandler MyTCPioDataReceived, AddressOf MyDataRx
                            WaitForOutBoundData = False
                        End If

                        Try
                            If ObjMyTCPioX.MyIPaddress Is Nothing Then
                                ObjMyTCPioX.MyIPaddress = FindMyIPv4()
                            End If

                        Catch ex As Exception
                        End Try
                        ' For GpsGate channels, the connection is not opened until there is text
                        ' to send. WAITFORDATA is reported every 5 ms while waiting.
                        Do While WaitForOutBoundData And ObjMyTCPioX.ForwardMessage.Length = 0


                            ObjMyTCPioX.ClientState = TCPIOstates.WAITFORDATA
                            RaiseEvent ClientConnected(Me, ObjMyTCPio)
                            System.Threading.Thread.Sleep(5)
                        Loop

                        ' The disconnect marker's duration is measured from here, so it covers the
                        ' connect attempt as well as the session.
                        StartTime = Now

                        ObjMyTCPioX.ClientState = TCPIOstates.WAITING
                        If Not ObjMyTCPioX.ServerIPaddress Is Nothing And ServerPort > 1 Then
                            ' Blocks until connected, or throws on failure.
                            MyTCPClient.Connect(ObjMyTCPioX.ServerIPaddress, ServerPort)

                        Else
                            'here if no ServerIpAddress
                            ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RESTART
                            RaiseEvent ClientConnected(Me, ObjMyTCPio)
                        End If
                    Catch ex As Exception
                        Try
                            ' Matches the socket error's message text. A refused connection is
                            ' reported as REFUSED and waits 10 seconds before the next attempt;
                            ' other errors are reported as RESTART.
                            If InStr(ex.Message.ToString, "actively refused", CompareMethod.Text) > 0 Then
                                ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.REFUSED
                                RaiseEvent ClientConnected(Me, ObjMyTCPioX)
                                System.Threading.Thread.Sleep(10000)
                            Else
                                ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RESTART
                                RaiseEvent ClientConnected(Me, ObjMyTCPio)
                            End If
                        Catch exc As Exception
                        End Try
                    End Try

                    Try
                        If Not MyTCPClient Is Nothing Then
                            If Not MyTCPClient.Client Is Nothing Then
                                If TerminalForm.Visible Then
                                    If TerminalForm.ChannelNumber = ObjNum Then
                                        ' The marker is written after each attempt that leaves the
                                        ' TcpClient with a socket.
                                        TerminalRXtext = TerminalRXtext & vbCrLf & "[Connect]" & vbCrLf
                                    End If
                                End If
                                ' Ends when the connection drops, on a write failure, on a
                                ' reconnect request or on ForceStop.
                                Do While MyTCPClient.Connected()

                                    ObjMyTCPioX.IsConnected = True
                                    ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RUNNING
                                    RaiseEvent ClientConnected(Me, ObjMyTCPioX)
                                    If ObjMyTCPioX.ForceStop = False Then
                                        ClientStream = MyTCPClient.GetStream

                                        If ClientStream.CanWrite And ClientStream.CanRead Then
                                            If Not ObjMyTCPioX.ForwardMessage Is Nothing Then
                                                If ObjMyTCPioX.ForwardMessage.Length > 0 Then
                                                    ' The message is taken and cleared before writing,
                                                    ' so text whose write fails is dropped rather than
                                                    ' retried.
                                                    msg = ForwardMessage
                                                    ForwardMessage = ""
                                                    TalkBuff = System.Text.Encoding.ASCII.GetBytes(msg)
                                                    ObjMyTCPioX.ForwardMessage = ""
                                                    Try

                                                        ClientStream.Write(TalkBuff, 0, TalkBuff.Length)
                                                        If TerminalForm.Visible Then
                                                            If TerminalForm.ChannelNumber = ObjNum Then
                                                                If msg.Length > 0 Then
                                                                    ' Outgoing text is echoed into the same terminal
                                                                    ' text as incoming data.
                                                                    TerminalRXtext = TerminalRXtext & msg
                                                                End If
                                                            End If
                                                        End If

                                                    Catch ex As Exception
                                                        Try
                                                            ' Closing the client makes Connected false, which
                                                            ' ends the loop after this pass.
                                                            MyTCPClient.Close()
                                                            ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RESTART
                                                            RaiseEvent ClientConnected(Me, ObjMyTCPioX)
                                                            System.Threading.Thread.Sleep(100)
                                                        Catch exc As Exception
                                                        End Try

                                                    End Try
                                                    If MyTCPClient.Connected Then
                                                        ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RUNNING
                                                        RaiseEvent ClientDataSent(Me, ObjMyTCPioX)
                                                    End If
                                                End If


                                            End If
                                            If MyTCPClient.Connected Then
                                                ' Checking Available keeps Read from blocking, so
                                                ' the loop keeps polling ForwardMessage and
                                                ' ForceStop. The RUNNING check skips reading after a
                                                ' write failed in this pass.
                                                If MyTCPClient.Available > 0 And ObjMyTCPioX.ClientState = TCPIOstates.RUNNING Then

                                                    Dim bytesFrom(MyTCPClient.ReceiveBufferSize) As [Byte]
                                                    Dim returndata As String

                                                    Dim Ilen As Integer
                                                    ' Ilen is passed as the count, so MyDataRx cuts the
                                                    ' zero-filled remainder of the decoded buffer.
                                                    Ilen = ClientStream.Read(bytesFrom, 0, MyTCPClient.ReceiveBufferSize)
                                                    returndata = System.Text.Encoding.ASCII.GetString(bytesFrom)
                                                    RaiseEvent MyTCPioDataReceived(Me, returndata, CShort(Ilen), ObjMyTCPioX.Channel)         'SEND DATA TO MAIN

                                                End If
                                            End If

                                        End If
                                        ' Handles a reconnect request. The flag is cleared here so
                                        ' the request is served only once.
                                        If ResquestReconnect Then
                                            ResquestReconnect = False

                                            MyTCPClient.Client.Close()
                                            MyTCPClient.Close()

                                            Exit Do
                                        End If

                                    Else
                                        MyTCPClient.Close()
                                        Exit Do
                                    End If

                                    System.Threading.Thread.Sleep(40)

                                Loop

                            End If
                        End If
                    Catch ex As Exception
                        MyTCPClient.Close()
                    End Try
                    ' Runs after every session or failed attempt. It releases the client, reports
                    ' RESTART and writes the session length to the terminal.
                    If Not MyTCPClient Is Nothing Then
                        MyTCPClient.Close()
                    End If
                    MyTCPClient = Nothing
                    ObjMyTCPioX.IsConnected = False
                    ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RESTART
                    RaiseEvent ClientConnected(Me, ObjMyTCPioX)
                    FinishTime = Now
                    ts = FinishTime.Subtract(StartTime)
                    If TerminalForm.Visible Then
                        If TerminalForm.ChannelNumber = ObjNum Then


                            ' For example, a session of 2.5 seconds adds "[Disconnect 2.500S]".
                            TerminalRXtext = TerminalRXtext.Trim & vbCrLf & "[Disconnect " & MakeTimeSpanString(ts) & "]" & vbCrLf

                        End If
                    End If

                Else ' not meant to be a client thread

                    ' This branch covers a task that is not a client. It idles for 2 seconds per
                    ' pass and raises no event.
                    System.Threading.Thread.Sleep(2000)
                    MyTCPClient = Nothing
                    ObjMyTCPioX.IsConnected = False
                    ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.UNUSED
                End If
            Catch ex As Exception
                ' Any error not handled above resets the client, reports RESTART and backs off for
                ' 2 seconds before the next pass.
                MyTCPClient = Nothing
                ObjMyTCPioX.IsConnected = False
                ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.RESTART
                RaiseEvent ClientConnected(Me, ObjMyTCPioX)
                Try
                    System.Threading.Thread.Sleep(2000)
                Catch exc As Exception
                End Try
            End Try

        Loop
        ' The final STOPPED state is raised on ClientConnected.
        ObjMyTCPioX.ClientState = SyveRix.TCPIOstates.STOPPED
        RaiseEvent ClientConnected(Me, ObjMyTCPioX)

    End Sub
    ''' <summary>
    ''' Formats a duration for the terminal markers. For example, 250 ms gives "250mS", 65432 ms
    ''' gives "65.432S", and 2 hours gives "7200.000S".
    ''' </summary>
    Private Function MakeTimeSpanString(ByRef Ts As TimeSpan) As String
        Dim t As Double

        Dim result As String = ""
        t = Ts.TotalMilliseconds
        If t < 1000 Then
            ' TotalMilliseconds can have a fraction, so this can read like "12.5mS".
            result = Ts.TotalMilliseconds.ToString & "mS"

        ElseIf t >= 1000 Then
            ' The "#.000" format always shows three decimals, so exactly 1000 ms gives "1.000S".
            result = Format(Ts.TotalMilliseconds / 1000, "#.000") & "S"

        ElseIf t >= 100000 Then
            result = Format(Ts.TotalSeconds / 3600, "#.000") & "hours"

        End If

        Return result

    End Function
End Class
