Option Compare Text

''' <summary>
''' The GpsGate side of a TCP talker channel (device driver GPSGATE). Such a channel connects only
''' to forward messages to the GpsGate server, so what the server sends back is its answer, not
''' position reports: it is counted and shown in the terminal, and not parsed as input.
''' </summary>
Public Class GPSgate
    Public Sub StartGPSgateComms(ByVal Index As Integer)
        DataChannel(Index).LastMsg = "GpsGate"
    End Sub

    Public Sub StopGPSGateComms(ByVal Index As Integer)
        DataChannel(Index).LastMsg = ""
    End Sub

    ''' <summary>
    ''' Handles MyTCPio's MyTCPioDataReceived: D holds C received characters for channel Index.
    ''' </summary>
    Public Sub GPSgateRx(ByVal sender As Object, ByVal D As String, ByVal C As Short, ByVal Index As Integer)
        D = Strings.Left(D, C)
        DataChannel(Index).NoCommunications = False
        DataChannel(Index).Bytecount = DataChannel(Index).Bytecount + C
        CHANTimer(Index) = 0
        If TerminalForm.Visible And TerminalForm.ChannelNumber = Index Then
            TerminalRXtext = TerminalRXtext & D
        End If
    End Sub
End Class
