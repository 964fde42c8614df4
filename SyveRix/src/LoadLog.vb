' Builds a filtered query over log entries of type Update and hands the result to the LogReplay
' form. Command1_Click turns the date and time pickers, an optional ID range or single object,
' comment text, a numeric parameter test and a geofence choice into a WHERE clause. It passes the
' clause to LoadTheLogQuery, then prunes the shared dtLogQuery table in place before LogReplay
' shows it. FillInLoadLog and BuildFenceListCombo fill the pickers from the shared dtObjects and
' dtFences tables. The check-box handlers keep the ID-range and single-object options mutually
' exclusive.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class LoadLog
	Inherits System.Windows.Forms.Form
    Dim CurrentStep As Integer
    Dim IDfiltering As Boolean
    ''' <summary>
    ''' Filled from the text boxes when the ID range is checked; otherwise set to 0 and 9999, and
    ''' then they add nothing to the query.
    ''' </summary>
    Dim LowerIDfilter, UpperIDfilter As Integer
    ''' <summary>
    ''' Tracks LoadOneCheck; it is refreshed in Load, FillInLoadLog and the check box's own handler.
    ''' </summary>
    Dim OnlyOneID As Boolean
    Dim StopLoading As Boolean = False

    ''' <summary>
    ''' Builds the clause piece by piece, and each piece has its own Try, so a failing piece is
    ''' simply left out. The results are then read back from dtLogQuery.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim DBLoadedRows As Long = 0
        Dim MAXROWS As Long = 0
        Dim StepCount As Integer = 0
        Dim StartDate, EndDate, Clause2, Clause1 As String
        Clause1 = ""
        StartDate = ""
        EndDate = ""
        StopLoading = False
        ' The trimmed, upper-cased text is written back to the box, so the user sees exactly what
        ' is matched.
        CommentFilter.Text = UCase(Trim(CommentFilter.Text))
        LastDotNum = 0
        Update()
        Refresh()

        If LogReplay.Visible Then LogReplay.Hide() 'make sure this is already hidden
        ' Month/day/year with two-digit padding; "D2" leaves a four-digit year whole, so 5 March
        ' 2024 at 9:07 gives "03/05/2024 09:07:00". The date comes from Date1 and the time of day
        ' from TimePicker1.
        StartDate = Date1.Value.Month.ToString("D2") & "/" & Date1.Value.Day.ToString("D2") & "/" & Date1.Value.Year.ToString("D2") & " " & TimePicker1.Value.Hour.ToString("D2") & ":" & TimePicker1.Value.Minute.ToString("D2") & ":" & TimePicker1.Value.Second.ToString("D2")
        EndDate = Date2.Value.Month.ToString("D2") & "/" & Date2.Value.Day.ToString("D2") & "/" & Date2.Value.Year.ToString("D2") & " " & TimePicker2.Value.Hour.ToString("D2") & ":" & TimePicker2.Value.Minute.ToString("D2") & ":" & TimePicker2.Value.Second.ToString("D2")
        Try
            Clause1 = "EntryType " & MyDBinfo.StringEqualOperator & " 'Update' AND  EntryTime BETWEEN " & SQLformatTIMEDATE(StartDate) & " AND " & SQLformatTIMEDATE(EndDate)
        Catch ex As Exception
            ' If formatting the dates throws, the time window is dropped and every Update entry
            ' qualifies.
            Clause1 = "EntryType = 'Update'"
        End Try

        'get the id range, if any
        Try
            ' A checked box has CheckState 1. Val reads leading digits only, so "12abc" gives 12
            ' and non-numeric text gives 0.
            If IsAone(CShort(IDrange.CheckState)) Then
                LowerIDfilter = CInt(Val(LowerID.Text))
                UpperIDfilter = CInt(Val(UpperID.Text))
                Clause1 = Clause1 & " AND ID Between " & LowerIDfilter.ToString & " AND " & UpperIDfilter.ToString
            Else
                LowerIDfilter = 0
                UpperIDfilter = 9999
            End If
        Catch ex As Exception
        End Try

        'comment filter
        Try
            If CommentFilter.Text.Length > 0 Then 'if this is empty, ignore it
                ' Single quotes are doubled so the text stays one SQL literal, e.g. O'NEIL becomes
                ' 'O''NEIL'.
                Clause1 = Clause1 & " AND Comment " & MyDBinfo.StringEqualOperator & " '" & Replace(Trim(CommentFilter.Text), "'", "''") & "'"
            End If
        Catch ex As Exception
        End Try

        Dim ObjectName As String
        Try
            If IsAone(CShort(LoadOneCheck.CheckState)) Then
                If Len(ObjectListCombo.SelectedItem) > 0 Then
                    ' Items read "ID  Name", so the text up to the first space is the ID, e.g. "42
                    ' Truck" gives "42". The "Nothing" placeholder has no space, so it yields an
                    ' empty string that fails IsNumeric and adds no filter.
                    ObjectName = Trim(Strings.Left(CStr(ObjectListCombo.SelectedItem), InStr(CStr(ObjectListCombo.SelectedItem), " ")))
                    If IsNumeric(ObjectName) Then Clause1 = Clause1 & " AND ID = " & ObjectName
                End If
            End If
        Catch ex As Exception
        End Try

        If ParamFilterCheck.Checked Then
            ' The column name and operator come straight from the combo lists. Val then Str
            ' normalises the value, so "55.5 mph" becomes "55.5", giving e.g. "(...) AND ( Speed >
            ' 55.5)".
            Clause2 = " " & ParmNameCombo.SelectedItem.ToString & " " & LogicCombo.SelectedItem.ToString & " " & Trim(Str(Val(ParmValueBox.Text)))
            If Len(Clause1) = 0 Then
                Clause1 = Clause2
            Else
                Clause1 = "(" & Clause1 & ") AND (" & Clause2 & ")"
            End If
        End If

        If Len(Clause1) > 0 Then Clause1 = " WHERE " & Clause1

        Try
            Stattext.Text = "Retrieving records from the log."
            Refresh()
            Update()
            LoadTheLogQuery(Clause1, "Log")
            If Not dtLogQuery Is Nothing Then
                Stattext.Text = "Retrieved " & CStr(dtLogQuery.Rows.Count) & " records."
                Update()

                If dtLogQuery.Rows.Count > 0 Then
                    Try
                        ' Both filters work on dtLogQuery in place, so the count on the next
                        ' status line is the count after filtering. Index 0 of the fence list is
                        ' "None", which is why a real fence needs an index above 0.
                        If RestrictData Then RemoveForeignObjects(dtLogQuery)
                        If FenceNameList.SelectedIndex > 0 And GeoFilterCheck.Checked Then
                            Stattext.Text = "Applying geofence filter: " & FenceNameList.SelectedItem
                            Update()
                            FenceFilterTable(dtLogQuery, CStr(FenceNameList.SelectedItem))
                        End If
                    Catch ex As Exception
                    End Try
                    Stattext.Text = "Retrieved " & dtLogQuery.Rows.Count.ToString & " records from the log."
                    Refresh()
                    Update()
                    ' LogReplay is shown before BuildUpLogView fills it.
                    LogReplay.Show()
                    LogReplay.BuildUpLogView()
                End If
            Else
                Stattext.Text = "No records in this range."
            End If
        Catch ex As Exception
        End Try

        ' This final status replaces any earlier message and reports the filtered row count
        ' whenever a table exists.
        If dtLogQuery Is Nothing Then
            Stattext.Text = "No records found within the range you selected."
        Else
            Stattext.Text = "Retrieved " & dtLogQuery.Rows.Count.ToString & " records from the log."
        End If
        Refresh()
        Update()
    End Sub


    ''' <summary>
    ''' Closes and disposes LogReplay, then this form, and returns focus to frmMain. Any exception
    ''' along the way is swallowed.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Try
            Me.Hide()
            If LogReplay Is Nothing = False Then
                LogReplay.Close()
                LogReplay.Dispose()
            End If
            Me.Close()
            Me.Dispose()

            frmMain.Activate()
        Catch ex As Exception
        End Try

    End Sub

	Private Sub LoadLog_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		Stattext.Text = ""
	End Sub
    ''' <summary>
    ''' Syncs the ID boxes to the check box, resets the range text to 1–9999 and fills
    ''' ObjectListCombo with one "ID  Name" entry per dtObjects row.
    ''' </summary>
    Sub FillInLoadLog()
        Dim ThisDevice As DataRow
        Dim c As Integer
        Stattext.Text = ""
        CurrentStep = 0

        If IDrange.CheckState = CheckState.Checked Then
            LowerID.Enabled = True
            UpperID.Enabled = True
        Else
            LowerID.Enabled = False
            UpperID.Enabled = False
        End If
        ObjectListCombo.Enabled = LoadOneCheck.Checked

        LowerID.Text = "1"
        UpperID.Text = "9999"

        ObjectListCombo.Items.Clear()

        c = 0

        ObjectListCombo.Items.Clear()
        ' With Sorted on, the insert positions do not matter and entries sort as text, so "10  A"
        ' comes before "9  B".
        ObjectListCombo.Sorted = True
        For Each ThisDevice In dtObjects.Rows
            ObjectListCombo.Items.Insert(c, ThisDevice.Item("ID") & "  " & ThisDevice.Item("Name"))
            c = c + 1
        Next
        ' A lone "Nothing" item keeps SelectedIndex = 0 valid when there are no objects.
        If ObjectListCombo.Items.Count = 0 Then
            ObjectListCombo.Items.Insert(0, "Nothing")
            ObjectListCombo.SelectedIndex = 0
            ObjectListCombo.ValueMember = ""
        End If
        ObjectListCombo.Sorted = True
        ObjectListCombo.SelectedIndex = 0
        OnlyOneID = CBool(IsAone(LoadOneCheck.CheckState))
    End Sub

	Private Sub LoadLog_Deactivate(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate

	End Sub

    Private Sub LoadLog_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Key code 27 is Escape. It only hides this form and the help form, while Command2 closes
        ' and disposes them.
        If KeyCode = 27 Then
            HelpForm.Hide()
            Me.Hide()
            frmMain.Activate()
        End If
    End Sub

    ''' <summary>
    ''' FillInLoadLog runs first. Unchecking IDrange then fires its handler, which disables the
    ''' range boxes, and every dependent control ends up disabled until its check box is ticked.
    ''' </summary>
    Private Sub LoadLog_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Stattext.Text = ""
        TimePicker1.Text = "00:00:00"
        TimePicker2.Text = "23:59:59"
        FillInLoadLog()

        IDrange.CheckState = CheckState.Unchecked

        OnlyOneID = IsAone(CShort(LoadOneCheck.CheckState))

        Try
            ParmNameCombo.Items.Clear()
            ' These names are inserted into the SQL as column names, so each must match a column
            ' of the log table.
            ParmNameCombo.Items.Add("Speed")
            ParmNameCombo.Items.Add("Altitude")
            ParmNameCombo.Items.Add("Direction")
            ParmNameCombo.Items.Add("Voltage")
            ParmNameCombo.Items.Add("Inputs")
            ParmNameCombo.Items.Add("RSSI")
            ParmNameCombo.SelectedIndex = 0

            LogicCombo.Items.Clear()
            LogicCombo.Items.Add(">")
            LogicCombo.Items.Add("<")
            LogicCombo.Items.Add("=")
            LogicCombo.Items.Add("<=")
            LogicCombo.Items.Add(">=")
            LogicCombo.SelectedIndex = 0

            ParmValueBox.Text = "0"
        Catch ex As Exception
        End Try

        BuildFenceListCombo()
        ParamFilterCheck.Checked = False
        GeoFilterCheck.Checked = False
        ObjectListCombo.Enabled = False
        ParmNameCombo.Enabled = False
        LogicCombo.Enabled = False
        ParmValueBox.Enabled = False
        FenceNameList.Enabled = False

    End Sub

    ''' <summary>
    ''' Rebuilds the fence list with "None" at index 0 and tries to keep the previous selection by
    ''' index. If the list has changed, that index may now point to a different fence.
    ''' </summary>
    Sub BuildFenceListCombo()
        'first get the value of a currently selected fence name (if any)

        Dim ThisFence As DataRow
        Dim a As Integer = FenceNameList.SelectedIndex  'may be -1
        FenceNameList.Items.Clear()
        FenceNameList.Items.Add("None")
        ' When dtFences is empty, only "None" is added and no selection is made.
        If dtFences.Rows.Count > 0 Then
            For Each ThisFence In dtFences.Rows
                Try
                    If ThisFence.RowState <> DataRowState.Deleted Then
                        ' Option Compare Text makes this match case-insensitive, so a layer named
                        ' "fences" is listed too.
                        If ThisFence.Item("Layer") = "Fences" Then
                            FenceNameList.Items.Add(ThisFence.Item("Name"))
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next ThisFence

            ' An old index of -1 or 0, or one past the new end, falls back to "None".
            If a > 0 And a < FenceNameList.Items.Count Then
                FenceNameList.SelectedIndex = a 'put it back where it was
            Else
                FenceNameList.SelectedIndex = 0 'there is always a none there....
            End If

        Else
            'do nothing here 
        End If


    End Sub


    ''' <summary>
    ''' Turning on the ID range switches off single-object loading, so the two ID filters never
    ''' apply together.
    ''' </summary>
    Private Sub IDrange_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IDrange.CheckStateChanged
        If IsAone(CShort(IDrange.CheckState)) Then
            UpperID.Enabled = True
            LowerID.Enabled = True
            LoadOneCheck.CheckState = CheckState.Unchecked
            ObjectListCombo.Enabled = False
        Else
            UpperID.Enabled = False
            LowerID.Enabled = False
        End If
    End Sub

	''' <summary>
	''' The mirror of the ID-range handler: choosing one object clears the range option.
	''' </summary>
	Private Sub LoadOneCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadOneCheck.CheckStateChanged
		OnlyOneID = IsAone(CShort(LoadOneCheck.CheckState))
		If OnlyOneID Then
            IDrange.CheckState = CheckState.Unchecked
            ObjectListCombo.Enabled = True
        Else
            ObjectListCombo.Enabled = False
        End If

	End Sub

    Private Sub StopLoadingButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The flag is reset to False at the start of each load in Command1_Click.
        StopLoading = True
    End Sub

    Private Sub LoadLog_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

    End Sub

    Private Sub ParamFilterCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParamFilterCheck.CheckedChanged
        ' Name, operator and value are only editable while the parameter filter is on.
        ' Command1_Click reads them only when the box is checked.
        ParmNameCombo.Enabled = ParamFilterCheck.Checked
        LogicCombo.Enabled = ParamFilterCheck.Checked
        ParmValueBox.Enabled = ParamFilterCheck.Checked
    End Sub

    Private Sub GeoFilterCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeoFilterCheck.CheckedChanged
        ' The fence is used only when this box is checked and a fence other than "None" is chosen.
        FenceNameList.Enabled = GeoFilterCheck.Checked
    End Sub
End Class
