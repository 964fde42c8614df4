Imports SyveRix
Imports Xunit

Public Class LicenceKeyTests
    ''' <summary>
    ''' About's key entry, on a start without a key. The key typed is a wrong one: no valid key is
    ''' made or entered here.
    ''' </summary>
    <Fact>
    Public Sub AWrongKeyIsRefused()
        NewMainWindow()
        Configuration.GaldaVikKey = ""
        Dim About As frmAbout = Forms.frmAbout
        Main.about_Click(Nothing, Nothing)

        Assert.Single(Answering("ABCDE-FGHIJK", AddressOf About.Command1.PerformClick))
        Dim Usable As Boolean = About.Enabled
        About.Hide()

        Assert.True(Usable)
        Assert.Equal("", Configuration.GaldaVikKey)
        Assert.Equal(-1, Configuration.LicenseType)
        Assert.False(IO.File.Exists(Configuration.RavConfig))
    End Sub
End Class
