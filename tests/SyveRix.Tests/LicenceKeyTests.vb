Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class LicenceKeyTests
    ''' <summary>
    ''' About's key entry, on a start without a key. The key typed is a wrong one: no valid key is
    ''' made or entered here.
    ''' </summary>
    <Fact>
    Public Sub AWrongKeyIsRefused()
        NewDataFolder()
        OpenShippedMap()
        Configuration.GaldaVikKey = ""
        Configuration.LicenseType = -1
        Dim About As frmAbout = Global.SyveRix.My.MyProject.Forms.frmAbout
        Global.SyveRix.My.MyProject.Forms.frmMain.about_Click(Nothing, Nothing)
        Dim TypeKey As DialogStep = Answer("SimpleInput", Sub(Window As Form)
                                                              Dim Input As SimpleInput = DirectCast(Window, SimpleInput)
                                                              Input.InputText.Text = "ABCDE-FGHIJK"
                                                              Input.OKbutton.PerformClick()
                                                          End Sub)

        Assert.Equal(1, BoxesAnswering(AddressOf About.Command1.PerformClick, TypeKey))
        Dim Usable As Boolean = About.Enabled
        About.Hide()

        Assert.True(Usable)
        Assert.Equal("", Configuration.GaldaVikKey)
        Assert.Equal(-1, Configuration.LicenseType)
        Assert.False(IO.File.Exists(Configuration.RavConfig))
    End Sub
End Class
