Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' The settings window's tests of the e-mail server and of the programs that rules start.
''' </summary>
Public Class AlertActionSettingsTests
    ''' <summary>
    ''' The settings window as File, Program Properties opens it, filled from the settings.
    ''' </summary>
    Private Shared Function OpenTheSettings() As ConfigForm
        Using New MessageBoxAnswer("OK")
            Global.SyveRix.My.MyProject.Forms.frmMain.PropertiesMenu_Click(Nothing, EventArgs.Empty)
        End Using
        Return Global.SyveRix.My.MyProject.Forms.ConfigForm
    End Function

    <Fact>
    Public Sub TheTestEmailReachesTheMailServer()
        RuleTests.OpenTheRuleTables()
        Using Receiving As New Receivers
            Dim Settings As ConfigForm = OpenTheSettings()
            Settings.ConfigTab.SelectedTab = Settings.FileNetTab
            Settings.EmailingEnabledCheck.Checked = True
            Settings.EmailServerBox.Text = "127.0.0.1"
            Settings.EmailPortBox.Text = Receivers.SmtpPort.ToString
            Settings.EmailSendToBox.Text = "dispatch@localhost"
            Settings.FromAddressBox.Text = "syverix@localhost"

            ' On the program's own thread, where SendCompleted comes back.
            Dim Context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
            Settings.TestEmailButton.PerformClick()

            Dim Mail As String = Receiving.Mail.Single
            Assert.Contains("Subject: Test Email from GaldaVik PC", Mail)
            Assert.Contains("To: dispatch@localhost", Mail)
            Receivers.WaitFor(Function() If(Settings.TestEmailStatus.Text = "Success!", {"sent"}, New String() {}))
            Threading.SynchronizationContext.SetSynchronizationContext(Context)
            Assert.Equal("Success!", Settings.TestEmailStatus.Text)
            Settings.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub TheShellProgramsAreTestedAndKeptForTheRules()
        RuleTests.OpenTheRuleTables()
        Using Receiving As New Receivers
            Dim Settings As ConfigForm = OpenTheSettings()
            Settings.ConfigTab.SelectedTab = Settings._ConfigTab_TabPage2
            Settings.ShellProgram1.Text = Receiving.Command("programs", "first")
            Settings.ShellProgram2.Text = Receiving.Command("programs", "second")

            Using Answer As New MessageBoxAnswer("OK")
                Settings.ShellTest_1.PerformClick()
                Settings.ShellTest_2.PerformClick()
                Assert.Equal(2, Answer.Boxes.Count)
            End Using
            Assert.Equal(2, Receivers.WaitFor(Function() If(Receiving.Lines("programs").Length = 2, Receiving.Lines("programs"), New String() {})).Length)

            Using New MessageBoxAnswer("OK")
                Settings.SaveExitButton.PerformClick()
            End Using
            Assert.Equal(Settings.ShellProgram1.Text, Configuration.ShellPrograms(1))
            Assert.Equal(Settings.ShellProgram2.Text, Configuration.ShellPrograms(2))
        End Using
    End Sub
End Class
