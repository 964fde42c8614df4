Imports System.Diagnostics

''' <summary>
''' The receivers of the rule actions, on this machine for one test: Debian's aiosmtpd keeping the
''' mail it receives in a maildir, stubs/TwitterAPI keeping the updates posted to it, and a folder
''' where the shell commands write. The program's settings point at them.
''' </summary>
Friend Class Receivers
    Implements IDisposable

    ' EmailPortNum is a Short, so the SMTP port stays under 32768.
    Public Const SmtpPort As Integer = 27125
    Public Const TwitterPort As Integer = 47126
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SyveRix.Receivers", Guid.NewGuid.ToString) & "/"
    Private ReadOnly Servers As New List(Of Process)

    Public Sub New()
        Dim Script As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/TwitterAPI/twitter_api.py"))
        IO.Directory.CreateDirectory(Folder)
        Start("-m aiosmtpd -n -l 127.0.0.1:" & SmtpPort & " -c aiosmtpd.handlers.Mailbox " & Folder & "mail", SmtpPort)
        Start(Script & " " & TwitterPort & " " & Folder & "tweets", TwitterPort)
        Configuration.EmailingEnabled = True
        Configuration.EmailServerName = "127.0.0.1"
        Configuration.EmailPortNum = SmtpPort
        Configuration.EmailDefaultFrom = "syverix@localhost"
        Configuration.EmailDefaultTo = "dispatch@localhost"
        Forms.SocialTwitter.TwitterAPIServer = "http://127.0.0.1:" & TwitterPort & "/statuses/update.xml"
    End Sub

    Private Sub Start(ByVal Arguments As String, ByVal Port As Integer)
        Servers.Add(Process.Start(New ProcessStartInfo("/usr/bin/python3", Arguments) With {.UseShellExecute = False}))
        For i As Integer = 1 To 100
            Try
                Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Exit Sub
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("Nothing listens on port " & Port)
    End Sub

    ''' <summary>
    ''' A shell command that appends Text to the file Name in the folder.
    ''' </summary>
    Public Function Command(ByVal Name As String, ByVal Text As String) As String
        Return "/bin/sh -c ""echo " & Text & " >> " & Folder & Name & """"
    End Function

    Public Function Mail() As String()
        Return Arrived(Function() If(IO.Directory.Exists(Folder & "mail/new"), IO.Directory.GetFiles(Folder & "mail/new").Select(Function(f) IO.File.ReadAllText(f)).ToArray, New String() {}))
    End Function

    Public Function Tweets() As String()
        Return Lines("tweets")
    End Function

    ''' <summary>
    ''' The lines written to the file Name, once Count of them are there or 10 s have passed.
    ''' </summary>
    Public Function Lines(ByVal Name As String, Optional ByVal Count As Integer = 1) As String()
        Return Arrived(Function() If(IO.File.Exists(Folder & Name), IO.File.ReadAllLines(Folder & Name), New String() {}), Count)
    End Function

    Private Shared Function Arrived(ByVal Found As Func(Of String()), Optional ByVal Count As Integer = 1) As String()
        WaitFor(Function() Found().Length >= Count, 10)
        Return Found()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Server As Process In Servers
            Server.Kill()
            Server.WaitForExit()
        Next
    End Sub
End Class
