Option Compare Text

Imports CrystalDecisions.CrystalReports.Engine
Imports GpsToolsNET

Partial Public Class ReportBuilder
    ''' <summary>
    ''' Background worker that runs the log query so the form can keep repainting its progress bar
    ''' while the query runs. Because the field is declared WithEvents, giving it a new instance
    ''' moves the DoWork and RunWorkerCompleted handlers onto that instance, so StartTableFillThread
    ''' can replace it on every query.
    ''' </summary>
    Public WithEvents BackgroundTableFill As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Highest index of TheReports, not a count: the array is declared with bound 20, so it has 21
    ''' slots (0 to 20), and ReportSelected scans all of them.
    ''' </summary>
    Private Const MAX_REPORTS As Integer = 20
    ''' <summary>
    ''' Cleared by ReportSelected at the start of each run. It is then checked before the data
    ''' source is bound, before sorting, before the viewer is shown, and on every row in
    ''' ComputeUsage, so setting it stops the run at the next check.
    ''' </summary>
    Friend CancelReport As Boolean = False
    ''' <summary>
    ''' Handshake flag between the UI thread and the worker. BuildReportTable clears it and polls
    ''' it, and TableFill_dowork sets it when the query returns or fails. The wait loop ends only
    ''' through this flag or through the timeout.
    ''' </summary>
    Friend TableReady As Boolean = False
    ''' <summary>
    ''' SQL WHERE text handed from BuildReportTable to the worker. It is set before the worker
    ''' starts, so the worker reads a complete value.
    ''' </summary>
    Friend SQLtext As String = ""
    ''' <summary>
    ''' Name of the table the worker should query. An empty value makes the worker skip the query
    ''' and clear dtLogQuery. The worker resets it to empty after each attempt.
    ''' </summary>
    Friend TableToLoad As String = ""
    ''' <summary>
    ''' True from the start of DoWork until RunWorkerCompleted is handled.
    ''' </summary>
    Friend TableThreadRunning As Boolean = False
    ''' <summary>
    ''' Upper limit on the gap between two reports for that gap to be added to idle time in
    ''' ComputeUsage. The comparison uses whole seconds taken from TimeSpan.TotalSeconds.
    ''' </summary>
    Private Const MAX_IDLE_REPORT_RATE As Integer = 120
    ''' <summary>
    ''' Upper limit on the gap between two reports for that gap to be added to moving time, and for
    ''' the distance between them to be added, in ComputeUsage.
    ''' </summary>
    Private Const MAX_MOVING_REPORT_RATE As Integer = 120

    ''' <summary>
    ''' One entry in the report menu. It ties the title shown to the user to the .rpt file to load,
    ''' the data table to bind, and the filters the form may offer for that report.
    ''' </summary>
    Public Structure ReportSettings
        Public ReportTitle As String
        ''' <summary>
        ''' Selects the branch in ReportSelected that binds data and chooses the date field used in
        ''' the Crystal formula, e.g. "dtLogQuery" leads to {Log.EntryTime} and to a background SQL
        ''' query.
        ''' </summary>
        Public ReportDataTable As String
        ''' <summary>
        ''' Table name used in the Crystal formulas ({TableName.Field}). It is also the default SQL
        ''' source when TableListCombo is left on its first item.
        ''' ReportSelection_SelectedIndexChanged switches which panels are shown on this value.
        ''' </summary>
        Public TableName As String
        Public CrystalReportName As String
        ''' <summary>
        ''' Crystal record selection formula that every other filter is ANDed onto. Empty means the
        ''' report starts unfiltered.
        ''' </summary>
        Public DataFilter As String
        Public PageWidth As Single
        ''' <summary>
        ''' Field of the first database table that replaces each named group sort field when the
        ''' report is built.
        ''' </summary>
        Public SortField As String
        Public IDfield As String
        Public CanDateFilter As Boolean
        Public CanSQLGroupFilter As Boolean
        Public FenceFilter As String
        Public OKtoFenceFilter As Boolean
        Public OKtoParmFilter As Boolean
        Public CanReplay As Boolean
        ''' <summary>
        ''' "DAY", "WEEK", "MONTH" or empty. ComputeUsage buckets log rows by this value, and any
        ''' other value is treated like a day.
        ''' </summary>
        Public Period As String
        ''' <summary>
        ''' Declared as String, so the Boolean values assigned in ReportBuilder_Load are stored as
        ''' the text "True" or "False". They are converted back to Boolean when IntervalBox.Enabled
        ''' is set from them.
        ''' </summary>
        Public CanIntervalFilter As String

    End Structure
    ''' <summary>
    ''' Menu table filled in ReportBuilder_Load. Only slots with a non-empty CrystalReportName are
    ''' listed in ReportSelection, and their order must match the list order, because the selection
    ''' handler maps list item k to slot k-1.
    ''' </summary>
    Private TheReports(MAX_REPORTS) As ReportSettings

    ''' <summary>
    ''' Rebuilds the fence list each time the form is activated, so fences added while the form was
    ''' hidden show up. BuildFenceListCombo keeps the user's previous choice if it is still in
    ''' range.
    ''' </summary>
    Private Sub ReportBuilder_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        BuildFenceListCombo()
    End Sub

    ''' <summary>
    ''' Starts a fresh worker for each query and reports whether RunWorkerAsync accepted it.
    ''' BuildReportTable ignores the result and relies on TableReady and its own timeout instead.
    ''' </summary>
    Public Function StartTableFillThread() As Boolean
        Try
            ' A new instance is used each time, so a worker still busy from an earlier, cancelled
            ' run cannot make RunWorkerAsync throw on this one.
            BackgroundTableFill = New System.ComponentModel.BackgroundWorker
            BackgroundTableFill.WorkerSupportsCancellation = True
            BackgroundTableFill.RunWorkerAsync()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only requests cancellation. The query inside DoWork does not check CancellationPending, so
    ''' the call running in LogQuery still runs to its end.
    ''' </summary>
    Public Sub KillTableFillThread()
        Try
            If BackgroundTableFill.IsBusy Then
                BackgroundTableFill.CancelAsync()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. It loads the table named in TableToLoad with the WHERE text in
    ''' SQLtext, then sets TableReady so the polling loop in BuildReportTable can continue. It
    ''' touches no controls.
    ''' </summary>
    Public Sub TableFill_dowork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundTableFill.DoWork
        TableThreadRunning = True
        ' Cleared here as well as in BuildReportTable, so a TableReady left over from the previous
        ' run cannot end the new wait early.
        TableReady = False
        Try
            If TableToLoad.Length > 0 And TableReady = False Then
                Dim dt1, dt2 As DateTime
                Dim IntervalLength As TimeSpan
                Try
                    If SQLhandler.ParseQSLdates(SQLtext, dt1, dt2) Then
                        Try
                            IntervalLength = DateTime.Parse(dt2).Subtract(DateTime.Parse(dt1))

                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception

                End Try
                ' Results are ordered by EntryTime ascending, and the row count is capped at
                ' MAX_LOG_RECORDS. ReportSelected compares the returned count against the same cap
                ' to warn that the result was truncated, and ComputeUsage measures gaps between
                ' consecutive rows, so it depends on this ordering.
                DataBases.LogQuery(SQLtext, " ORDER BY EntryTime ASC", TableToLoad, Configuration.MAX_LOG_RECORDS)
                ' Setting TableReady here, rather than only in RunWorkerCompleted, is what
                ' releases the wait. RunWorkerCompleted is marshalled to the form's thread, which
                ' stays busy in BuildReportTable's loop until the flag turns True.
                TableReady = True
                TableToLoad = ""
            Else
                ' With no table requested, dtLogQuery is left as Nothing, so callers see no data
                ' and the replay button stays disabled.
                dtLogQuery = Nothing
            End If
        Catch ex As Exception
            ' On failure the flag is still raised, so the UI loop stops waiting at once instead of
            ' running until the 900-second timeout.
            TableReady = True
            TableToLoad = ""
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the form's thread once BuildReportTable has returned. It marks the worker idle and
    ''' repeats TableReady = True for the cancelled or faulted case.
    ''' </summary>
    Public Sub Progress_doneworking(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundTableFill.RunWorkerCompleted
        TableReady = True
        TableThreadRunning = False
    End Sub


    ''' <summary>
    ''' Refills FenceNameList with "None" followed by the Name of every non-deleted dtFences row
    ''' whose Layer is "Fences". Index 0 therefore means "no fence", and ReportSelected applies
    ''' FenceFilterTable only when the selected index is above 0.
    ''' </summary>
    Public Sub BuildFenceListCombo()
        Dim Drow As DataRow
        Dim CurrentFenceSelection As Integer
        Dim B As Boolean
        ' The index is captured before Clear, because clearing the items resets the selection.
        CurrentFenceSelection = FenceNameList.SelectedIndex
        FenceNameList.Items.Clear()
        FenceNameList.Items.Add("None")
        If dtFences.Rows.Count > 0 Then
            For Each Drow In dtFences.Rows
                Try
                    If Drow.RowState <> DataRowState.Deleted Then
                        ' Under Option Compare Text this test ignores case. A row whose Layer
                        ' cannot be compared or converted throws, and only that row is skipped.
                        B = (Drow("Layer") = "Fences")
                        If B Then FenceNameList.Items.Add(Drow("Name"))
                    End If
                Catch ex As Exception

                End Try

            Next
            ' The old choice is restored only if it was a real fence (index > 0) and the rebuilt
            ' list is still long enough. Otherwise the list falls back to "None". When dtFences is
            ' empty, no index is set at all.
            If CurrentFenceSelection > 0 And CurrentFenceSelection < FenceNameList.Items.Count Then
                FenceNameList.SelectedIndex = CurrentFenceSelection
            Else
                FenceNameList.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the report menu and all filter controls, then leaves every optional filter off and
    ''' disabled. Each filter is switched on later by its own check box or by
    ''' ReportSelection_SelectedIndexChanged.
    ''' </summary>
    Private Sub ReportBuilder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim MaxReportSelectionItems As Integer = 0
        Try
            ' MaxReportSelectionItems serves as the slot index while the table is filled. Each
            ' block writes one slot and then advances it, so the order of the blocks is the order
            ' of the menu.
            TheReports(MaxReportSelectionItems).ReportTitle = "List All " & Configuration.ObjectTypeText & " - Summary"
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtObjects"
            TheReports(MaxReportSelectionItems).TableName = "ObjectData"
            TheReports(MaxReportSelectionItems).DataFilter = ""
            TheReports(MaxReportSelectionItems).CrystalReportName = "crTrackedObjects.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 8.5
            TheReports(MaxReportSelectionItems).SortField = "ID"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = False
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = False
            TheReports(MaxReportSelectionItems).CanReplay = False
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = True
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            ' Every block sets all fields explicitly, because a Structure slot keeps whatever
            ' values a previous Load left in it.
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "List " & Configuration.ObjectTypeText
            ' Adds a plural "s" only when the configured type text does not already end in s (case
            ' ignored). For example, "Vehicle" gives "List Vehicles with Alerts" and "Assets"
            ' gives "List Assets with Alerts".
            If Strings.Right(TheReports(MaxReportSelectionItems).ReportTitle, 1).ToUpperInvariant <> "S" Then
                TheReports(MaxReportSelectionItems).ReportTitle = TheReports(MaxReportSelectionItems).ReportTitle & "s with Alerts"
            Else
                TheReports(MaxReportSelectionItems).ReportTitle = TheReports(MaxReportSelectionItems).ReportTitle & " with Alerts"
            End If
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtAlerts"
            TheReports(MaxReportSelectionItems).TableName = "AlertingObjects"
            ' Crystal formula syntax, not SQL. It becomes the Crystal record selection formula,
            ' and the other Crystal conditions are ANDed onto it.
            TheReports(MaxReportSelectionItems).DataFilter = "{AlertingObjects.ActiveAlert} = True"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crActiveAlerts.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 8.5
            TheReports(MaxReportSelectionItems).SortField = "InitialTime"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = False
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = False
            TheReports(MaxReportSelectionItems).OKtoParmFilter = False
            TheReports(MaxReportSelectionItems).CanReplay = False
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "List All " & Configuration.ObjectTypeText
            If Strings.Right(TheReports(MaxReportSelectionItems).ReportTitle, 1).ToUpperInvariant <> "S" Then
                TheReports(MaxReportSelectionItems).ReportTitle = TheReports(MaxReportSelectionItems).ReportTitle & "s - Detail"
            Else
                TheReports(MaxReportSelectionItems).ReportTitle = TheReports(MaxReportSelectionItems).ReportTitle & " - Detail"
            End If
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtObjects"
            TheReports(MaxReportSelectionItems).TableName = "ObjectData"
            TheReports(MaxReportSelectionItems).DataFilter = ""
            TheReports(MaxReportSelectionItems).CrystalReportName = "crTrackedObjectsDetail.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 8.5
            TheReports(MaxReportSelectionItems).SortField = "ID"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = False
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = False
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = True
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "List Log Table Entries"
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtLogQuery"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = ""
            TheReports(MaxReportSelectionItems).CrystalReportName = "crLogReport1.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "EntryTime"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = True
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Lat/Lon Reports from Log Table"
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtLogQuery"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = ""
            TheReports(MaxReportSelectionItems).CrystalReportName = "crLogReport2.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "EntryTime"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = True
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Alert Summary Report from Log Table"
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtLogQuery"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            ' Keeps only alert entries, inside Crystal. The SQL query built in ReportSelected does
            ' not include this condition, so the background query still returns every entry type
            ' within the other limits.
            TheReports(MaxReportSelectionItems).DataFilter = "{log.EntryType} = 'AlertSet' OR {log.EntryType} = 'AlertCleared' OR {log.EntryType} = 'AlertNotice'"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crLogReport3.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "EntryTime"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Alert Detail Report from the Log Table"
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtLogQuery"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = "{log.EntryType} = 'AlertSet' OR {log.EntryType} = 'AlertCleared' OR {log.EntryType} = 'AlertNotice'"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crLogReport4.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "EntryTime"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Alert Log Report by " & Configuration.ObjectTypeText
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtLogQuery"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = "{log.EntryType} = 'AlertSet' OR {log.EntryType} = 'AlertCleared' OR {log.EntryType} = 'AlertNotice'"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crAlertLogReport1.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "ID"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = False
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            ' The three usage reports bind dtUsage. Their Period value (DAY, WEEK, MONTH) tells
            ' ComputeUsage how to bucket the log rows, and the weekly and monthly entries share
            ' one .rpt file.
            TheReports(MaxReportSelectionItems).ReportTitle = "Daily " & Configuration.ObjectTypeText & " Usage Report."
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtUsage"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = "{log.EntryType} = 'AlertSet' OR {log.EntryType} = 'AlertCleared'"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crUsageRpt1.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "ID"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            ' ComputeUsage upper-cases this value before matching it, so the case here does not
            ' matter.
            TheReports(MaxReportSelectionItems).Period = "DAY"
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Weekly " & Configuration.ObjectTypeText & " Usage Report."
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtUsage"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = "{log.EntryType} = 'AlertSet' OR {log.EntryType} = 'AlertCleared'"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crUsageRpt2.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "ID"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = "WEEK"
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Monthly " & Configuration.ObjectTypeText & " Usage Report."
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtUsage"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = "{log.EntryType} = 'AlertSet' OR {log.EntryType} = 'AlertCleared'"
            TheReports(MaxReportSelectionItems).CrystalReportName = "crUsageRpt2.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "ID"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = "MONTH"
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = False
            MaxReportSelectionItems += 1
            TheReports(MaxReportSelectionItems).ReportTitle = "Plot Parameters from Log Data "
            TheReports(MaxReportSelectionItems).ReportDataTable = "dtLogQuery"
            TheReports(MaxReportSelectionItems).TableName = "Log"
            TheReports(MaxReportSelectionItems).DataFilter = ""
            TheReports(MaxReportSelectionItems).CrystalReportName = "crLogGraphReport1.rpt"
            TheReports(MaxReportSelectionItems).PageWidth = 11
            TheReports(MaxReportSelectionItems).SortField = "EntryTime"
            TheReports(MaxReportSelectionItems).IDfield = "ID"
            TheReports(MaxReportSelectionItems).CanDateFilter = True
            TheReports(MaxReportSelectionItems).FenceFilter = ""
            TheReports(MaxReportSelectionItems).OKtoFenceFilter = True
            TheReports(MaxReportSelectionItems).OKtoParmFilter = True
            TheReports(MaxReportSelectionItems).CanReplay = True
            TheReports(MaxReportSelectionItems).Period = ""
            TheReports(MaxReportSelectionItems).CanSQLGroupFilter = False
            TheReports(MaxReportSelectionItems).CanIntervalFilter = True

            ' Item 0 is a placeholder. Each real title then follows in array order, so list index
            ' k corresponds to TheReports(k-1), which is the mapping both
            ' ReportSelection_SelectedIndexChanged and ReportSelected depend on.
            ReportSelection.Items.Add("Choose a report...")
            For Each zReport As ReportSettings In TheReports
                If Len(zReport.CrystalReportName) > 0 Then ReportSelection.Items.Add(zReport.ReportTitle)
            Next
            Try
                ParmNameCombo.Items.Clear()
                ParmNameCombo.Items.Add("Speed")
                ParmNameCombo.Items.Add("Altitude")
                ParmNameCombo.Items.Add("Direction")
                ParmNameCombo.Items.Add("Voltage")
                ParmNameCombo.Items.Add("RSSI")
                ParmNameCombo.SelectedIndex = 0

                LogicCombo.Items.Clear()
                LogicCombo.Items.Add(">")
                LogicCombo.Items.Add("<")
                LogicCombo.Items.Add(">=")
                LogicCombo.Items.Add("<=")
                LogicCombo.Items.Add("=")
                LogicCombo.SelectedIndex = 0
                ParmValueBox.Text = "0"
            Catch ex As Exception
            End Try
            BuildFenceListCombo()
            UserGroupCombo.Items.Clear()
            UserGroupCombo.Items.Add("Everyone")
            For Each Ugroup As Configuration.UserGroup In Configuration.TheUserGroups
                ' Skips empty or missing names, the built-in "Everyone" entry that is already at
                ' index 0, and names already listed (FindStringExact), so each group appears once.
                If Ugroup.GroupName <> "" And Ugroup.GroupName IsNot Nothing And Ugroup.GroupName <> "Everyone" And UserGroupCombo.FindStringExact(Ugroup.GroupName) < 0 Then
                    UserGroupCombo.Items.Add(Ugroup.GroupName)
                End If
            Next
            UserGroupCombo.SelectedIndex = 0
            GroupFilterCheck.Checked = False
            UserGroupCombo.Enabled = False
            ReportSelection.SelectedIndex = 0
            ' By this point MaxReportSelectionItems holds the index of the last filled slot, 12.
            ' That index sets the drop-down height.
            ReportSelection.MaxDropDownItems = MaxReportSelectionItems
            AscendingButton.Checked = True
            AllIDButton.Checked = True
            ReportID1.Text = "1"
            ReportID2.Text = "9999"
            ' Both pickers start on today, but they stay disabled until DateFilterCheck is ticked,
            ' and ReportSelected reads them only when that box is checked.
            Date1.Value = Today
            Date2.Value = Today
            DateFilterCheck.Checked = False
            Date1.Enabled = False
            Date2.Enabled = False
            TimePicker1.Enabled = False
            TimePicker2.Enabled = False
            ParamFilterCheck.Checked = False
            ParmNameCombo.Enabled = False
            LogicCombo.Enabled = False
            ParmValueBox.Enabled = False
            FenceNameList.Enabled = False
            ReplayButton.Enabled = False

            ' The input tree is built with check boxes. It stays hidden and disabled until a log
            ' report is chosen and InputFiltering is ticked, which BuildInputFilterSQL requires
            ' before it turns the ticks into SQL.
            Sub1.LoadInputTree(InputTreeView)
            InputTreeView.CheckBoxes = True
            InputFilterGroup.Enabled = False
            InputFiltering.Checked = False
            InputTreeView.Visible = False
            InputTreeView.Enabled = False

            ' Whole-number choices passed unchanged to TimeFilterTable. The selection handler
            ' later picks index 3, which is 30. The first choice, 1, applies no filtering, because
            ' ReportSelected skips values that are not above 1.
            MinReportInterval.Items.Clear()
            MinReportInterval.Items.Add(1)
            MinReportInterval.Items.Add(5)
            MinReportInterval.Items.Add(10)
            MinReportInterval.Items.Add(30)
            MinReportInterval.Items.Add(60)
            MinReportInterval.Items.Add(120)
            MinReportInterval.Items.Add(300)
            MinReportInterval.Items.Add(600)
            MinReportInterval.Items.Add(900)
            MinReportInterval.Items.Add(1800)
            MinReportInterval.Items.Add(3600)
            MinReportInterval.Items.Add(7200)
            MinReportInterval.Items.Add(43200)
            MinReportInterval.Items.Add(86400)

            IntervalFilteringCheckBox.Checked = False
            IntervalBox.Enabled = False
            MinReportInterval.Enabled = False

        Catch ex As Exception
        End Try

        Dim sDriveLetter As String
        Try
            If Configuration.ReportDirectory.Length > 0 Then sDriveLetter = Strings.Left(Configuration.ReportDirectory, 1) & ":\"
            ' Starting with no query result keeps the replay button disabled until a log report
            ' has actually fetched rows.
            dtLogQuery = Nothing

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Builds and shows the chosen report. Two filters are assembled side by side from the same
    ''' controls: a Crystal record selection formula in SelectionFilterText ({Table.Field} syntax),
    ''' and an SQL WHERE clause in ReportDateFilter that only the log and usage reports send to the
    ''' background query. The data is then bound by ReportDataTable, post-filtered in memory for
    ''' fences, groups and intervals, sorted, and handed to the Reporting viewer.
    ''' </summary>
    Private Sub ReportSelected()
        Dim ThisReportNumber As Integer = -1
        Dim SelectionFilterText As String = ""
        Dim sParseText As String = ""
        Dim T3 As String = ""
        Dim dFilterText As String = ""
        Dim SFilterText As String ' text for sql filter
        Dim S As String
        Dim FFilter As String = ""
        Dim IDfilter As String = ""
        Dim pFilter As String = ""
        Dim dRangeText As String = ""
        Dim Ftext1 As String = ""
        Dim Dtext1 As String = ""
        Dim d1 As String = ""
        Dim d2 As String = ""
        Dim Sorter As String = ""
        Dim ReportDateFilter As String = ""
        Dim ReportOK As Boolean = True
        Dim ItemToUse As String
        Dim Q As Integer
        Dim ReportTableLength As Long
        '  prepare for sorted listing
        Dim CrSortFields As SortFields
        Dim CrSortField As SortField
        Dim Apath As String
        ProgressBox.Visible = False

        Try

            ' Matches on the displayed title. Under Option Compare Text the match ignores case, so
            ' two entries whose titles differ only in case would resolve to the first one.
            For Q = 0 To MAX_REPORTS
                If TheReports(Q).ReportTitle = ReportSelection.SelectedItem Then
                    ThisReportNumber = Q
                    Exit For
                End If
            Next
            If ThisReportNumber < 0 Then Exit Sub 'selection not yet made

            ProgressBox.Visible = True
            CancelReport = False
            ProgressText.Text = "Creating Report"
            ' Index 0 of TableListCombo stands for the report's own TableName. Any later item
            ' names another table and overrides it.
            If TableListCombo.SelectedIndex > 0 Then
                ItemToUse = TableListCombo.SelectedItem
            Else
                ItemToUse = TheReports(ThisReportNumber).TableName
            End If

        Catch ex As Exception
            Q = 0
            EventLogger.WriteLogEntry("Report Builder Error 03: " & ex.ToString)
        End Try


        Try
            ' ReportDirectory is joined to the file name without a separator, so it must already
            ' end with a path separator.
            Apath = Configuration.ReportDirectory & TheReports(ThisReportNumber).CrystalReportName

            dRangeText = ""

            If Sub1.FileExists(Apath) Then

                Try
                    Report1 = New ReportDocument
                    ' OpenReportByTempCopy opens a temporary copy of the .rpt file rather than the
                    ' file itself.
                    Report1.Load(Apath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 53: Report " & Apath & "  Error:" & ex.ToString)
                    ProgressBox.Visible = True
                    Exit Sub
                End Try

                ' Picks the date field used by the Crystal date condition for each data source.
                ' Unknown sources fall back to an AlertingObjects field.
                Select Case TheReports(ThisReportNumber).ReportDataTable
                    Case "dtObjects"
                        sParseText = "{ObjectData.LastUpdateTime}"
                    Case "dtLogQuery"
                        sParseText = "{Log.EntryTime}"
                    Case "dtRules"
                        sParseText = ""
                    Case "dtAlerts"
                        sParseText = "{AlertingObjects.InitialTime}"
                    Case "dtUsage"
                        sParseText = "{Log.EntryTime}"
                    Case Else
                        sParseText = "{AlertingObjects.EntryTime}"
                End Select
                Try
                    SelectionFilterText = TheReports(ThisReportNumber).DataFilter
                    If DateFilterCheck.Checked And TheReports(ThisReportNumber).CanDateFilter Then
                        ' Builds a date string in MM/dd/yyyy HH:mm:ss order from the date picker
                        ' and the time picker. D2 pads a month of 3 to "03", and the year keeps
                        ' all four digits.
                        d1 = Date1.Value.Month.ToString("D2") & "/" & Date1.Value.Day.ToString("D2") & "/" & Date1.Value.Year.ToString("D2") & " " & TimePicker1.Value.Hour.ToString("D2") & ":" & TimePicker1.Value.Minute.ToString("D2") & ":" & TimePicker1.Value.Second.ToString("D2")
                        d2 = Date2.Value.Month.ToString("D2") & "/" & Date2.Value.Day.ToString("D2") & "/" & Date2.Value.Year.ToString("D2") & " " & TimePicker2.Value.Hour.ToString("D2") & ":" & TimePicker2.Value.Minute.ToString("D2") & ":" & TimePicker2.Value.Second.ToString("D2")
                        ' Gives a Crystal range such as {Log.EntryTime} In #d1 # To #d2#. When
                        ' DataFilter is empty it becomes the whole formula; otherwise it is ANDed
                        ' on.
                        FFilter = sParseText & " In #" & d1 & " # To #" & d2 & "#"
                        dRangeText = dRangeText & "Date Range: " & d1.ToString & " to " & d2.ToString
                        If Len(SelectionFilterText) = 0 Then
                            SelectionFilterText = FFilter
                        Else
                            SelectionFilterText = SelectionFilterText & " AND " & FFilter
                        End If
                        Try
                            ' The same range in SQL form, always on EntryTime. It is only sent to
                            ' the database by the dtLogQuery and dtUsage branches below.
                            ReportDateFilter = "(EntryTime BETWEEN " & SQLhandler.SQLformatTIMEDATE(d1) & " AND " & SQLhandler.SQLformatTIMEDATE(d2) & ")"
                        Catch ex As Exception
                            ReportDateFilter = ""
                            EventLogger.WriteLogEntry("Report Builder Error 04: " & ex.ToString)
                        End Try
                    End If


                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 21: " & ex.ToString)
                End Try
                Try

                    If AllIDButton.Checked = False Then
                        ' With ReportID1 "1", ReportID2 "9999" and table Log, this builds
                        ' "{Log.ID} >= 1 AND {Log.ID} <= 9999". The key-press handler keeps both
                        ' boxes to digits, so the text can be placed into the formula as-is.
                        IDfilter = "{" & TheReports(ThisReportNumber).TableName & "." & TheReports(ThisReportNumber).IDfield & "} >= " & ReportID1.Text & " AND {" & TheReports(ThisReportNumber).TableName & "." & TheReports(ThisReportNumber).IDfield & "} <= " & ReportID2.Text
                        dRangeText = dRangeText & vbCrLf & "ID Range: " & ReportID1.Text & " to " & ReportID2.Text
                        If Len(SelectionFilterText) = 0 Then
                            SelectionFilterText = IDfilter
                        Else
                            SelectionFilterText = "(" & SelectionFilterText & ") AND " & IDfilter
                        End If
                        ' The SQL version goes through Val, so an empty box becomes 0. The result
                        ' is " ID >= 1 AND ID <= 9999", which is ANDed onto the date clause.
                        sParseText = " " & TheReports(ThisReportNumber).IDfield & " >= " & Val(ReportID1.Text) & " AND " & TheReports(ThisReportNumber).IDfield & " <= " & Val(ReportID2.Text)
                        If Len(ReportDateFilter) = 0 Then
                            ReportDateFilter = sParseText
                        Else
                            ReportDateFilter = "(" & ReportDateFilter & ") AND (" & sParseText & ")"
                        End If
                    End If
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 22: Report " & Apath & ex.ToString)
                End Try
                Try
                    If GroupFilterCheck.Checked And TheReports(ThisReportNumber).CanSQLGroupFilter Then
                        ' The group name is placed between single quotes in both the Crystal
                        ' formula and the SQL clause. This branch runs only for reports flagged
                        ' CanSQLGroupFilter.
                        sParseText = "{" & TheReports(ThisReportNumber).TableName & ".UserGroup}" & " = '" & UserGroupCombo.SelectedItem & "'"
                        dRangeText = dRangeText & vbCrLf & "User Group: " & UserGroupCombo.SelectedItem

                        If Len(SelectionFilterText) = 0 Then
                            SelectionFilterText = sParseText
                        Else
                            SelectionFilterText = "(" & SelectionFilterText & ") AND " & sParseText
                        End If
                        sParseText = " UserGroup = '" & UserGroupCombo.SelectedItem & "'"
                        If Len(ReportDateFilter) = 0 Then
                            ReportDateFilter = sParseText
                        Else
                            ReportDateFilter = "(" & ReportDateFilter & ") AND (" & sParseText & ")"
                        End If
                    End If
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 23: Report " & Apath & "  Error: " & ex.ToString)
                End Try
                Try
                    ' Input filtering affects only the SQL clause. No Crystal condition is added,
                    ' and the description returned through IFT goes into the report comments.
                    If InputFiltering.Checked And InputFiltering.Enabled Then
                        Dim IFT As String = ""
                        Dim TextFor As String
                        ' build the bit wise input filters for both state and alarm
                        TextFor = BuildInputFilterSQL(InputTreeView, IFT)
                        If TextFor.Length > 0 Then
                            If ReportDateFilter.Length > 0 Then
                                ReportDateFilter = ReportDateFilter & " AND " & TextFor
                            Else
                                ReportDateFilter = TextFor
                            End If
                            dRangeText = dRangeText & vbCrLf & "Input state: " & IFT
                        End If
                    End If
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 24: " & ex.ToString)
                End Try

                Try
                    ' Applied only when the box holds a numeric value. The chosen column name and
                    ' operator are placed in both filters, e.g. " Speed > 0" in SQL and
                    ' "{Log.Speed} > 0" in Crystal.
                    If ParamFilterCheck.Checked And TheReports(ThisReportNumber).OKtoParmFilter And (ParmValueBox.Text.Length > 0) And IsNumeric(ParmValueBox.Text) Then
                        S = " " & ParmNameCombo.SelectedItem.ToString & " " & LogicCombo.SelectedItem.ToString & " " & ParmValueBox.Text
                        sParseText = "{" & TheReports(ThisReportNumber).TableName & "." & ParmNameCombo.SelectedItem.ToString & "} " & LogicCombo.SelectedItem.ToString & " " & ParmValueBox.Text

                        If Len(ReportDateFilter) = 0 Then
                            ReportDateFilter = S
                        Else
                            ReportDateFilter = "(" & ReportDateFilter & ") AND (" & S & ")"
                        End If

                        If Len(SelectionFilterText) = 0 Then
                            SelectionFilterText = sParseText
                        Else
                            SelectionFilterText = "(" & SelectionFilterText & ") AND (" & sParseText & ")"
                        End If
                        dRangeText = dRangeText & vbCrLf & "Parameter Filtered: " & ParmNameCombo.SelectedItem.ToString & " " & LogicCombo.SelectedItem.ToString & " " & ParmValueBox.Text
                    End If

                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 03: " & ex.ToString)
                    S = ""
                End Try

                Try
                    ' The WHERE keyword is added once, here, after every condition has been
                    ' joined, so the earlier steps can combine the parts without tracking which
                    ' one came first.
                    If Len(ReportDateFilter) > 0 Then ReportDateFilter = " WHERE " & ReportDateFilter
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 25: " & ex.ToString)
                End Try

                Try
                    ' Checked before any data is fetched or bound, so a cancel at this point skips
                    ' the slowest work.
                    If CancelReport Then Exit Sub
                    Select Case TheReports(ThisReportNumber).ReportDataTable
                        Case "dtObjects"
                            ' Object reports bind in-memory tables straight to the named Crystal
                            ' tables. For these reports the SQL clause built above is not used,
                            ' and only the Crystal formula filters the rows.
                            Report1.Database.Tables.Item("ObjectData").SetDataSource(dtObjects)
                            Report1.Database.Tables.Item("LocationInfo").SetDataSource(dtLocation)
                            ReportTableLength = dtObjects.Rows.Count
                        Case "dtLogQuery"
                            ' Blocks, while keeping the progress bar moving, until the background
                            ' query finishes or times out. The return text is kept in FFilter.
                            FFilter = BuildReportTable(ItemToUse, ReportDateFilter)
                            ReportTableLength = dtLogQuery.Rows.Count

                            ' Removes rows the current user may not see before any other in-memory
                            ' filtering is applied.
                            If Configuration.RestrictData Then
                                ProgressText.Text = "Applying User Group Filter"
                                Sub1.RemoveForeignObjects(dtLogQuery)
                            End If
                            ' A count equal to the cap means the query was probably truncated by
                            ' LogQuery's record limit.
                            If ReportTableLength >= Configuration.MAX_LOG_RECORDS Then MsgBox("Warning. Too many records in log query. Report is limited to " & Configuration.MAX_LOG_RECORDS.ToString & " records." & vbCrLf & "Limit your report selection criteria.")
                            ' Fence filtering runs in memory after the query, and only when a real
                            ' fence (index > 0) is chosen and the fence controls are enabled.
                            If FenceNameList.SelectedIndex > 0 And GeoFilterCheck.Checked And FenceNameList.Enabled Then
                                FenceFilterTable(dtLogQuery, FenceNameList.SelectedItem)
                                ' The table name is set back to "Log" after each in-memory filter,
                                ' because the Crystal report binds to a table of that name.
                                dtLogQuery.TableName = "Log"
                                dRangeText = dRangeText & vbCrLf & "Inside Geofence: " & FenceNameList.SelectedItem.ToString
                            End If
                            If GroupFilterCheck.Checked And UserGroupCombo.Enabled Then
                                GroupFilterTable(dtLogQuery, UserGroupCombo.SelectedItem)
                                dtLogQuery.TableName = "Log"
                                dRangeText = dRangeText & vbCrLf & "User Group: " & UserGroupCombo.SelectedItem.ToString
                            End If
                            ' Reduces the table by TimeFilterTable on EntryTime. Any error from
                            ' the interval text is swallowed, and the table is then left
                            ' unthinned.
                            If IntervalFilteringCheckBox.Checked And IntervalFilteringCheckBox.Enabled Then
                                Try
                                    Dim MinInterval As Integer = Sub1.GetThisInt(MinReportInterval.Text)
                                    If MinInterval > 1 Then MapRoutines.TimeFilterTable(dtLogQuery, MinInterval, "EntryTime")
                                Catch ex As Exception

                                End Try
                            End If

                            ' Adds any dtLog column missing from the query result, so every field
                            ' the report file refers to exists when the table is bound.
                            MatchSchema(dtLog, dtLogQuery)
                            Report1.SetDataSource(dtLogQuery)

                        Case "dtUsage"
                            ' Same fetch and filtering as the log branch. The filtered rows are
                            ' then summarised by ComputeUsage into a dtUsage table, and that table
                            ' is what gets bound.
                            FFilter = BuildReportTable(ItemToUse, ReportDateFilter)
                            If dtLogQuery IsNot Nothing Then
                                ReportTableLength = dtLogQuery.Rows.Count
                                If ReportTableLength >= Configuration.MAX_LOG_RECORDS Then MsgBox("Warning. Too many records in log query. Report is limited to " & Configuration.MAX_LOG_RECORDS.ToString & " records." & vbCrLf & "Limit your report selection criteria.")

                                ' apply group filters if neccessary
                                If Configuration.RestrictData Then
                                    ProgressText.Text = "Applying User Group Filter"
                                    Sub1.RemoveForeignObjects(dtLogQuery)
                                End If

                                If FenceNameList.SelectedIndex > 0 And GeoFilterCheck.Checked And FenceNameList.Enabled Then
                                    FenceFilterTable(dtLogQuery, FenceNameList.SelectedItem)
                                    dtLogQuery.TableName = "Log"
                                    dRangeText = dRangeText & vbCrLf & "Inside Geofence: " & FenceNameList.SelectedItem.ToString
                                End If
                                If GroupFilterCheck.Checked And UserGroupCombo.Enabled Then
                                    GroupFilterTable(dtLogQuery, UserGroupCombo.SelectedItem)
                                    dtLogQuery.TableName = "Log"
                                    dRangeText = dRangeText & vbCrLf & "User Group: " & UserGroupCombo.SelectedItem.ToString
                                End If

                                MatchSchema(dtLog, dtLogQuery)
                                ' EntryNum is set as the primary key because ComputeUsage finds
                                ' existing period rows with Rows.Find on it, and that call needs a
                                ' key on the table.
                                Dim pk(1) As DataColumn
                                Dim dtUse As DataTable
                                dtUse = New dsReporting.dtUsageDataTable
                                pk(0) = dtUse.Columns("EntryNum")
                                dtUse.PrimaryKey = pk
                                dtUse.Rows.Clear()
                                ProgressText.Text = "Computing statistics. "
                                ' dtUse is passed ByRef. ComputeUsage replaces it with a new,
                                ' sorted table, so the SetDataSource call below receives the
                                ' computed rows.
                                ComputeUsage(dtLogQuery, dtUse, TheReports(ThisReportNumber).Period)
                                Report1.SetDataSource(dtUse)
                                ' Clearing the formula means no Crystal-side condition is applied
                                ' to the computed rows, including this report's DataFilter. Only
                                ' the SQL clause and the in-memory filters shaped ComputeUsage's
                                ' input.
                                SelectionFilterText = ""
                                Try
                                    ' Fills the report's UnitsText object to match the Metric
                                    ' setting. If the report has no object of that name,
                                    ' SetCrystalText does nothing.
                                    If Configuration.Metric Then
                                        SetCrystalText(Report1, "UnitsText", "Units: km and meters")
                                    Else
                                        SetCrystalText(Report1, "UnitsText", "Units: miles and feet")
                                    End If
                                Catch ex As Exception
                                    EventLogger.WriteLogEntry("Report Builder Error 07: " & ex.ToString)
                                End Try
                            Else
                                ReportOK = False
                                T3 = T3 & " No data retrieved for this report. Possible network problem or missing log table." & FFilter
                            End If
                        Case "dtRules"
                            Report1.SetDataSource(dtRules)
                            ReportTableLength = dtRules.ToString
                        Case "dtAlerts"
                            Report1.Database.Tables.Item("AlertingObjects").SetDataSource(dtAlerts)
                            Report1.Database.Tables.Item("ObjectData").SetDataSource(dtObjects)
                            Report1.Database.Tables.Item("LocationInfo").SetDataSource(dtLocation)
                            ReportTableLength = dtAlerts.Rows.Count
                        Case Else
                            Report1.SetDataSource(dtObjects)
                            ReportTableLength = 0
                    End Select
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 14: " & ex.ToString)
                    ProgressBox.Visible = True
                    Exit Sub
                End Try

                Try
                    CrSortFields = Report1.DataDefinition.SortFields
                    For Each CrSortField In CrSortFields
                        ' Only named group sort fields are changed. Each is pointed at the
                        ' report's SortField in the first database table, and the direction is
                        ' taken from the Ascending/Descending radio buttons.
                        If CrSortField.Field.Name <> "" And CrSortField.SortType = CrystalDecisions.Shared.SortFieldType.GroupSortField Then
                            CrSortField.Field = Report1.Database.Tables(0).Fields.Item(TheReports(ThisReportNumber).SortField)
                            Report1.DataDefinition.SortFields.Item(0).Field = CrSortField.Field
                            If AscendingButton.Checked Then
                                Report1.DataDefinition.SortFields.Item(0).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                            Else
                                Report1.DataDefinition.SortFields.Item(0).SortDirection = CrystalDecisions.Shared.SortDirection.DescendingOrder
                            End If

                        End If
                    Next
                Catch ex As Exception
                    EventLogger.WriteLogEntry("Report Builder Error 15: " & ex.ToString)
                End Try

                ' Title, formula and comments are set, and the viewer is shown, only when the
                ' report has at least one database table.
                If Report1.Database.Tables.Count > 0 Then
                    Try
                        CrSortFields = Nothing
                        CrSortField = Nothing
                        ProgressText.Text = "Sorting"
                        If CancelReport Then Exit Sub
                        Report1.SummaryInfo.ReportTitle = TheReports(ThisReportNumber).ReportTitle & " " & dFilterText
                        ' The Crystal formula is applied here, after the data source is bound.
                        ' Setting it to an empty string, as the usage branch does, selects every
                        ' row.
                        Report1.RecordSelectionFormula = SelectionFilterText
                        If dRangeText.Length > 0 Then
                            Report1.SummaryInfo.ReportComments = dRangeText.ToString
                        Else
                            Report1.SummaryInfo.ReportComments = ""
                        End If
                    Catch ex As Exception
                        EventLogger.WriteLogEntry("Report Builder Error 31: " & ex.ToString)
                    End Try

                    Try
                        ' Prints the source table name in the report's crTableName text object, if
                        ' the report has one.
                        SetCrystalText(Report1, "crTableName", ItemToUse)
                        If Not CancelReport Then
                            ProgressText.Text = "Displaying Report"
                            Reporting.Show()
                            Reporting.CrystalReportViewer1.Visible = True
                            Reporting.CrystalReportViewer1.ReportSource = Report1
                            Reporting.CrystalReportViewer1.AutoSizeMode = AutoSizeMode.GrowAndShrink
                            Reporting.CrystalReportViewer1.AutoSize = True
                            Reporting.CrystalReportViewer1.ShowRefreshButton = True
                            Reporting.CrystalReportViewer1.DisplayGroupTree = False
                            Reporting.CrystalReportViewer1.Width = TheReports(ThisReportNumber).PageWidth
                            Reporting.CrystalReportViewer1.Focus()
                        End If
                    Catch ex As Exception
                        EventLogger.WriteLogEntry("Report Building Error 32: " & ex.ToString)

                    End Try
                End If
            Else
                MsgBox("Error creating report. No Report File." & vbCrLf & T3)
                EventLogger.WriteLogEntry("Report Builder Error 15: No Report File.")
            End If
        Catch ex As Exception
            EventLogger.WriteLogEntry("Crystal Report Error. Can't create report. " & vbCrLf & ex.ToString)

        End Try
        ' Replay needs fetched rows and a report flagged CanReplay. This runs even after an early
        ' failure, so it reflects whatever dtLogQuery holds now.
        If dtLogQuery IsNot Nothing Then
            ReplayButton.Enabled = (dtLogQuery.Rows.Count > 0) And TheReports(ThisReportNumber).CanReplay
        Else
            ReplayButton.Enabled = False
        End If
        ProgressBox.Visible = False
        ProgressText.Text = "Done"
    End Sub

    ''' <summary>
    ''' Hands TableName and SqlFilter to TableFill_dowork through shared fields and waits on the UI
    ''' thread, polling every 200 ms. Returns "OK" or a timeout message. On timeout, dtLogQuery is
    ''' cleared and cancellation is requested.
    ''' </summary>
    Private Function BuildReportTable(ByVal TableName As String, ByVal SqlFilter As String) As String
        BuildReportTable = "OK"
        Dim TimedOut As Boolean = False
        SQLtext = SqlFilter
        TableToLoad = TableName
        Try
            'use background threads to prevent hang ups
            TableReady = False
            Dim StartTime As DateTime = Now
            ' The fields must be set before this call, because the worker reads TableToLoad and
            ' SQLtext as soon as it starts.
            StartTableFillThread()

            Dim TestInterval As TimeSpan = Now.Subtract(StartTime)

            ProgressText.Text = "Retrieving log entries"
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 901
            ' Refresh and Update repaint the form and progress bar on each pass. The loop does not
            ' pump other window messages, so the form stays unresponsive to input until it ends.
            While Not TableReady
                TestInterval = Now.Subtract(StartTime)
                System.Threading.Thread.Sleep(200)
                ProgressBar1.Value = TestInterval.TotalSeconds
                ' The bar runs from 0 to 901, so the elapsed seconds fit until the 900-second
                ' limit. For example, a query still running after 900 seconds ends the wait with
                ' dtLogQuery set to Nothing.
                If TestInterval.TotalSeconds >= 900 Then 'Give it 15 minutes then declare a timeout
                    dtLogQuery = Nothing
                    TimedOut = True
                    BuildReportTable = "Error. Query timed out. "
                    Exit While
                End If
                If dtLogQuery IsNot Nothing Then ProgressText.Text = "Retrieving log entries " & dtLogQuery.Rows.Count.ToString
                ProgressBar1.Update()
                Me.Refresh()
                Me.Update()
            End While
        Catch ex As Exception

        End Try
        Try
            If TimedOut = True Then
                ' Cancellation is only requested, so a late query can still write its result after
                ' this.
                KillTableFillThread()
                MsgBox("Error. Database query timed out. " & vbCrLf & "Reduce the scope of your report to speed-up the query.")
                dtLogQuery = Nothing
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Sets the text of the first TextObject whose name matches TextField. Under Option Compare
    ''' Text the name match ignores case. A missing object, or any Crystal error, leaves the report
    ''' unchanged.
    ''' </summary>
    Private Sub SetCrystalText(ByRef rpt As ReportDocument, ByVal TextField As String, ByVal S As String)
        Dim CO As ReportObject
        Dim [TO] As TextObject
        Dim ROs As ReportObjects

        Try
            ROs = rpt.ReportDefinition.ReportObjects
            For Each CO In ROs
                If TypeOf CO Is TextObject Then
                    If CO.Name = TextField Then
                        [TO] = CO
                        [TO].Text = S
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds to dt2 every column of dt1 that dt2 lacks. Each added column uses the
    ''' DataColumnCollection.Add(name) default type of String and has no values in existing rows.
    ''' Nothing for dt1 returns at once; an error is swallowed.
    ''' </summary>
    Private Sub MatchSchema(ByRef dt1 As DataTable, ByRef dt2 As DataTable)
        If dt1 Is Nothing Then Exit Sub
        Try
            For Each dcol1 As DataColumn In dt1.Columns
                If Not dt2.Columns.Contains(dcol1.ColumnName) Then dt2.Columns.Add(dcol1.ColumnName.ToString)
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Focuses the report viewer after the build, even if ReportSelected stopped early.
    ''' </summary>
    Private Sub CreateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateButton.Click
        ReportSelected()
        Reporting.Focus()
    End Sub

    ''' <summary>
    ''' Enables the date and time pickers together with the check box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateFilterCheck.CheckedChanged
        Date1.Enabled = DateFilterCheck.Checked
        Date2.Enabled = DateFilterCheck.Checked
        TimePicker1.Enabled = DateFilterCheck.Checked
        TimePicker2.Enabled = DateFilterCheck.Checked
        ' Every toggle resets the times to a whole-day span, 00:00:00 to 23:59:59, so a date-only
        ' choice covers both full days.
        TimePicker1.Text = "00:00:00"
        TimePicker2.Text = "23:59:59"

    End Sub

    ''' <summary>
    ''' Adjusts the filter panels to what the chosen report supports. List item k maps to
    ''' TheReports(k-1), and item 0, the placeholder, returns at once and leaves the panels as they
    ''' were.
    ''' </summary>
    Private Sub ReportSelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportSelection.SelectedIndexChanged
        ' For example, choosing the third title (index 3) gives J = 2, the "List All ... - Detail"
        ' entry.
        Dim J As Integer = ReportSelection.SelectedIndex - 1
        If J < 0 Then Exit Sub

        Try
            If ReportSelection.SelectedIndex <= 0 Then
                CreateButton.Enabled = False
                DateFilterBox.Enabled = False
            Else
                CreateButton.Enabled = True
                DateFilterBox.Enabled = TheReports(ReportSelection.SelectedIndex - 1).CanDateFilter
            End If
            ReplayButton.Enabled = TheReports(ReportSelection.SelectedIndex - 1).CanReplay
        Catch ex As Exception

        End Try
        Try
            If J >= 0 Then
                ' Only panels the report supports are shown. A parameter filter stays ticked only
                ' if the new report also allows one.
                GeoFenceGroup.Visible = TheReports(J).OKtoFenceFilter
                ParmGroupBox2.Visible = TheReports(J).OKtoParmFilter
                ParamFilterCheck.Checked = ParamFilterCheck.Checked And TheReports(J).OKtoParmFilter
                IntervalFilteringCheckBox.Checked = False

                ' Chosen by TableName, so all the log-based entries, including the usage reports
                ' whose TableName is "Log", take the Log branch. The group filter is unticked on
                ' every branch.
                Select Case TheReports(J).TableName
                    Case "ObjectData"
                        TableNameBox.Visible = False
                        InputFilterGroup.Enabled = False
                        InputTreeView.Visible = False
                        InputTreeView.Enabled = InputFiltering.Checked
                        GroupFilterBox.Visible = True
                        GroupFilterCheck.Checked = False
                        IntervalBox.Enabled = False
                    Case "Log"
                        TableNameBox.Visible = True
                        TableListCombo.Items.Clear()
                        ' Reloads the list of log tables each time a log report is chosen. Index 0
                        ' is then selected, which ReportSelected reads as "use the report's own
                        ' table".
                        LogDatabase.LoadComboWithTables(TableListCombo)
                        TableListCombo.SelectedIndex = 0
                        TableNameBox.Visible = True
                        TableNameBox.Enabled = True
                        InputFilterGroup.Enabled = True
                        InputTreeView.Visible = True
                        InputTreeView.Enabled = InputFiltering.Checked
                        GroupFilterBox.Visible = True
                        GroupFilterCheck.Checked = False
                        IntervalBox.Enabled = True
                    Case "dtUsage"
                        TableNameBox.Visible = True
                        TableListCombo.Items.Clear()
                        LogDatabase.LoadComboWithTables(TableListCombo)
                        TableListCombo.SelectedIndex = 0
                        TableNameBox.Visible = True
                        TableNameBox.Enabled = True
                        InputFilterGroup.Enabled = True
                        InputTreeView.Visible = False
                        InputTreeView.Enabled = InputFiltering.Checked
                        GroupFilterBox.Visible = True
                        GroupFilterCheck.Checked = False
                        IntervalBox.Enabled = False
                    Case "AlertingObjects"
                        TableNameBox.Visible = False
                        InputFilterGroup.Enabled = False
                        InputTreeView.Visible = False
                        InputTreeView.Enabled = InputFiltering.Checked
                        GroupFilterBox.Visible = False
                        GroupFilterCheck.Checked = False
                        IntervalBox.Enabled = False

                    Case Else
                        TableNameBox.Visible = False
                        InputFilterGroup.Enabled = False
                        InputTreeView.Visible = False
                        InputTreeView.Enabled = InputFiltering.Checked
                        GroupFilterBox.Visible = False
                        GroupFilterCheck.Checked = False
                        IntervalBox.Enabled = False
                End Select

                ' Date filtering is switched on for every report chosen. If the box was already
                ' ticked, its CheckedChanged handler does not run, and the times entered earlier
                ' are kept.
                DateFilterCheck.Checked = True

            Else
                TableNameBox.Visible = False
            End If
            MinReportInterval.Enabled = IntervalFilteringCheckBox.Checked
            ' Index 3 of the interval list is 30, so that becomes the default whenever the report
            ' changes.
            MinReportInterval.SelectedIndex = 3
            ' Set after the Select Case on purpose, so the report's CanIntervalFilter flag
            ' overrides the IntervalBox state chosen by the table-type branch.
            IntervalBox.Enabled = TheReports(ReportSelection.SelectedIndex - 1).CanIntervalFilter

            If dtLogQuery IsNot Nothing Then
                ReplayButton.Enabled = (dtLogQuery.Rows.Count > 0)
            Else
                ReplayButton.Enabled = False

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both radio-button handlers read only LimiteIDbutton, so the two ID boxes follow the pair
    ''' whichever button raises the event.
    ''' </summary>
    Private Sub AllIDButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllIDButton.CheckedChanged
        ReportID1.Enabled = LimiteIDbutton.Checked
        ReportID2.Enabled = LimiteIDbutton.Checked
    End Sub

    Private Sub LimiteIDbutton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimiteIDbutton.CheckedChanged
        ReportID1.Enabled = LimiteIDbutton.Checked
        ReportID2.Enabled = LimiteIDbutton.Checked
    End Sub

    ''' <summary>
    ''' Releases the loaded report document before hiding both forms and returning focus to the main
    ''' window.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If Not Report1 Is Nothing Then
                Report1.Close()
                Report1.Dispose()
            End If

        Catch ex As Exception

        End Try
        Me.Hide()
        Reporting.Hide()
        frmMain.Focus()
    End Sub

    ''' <summary>
    ''' The parameter name, operator and value controls follow the check box. ReportSelected uses
    ''' them only when the box is ticked and the report allows parameter filters.
    ''' </summary>
    Private Sub ParamFilterCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParamFilterCheck.CheckedChanged
        ParmNameCombo.Enabled = ParamFilterCheck.Checked
        LogicCombo.Enabled = ParamFilterCheck.Checked
        ParmValueBox.Enabled = ParamFilterCheck.Checked
    End Sub

    ''' <summary>
    ''' Enables the fence list only while the fence filter is ticked. ReportSelected also requires
    ''' the list to be enabled before filtering by fence.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeoFilterCheck.CheckedChanged
        FenceNameList.Enabled = GeoFilterCheck.Checked
    End Sub

    ''' <summary>
    ''' Opens the replay window. The button is enabled only after a query has returned rows.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplayButton.Click
        LogReplay.Show()
        LogReplay.BuildUpLogView()
    End Sub

    Private Sub Report1_InitReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Report1.InitReport

    End Sub

    ''' <summary>
    ''' Summarises log rows into one row per object per period (day, week or month). For each row it
    ''' tracks first and last reports, first and last movement, maximum speed and altitude,
    ''' reporting span, moving and idle time, and distance travelled. Gaps are measured between
    ''' consecutive rows of the same summary row, so the input must be in time order, which the
    ''' query's EntryTime ordering gives. The sorted result replaces dtUseInfo.
    ''' </summary>
    Private Sub ComputeUsage(ByRef dtLogdata As DataTable, ByRef dtUseInfo As DataTable, ByVal Interval As String)
        ' this takes the log query and computes a usage table from it.
        Dim Tester As DateTime
        Dim Ipath As Long

        Dim Dr As DataRow
        Dim UseDrow As DataRow = Nothing
        Dim SortedUseData As DataTable
        Dim dd As Single
        Dim P0, p1 As Position
        Dim doOK As Boolean = False
        Dim RecordCount As Long = 0
        Dim ToomanyMoving As Integer = -1
        Dim TotalDistance As Single = 0.0
        Dim pKey As Long
        Dim Goodpath As Boolean
        Dim PeriodName As String
        Dim StartOfPeriod As DateTime ' used to calculate the date period time 
        Dim Ilength As Integer ' used to calculate time between reports
        Dim tMarker As TimeSpan
        Dim t2, t3 As DateTime
        Dim PeriodIndex As Long

        Dim objSort As DataView 'used to sort the final data in the table
        SortedUseData = New DataTable
        ' Works on a copy so that rows can be found through the copied primary key. The caller's
        ' table is replaced only at the end.
        SortedUseData = dtUseInfo.Copy
        If dtLogdata Is Nothing Then Exit Sub

        For Each Dr In dtLogdata.Rows
            Try
                ' Rows whose EntryTime cannot be parsed are skipped entirely and are not counted.
                Goodpath = DateTime.TryParse(Dr("EntryTime"), Tester)
            Catch ex As Exception
                Goodpath = False

            End Try
            If Goodpath Then
                Try
                    ' find the period index for this row.
                    Tester = Tester.Date
                    ' Ipath is the day of year, week of year or month number for the row's date.
                    ' Any unrecognised Interval value is treated as "DAY".
                    Select Case Interval.ToUpper
                        Case "DAY"
                            Ipath = DatePart(DateInterval.DayOfYear, Tester)
                            ' Key = year × 10,000,000 + period × 10,000 + ID. For example, year Y,
                            ' day 45 and ID 12 give Y×10,000,000 + 450,000 + 12, so sorting by
                            ' this key orders rows by year, then period, then object.
                            pKey = (Convert.ToInt64(Tester.Year) * 10000000) + (Ipath * 10000) + Dr("ID")
                        Case "WEEK"
                            Ipath = DatePart(DateInterval.WeekOfYear, Tester)
                            pKey = (Convert.ToInt64(Tester.Year) * 10000000) + (Ipath * 10000) + Dr("ID")
                        Case "MONTH"
                            Ipath = DatePart(DateInterval.Month, Tester)
                            pKey = (Convert.ToInt64(Tester.Year) * 10000000) + (Ipath * 10000) + Dr("ID")

                        Case Else
                            Ipath = DatePart(Microsoft.VisualBasic.DateInterval.DayOfYear, Tester)
                            pKey = (Convert.ToInt64(Tester.Year) * 10000000) + (Ipath * 10000) + Dr("ID")
                    End Select
                    ' now look if row exists
                    UseDrow = SortedUseData.Rows.Find(pKey)
                    ' The first row for a key creates the summary row, starting its report count
                    ' at 0 and its maxima at this row's Speed and Altitude. The rest of the update
                    ' below is the same for new and existing rows.
                    If UseDrow Is Nothing Then
                        ' insert a row for this period for this station
                        UseDrow = SortedUseData.NewRow
                        UseDrow("EntryNum") = pKey
                        UseDrow("Name") = Dr("Name")
                        UseDrow("ID") = Dr("ID")
                        UseDrow("Date") = Tester
                        UseDrow("Reports") = 0
                        UseDrow("MaxSpeed") = Dr("Speed")
                        UseDrow("MaxAltitude") = Dr("Altitude")
                        UseDrow("TotalTimeMoving") = 0
                        UseDrow("TotalTimeReporting") = 0
                        UseDrow("TotalTimeIdle") = 0
                        ' compute Period Name
                        Try
                            Select Case Interval.ToUpper
                                Case "DAY"
                                    ' WeekdayName is 1-based while DayOfWeek is 0-based, hence the
                                    ' +1. PeriodIndex is year × 1000 + day of year; for example,
                                    ' day 45 gives Y×1000 + 45.
                                    PeriodName = WeekdayName(Tester.DayOfWeek + 1) & "  " & MonthName(Tester.Month) & " " & Tester.Day.ToString & ", " & Tester.Year.ToString
                                    PeriodIndex = (Tester.Year * 1000) + Tester.DayOfYear
                                Case "WEEK"
                                    PeriodIndex = (Tester.Year * 1000) + Ipath
                                    ' The week's start date is counted from 1 January in steps of
                                    ' seven days. For example, week 3 is shown as the week of 1
                                    ' January plus 14 days.
                                    StartOfPeriod = DateTime.Parse("1/1/" & Tester.Year)
                                    StartOfPeriod = StartOfPeriod.AddDays((Ipath - 1) * 7)
                                    PeriodName = Tester.Year & " week " & Ipath & "  (the week of " & StartOfPeriod.ToShortDateString & ")"
                                Case "MONTH"
                                    PeriodIndex = (Tester.Year * 1000) + Ipath
                                    PeriodName = MonthName(Tester.Month) & " " & Tester.Year
                                Case Else
                                    PeriodIndex = (Tester.Year * 1000) + Ipath
                                    PeriodName = ""
                            End Select
                        Catch ex As Exception
                            PeriodName = "??"
                        End Try


                        UseDrow("PeriodDescription") = PeriodName
                        UseDrow("Period") = PeriodIndex

                        SortedUseData.Rows.Add(UseDrow)
                    End If
                Catch ex As Exception
                End Try
                ' update that row's data with this entry
                Try
                    ' FirstReport keeps the earliest EntryTime seen for this key, whatever order
                    ' the rows arrive in.
                    If IsDBNull(UseDrow("FirstReport")) Then
                        UseDrow("FirstReport") = Dr("EntryTime")
                    ElseIf UseDrow("FirstReport") > Dr("EntryTime") Then
                        UseDrow("FirstReport") = Dr("EntryTime")
                    End If
                Catch ex As Exception

                End Try
                Try
                    ToomanyMoving = -1
                    ' A speed above 1.0 counts as moving, and anything else goes to the idle
                    ' branch. GetThisSingle turns the stored Speed into a number for this test.
                    If Sub1.GetThisSingle(Dr("Speed")) > 1.0 Then
                        If IsDBNull(UseDrow("FirstMovement")) Then
                            UseDrow("FirstMovement") = Dr("EntryTime")
                        ElseIf UseDrow("FirstMovement") > Dr("EntryTime") Then
                            UseDrow("FirstMovement") = Dr("EntryTime")
                        End If
                        If IsDBNull(UseDrow("LastMovement")) Then
                            UseDrow("LastMovement") = Dr("EntryTime")
                        ElseIf UseDrow("LastMovement") < Dr("EntryTime") Then
                            UseDrow("LastMovement") = Dr("EntryTime")
                        End If
                        Try
                            If IsDBNull(UseDrow("TotalTimeMoving")) Then
                                UseDrow("TotalTimeMoving") = 0
                            End If
                            If IsDBNull(UseDrow("TotalTimeIdle")) Then
                                UseDrow("TotalTimeIdle") = 0
                            End If
                            ' calc length of surveillance interval
                            If Not IsDBNull(UseDrow("PreviousReportTime")) Then
                                ' The gap is measured from the previous row of this same object
                                ' and period, stored on the summary row rather than on the log
                                ' row.
                                t2 = UseDrow("PreviousReportTime")
                                t3 = Dr("EntryTime")
                                tMarker = t3.Subtract(t2)
                                Ilength = tMarker.TotalSeconds
                                ' A negative gap (rows out of order) adds nothing. The stored time
                                ' is overwritten with this row's time at the end of the pass in
                                ' any case.
                                If Ilength < 0 Then
                                    UseDrow("PreviousReportTime") = Dr("EntryTime")
                                ElseIf Ilength < MAX_MOVING_REPORT_RATE Then
                                    UseDrow("TotalTimeMoving") = CType(UseDrow("TotalTimeMoving"), TimeSpan) + t3.Subtract(t2)
                                    ToomanyMoving = Ilength
                                End If
                            Else
                                UseDrow("PreviousReportTime") = Dr("EntryTime")
                            End If
                        Catch ex As Exception
                        End Try


                    Else
                        If IsDBNull(UseDrow("TotalTimeIdle")) Then
                            UseDrow("TotalTimeIdle") = 0
                        End If
                        If IsDBNull(UseDrow("PreviousReportSpeed")) Then
                            UseDrow("PreviousReportSpeed") = 0
                        End If
                        If Not IsDBNull(UseDrow("PreviousReportTime")) Then
                            t2 = UseDrow("PreviousReportTime")
                            t3 = Dr("EntryTime")
                            tMarker = t3.Subtract(t2)
                            Ilength = tMarker.TotalSeconds
                            If Ilength < 0 Then
                                UseDrow("PreviousReportTime") = Dr("EntryTime")
                            ElseIf Ilength < MAX_IDLE_REPORT_RATE And UseDrow("PreviousReportSpeed") = 0 Then
                                UseDrow("TotalTimeIdle") = CType(UseDrow("TotalTimeIdle"), TimeSpan) + t3.Subtract(t2)
                            End If
                        Else
                            UseDrow("PreviousReportTime") = Dr("EntryTime")
                        End If


                    End If
                Catch ex As Exception

                End Try

                Try
                    UseDrow("Reports") = UseDrow("Reports") + 1
                Catch ex As Exception
                End Try
                Try
                    If IsDBNull(UseDrow("LastReport")) Then
                        UseDrow("LastReport") = Dr("EntryTime")
                    ElseIf UseDrow("LastReport") < Dr("EntryTime") Then
                        UseDrow("LastReport") = Dr("EntryTime")
                    End If
                Catch ex As Exception
                End Try
                Try
                    If IsDBNull(UseDrow("MaxSpeed")) Then
                        UseDrow("MaxSpeed") = Dr("Speed")
                    ElseIf UseDrow("MaxSpeed") < Dr("Speed") Then
                        UseDrow("MaxSpeed") = Dr("Speed")
                    End If
                Catch ex As Exception

                End Try
                Try
                    If IsDBNull(UseDrow("MaxAltitude")) Then
                        UseDrow("MaxAltitude") = Dr("Altitude")
                    ElseIf UseDrow("MaxAltitude") < Dr("Altitude") Then
                        UseDrow("MaxAltitude") = Dr("Altitude")
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' The reporting span is always LastReport minus FirstReport, recomputed after
                    ' each row so it reflects all rows seen so far.
                    If Not IsDBNull(UseDrow("FirstReport")) And Not IsDBNull(UseDrow("LastReport")) Then
                        t2 = UseDrow("FirstReport")
                        t3 = UseDrow("LastReport")
                        UseDrow("TotalTimeReporting") = t3.Subtract(t2)

                    Else
                        ' Subtracting two readings of the clock gives a zero or near-zero span as
                        ' the placeholder when either bound is missing.
                        UseDrow("TotalTimeReporting") = Now.Subtract(Now)

                    End If
                Catch ex As Exception

                End Try
                Try
                    ' Distance runs from the position last stored on this summary row to the
                    ' current row. The first row of a key has no stored position, so it
                    ' contributes 0.
                    If Not IsDBNull(UseDrow("Latitude")) And Not IsDBNull(UseDrow("Longitude")) Then
                        P0 = New Position
                        P0.Latitude = Sub1.GetThisSingle(UseDrow("Latitude"))
                        P0.Longitude = Sub1.GetThisSingle(UseDrow("Longitude"))
                        p1 = New Position
                        p1.Latitude = Sub1.GetThisSingle(Dr("Latitude"))
                        p1.Longitude = Sub1.GetThisSingle(Dr("Longitude"))
                        dd = Math.Abs(P0.Distance(p1, DistanceMethod.GreatCircle))
                    Else
                        dd = 0.0
                    End If
                    If IsDBNull(UseDrow("TotalDistance")) Then
                        UseDrow("TotalDistance") = 0
                    End If
                    UseDrow("Latitude") = Dr("Latitude")
                    UseDrow("Longitude") = Dr("Longitude")
                    ' Distance is added only when the moving branch accepted the gap
                    ' (ToomanyMoving > 0). Hops after long gaps or while idle are left out, but
                    ' the stored position still moves forward to this row.
                    If ToomanyMoving > 0 Then
                        UseDrow("TotalDistance") = UseDrow("TotalDistance") + MakeCorrectDistance(dd)
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' These values are always stored at the end of a pass, so the next row of the
                    ' same key measures its gap and idle test from this row.
                    UseDrow("PreviousReportTime") = Dr("EntryTime")
                    UseDrow("PreviousReportSpeed") = Dr("Speed")
                Catch ex As Exception

                End Try
                RecordCount = RecordCount + 1
                ' Updates the progress bar every 200 rows, and only while the progress panel is
                ' visible.
                If RecordCount Mod 200 = 0 And ProgressBox.Visible Then
                    ProgressBar1.Maximum = dtLogdata.Rows.Count + 10
                    ProgressBar1.Value = RecordCount
                    ProgressBar1.Minimum = 0
                    Me.Refresh()

                End If

            End If
            If CancelReport Then Exit For
        Next

        Try
            ' The second Sort assignment replaces the first, so the result is ordered by EntryNum
            ' ascending, that is, by year, then period, then object ID.
            SortedUseData.DefaultView.Sort = "EntryNum DESC"
            objSort = SortedUseData.DefaultView
            objSort.Sort = "EntryNum"
            dtUseInfo = objSort.ToTable
            P0 = Nothing
            p1 = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Sub InputTreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles InputTreeView.AfterSelect
    End Sub

    ''' <summary>
    ''' Level 1 nodes are the two choices under an input: index 0 adds to the high mask and index 1
    ''' to the low mask in BuildInputFilterSQL. Checking one also checks its parent and unchecks its
    ''' sibling, so an input is never filtered both ways.
    ''' </summary>
    Private Sub InputTreeView_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles InputTreeView.NodeMouseClick
        Dim SelectedNode As TreeNode = e.Node

        If SelectedNode.Level = 1 Then
            If SelectedNode.Checked Then
                SelectedNode.Parent.Checked = True
                ' Each input node is expected to have exactly two children. NextNode and PrevNode
                ' would be Nothing for an only child.
                If SelectedNode.Index = 0 Then SelectedNode.NextNode.Checked = False
                If SelectedNode.Index = 1 Then SelectedNode.PrevNode.Checked = False
            End If
        End If

        If SelectedNode.Level = 0 Then
            SelectedNode.Expand()
        End If
    End Sub


    Private Sub InputFiltering_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputFiltering.CheckedChanged
        InputTreeView.Enabled = InputFiltering.Checked
    End Sub
    ''' <summary>
    ''' Turns the tree's checks into three bit masks and passes them to
    ''' SQLhandler.BuildDigitalSQLlogic for the "Inputs" column. Returns the SQL fragment and fills
    ''' Ftext with a readable list for the report comments. Ftext is appended to, so callers pass an
    ''' empty string.
    ''' </summary>
    Public Function BuildInputFilterSQL(ByRef TV As TreeView, ByRef Ftext As String) As String
        'This function computes two bit masks based upon selections in the input tree
        ' InputIDmask is the sort of mask to be applied to the input "ID" Field of the alert table
        '  InputStatusMask is the mask that ultimately is used to filter against inputstate and AlarmState
        'Output is a text description for the user of whst we did

        Dim CurrentNode As TreeNode
        Dim TheSuperNode As TreeNode
        Dim InputHighAlarmMask As Integer = 0
        Dim InputLowAlarmMask As Integer = 0
        Dim InputIDmask As Integer = 0
        Dim NewFtext As String
        For Each TheSuperNode In TV.Nodes
            If TheSuperNode.Checked Then
                ' A checked top-level node at index i sets bit 2^i. For example, inputs 0 and 2
                ' checked give an ID mask of 5, and choosing child 1 under input 2 puts 4 into the
                ' low mask.
                InputIDmask = InputIDmask Or (2 ^ TheSuperNode.Index)
                For Each CurrentNode In TheSuperNode.Nodes
                    If CurrentNode.Checked Then
                        If CurrentNode.Index = 0 Then InputHighAlarmMask = InputHighAlarmMask Or (2 ^ TheSuperNode.Index)
                        If CurrentNode.Index = 1 Then InputLowAlarmMask = InputLowAlarmMask Or (2 ^ TheSuperNode.Index)
                    End If
                Next
            End If
        Next
        ' The fragment is built even if no node is checked, and ReportSelected adds it to the
        ' WHERE clause only when the returned text is non-empty.
        NewFtext = SQLhandler.BuildDigitalSQLlogic(InputIDmask, InputLowAlarmMask, InputHighAlarmMask, "Inputs")
        ' The low-alarm inputs are listed first, and the high-alarm list is then appended after a
        ' comma.
        If InputLowAlarmMask > 0 Then Ftext = Sub1.ListInputs(InputLowAlarmMask, InputLowAlarmMask)
        If InputHighAlarmMask > 0 Then
            If Ftext.Length > 0 Then
                Ftext = Ftext & ", " & Sub1.ListInputs(0, InputHighAlarmMask)
            Else
                Ftext = Sub1.ListInputs(0, InputHighAlarmMask)
            End If
        End If
        Return NewFtext

    End Function

    ''' <summary>
    ''' Shared by both ID boxes. Only digits and control keys such as Backspace reach the text,
    ''' because setting Handled drops every other key before it is entered.
    ''' </summary>
    Private Sub LetterFilterTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ReportID1.KeyPress, ReportID2.KeyPress
        ' This event handler will filter out letters or nonprintable characters
        ' from occuring in the text box
        If Char.IsControl(e.KeyChar) Or Char.IsNumber(e.KeyChar) Then
            Return
        End If
        e.Handled = True

    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' The group list is usable only while the group filter is ticked. ReportSelected's in-memory
    ''' group filter also requires the list to be enabled.
    ''' </summary>
    Private Sub GroupFilterCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupFilterCheck.CheckedChanged
        UserGroupCombo.Enabled = GroupFilterCheck.Checked
    End Sub

    ''' <summary>
    ''' The interval list follows its check box. ReportSelected applies the interval filter only
    ''' when the box is both ticked and enabled.
    ''' </summary>
    Private Sub IntervalFilteringCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntervalFilteringCheckBox.CheckedChanged
        MinReportInterval.Enabled = IntervalFilteringCheckBox.Checked
    End Sub
End Class
