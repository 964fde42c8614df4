' Plays WAV files on a background worker through the winmm sndPlaySound call, one at a time: a
' request arriving while Busy is set is dropped, not queued.
Option Compare Text

Imports System.ComponentModel


Friend Class SoundProccessing
    Inherits Form
    Public Declare Function sndPlaySound32 Lib "winmm.dll" Alias "sndPlaySoundA" (ByVal lpszSoundName As String, ByVal uFlags As Integer) As Integer
    Friend WavFileName As String
    Friend Busy As Boolean = False
    Private WithEvents SoundWorker As BackgroundWorker


    Public Sub PlayThisSound(ByVal Sfile As String)
        If Busy = False Then
            Busy = True
            WavFileName = Sfile
            SoundWorker = New BackgroundWorker
            SoundWorker.RunWorkerAsync()
        End If
    End Sub


    Private Sub SoundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SoundWorker.DoWork
        ' Flag 0 plays synchronously, so the worker thread waits until the sound ends before Busy
        ' is cleared.
        sndPlaySound32(WavFileName, 0)
        Busy = False
    End Sub

End Class
