' Displays received text in a rich text box and collects typed keys into the TerminalTXtext
' transmit string. Incoming text arrives through NewTerminalRXData, which appends it and adds to
' ByteCount unless Paused is set. Load clears Paused. The Pause button toggles it. Leaving the
' form, closing it or pressing Exit resets ChannelNumber, and leaving or exiting also clears the
' transmit and receive strings.
Option Compare Text
Public Class Terminal
    Friend ChannelNumber As Integer
    Friend ByteCount As Long = 0
    Friend Paused As Boolean

    Private Sub Terminal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Text = "Terminal"
        ChannelNumber = 0
        Paused = True
    End Sub

    Private Sub Terminal_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = e.KeyCode 'virtual key code
        ' Integer division by &H10000 moves the modifier flags in the upper 16 bits of KeyData
        ' down, so Ctrl (&H20000) gives 2.
        Dim ModifierKeys As Short = e.KeyData \ &H10000
        Select Case KeyCode
            Case Keys.Escape
                RichTextBox1.Text = ""
            Case Keys.ShiftKey
                e.Handled = True
            Case Keys.ControlKey
                e.Handled = True
        End Select
    End Sub

   Public Sub NewTerminalRXData(ByRef InText As String)
        Try
            If Not Paused Then
                ' Text goes through the character-by-character filter only when it contains a
                ' backspace; that path drops backspaces and linefeeds, so "AB" & Chr(8) & "C" &
                ' vbLf adds "ABC" and 3 to ByteCount.
                If (InStr(InText, Chr(8), CompareMethod.Text) <> 0) Then
                    'this text contains control characters. go character by character
                    Dim s As String = InText
                    Dim c As Char
                    Dim sc As Short
                    For Each c In s
                        sc = Asc(c)
                        Select Case sc
                            Case 8 'backspace: ignore
                            Case 10 'linefeed: ignore
                            Case Else
                                RichTextBox1.Text = RichTextBox1.Text & c
                                ByteCount += 1
                        End Select
                    Next
                Else
                    RichTextBox1.Text = RichTextBox1.Text + InText
                    ByteCount += Len(InText)
                End If

            End If
            ' InText is ByRef, so this empties the caller's buffer; it runs even while paused, so
            ' text received then is discarded.
            InText = ""
        Catch Ex As Exception
            Dim c As Char = Chr(0)
            InText = ""
        End Try
    End Sub

    Private Sub Terminal_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        Dim c As Char
        c = e.KeyChar
        TerminalTXtext = TerminalTXtext & c
        ' Marking the key handled keeps it out of the text box; typed characters only go to the
        ' transmit string.
        e.Handled = True
    End Sub

    Private Sub Terminal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Text = "Terminal"
        ChannelNumber = 0
        Hide()
        TerminalTXtext = ""
        TerminalRXtext = ""
        Paused = True
    End Sub

    Private Sub Terminal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Paused = False
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ChannelNumber = 0
        Hide()
        TerminalTXtext = ""
        TerminalRXtext = ""
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        ' The caret is kept at the end. Above 10000 characters the last 5000 are kept, and the
        ' trim's own TextChanged finds 5000 and stops.
        RichTextBox1.SelectionStart = RichTextBox1.Text.Length
        If RichTextBox1.Text.Length > 10000 Then
            RichTextBox1.Text = Strings.Right(RichTextBox1.Text, 5000)
        End If
    End Sub

    Private Sub PauseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseButton.Click
        Paused = Not Paused
        If Paused = True Then
            PauseButton.BackColor = Color.Salmon
        Else : PauseButton.BackColor = ExitButton.BackColor
        End If
    End Sub

    Private Sub PlusPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlusPlus.Click
        ' Appends three plus characters to the transmit string.
        TerminalTXtext = TerminalTXtext + "+++"
    End Sub
End Class
