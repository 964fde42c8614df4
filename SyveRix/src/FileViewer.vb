' Form that shows a text file, named by FileName, in a scrollable rich text box and puts that name
' in the title bar whenever the form is activated.
Imports System.IO

Public Class FileViewer
    ''' <summary>
    ''' Must be set before the form loads, because Load reads it to choose the file.
    ''' </summary>
    Friend FileName As String
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub FileViewer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Text = "File Viewer   (" & FileName & ")"
    End Sub

    Private Sub FileViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Close does not leave this handler, so the steps below still run.
        If FileName.Length = 0 Then Me.Close()

        RichTextBox1.Text = ""
        RichTextBox1.ScrollBars = RichTextBoxScrollBars.Both

        If FileExists(FileName) Then
            Dim s As StreamReader = New StreamReader(FileName)
            Dim line As String = ""
            Dim al As ArrayList = New ArrayList
            Do
                line = s.ReadLine
                If Not (line Is Nothing) Then
                    al.Add(line)
                End If
            Loop Until (line Is Nothing)

            s.Close()

            ' Every stored line gets a CRLF appended, so a file holding "a", LF, "b" shows as "a",
            ' CRLF, "b", CRLF, with a trailing break.
            For Each line In al
                RichTextBox1.Text &= line & vbCrLf
            Next

        Else
            RichTextBox1.Text = "Cannot read file " & FileName
        End If

    End Sub
End Class
