Imports SyveRix
Imports Xunit

Public Class HelpTests
    ''' <summary>
    ''' The MapManager processes that this process started: Mono runs the stand-in as a mono process,
    ''' so it is known by its command line.
    ''' </summary>
    Private Function OurMapManagers() As List(Of Process)
        Dim Found As New List(Of Process)
        Dim Us As Integer = Process.GetCurrentProcess.Id
        For Each Started As Process In Process.GetProcesses()
            Try
                Dim Stat As String = IO.File.ReadAllText("/proc/" & Started.Id & "/stat")
                Dim Parent As Integer = CInt(Stat.Substring(Stat.LastIndexOf(")"c) + 2).Split(" "c)(1))
                If Parent = Us AndAlso IO.File.ReadAllText("/proc/" & Started.Id & "/cmdline").Contains("MapManager.exe") Then Found.Add(Started)
            Catch ex As Exception
            End Try
        Next
        Return Found
    End Function

    ''' <summary>
    ''' Help > Shortcut Keys, with the program run from its folder as the README starts it.
    ''' </summary>
    <Fact>
    Public Sub TheShortcutKeysAreListed()
        StartTheProgram()
        Dim Started As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory

        Main.HotKeys.PerformClick()
        Environment.CurrentDirectory = Started

        Dim Help As HelpForm = Forms.HelpForm
        Assert.True(Help.Visible)
        Assert.Contains("F12         Measure a distance", Help.HelpText.Text)
        Help.Hide()
    End Sub

    ''' <summary>
    ''' Tools > Map tools starts the map-making program from the program's folder.
    ''' </summary>
    <Fact>
    Public Sub TheMapToolsStartMapManager()
        StartTheProgram()
        Dim Started As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Configuration.ToolsInstalled = False

        Main.MapTools.PerformClick()
        Environment.CurrentDirectory = Started

        Dim MapManagers As List(Of Process) = Nothing
        WaitFor(Function()
                    MapManagers = OurMapManagers()
                    Return MapManagers.Count > 0
                End Function, 5)
        Assert.Equal(1, MapManagers.Count)
        MapManagers(0).Kill()
    End Sub
End Class
