Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class LoginTests
    ''' <summary>Types a user name and passwords into the login window and presses OK.</summary>
    Friend Shared Function LogIn(ByVal Name As String, ByVal Password As String, Optional ByVal NewPassword As String = "") As DialogStep
        ' The step is matched to the window named "UserLoginForm1" and receives it as a plain
        ' Form, hence the cast. An empty NewPassword leaves that box blank, which is how a plain
        ' login is typed.
        Return New DialogStep("UserLoginForm1", Sub(Window As Form)
                                                    Dim Form1 As UserLoginForm1 = DirectCast(Window, UserLoginForm1)
                                                    Form1.UsernameTextBox.Text = Name
                                                    Form1.PasswordTextBox.Text = Password
                                                    Form1.NewPasswordTextBox.Text = NewPassword
                                                    Form1.OK.PerformClick()
                                                End Sub)
    End Function

    ''' <summary>
    ''' NewMainWindow resets the program first. User slot 2 then gets the name "Dispatch" and the
    ''' password "old", which both tests log in with.
    ''' </summary>
    Private Sub AddDispatcher()
        NewMainWindow()
        Configuration.TheUser(2).UserName = "Dispatch"
        Configuration.TheUser(2).UserPassword = "old"
    End Sub

    <Fact>
    Public Sub AChangedPasswordLogsIn()
        AddDispatcher()

        ' The name is typed as "dispatch" in lower case, yet the change goes through. The empty
        ' list from Answering shows that no message box came up.
        Assert.Empty(Answering("OK", AddressOf Sub1.TryToChangePassword, LogIn("dispatch", "old", "new")))
        Assert.Empty(Answering("OK", AddressOf Sub1.TryToLogin, LogIn("Dispatch", "new")))

        Assert.Equal("new", Configuration.TheUser(2).UserPassword)
        ' Slot 2 is now the current user, and that user is not an admin.
        Assert.Equal(2, Configuration.TheCurrentUserIndex)
        Assert.Equal("Dispatch", Configuration.TheCurrentUserName)
        Assert.False(Configuration.TheCurrentProgramUser.Admin)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefused()
        AddDispatcher()
        Dim Cancel As New DialogStep("UserLoginForm1", Sub(Window As Form) DirectCast(Window, UserLoginForm1).Cancel.PerformClick())

        ' Exactly one message, the refusal, is answered. The login window then comes back, and the
        ' Cancel step closes it.
        Assert.Single(Answering("OK", AddressOf Sub1.TryToLogin, LogIn("Dispatch", "wrong"), Cancel))

        Assert.False(Forms.UserLoginForm1.ValidCurrentUser)
        ' After a refused login the current user stays at slot 0, "Admin".
        Assert.Equal(0, Configuration.TheCurrentUserIndex)
        Assert.Equal("Admin", Configuration.TheCurrentProgramUser.UserName)
    End Sub
End Class
