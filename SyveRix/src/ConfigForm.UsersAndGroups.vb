' Manages the configuration form's user-group list and program-user accounts, plus the email,
' shell-test, coordinate-format, colour and database controls. Group names are kept in the shared
' TheUserGroups table at indices 0 to 254 and shown in the UserGroupList combo. Adding, deleting
' and rewriting groups edit that table directly, and the handlers then call BuildUgDropDown on the
' combo. Program users are kept in TheUser slots 1 to 20 and are matched against
' ProgramUserListBox by trimmed name; slot 1 cannot be deleted and always keeps Admin. Option
' Compare Text makes every = and <> between strings in this file case-insensitive, and most
' handlers end silently through empty Catch blocks when a step throws.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds GroupName in two passes: the first looks for a slot that already holds the name, and
    ''' the second claims the first slot whose name is Nothing or empty. The claimed slot is marked
    ''' Displayed and its OTAgroupNumber is reset to 0. If no slot in 0 to 254 is free, the loop
    ''' ends without storing the name, and the caller is not told.
    ''' </summary>
    Sub AddUserGroup(ByVal GroupName As String)

        ' Decides whether the insertion pass runs at all.
        Dim groupexists As Boolean = False

        For Each TheUserGroup As UserGroup In TheUserGroups
            ' The Try sits inside the loop, so a failure while reading one entry skips only that
            ' entry and the search goes on.
            Try
                ' Under Option Compare Text this match ignores case, so "Pumps" and "PUMPS" count
                ' as the same group and are not added twice.
                If TheUserGroup.GroupName = GroupName Then
                    groupexists = True
                    ' Leaves the scan at the first match; the label comes just before the
                    ' insertion step, which then sees groupexists True and does nothing.
                    GoTo SKIP_A_LOT
                End If
            Catch exA As Exception
            End Try
        Next
        ' id not add it unless there is room
