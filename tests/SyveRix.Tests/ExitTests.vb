Imports SyveRix
Imports Xunit

Public Class ExitTests
    ''' <summary>
    ''' File > Exit by a user without the right to exit: the program says so and runs on, with its
    ''' settings unsaved and its databases open. (An exit that is allowed ends the process.)
    ''' </summary>
    <Fact>
    Public Sub AUserWithoutTheRightCannotExit()
        NewMainWindow()
        Configuration.TheUser(2).UserName = "Dispatch"
        Configuration.TheCurrentUserIndex = 2
        Configuration.TheCurrentProgramUser = Configuration.TheUser(2)
        Configuration.UpdateINI = True

        Assert.Single(Answering("OK", Sub() Main.ExitSelection_Click(Nothing, Nothing)))

        Assert.False(IO.File.Exists(Configuration.RavConfig))
        Assert.True(Configuration.SQLdatabase.ConnectedOK)
    End Sub
End Class
