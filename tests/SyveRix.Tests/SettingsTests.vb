Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class SettingsTests
    ''' <summary>
    ''' File > Program Properties on a fresh data folder with the map open, as the program shows it.
    ''' </summary>
    Private Function OpenProperties() As ConfigForm
        Configuration.load_defaults()
        NewDataFolder()
        OpenShippedMap()
        Assert.Equal(0, BoxesAnswering(Sub() Global.SyveRix.My.MyProject.Forms.frmMain.PropertiesMenu_Click(Nothing, Nothing)))
        Return Global.SyveRix.My.MyProject.Forms.ConfigForm
    End Function

    Private Function UsersTab() As ConfigForm
        Dim Properties As ConfigForm = OpenProperties()
        Properties.ConfigTab.SelectedTab = Properties.TabPage1
        Return Properties
    End Function

    Private Function NewUser(ByVal Name As String, ByVal Password As String) As DialogStep
        Return Answer("UserLoginForm1", Sub(Window As Form)
                                            Dim Form1 As UserLoginForm1 = DirectCast(Window, UserLoginForm1)
                                            Form1.UsernameTextBox.Text = Name
                                            Form1.PasswordTextBox.Text = Password
                                            Form1.OK.PerformClick()
                                        End Sub)
    End Function

    <Fact>
    Public Sub ChangedSettingsAreReadBackAtTheNextStart()
        Dim Properties As ConfigForm = OpenProperties()
        Properties.ViewSpeedLimit.Text = "75"
        Properties.DotDX.Text = "12.5"
        Properties.ShellProgram2.Text = "lights.sh"

        Assert.Equal(0, BoxesAnswering(AddressOf Properties.SaveExitButton.PerformClick))
        Configuration.SpeedLimitFilter = 60
        Configuration.Dot_distance = 1000
        Configuration.ShellPrograms(2) = ""
        Assert.True(ConfigurationModule1.LoadConfig(Configuration.RavConfig))

        Assert.False(Properties.Visible)
        Assert.Equal(75, Configuration.SpeedLimitFilter)
        Assert.Equal(12.5!, Configuration.Dot_distance)
        Assert.Equal("lights.sh", Configuration.ShellPrograms(2))
        Configuration.ShellPrograms(2) = ""
    End Sub

    <Fact>
    Public Sub ANewUserIsSavedWithItsPassword()
        Dim Properties As ConfigForm = UsersTab()

        Assert.Equal(0, BoxesAnswering(AddressOf Properties.Button4.PerformClick, NewUser("Dispatch", "pw")))
        Properties.SaveExitButton.PerformClick()
        Configuration.TheUser(2).UserName = " "
        Assert.True(ConfigurationModule1.LoadConfig(Configuration.RavConfig))

        Assert.Equal("Dispatch", Properties.ProgramUserListBox.Text)
        Assert.Equal(2, Sub1.FindAUserNameIndex("Dispatch"))
        Assert.Equal("pw", Configuration.TheUser(2).UserPassword)
        Assert.False(Configuration.TheUser(2).Admin)
    End Sub

    <Fact>
    Public Sub ADuplicateUserNameIsRefused()
        Dim Properties As ConfigForm = UsersTab()

        Assert.Equal(1, BoxesAnswering(AddressOf Properties.Button4.PerformClick, NewUser(" admin", "pw")))

        Assert.Equal(1, Properties.ProgramUserListBox.Items.Count)
        Assert.Equal("Admin", Configuration.TheUser(1).UserPassword)
        Assert.Equal(" ", Configuration.TheUser(2).UserName)
    End Sub
End Class
