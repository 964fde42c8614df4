Imports System.Windows.Forms
Imports SyveRix

''' <summary>
''' What a test needs of the running program on its own thread (each thread has its own forms): the
''' map open, and the modal windows that a call shows answered as a user would.
''' </summary>
Module Running
    ''' <summary>
    ''' Opens the shipped map library in the main window as the start does.
    ''' </summary>
    Public Sub OpenShippedMap()
        Configuration.MapDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Maps") & "\"
        Configuration.MapLibFile = "worldmap2.maplib"
        Sub1.OpenMapFile(Configuration.MapLibFile)
        MapRoutines.CenterMapOnHome()
    End Sub

    Public Class DialogStep
        Public TypeName As String
        Public Act As Action(Of Form)
    End Class

    Public Function Answer(ByVal TypeName As String, ByVal Act As Action(Of Form)) As DialogStep
        Return New DialogStep With {.TypeName = TypeName, .Act = Act}
    End Function

    ''' <summary>
    ''' Runs Run with its windows answered by Steps; returns the number of message boxes it showed.
    ''' Each step waits for a visible window of its type and acts on it, in order; the act runs after
    ''' the timer's tick, so a window that it opens runs its own loop. A message box is closed when
    ''' seen, and counted; the steps wait while one is open.
    ''' </summary>
    Public Function BoxesAnswering(ByVal Run As Action, ByVal ParamArray Steps() As DialogStep) As Integer
        Dim Boxes As New List(Of Form)
        Dim Done As Integer = 0
        Dim Ticker As New Timer With {.Interval = 100}
        AddHandler Ticker.Tick, Sub()
                                    Dim Shown As New ArrayList(Application.OpenForms)
                                    For Each Box As Form In Shown
                                        If Box.Visible AndAlso Box.GetType.Name = "MessageBoxForm" Then
                                            If Not Boxes.Contains(Box) Then Boxes.Add(Box)
                                            Box.Close()
                                            Exit Sub
                                        End If
                                    Next
                                    For Each Window As Form In Shown
                                        If Done < Steps.Length AndAlso Window.Visible AndAlso Window.GetType.Name = Steps(Done).TypeName Then
                                            Window.BeginInvoke(Steps(Done).Act, Window)
                                            Done += 1
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
        Ticker.Start()
        Run()
        Ticker.Stop()
        ' A box left to the finalizers would lay out its owner after the fonts are gone.
        For Each Box As Form In Boxes
            Box.Dispose()
        Next
        Return Boxes.Count
    End Function
End Module
