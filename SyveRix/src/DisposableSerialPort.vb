Option Compare Text

Imports System.IO.Ports

Public Class DisposableSerialPort
    Inherits System.IO.Ports.SerialPort

    Private m_SerialStream As IO.Stream
    Private disposedValue As Boolean

    Public Event BaseEvent(ByVal i As Integer)

    Sub EventHandler(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        ' DataReceived fires on a worker thread, not the UI thread.
        Communications.SerialPort_DataReceived(sender, e)
    End Sub
    Sub EventHandler(ByVal sender As Object, ByVal e As SerialErrorReceivedEventArgs)
    End Sub

    Public Shared Shadows Function GetPortNames() As String()
        Return IO.Ports.SerialPort.GetPortNames
    End Function

    Public Sub New(ByVal name As String)
        MyBase.New(name)
        AddHandler DataReceived, AddressOf EventHandler
        AddHandler ErrorReceived, AddressOf EventHandler
        disposedValue = False
    End Sub

    Public Shadows Sub Open()
        MyBase.Open()
        ' Keeps the stream opened here so Dispose can still close it after Close. It stays Nothing
        ' if Open was never called.
        m_SerialStream = BaseStream

        'disabling it will prevent Dispose on m_SerialStreammust 
        GC.SuppressFinalize(m_SerialStream)

        ' Mono's SerialPort never raises DataReceived, so there a worker thread raises the handling
        ' while the port stays open.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Dim Watcher As New Threading.Thread(AddressOf WatchForData)
            Watcher.IsBackground = True
            Watcher.Start()
        End If
    End Sub

    ''' <summary>
    ''' Does DataReceived's work under Mono: polls the port every 10 ms and hands waiting bytes to
    ''' the handler. Ends when the port closes.
    ''' </summary>
    Private Sub WatchForData()
        Try
            Do While IsOpen
                If BytesToRead > 0 Then EventHandler(Me, CType(Nothing, SerialDataReceivedEventArgs))
                Threading.Thread.Sleep(10)
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each step has its own Try so one failure cannot skip the later steps, and errors are
    ''' ignored. Later calls do nothing.
    ''' </summary>
    Public Sub Dispose()
        If Not disposedValue Then   'You aren't already being disposed
            Dim streamClosed As Boolean = False
            Try
                Me.Close()      'Calls Dispose(true) # 1
            Catch ex As Exception

            End Try
            Try
                If Not m_SerialStream Is Nothing Then
                    m_SerialStream.Close()
                    streamClosed = True
                End If
            Catch ex As Exception

            End Try
            Try
                If Not m_SerialStream Is Nothing Then
                    m_SerialStream.Dispose()
                End If
            Catch ex As Exception

            End Try
            Try
                If Not m_SerialStream Is Nothing AndAlso streamClosed Then
                    ' Reverses the SuppressFinalize done in Open once the stream closed cleanly, so
                    ' the stream is finalized again when collected.
                    GC.ReRegisterForFinalize(m_SerialStream)   'You want dispose called " & _
                                                          '"next time the objval is finalized
                End If
            Catch ex As Exception

            End Try
            disposedValue = True    'Turn on identity check
        End If

    End Sub
End Class
