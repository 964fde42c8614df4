Option Compare Text

''' <summary>
''' Asks for a user name and password, shown modally in one of three ways: a login
''' (TryToLogin), a password change (TryToChangePassword: the user's current password, then the
''' new one) and a new user (ConfigForm: the name and password are read back by the caller). The
''' results are left in the public fields for the caller.
''' </summary>
Public Class UserLoginForm1
    Public ChangePasswordMode As Boolean
    ''' <summary>
    ''' True keeps the form open until the name and password match a user or Cancel is pressed.
    ''' </summary>
    Public MustBeValid As Boolean
    Public IsNewUser As Boolean
    Public Cancelled As Boolean
    Public ValidCurrentUser As Boolean
    Public ValidatedUserIndex As Integer
    Public ValidatedUsername As String = ""

    Private Sub UserLoginForm1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The callers set the mode before each showing, so the form is laid out for it here.
        If Visible Then
            NewPasswordLabel.Visible = ChangePasswordMode
            NewPasswordTextBox.Visible = ChangePasswordMode
            UsernameTextBox.Text = ""
            PasswordTextBox.Text = ""
            NewPasswordTextBox.Text = ""
            ' Closing the window without OK counts as Cancel.
            Cancelled = True
            ValidCurrentUser = False
            UsernameTextBox.Focus()
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim I As Integer

        If IsNewUser Then
            ' The caller adds the user and checks the name for duplicates.
            If Trim(UsernameTextBox.Text).Length = 0 Then Exit Sub
        Else
            ' FindAUserNameIndex gives 0 for a name that is not there, and slot 0 holds no user.
            I = FindAUserNameIndex(UsernameTextBox.Text)
            If I > 0 AndAlso TheUser(I).UserPassword = PasswordTextBox.Text Then
                ValidCurrentUser = True
                ValidatedUserIndex = I
                ValidatedUsername = TheUser(I).UserName
                If ChangePasswordMode Then
                    TheUser(I).UserPassword = NewPasswordTextBox.Text
                    ' TheCurrentProgramUser is a copy, so it takes the new password too.
                    If I = TheCurrentUserIndex Then TheCurrentProgramUser = TheUser(I)
                    UpdateINI = True
                End If
            ElseIf MustBeValid Then
                MsgBox("Invalid User Name or Password.")
                Exit Sub
            End If
        End If
        Cancelled = False
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Cancelled = True
        ValidCurrentUser = False
        Me.Close()
    End Sub
End Class
