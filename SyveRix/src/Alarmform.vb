' Lists the rules held in dtRules in a grid and sends the user on to the rule editor, a rule
' monitor window or the main form. LoadUpView binds the table, hides every column, then sets up a
' chosen set with widths and headers; it runs on Load and again on every Activated. Selecting,
' double-clicking or adding a row stores a rule ID in the shared CurrentRuleID, which the editor
' and delete calls then use. Adding, editing, deleting and grid access depend on
' TheCurrentProgramUser.Admin, while opening a monitor does not.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class AlarmForm
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when the database reports a connection; otherwise it returns the default
    ''' False and leaves the grid untouched. Errors in binding or column setup are swallowed, so
    ''' True does not prove every column was set up.
    ''' </summary>
    Public Function LoadUpView() As Boolean


        If SQLdatabase.ConnectedOK Then
            Dim cnt As Long, j As Integer

            Try
                With TableViewer
                    'heights of rows and headers
                    .RowTemplate.Height = 20
                    .ColumnHeadersHeight = 22

                    ' Binding straight to dtRules lets rows added by AddRule appear in the grid
                    ' without rebinding.
                    .DataSource = dtRules
                    .Refresh()

                    cnt = .Rows.Count
                End With
            Catch ex As Exception

            End Try

            ' Every column starts hidden, so the SetColumn calls below are the only place columns
            ' are set up; a column of dtRules not named there stays hidden.
            For j = 0 To TableViewer.ColumnCount - 1

                TableViewer.Columns(j).Visible = False

            Next j

            Try

                TableViewer.RowHeadersVisible = False


                ' The fourth argument is True for most columns; only Enabled, AlertOperator and
                ' PlaySound get Not Admin, so for an admin it is False on exactly these three.
                Sub1.SetColumn(TableViewer, "Enabled", 40, Not TheCurrentProgramUser.Admin, "Enable")
                Sub1.SetColumn(TableViewer, "RuleID", 40, True, "Rule #")

                Sub1.SetColumn(TableViewer, "Rule_Name", 150, True, "Rule Name")
                Sub1.SetColumn(TableViewer, "ObjID1", 40, True, "ID 1")
                Sub1.SetColumn(TableViewer, "ObjID2", 40, True, "ID 2")

                Sub1.SetColumn(TableViewer, "RuleTypeText", 150, True, "Rule Type")


                Sub1.SetColumn(TableViewer, "ComparisonLogic", 80, True, "Logic")

                Sub1.SetColumn(TableViewer, "Entity", 60, True, "Entity")

                Sub1.SetColumn(TableViewer, "Parameter1", 40, True, "Parm1")
                Sub1.SetColumn(TableViewer, "Parameter2", 40, True, "Parm2")
                Sub1.SetColumn(TableViewer, "BitsLow", 30, True, "Low")
                Sub1.SetColumn(TableViewer, "BitsHigh", 30, True, "High")

                Sub1.SetColumn(TableViewer, "RuleAction", 60, True, "Action")

                'gray out alerts if not admin
                Sub1.SetColumn(TableViewer, "AlertOperator", 50, Not TheCurrentProgramUser.Admin, "Alert Opr.")

                'gray out sound if not admin
                Sub1.SetColumn(TableViewer, "PlaySound", 50, Not TheCurrentProgramUser.Admin, "Play Sound")
                Sub1.SetColumn(TableViewer, "SoundFile", 80, True, "WAV File")
                Sub1.SetColumn(TableViewer, "LogOnTrigger", 40, True, "Log")
                Sub1.SetColumn(TableViewer, "FlagFiltering", 50, True, "Flag Rqd.")
                Sub1.SetColumn(TableViewer, "Flags", 40, True, "Flag")
                Sub1.SetColumn(TableViewer, "FenceName", 80, True, "GeoFence")
                Sub1.SetColumn(TableViewer, "FenceLogic", 80, True, "GeoFence Logic")


                TableViewer.AllowUserToDeleteRows = TheCurrentProgramUser.Admin
            Catch ex As Exception

            End Try

            ' Command3 (edit) and Command2 (add) follow the same admin rule that the Activated
            ' handler also applies.
            Command3.Enabled = TheCurrentProgramUser.Admin
            Command2.Enabled = TheCurrentProgramUser.Admin


            LoadUpView = True
        Else

        End If

    End Function

    ''' <summary>
    ''' Closes this view and any open rule editor, then brings back the main form.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        Hide()

        RuleEditForm.Hide()
        frmMain.Show()
    End Sub

    ''' <summary>
    ''' Escape hides this form and activates the main form. The key code is written back unchanged,
    ''' so unlike the form-level handler this one never marks the key handled.
    ''' </summary>
    Private Sub Command1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Command1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 27 Then
            Hide()

            frmMain.Activate()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The ID from AddRule becomes CurrentRuleID, and the editor is shown before FillRuleEditForm
    ''' loads that row with True.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If TheCurrentProgramUser.Admin Then
            CurrentRuleID = AddRule()


            RuleEditForm.Show()
            RuleEditForm.FillRuleEditForm(CurrentRuleID, True)


        End If


    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click


        ' -1 stands for no usable selection. When nothing is selected, SelectedRows(0) throws and
        ' the Catch keeps i at -1.
        Dim i As Short = -1
        Dim ID As Integer


        TableViewer.Refresh()

        Try
            If Not TableViewer.SelectedRows(0) Is Nothing Then


                i = TableViewer.SelectedRows(0).Index
            Else
                i = -1
            End If

        Catch ex As Exception
            i = -1
        End Try

        ' An empty selection and a non-admin user both fall through to the Else and hide the
        ' editor.
        If i >= 0 And TheCurrentProgramUser.Admin = True Then


            ' The first cell is read as the rule ID; a value of zero or below opens nothing.
            ID = CInt(TableViewer.Rows(i).Cells(0).Value)

            If ID > 0 Then

                CurrentRuleID = ID

                RuleEditForm.Show()
                RuleEditForm.FillRuleEditForm(CurrentRuleID, False)
                RuleEditForm.Refresh()


            End If


        Else
            RuleEditForm.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Admin rights are rechecked and the grid rebound on every activation, so coming back from
    ''' another form shows the current table.
    ''' </summary>
    Private Sub AlarmForm_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        TableViewer.Enabled = TheCurrentProgramUser.Admin
        Command2.Enabled = TheCurrentProgramUser.Admin
        Command3.Enabled = TheCurrentProgramUser.Admin
        DeleteButton.Enabled = TheCurrentProgramUser.Admin

        LoadUpView()

    End Sub

    Public Sub ShowAllRules()

    End Sub

    ''' <summary>
    ''' Escape hides the form and returns to the main form; setting KeyAscii to 0 makes the check
    ''' below mark the key handled.
    ''' </summary>
    Private Sub AlarmForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 27
                Hide()

                frmMain.Activate()
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Showing then hiding the editor loads it once without leaving it on screen, before any rule
    ''' is opened in it.
    ''' </summary>
    Private Sub AlarmForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        RuleEditForm.Show()
        RuleEditForm.Hide()
        LoadUpView()
    End Sub

    ''' <summary>
    ''' The panel keeps 100 pixels below it and the grid fills it less 5: a 600-pixel form gives a
    ''' 500 panel and a 495 grid.
    ''' </summary>
    Private Sub AlarmForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Panel1.Height = Me.Height - 100
        TableViewer.Height = Panel1.Height - 5

    End Sub

    ''' <summary>
    ''' Builds a new rule row with default values and adds it to dtRules, returning its RuleID. It
    ''' returns -1 at once if dtRules is Nothing. It also sets the shared CurrentRuleType, which the
    ''' editor opened next may rely on.
    ''' </summary>
    Public Function AddRule() As Integer
        Dim dRow As DataRow
        Dim j As Short
        Dim NewRow As DataRow

        j = 1
        AddRule = -1


        j = -1

        Dim i As Short = 1

        If dtRules Is Nothing Then Exit Function

        ' The search stops at the first free ID. If none is found, j keeps -1.

            While i < 100 And j = -1

                ' Rows.Find needs a primary key on dtRules. With IDs 1, 2 and 4 taken, the search
                ' tries 1 and 2, finds 3 free, and stops with j = 3. Only IDs 1 to 99 are tried.
                Try
                    dRow = dtRules.Rows.Find(i)

                    If dRow Is Nothing Then
                        j = i
                    End If

                Catch ex As Exception

                End Try

                i = i + 1
            End While


        ' When IDs 1 to 99 are all taken, the row still goes ahead with RuleID -1.
        NewRow = dtRules.NewRow
        NewRow.Item("RuleID") = j
        AddRule = NewRow.Item("RuleID")

        ' Str puts a leading space before a positive number, so ID 3 gives the name "New Rule  3"
        ' with two spaces.
        NewRow.Item("rule_Name") = "New Rule " & Str(j)

        NewRow.Item("ObjID1") = 1
        NewRow.Item("ObjID2") = 9999
        NewRow.Item("Enabled") = False
        NewRow.Item("Flash") = False
        NewRow.Item("LogOnTrigger") = True
        NewRow.Item("LogOnClear") = False
        NewRow.Item("ComparisonLogic") = "GREATER_THAN"
        NewRow.Item("AlertOperator") = False

        NewRow.Item("SoundFile") = ""
        NewRow.Item("PlaySound") = False
        NewRow.Item("shell1") = False
        NewRow.Item("shell2") = False
        NewRow.Item("RuleType") = CShort(0) ' No IO by default

        NewRow.Item("RuleTypeText") = ""
        NewRow.Item("Entity") = ""
        NewRow.Item("RuleAction") = ""
        NewRow.Item("ActionParameter1") = ""
        NewRow.Item("ActionAddress") = ""
        NewRow.Item("Parameter1") = 1000

        CurrentRuleType = RuleType.GeneralPlaceHolder


        ' A failing Add, such as a duplicate key, is swallowed; the ID is returned either way.
        Try
            dtRules.Rows.Add(NewRow)

        Catch ex As Exception

        End Try


    End Function

    Private Sub Form_Terminate()

        frmMain.Activate()
    End Sub

    Private Sub AlarmForm_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        frmMain.Activate()
    End Sub

    ''' <summary>
    ''' Double-clicking a row opens it in the editor for an admin; an ID of zero or below hides the
    ''' editor instead.
    ''' </summary>
    Private Sub TableViewer_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TableViewer.CellDoubleClick
        Dim i As Short = e.ColumnIndex
        Dim ID As Short
        Dim r As Short = e.RowIndex

        ' A RowIndex of -1 means the column header was clicked, so header clicks do nothing.
        If r >= 0 And TheCurrentProgramUser.Admin = True Then
            ID = TableViewer.Rows(r).Cells(0).Value
            CurrentRuleID = ID

            If ID > 0 Then

                RuleEditForm.Show()
                RuleEditForm.Refresh()

                RuleEditForm.FillRuleEditForm(CurrentRuleID, False)
                RuleEditForm.Refresh()

            Else
                RuleEditForm.Hide()
            End If

        End If
    End Sub

    Private Sub TableViewer_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TableViewer.CellContentClick

    End Sub


    Private Sub TableViewer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TableViewer.KeyDown

    End Sub


    ''' <summary>
    ''' The confirmation is shown before the admin check, so a non-admin is still asked, but the
    ''' deletion is cancelled whatever they answer.
    ''' </summary>
    Private Sub TableViewer_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles TableViewer.UserDeletingRow
        If MsgBox("Are you sure you wish to delete this rule?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            e.Cancel = True
        End If
        If TheCurrentProgramUser.Admin = False Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Saving runs only after the grid has removed the row, so the save sees the rule table without
    ''' it.
    ''' </summary>
    Private Sub TableViewer_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles TableViewer.UserDeletedRow


        SaveRuleTable()


    End Sub

    Private Sub TableViewer_ContextMenuStripChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TableViewer.ContextMenuStripChanged

    End Sub

    ''' <summary>
    ''' Deletes whichever rule CurrentRuleID last pointed at, as set by row entry, double-click,
    ''' edit or add, not necessarily the row highlighted now.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click


        If CurrentRuleID > 0 And TheCurrentProgramUser.Admin = True Then

            RuleEditForm.DeleteRule(CurrentRuleID)


        End If


    End Sub

    ''' <summary>
    ''' Keeps CurrentRuleID in step with the row the admin moves onto. If the first cell cannot
    ''' convert to Short, for example an empty new row, the error is swallowed and the previous ID
    ''' stays.
    ''' </summary>
    Private Sub TableViewer_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TableViewer.RowEnter
        Dim i As Short = e.ColumnIndex
        Dim ID As Short
        Dim r As Short = e.RowIndex

        Try
            If r >= 0 And TheCurrentProgramUser.Admin = True Then
                ID = TableViewer.Rows(r).Cells(0).Value

                CurrentRuleID = ID


            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Applies the same form-relative height as the form's Resize handler, so the panel keeps that
    ''' height whatever resizes it.
    ''' </summary>
    Private Sub Panel1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        Panel1.Height = Me.Height - 100

    End Sub

    ''' <summary>
    ''' Opens a RuleMonitor window for the selected rule, at most one per rule ID. Any failure along
    ''' the way is swallowed and no window appears.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorButton.Click

        Dim i As Short = -1
        Dim ID As Integer

        TableViewer.Refresh()

        Try
            If Not TableViewer.SelectedRows(0) Is Nothing Then


                i = TableViewer.SelectedRows(0).Index
            Else
                i = -1
            End If

        Catch ex As Exception
            i = -1
        End Try

        If i >= 0 Then

            Try
                ID = CInt(TableViewer.Rows(i).Cells(0).Value)

                Dim x As Integer
                Dim a As Integer


                ' Empty slots are skipped; if any existing monitor already has this ID, nothing
                ' new is opened.
                If Configuration.RuleMonitorForms IsNot Nothing Then

                    For x = 0 To Configuration.RuleMonitorForms.Count - 1
                        If Configuration.RuleMonitorForms(x) IsNot Nothing Then
                            If Configuration.RuleMonitorForms(x).ID = ID Then
                                Exit Sub
                            End If
                        End If

                    Next

                    ' The new form goes into a slot added at index Count, just past the entries
                    ' scanned above.
                    a = Configuration.RuleMonitorForms.Count
                    ReDim Preserve Configuration.RuleMonitorForms(a)

                Else
                    a = 0
                    ReDim Configuration.RuleMonitorForms(a)
                End If

                ' A new window is only created when the chosen slot is empty.
                If Configuration.RuleMonitorForms IsNot Nothing Then
                    If Configuration.RuleMonitorForms(a) Is Nothing Then

                        Configuration.RuleMonitorForms(a) = New RuleMonitor

                        Configuration.RuleMonitorForms(a).ID = ID

                        ' The monitor shows the rule's name, read from the Rule_Name cell of the
                        ' same grid row.
                        Configuration.RuleMonitorForms(a).RuleText.Text = TableViewer.Rows(i).Cells("Rule_Name").Value

                        Configuration.RuleMonitorForms(a).Show()


                    End If
                End If


            Catch ex As Exception

            End Try

        End If


    End Sub


End Class