SKIP_A_LOT:
        ' Fills only the first free slot. For example, if slots 0 to 3 are named and slot 4 is
        ' empty, the name goes into slot 4 and Exit For stops the search.
        If Not groupexists Then
            For I = 0 To 254
                Try
                    ' A Nothing name and a zero-length name both mean the slot is free, and both
                    ' branches fill it the same way.
                    If TheUserGroups(I).GroupName IsNot Nothing Then
                        If TheUserGroups(I).GroupName.Length = 0 Then
                            TheUserGroups(I).GroupName = GroupName
                            TheUserGroups(I).Displayed = True
                            TheUserGroups(I).OTAgroupNumber = 0
                            Exit For
                        End If
                    Else
                        TheUserGroups(I).GroupName = GroupName
                        TheUserGroups(I).Displayed = True
                        TheUserGroups(I).OTAgroupNumber = 0
                        Exit For
                    End If
                Catch ex4543 As Exception
                End Try
            Next
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the table from the combo's item order. Slot 0 is forced to "Everyone", item X is
    ''' copied into slot X, and every slot after the last item is cleared. With three items, slots 0
    ''' to 2 take the names and slots 3 to 254 are blanked. An empty combo leaves the table
    ''' untouched.
    ''' </summary>
    Sub UpdateTheGroupList(ByRef comboList As ComboBox)
        Dim X As Integer
        Try
            With comboList
                If .Items.Count > 0 Then
                    ' Renames both slot 0 and the first combo item, so the default group survives
                    ' any edit of the list.
                    TheUserGroups(0).GroupName = "Everyone" ' prevent deleteing
                    .Items(0) = "Everyone"
                    For X = 0 To comboList.Items.Count - 1
                        ' Option Strict Off lets the Object item go into the String field without
                        ' a cast. Displayed and OTAgroupNumber of these slots are left as they
                        ' were.
                        TheUserGroups(X).GroupName = .Items(X)
                    Next
                    ' X still holds Items.Count after the first loop ends, so clearing starts at
                    ' the first slot past the list.
                    For X = X To 254
                        TheUserGroups(X).GroupName = ""
                        TheUserGroups(X).OTAgroupNumber = 0
                        TheUserGroups(X).Displayed = False
                    Next
                End If
            End With
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Works as a two-state button keyed on its caption. In the "Add a Group" state, a click lists
    ''' or selects a "New Group" placeholder, highlights it for typing and changes the caption to
    ''' "OK". In the "OK" state, a click commits the combo's current text.
    ''' </summary>
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        Try
            If Button1.Text = "OK" Then
                Try
                    ' Commits only while EditingGroupIndex points at an existing combo item. The
                    ' typed text goes to AddUserGroup, which ignores a name already present, and
                    ' then the table and drop-down routines are called in that order.
                    If EditingGroupIndex >= 0 And UserGroupList.Items.Count > EditingGroupIndex Then
                        Dim SS As String = UserGroupList.Text
                        AddUserGroup(SS)
                        UpdateTheGroupTable()
                        BuildUgDropDown(UserGroupList)
                    End If
                Catch ex15 As Exception
                End Try
                ' Runs even if the commit threw, because the inner Try swallows the error, so the
                ' button always returns to its add state.
                Button1.Text = "Add a Group"
            Else
                ' FindString matches a prefix without regard to case, so this check keeps a second
                ' placeholder from being added while one is listed.
                If UserGroupList.FindString("New Group") < 0 Then
                    UserGroupList.Items.Add("New Group")
                End If
                UserGroupList.SelectedIndex = UserGroupList.FindString("New Group")
                ' Selecting the whole text lets the first keystroke replace the placeholder.
                UserGroupList.SelectionStart = 0
                UserGroupList.SelectionLength = Len(UserGroupList.Text)
                UserGroupList.Focus()
                Button1.Text = "OK"
            End If
        Catch ex5122 As Exception
        End Try
    End Sub
    Sub DoneEditingGroupName(ByVal TheIndex As Integer)

    End Sub
    ''' <summary>
    ''' Deletes the selected group unless it is at index 0 or named "Everyone". The combo item is
    ''' removed, and every table slot with a matching name is cleared. Afterwards the drop-down is
    ''' rebuilt and reset to its first entry, whether or not anything was deleted.
    ''' </summary>
    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        Dim SS As String = ""
        Try
            SS = UserGroupList.Text
            ' Both conditions guard the default group: its position and its name.
            If UserGroupList.SelectedIndex > 0 And SS <> "Everyone" Then
                ' SS was read before the removal and is the name the table scan matches.
                UserGroupList.Items.Remove(UserGroupList.Text)
                For I = 0 To 254
                    If TheUserGroups(I).GroupName IsNot Nothing Then
                        ' Upper-casing both sides makes the match ignore case. The loop does not
                        ' exit, so every duplicate slot is cleared, not only the first.
                        If TheUserGroups(I).GroupName.ToUpperInvariant = SS.ToUpperInvariant Then
                            TheUserGroups(I).GroupName = ""
                            TheUserGroups(I).Displayed = False
                            TheUserGroups(I).OTAgroupNumber = 0
                        End If
                    End If
                Next
            End If
            BuildUgDropDown(UserGroupList)
            UserGroupList.SelectedIndex = 0
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only nodes whose Tag is "OK" can stay selected, and selecting one opens its label for
    ''' editing. Any other node is deselected at once. With Option Strict Off, the Object Tag is
    ''' compared to the string late-bound.
    ''' </summary>
    Private Sub InputTree_AfterSelect(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles InputTree.AfterSelect
        Try
            If eventArgs.Node.Tag <> "OK" Then
                eventArgs.Node.TreeView.SelectedNode = Nothing
            Else
                eventArgs.Node.BeginEdit()
            End If
        Catch exA As Exception

        End Try

    End Sub

    Private Sub InputTree_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles InputTree.MouseClick
    End Sub

    Private Sub InputTree_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles InputTree.MouseDown
    End Sub

    Private Sub InputTree_NodeMouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles InputTree.NodeMouseClick
    End Sub

    Private Sub InputTree_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles InputTree.Validating
    End Sub

    ''' <summary>
    ''' Enables or disables every email field, label and the test button together to match the
    ''' checkbox. It also hides the test status, which may describe older settings.
    ''' </summary>
    Private Sub EmailingEnabled_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EmailingEnabledCheck.CheckedChanged
        Try
            EmailServerBox.Enabled = EmailingEnabledCheck.Checked
            EmailPortBox.Enabled = EmailingEnabledCheck.Checked
            EmailUserNameBox.Enabled = EmailingEnabledCheck.Checked
            EmailServerBox.Enabled = EmailingEnabledCheck.Checked
            EmailPasswordBox.Enabled = EmailingEnabledCheck.Checked
            Label11.Enabled = EmailingEnabledCheck.Checked
            Label12.Enabled = EmailingEnabledCheck.Checked
            Label13.Enabled = EmailingEnabledCheck.Checked
            Label14.Enabled = EmailingEnabledCheck.Checked
            Label15.Enabled = EmailingEnabledCheck.Checked
            Label16.Enabled = EmailingEnabledCheck.Checked
            SSLBox.Enabled = EmailingEnabledCheck.Checked
            TestEmailButton.Enabled = EmailingEnabledCheck.Checked
            EmailSendToBox.Enabled = EmailingEnabledCheck.Checked
            FromAddressBox.Enabled = EmailingEnabledCheck.Checked
            TestEmailStatus.Hide()
        Catch exa As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the on-screen email fields into the shared Email* settings before sending, so those
    ''' settings hold what is displayed when SendEmail is called. They stay changed even if the test
    ''' fails.
    ''' </summary>
    Private Sub TestEmailButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TestEmailButton.Click
        Try
            EmailUseSSL = SSLBox.Checked
            ' CShort throws on a blank or non-numeric port, or on one above 32767. The outer Catch
            ' then ends the handler with only EmailUseSSL updated, and the status is never shown.
            EmailPortNum = CShort(EmailPortBox.Text)
            EmailServerName = EmailServerBox.Text
            EmailUserName = EmailUserNameBox.Text
            EmailPassword = EmailPasswordBox.Text
            EmailDefaultTo = EmailSendToBox.Text
            EmailDefaultFrom = FromAddressBox.Text
            TestEmailStatus.Visible = True
            TestEmailStatus.Text = "Sending Test Email..."
            ' Cleared so that any error text read after the send comes from this attempt.
            EmailErrorMessage = ""
            ' The body is four pieces built by MakeHTML with "P": the title, server, port and user
            ' name. The password is not included.
            Dim TheMessage As String = MakeHTML("Test Email from GaldaVik PC", "P") + _
                                        MakeHTML("Server   : " + EmailServerName, "P") + _
                                        MakeHTML("Port     : " & CStr(EmailPortNum), "P") + _
                                        MakeHTML("User Name: " + EmailUserName, "P")
            ' A negative return counts as failure and shows EmailErrorMessage. Otherwise the
            ' status keeps the "Sending Test Email..." text.
            If Communications.SendEmail(EmailDefaultTo, EmailDefaultFrom, "Test Email from GaldaVik PC", TheMessage) < 0 Then
                TestEmailStatus.Text = "Invalid Mail Settings. " & EmailErrorMessage
            End If
        Catch exc As Exception

        End Try
    End Sub


    Private Sub EmailServerBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EmailServerBox.TextChanged

    End Sub

    ''' <summary>
    ''' Entering the email group box clears and hides any earlier test result.
    ''' </summary>
    Private Sub GroupBox5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EmailGroup.Enter
        Try
            TestEmailStatus.Visible = False
            TestEmailStatus.Text = ""
        Catch ex444 As Exception
        End Try
    End Sub

    Private Sub FileNetTab_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileNetTab.Click

    End Sub

    Private Sub FileNetTab_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles FileNetTab.MouseDown
        ' Leaving for this tab hides the email test status.
        TestEmailStatus.Hide()
    End Sub

    ''' <summary>
    ''' Runs ShellProgram1's command in a normal focused window as a test, and does nothing if the
    ''' box is empty. The comparison of Shell's result with 1 is thrown away, so "Success" appears
    ''' whenever Shell returns, and the error box only when Shell throws, for example on a missing
    ''' file.
    ''' </summary>
    Private Sub ShellTest1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ShellTest_1.Click
        Try
            If ShellProgram1.Text = "" Then
                Exit Sub
            End If
            Dim dummy As Short
            Try
                Dim result As Object = Shell(ShellProgram1.Text, AppWinStyle.NormalFocus) = 1
                dummy = MsgBox("Success")
            Catch
                dummy = MsgBox("Error running program " & ShellProgram1.Text)
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same test as ShellTest1_Click, applied to ShellProgram2.
    ''' </summary>
    Private Sub ShellTest_2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ShellTest_2.Click
        Try
            If ShellProgram2.Text = "" Then
                Exit Sub
            End If
            Dim dummy As Short
            Try
                Dim result As Object = Shell(ShellProgram2.Text, AppWinStyle.NormalFocus) = 1
                dummy = MsgBox("Success")
            Catch
                dummy = MsgBox("Error running program " & ShellProgram2.Text)
            End Try
        Catch
        End Try
    End Sub

    Private Sub HomeLatBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HomeLatBox.TextChanged

    End Sub

    ''' <summary>
    ''' Swallows double-quote, single-quote and ampersand keystrokes, so typing can't put those
    ''' characters into the log comment.
    ''' </summary>
    Private Sub LogCommentText_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles LogCommentText.KeyPress
        Try
            Select Case eventArgs.KeyChar
                Case """"c
                    eventArgs.Handled = True
                Case "'"c
                    eventArgs.Handled = True
                Case "&"c
                    eventArgs.Handled = True
            End Select
        Catch
        End Try
    End Sub
    Private Sub LogCommentText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LogCommentText.TextChanged

    End Sub

    Private Sub ObjectTypeTextBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ObjectTypeTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' When checked, the interval control is disabled. When unchecked, multi-user operation is
    ''' allowed only for SingleUser or MultiUser licences. For any other licence, a message is shown
    ''' and the button is re-checked, which raises this handler again on the checked branch and
    ''' disables the interval.
    ''' </summary>
    Private Sub SingleUserButton_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SingleUserButton.CheckedChanged
        Try
            ' eventSender.Checked = state. Turns true when checked.
            ' so if it is now checked, then it was just chagned.
            If SingleUserButton.Checked Then
                IntervalUpDown.Enabled = False
            Else
                If LicenseType = LicenseTypes.SingleUser Or _
                    LicenseType = LicenseTypes.MultiUser Then
                    IntervalUpDown.Enabled = True
                Else
                    MsgBox("Software license does not permit multi-user operation.")
                    SingleUserButton.Checked = True
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The format labels follow the shared TheDegreeFormat, not the button that fired. The three
    ''' radio handlers are identical, so the labels show whatever format is current when the event
    ''' runs. A format value outside the three cases leaves the labels unchanged.
    ''' </summary>
    Private Sub DegMinButton_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DegMinButton.CheckedChanged
        Select Case TheDegreeFormat
            Case LATLONFORMAT.Decimal
                LatFormatLabel.Text = "dd.dddd"
                LonFormatLabel.Text = "ddd.dddd"
            Case LATLONFORMAT.DMM
                LatFormatLabel.Text = "dd mm.mmmmm"
                LonFormatLabel.Text = "ddd mm.mmmm"
            Case LATLONFORMAT.DMS
                LatFormatLabel.Text = "dd mm ss.ss"
                LonFormatLabel.Text = "ddd mm ss.ss"
        End Select
    End Sub

    ''' <summary>
    ''' Same label logic as DegMinButton_CheckedChanged.
    ''' </summary>
    Private Sub DegButton_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DegButton.CheckedChanged
        Select Case TheDegreeFormat
            Case LATLONFORMAT.Decimal
                LatFormatLabel.Text = "dd.dddd"
                LonFormatLabel.Text = "ddd.dddd"
            Case LATLONFORMAT.DMM
                LatFormatLabel.Text = "dd mm.mmmmm"
                LonFormatLabel.Text = "ddd mm.mmmm"
            Case LATLONFORMAT.DMS
                LatFormatLabel.Text = "dd mm ss.ss"
                LonFormatLabel.Text = "ddd mm ss.ss"
        End Select
    End Sub

    ''' <summary>
    ''' Same label logic as DegMinButton_CheckedChanged.
    ''' </summary>
    Private Sub DegMinSecButton_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DegMinSecButton.CheckedChanged
        Select Case TheDegreeFormat
            Case LATLONFORMAT.Decimal
                LatFormatLabel.Text = "dd.dddd"
                LonFormatLabel.Text = "ddd.dddd"
            Case LATLONFORMAT.DMM
                LatFormatLabel.Text = "dd mm.mmmmm"
                LonFormatLabel.Text = "ddd mm.mmmm"
            Case LATLONFORMAT.DMS
                LatFormatLabel.Text = "dd mm ss.ss"
                LonFormatLabel.Text = "ddd mm ss.ss"
        End Select
    End Sub

    Private Sub HomeLatBox_Validated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HomeLatBox.Validated
        ' Warns only when StringPosOK accepts the latitude text but rejects the longitude text;
        ' any other combination shows nothing.
        If StringPosOK(HomeLatBox.Text) And Not StringPosOK(HomeLonBox.Text) Then
            MsgBox("Invalid fixed lat/lon value.")
        End If
    End Sub

    ''' <summary>
    ''' Loads the eight permission checkboxes from the TheUser entry whose trimmed name equals the
    ''' selected item, ignoring case under Option Compare Text. Blank names never match. The loop
    ''' visits all 20 slots, so if two slots share a name, the later one sets the boxes.
    ''' </summary>
    Private Sub ProgramUserListBox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProgramUserListBox.SelectedIndexChanged

        For I = 1 To 20
            ' Option Strict Off lets Trim take the Object item directly. And evaluates both sides,
            ' so the length test does not stop the name comparison.
            If Trim(TheUser(I).UserName) = Trim(ProgramUserListBox.SelectedItem) And Trim(TheUser(I).UserName).Length > 0 Then
                EditBasicCheckBox1.Checked = TheUser(I).EditBasic
                ExitProgramCheckBox1.Checked = TheUser(I).ExitProgram
                EditUserCheckBox1.Checked = TheUser(I).EditObjects
                ImporterCheckBox1.Checked = TheUser(I).Importer
                ReportPrintCheckBox1.Checked = TheUser(I).ReportPrint
                AckAlertsCheckBox1.Checked = TheUser(I).AckAlerts
                AdminCheckBox1.Checked = TheUser(I).Admin
                ManageLogCheckBox1.Checked = TheUser(I).ManageLog
                ' Greys out the other rights when the loaded user is Admin.
                EnableUserPermissions()
            Else
            End If
        Next I

    End Sub

    ''' <summary>
    ''' On a mouse click of any of the eight boxes, writes all their states back into the selected
    ''' user's entry. Slot 1 is handled separately: only Admin is forced True and its box is
    ''' re-checked, so the other rights of that slot can't be changed here.
    ''' </summary>
    Private Sub UserRightsChanged_BoxClicked(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EditBasicCheckBox1.MouseClick, ExitProgramCheckBox1.MouseClick, EditUserCheckBox1.MouseClick, ImporterCheckBox1.MouseClick, ReportPrintCheckBox1.MouseClick, AckAlertsCheckBox1.MouseClick, AdminCheckBox1.MouseClick, ManageLogCheckBox1.MouseClick
        Try
            For I = 1 To 20
                If Trim(TheUser(I).UserName) = Trim(ProgramUserListBox.SelectedItem) And Trim(TheUser(I).UserName).Length > 0 Then
                    If I > 1 Then ' admin is always admin
                        TheUser(I).Admin = AdminCheckBox1.Checked
                        TheUser(I).AckAlerts = AckAlertsCheckBox1.Checked
                        TheUser(I).EditBasic = EditBasicCheckBox1.Checked
                        TheUser(I).ExitProgram = ExitProgramCheckBox1.Checked
                        TheUser(I).Importer = ImporterCheckBox1.Checked
                        TheUser(I).ReportPrint = ReportPrintCheckBox1.Checked
                        TheUser(I).EditObjects = EditUserCheckBox1.Checked
                        TheUser(I).ManageLog = ManageLogCheckBox1.Checked
                    Else
                        TheUser(I).Admin = True ' admin is always admin 
                        AdminCheckBox1.Checked = True
                    End If
                End If
            Next I
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes, clears the matching user slot, except for the logged-in user
    ''' (TheCurrentUserIndex) or slot 1. Clearing the name frees the slot for Button4_Click, which
    ''' resets every right when it reuses the slot.
    ''' </summary>
    Private Sub Button5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button5.Click
        Try
            If MsgBox("Are you sure you wish to delete user: " & ProgramUserListBox.SelectedItem, vbYesNo) = MsgBoxResult.Yes Then
                For I = 1 To 20
                    If Trim(TheUser(I).UserName) = Trim(ProgramUserListBox.SelectedItem) And Trim(TheUser(I).UserName).Length > 0 Then
                        ' The own-user check runs first, so an administrator logged in through
                        ' slot 1 gets the own-username message.
                        If I = TheCurrentUserIndex Then
                            MsgBox("Error: Cannot delete your own username.")
                        ElseIf I > 1 Then
                            ProgramUserListBox.Items.Remove(ProgramUserListBox.SelectedItem)
                            TheUser(I).UserPassword = ""
                            TheUser(I).Admin = False
                            TheUser(I).UserName = "" ' Delete the name
                            Try
                                ' Selecting item 0 raises SelectedIndexChanged, which loads that
                                ' user's rights. The Try covers a list left empty.
                                ProgramUserListBox.SelectedIndex = 0
                            Catch
                            End Try
                        Else
                            MsgBox("Error: Cannot delete Admin user.")
                        End If
                    End If
                Next I
            End If
        Catch
        End Try
    End Sub

    Private Sub AdminCheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AdminCheckBox1.CheckedChanged
        ' Keeps the enabled state of the other boxes in step whenever Admin changes, whether by a
        ' click or by code.
        EnableUserPermissions()
    End Sub

    ''' <summary>
    ''' With Admin checked, the seven other boxes are disabled but keep their checked state. The
    ''' stored rights are not touched here.
    ''' </summary>
    Private Sub EnableUserPermissions()
        If AdminCheckBox1.Checked Then
            EditBasicCheckBox1.Enabled = False
            ExitProgramCheckBox1.Enabled = False
            ImporterCheckBox1.Enabled = False
            ReportPrintCheckBox1.Enabled = False
            AckAlertsCheckBox1.Enabled = False
            EditUserCheckBox1.Enabled = False
            ManageLogCheckBox1.Enabled = False
        Else
            EditBasicCheckBox1.Enabled = True
            ExitProgramCheckBox1.Enabled = True
            ImporterCheckBox1.Enabled = True
            ReportPrintCheckBox1.Enabled = True
            AckAlertsCheckBox1.Enabled = True
            EditUserCheckBox1.Enabled = True
            ManageLogCheckBox1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Finds the first free user slot, asks for a name and password in new-user mode, rejects a
    ''' duplicate name, and stores the user with every right False. The list box is rebuilt
    ''' afterwards, even when the dialog was cancelled or no slot was free.
    ''' </summary>
    Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
        Dim Index As Integer = 0
        Dim DUP As Boolean = False
        Try
            ' add a user
            For I = 1 To 20
                ' The Index = 0 test keeps the first empty slot found. For example, if slots 3 and
                ' 7 are empty, Index is 3. If Index stays 0, every slot is in use and no dialog
                ' opens.
                If Trim(TheUser(I).UserName).Length = 0 And Index = 0 Then
                    Index = I
                End If
            Next I
            ' get a new user
            If Index > 0 Then
                UserLoginForm1.Text = "Enter the new Username and Password"
                UserLoginForm1.Cancelled = False
                UserLoginForm1.MustBeValid = False
                UserLoginForm1.ChangePasswordMode = False
                UserLoginForm1.IsNewUser = True
                ' Shown modally, so Hide and the Cancelled check run only after the user closes
                ' the dialog.
                Microsoft.VisualBasic.Compatibility.VB6.Support.ShowForm(UserLoginForm1, 1, Nothing)
                UserLoginForm1.Hide()
                If Not UserLoginForm1.Cancelled Then
                    ' add this new user
                    For I = 1 To 20
                        ' Both names are trimmed and upper-cased, so " bob" and "BOB" clash.
                        If TheUser(I).UserName.Trim.ToUpperInvariant = UserLoginForm1.UsernameTextBox.Text.Trim.ToUpper Then
                            DUP = True
                        End If
                    Next I ' check for duplicate name
                    If DUP Then
                        MsgBox("Error. Cannot have a duplicate user name.")
                    Else
                        TheUser(Index).UserName = UserLoginForm1.UsernameTextBox.Text
                        TheUser(Index).UserPassword = UserLoginForm1.PasswordTextBox.Text
                        TheUser(Index).Admin = False
                        TheUser(Index).AckAlerts = False
                        TheUser(Index).EditBasic = False
                        TheUser(Index).EditObjects = False
                        TheUser(Index).ExitProgram = False
                        TheUser(Index).Importer = False
                        TheUser(Index).ReportPrint = False
                        TheUser(Index).ManageLog = False
                        ' The checkboxes are cleared to match the new user's all-False rights.
                        ManageLogCheckBox1.Checked = False
                        EditBasicCheckBox1.Checked = False
                        ExitProgramCheckBox1.Checked = False
                        EditUserCheckBox1.Checked = False
                        ImporterCheckBox1.Checked = False
                        ReportPrintCheckBox1.Checked = False
                        AckAlertsCheckBox1.Checked = False
                        AdminCheckBox1.Checked = False
                        EnableUserPermissions()
                    End If
                End If
            End If
        Catch
        End Try

        ' Rebuild the list
        Try
            ' Rebuilt from the table, so names added or deleted elsewhere show up here.
            ProgramUserListBox.Items.Clear()
            For I = 1 To 20
                If Trim(TheUser(I).UserName).Length > 0 Then
                    ProgramUserListBox.Items.Add(TheUser(I).UserName)
                End If
            Next I
            ' Keeps the list from ever being empty.
            If ProgramUserListBox.Items.Count = 0 Then ProgramUserListBox.Items.Add("Admin")
        Catch
        End Try
        Try
            ' Selects the first item that starts with the new name, which raises
            ' SelectedIndexChanged. If the lookup throws, the first item is selected instead.
            ProgramUserListBox.SelectedIndex = ProgramUserListBox.FindString(TheUser(Index).UserName)
        Catch
            ProgramUserListBox.SelectedIndex = 0
        End Try
    End Sub

    Private Sub ChangePassButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChangePassButton.Click
        TryToChangePassword()
    End Sub

    Private Sub EsriShapeLineColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EsriShapeLineColor.Click
        ' Opens the colour dialog seeded with the current swatch and reads the colour back however
        ' it closes. A cancel leaves the seeded colour, so the swatch stays the same.
        CD2Color.Color = EsriShapeLineColor.BackColor
        CD2Color.ShowDialog()
        EsriShapeLineColor.BackColor = CD2Color.Color
    End Sub

    Private Sub EsriTextColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EsriTextColor.Click
        ' Same seed-and-read-back colour pick as EsriShapeLineColor_Click.
        CD2Color.Color = EsriTextColor.BackColor
        CD2Color.ShowDialog()
        EsriTextColor.BackColor = CD2Color.Color
    End Sub

    Private Sub dbConfigButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dbConfigButton.Click
        ' Opens the form modelessly, then sets its status text.
        DBAdminForm.Show()
        DBAdminForm.ConnectionStatusText.Text = "New selection. "
    End Sub
    Private Sub ExitButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    Private Sub RestrictDbCheck_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RestrictDbCheck.CheckedChanged
        ' Sets ReloadObjectsFlag so the object list is reloaded under the changed restriction.
        ReloadObjectsFlag = True
    End Sub

    Private Sub GroupRestrictionsListbox_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupRestrictionsListbox.MouseClick

    End Sub

    Private Sub GroupRestrictionsListbox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupRestrictionsListbox.SelectedIndexChanged
        ReloadObjectsFlag = True ' force redraw of objects
    End Sub


    Private Sub MP2010Displayed_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MP2010Displayed.CheckedChanged
        ' The autostart option can be used only while display is checked; its own checked state is
        ' kept.
        MP2010Autostart.Enabled = MP2010Displayed.Checked
    End Sub

    Private Sub MinTimeToLogCheck_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MinTimeToLogCheck.CheckedChanged
    End Sub

    Private Sub MinTimeToLogCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MinTimeToLogCheck.CheckStateChanged
        ' The work is done in CheckStateChanged; the CheckedChanged handler above is empty.
        MinLogTime.Enabled = MinTimeToLogCheck.Checked
    End Sub

End Class
