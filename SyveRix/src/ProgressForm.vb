' Shows a progress window in one of two modes: a caller-supplied range and value that a timer can
' advance on its own, or a MyThread worker whose progress events are copied onto the UI thread.
' ShowProgress sets the text, bounds and value, then shows the form. HideProgress hides it and
' activates frmMain. StartProgress resets the bar to 0–100, wires OnProgress and OnDone, then
' starts the worker. The cancel button keeps a click flag in its Tag and, while ReportBuilder is
' visible, sets that form's CancelReport.
Option Compare Text

Friend Class ProgressForm
    Private m_Thread As MyThread
    Delegate Sub ProgressDelegate(ByVal Progress As Integer)

    Public Sub ShowProgress(ByRef Ptext As String, ByRef LL As Object, ByRef UL As Object, ByRef V As Object, ByVal Auto As Boolean)

        Try

            ProgressText.Text = Ptext

            ProgressBar.Minimum = CInt(LL)
            ' The bounds are Objects compared late-bound; when UL is not above LL the maximum
            ' becomes LL+1 so the range is never empty, e.g. LL=5, UL=5 gives 5..6.
            If UL > LL Then
                ProgressBar.Maximum = CInt(UL)
            Else
                ProgressBar.Maximum = CInt(LL + 1)
            End If

            ' Raising the maximum to V keeps the Value assignment in range when V exceeds the
            ' upper bound.
            If V > ProgressBar.Maximum Then ProgressBar.Maximum = CInt(V)

            ProgressBar.Value = CInt(V)
            ProgressBar.Refresh()

            ' With Auto set, each one-second tick adds one to the bar until it reaches Maximum.
            If Auto Then
                Timer1.Interval = 1000
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
            End If

            Me.Show()

            Me.Refresh()

        Catch ex As Exception

        End Try

    End Sub
    Public Sub HideProgress()
        Me.Hide()
        frmMain.Activate()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            If Timer1.Enabled = True Then
                If ProgressBar.Value < ProgressBar.Maximum Then
                    ProgressBar.Value = ProgressBar.Value + 1
                Else
                    ' Reaching Maximum stops the timer, so the bar then stays full.
                    Timer1.Enabled = False
                End If
            End If

            Me.Refresh()
            Me.Update()

            Me.Focus()

        Catch ex As Exception

        End Try

    End Sub

    Public Sub StartProgress()

        Try
            ' Start the new thread, and handle the progress and done events.
            m_Thread = New MyThread
            AddHandler m_Thread.Progress, AddressOf OnProgress
            AddHandler m_Thread.Done, AddressOf OnDone
            ' The worker reports only 1 through 50, so against this 0–100 range the bar stops at
            ' half.
            ProgressBar.Maximum = 100
            ProgressBar.Minimum = 0
            ProgressBar.Value = 0

            Me.Refresh()
            m_Thread.Start()

            Me.Focus()

        Catch ex As Exception

        End Try

    End Sub

    ' Handle the progress event. It will be raised on a different thread.
    ' See if we need to invoke execution to this thread.

    Private Sub OnProgress(ByVal Progress As Integer)

        Try

            ' Progress is raised on the worker thread; Invoke re-enters this method on the UI
            ' thread with the same value and blocks the worker until the update finishes.
            If Me.InvokeRequired Then
                ' We need to invoke. Do it.
                Me.Invoke(New ProgressDelegate(AddressOf OnProgress), New Object() {Progress})
            Else
                ' We are in the correct thread. Display the
                ' new progress and return.
                If Progress > ProgressBar.Maximum Then ProgressBar.Maximum = Progress
                ProgressBar.Value = Progress
                Me.Refresh()
            End If

        Catch ex As Exception

        End Try

    End Sub
    ' The thread is done, allow it to terminate.
    Private Sub OnDone()
        ' Allow the background thread to terminate.
        m_Thread = Nothing
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' The Tag holds the cancel flag; it is reset to False on load, on focus loss and on
        ' visibility change.
        CancelButton.Tag = True
        If ReportBuilder.Visible = True Then
            ReportBuilder.CancelReport = True
        End If
    End Sub

    Private Sub ProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CancelButton.Tag = False
        CancelButton.Visible = False
    End Sub

    Private Sub CancelButton_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.LostFocus
        CancelButton.Tag = False
    End Sub

    Private Sub CancelButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CancelButton.MouseDown

    End Sub

    Private Sub CancelButton_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.VisibleChanged
        CancelButton.Tag = False
    End Sub

End Class
