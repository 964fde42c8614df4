Imports SyveRix
Imports Xunit

Public Class StartTests
    ''' <summary>
    ''' The start (TheProgram.StartTheProgram) opens the map and the three databases. On a start
    ''' without a licence key the refusal of the licence is its only message box. The mouse works in
    ''' the mode that the Mouse list shows.
    ''' </summary>
    <Fact>
    Public Sub TheMainWindowOpensTheMapAndTheThreeDatabases()
        StartTheProgram()

        Assert.Equal(1, Start.Boxes.Count)
        Assert.Equal(-1, Start.LicenseType)
        Assert.True(Start.MapDataCount > 0)
        Assert.True(Start.IconDataCount > 0)
        Assert.Equal({True, True, True}, Start.DatabasesOpen)
        Assert.True(Start.Initialized)
        Assert.Equal(Start.MouseMode, Start.CursorMode)
    End Sub
End Class
