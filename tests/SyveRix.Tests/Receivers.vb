Imports System.Diagnostics
Imports System.Windows.Forms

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
        Global.SyveRix.My.MyProject.Forms.SocialTwitter.TwitterAPIServer = "http://127.0.0.1:" & TwitterPort & "/statuses/update.xml"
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
        Return WaitFor(Function() If(IO.Directory.Exists(Folder & "mail/new"), IO.Directory.GetFiles(Folder & "mail/new").Select(Function(f) IO.File.ReadAllText(f)).ToArray, New String() {}))
    End Function

    Public Function Tweets() As String()
        Return WaitFor(Function() Lines("tweets"))
    End Function

    Public Function Lines(ByVal Name As String) As String()
        Return If(IO.File.Exists(Folder & Name), IO.File.ReadAllLines(Folder & Name), New String() {})
    End Function

    ''' <summary>
    ''' Waits up to 10 s, running the form's messages, until Found gives something.
    ''' </summary>
    Public Shared Function WaitFor(ByVal Found As Func(Of String())) As String()
        For i As Integer = 1 To 100
            Application.DoEvents()
            If Found().Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return Found()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Server As Process In Servers
            Server.Kill()
            Server.WaitForExit()
        Next
    End Sub
End Class
