Option Compare Text

Imports System
Imports System.Text
Imports System.Net

Public Class SocialTwitter

    'used to configure Twitter
    '
    'login is via an email address, not the Twitter username
    'twitter API is https://twitter.com/statuses/update.xml

    Public SocialTwitterUsername As String
    Public SocialTwitterLogin As String

    Public Const MAX_TWITTER_CHARS As Integer = 140

    Public TwitterMessageCount As Long = 0
    Public TwitterErrorCount As Long = 0

    Public TwitterAPIServer As String = "https://twitter.com/statuses/update.xml"
    Public TwitterServerError As String = ""

    Private Sub SocialTwitter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub PostTwitterUpdate(ByVal userName As String, ByVal password As String, ByVal updateMessage As String)

        'sends a twitter update message

        If userName.Length = 0 Then Return 'username not defined, so quietly exit
        If password.Length = 0 Then Return 'password not set so exit 

        ' Counts characters, not bytes. A 150-character message loses its last 10.
        If updateMessage.Length > MAX_TWITTER_CHARS Then updateMessage = Strings.Left(updateMessage, MAX_TWITTER_CHARS)

        Using client As New WebClient()
            Try

                client.Credentials = New System.Net.NetworkCredential(userName, password)
                ' This setting is process-wide and affects every later request in the program.
                System.Net.ServicePointManager.Expect100Continue = False

                Dim postBytes As Byte() = Encoding.UTF8.GetBytes("status=" & updateMessage)

                client.UploadData(TwitterAPIServer, postBytes)
                ' A successful post clears the previous error message.
                TwitterServerError = ""
                TwitterMessageCount += 1

            Catch ex As Exception
                TwitterServerError = "Unable to contact Twitter Server"
                TwitterErrorCount += 1
            End Try

        End Using

    End Sub

End Class
