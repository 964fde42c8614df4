Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Each test opens the Program Properties window on a fresh main window, works its controls as a
''' user would, and checks what the shared Configuration holds afterwards.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' File > Program Properties on a fresh data folder with the map open, as the program shows it.
    ''' </summary>
    Private Function OpenProperties() As ConfigForm
        NewMainWindow()
        ' Opening the window must show no message box; the Answerer records the text of each box
        ' it closes.
        Assert.Empty(Answering("OK", Sub() Main.PropertiesMenu_Click(Nothing, Nothing)))
        Return Forms.ConfigForm
    End Function

    Private Function UsersTab() As ConfigForm
        Dim Properties As ConfigForm = OpenProperties()
        ' The user tests that follow press Button4 and read ProgramUserListBox on this tab.
        Properties.ConfigTab.SelectedTab = Properties.TabPage1
        Return Properties
    End Function

    <Fact>
    Public Sub ChangedSettingsAreReadBackAtTheNextStart()
        Dim Properties As ConfigForm = OpenProperties()
        Properties.ViewSpeedLimit.Text = "75"
        Properties.DotDX.Text = "12.5"
        Properties.ShellProgram2.Text = "lights.sh"

        ' Save and Exit shows no box; the values are then overwritten in memory, so that
        ' LoadConfig can only bring them back from the settings file RavConfig.
        Assert.Empty(Answering("OK", AddressOf Properties.SaveExitButton.PerformClick))
        Configuration.SpeedLimitFilter = 60
        Configuration.Dot_distance = 1000
        Configuration.ShellPrograms(2) = ""
        Assert.True(ConfigurationModule1.LoadConfig(Configuration.RavConfig))

        Assert.False(Properties.Visible)
        Assert.Equal(75, Configuration.SpeedLimitFilter)
        Assert.Equal(12.5!, Configuration.Dot_distance)
        Assert.Equal("lights.sh", Configuration.ShellPrograms(2))
        ' Configuration outlives this test, since the program starts only once per process, so the
        ' shell program is cleared again.
        Configuration.ShellPrograms(2) = ""
    End Sub

    <Fact>
    Public Sub ANewUserIsSavedWithItsPassword()
        Dim Properties As ConfigForm = UsersTab()

        ' The LoginTests.LogIn step fills in the window that Button4 opens; no message box means
        ' the name was taken.
        Assert.Empty(Answering("OK", AddressOf Properties.Button4.PerformClick, LoginTests.LogIn("Dispatch", "pw")))
        Properties.SaveExitButton.PerformClick()
        ' A single space marks an empty user slot; blanking slot 2 in memory makes the reload
        ' restore it from the file.
        Configuration.TheUser(2).UserName = " "
        Assert.True(ConfigurationModule1.LoadConfig(Configuration.RavConfig))

        Assert.Equal("Dispatch", Properties.ProgramUserListBox.Text)
        ' Slot 1 holds the administrator, so the first added user lands in slot 2.
        Assert.Equal(2, Sub1.FindAUserNameIndex("Dispatch"))
        Assert.Equal("pw", Configuration.TheUser(2).UserPassword)
        Assert.False(Configuration.TheUser(2).Admin)
    End Sub

    <Fact>
    Public Sub ADuplicateUserNameIsRefused()
        Dim Properties As ConfigForm = UsersTab()

        ' " admin" is refused as a copy of the existing Admin even with its leading space and
        ' lower case, and exactly one box reports it.
        Assert.Single(Answering("OK", AddressOf Properties.Button4.PerformClick, LoginTests.LogIn(" admin", "pw")))

        ' The list still holds only the administrator, and slot 2 stays empty.
        Assert.Equal(1, Properties.ProgramUserListBox.Items.Count)
        Assert.Equal("Admin", Configuration.TheUser(1).UserPassword)
        Assert.Equal(" ", Configuration.TheUser(2).UserName)
    End Sub

    ''' <summary>
    ''' The e-mail settings' test sends a mail that reaches the mail server.
    ''' </summary>
    <Fact>
    Public Sub TheTestEmailReachesTheMailServer()
        Dim Settings As ConfigForm = OpenProperties()
        Using Receiving As New Receivers
            Settings.ConfigTab.SelectedTab = Settings.FileNetTab
            Settings.EmailingEnabledCheck.Checked = True
            Settings.EmailServerBox.Text = "127.0.0.1"
            Settings.EmailPortBox.Text = Receivers.SmtpPort.ToString
            Settings.EmailSendToBox.Text = "dispatch@localhost"
            Settings.FromAddressBox.Text = "syverix@localhost"

            ' On the program's own thread, where SendCompleted comes back.
            Dim Context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            ' The context saved above is put back once both sends are done.
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
            Settings.TestEmailButton.PerformClick()

            ' Receivers collects what reaches its SMTP port; Single requires exactly one mail.
            Dim Mail As String = Receiving.Mail.Single
            Assert.Contains("Subject: Test Email from GaldaVik PC", Mail)
            Assert.Contains("To: dispatch@localhost", Mail)
            ' The status label changes only when the send completes, so WaitFor pumps events for
            ' up to 10 seconds.
            WaitFor(Function() Settings.TestEmailStatus.Text = "Success!", 10)
            Assert.Equal("Success!", Settings.TestEmailStatus.Text)
            ' With SSL ticked the mail goes out only over a secure connection, which this server does not offer.
            Settings.SSLBox.Checked = True
            Settings.TestEmailButton.PerformClick()
            WaitFor(Function() Settings.TestEmailStatus.Text.StartsWith("Failed."), 10)
            Threading.SynchronizationContext.SetSynchronizationContext(Context)
            Assert.StartsWith("Failed.", Settings.TestEmailStatus.Text)
            ' The refused SSL attempt added no second mail.
            Assert.Single(Receiving.Mail)
            Settings.Hide()
        End Using
    End Sub

    ''' <summary>
    ''' The programs that rules start are tried out with their Test buttons, and kept.
    ''' </summary>
    <Fact>
    Public Sub TheShellProgramsAreTestedAndKeptForTheRules()
        Dim Settings As ConfigForm = OpenProperties()
        Using Receiving As New Receivers
            Settings.ConfigTab.SelectedTab = Settings._ConfigTab_TabPage2
            ' Each command comes from Receivers, which records its runs under the "programs" key.
            Settings.ShellProgram1.Text = Receiving.Command("programs", "first")
            Settings.ShellProgram2.Text = Receiving.Command("programs", "second")

            ' Each Test button shows one message box, so two texts are expected.
            Assert.Equal(2, Answering("OK", Sub()
                                                Settings.ShellTest_1.PerformClick()
                                                Settings.ShellTest_2.PerformClick()
                                            End Sub).Count)
            Assert.Equal(2, Receiving.Lines("programs", 2).Length)

            ' Only the saved paths are checked here, not the boxes shown while saving.
            Answering("OK", AddressOf Settings.SaveExitButton.PerformClick)
            Assert.Equal(Settings.ShellProgram1.Text, Configuration.ShellPrograms(1))
            Assert.Equal(Settings.ShellProgram2.Text, Configuration.ShellPrograms(2))
        End Using
    End Sub
End Class
