Friend Class MyThread
    ''' <summary>
    ''' Both events are raised on the worker thread, so handlers must marshal to the UI thread
    ''' before touching controls.
    ''' </summary>
    Public Event Progress(ByVal Progress As Integer)
    Public Event Done()

    Private m_Thread As Threading.Thread

    Public Sub Start()

        Try
            ' Create and start the thread.
            m_Thread = New System.Threading.Thread(AddressOf ThreadStart)
            m_Thread.Start()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fifty steps at 100 ms take about five seconds; an exception ends the loop without raising
    ''' Done.
    ''' </summary>
    Private Sub ThreadStart()

        Try

            ' Simulate a lot of work here.
            For i As Integer = 1 To 50
                ' Raise the progress event.
                RaiseEvent Progress(i)

                ' Take a break.
                System.Threading.Thread.Sleep(100)
            Next

            ' Raise the done event.
            RaiseEvent Done()

        Catch ex As Exception

        End Try

    End Sub

End Class
