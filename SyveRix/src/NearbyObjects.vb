' Builds the list of enabled objects near a given position and shows it in the
' frmMain.NearbyVehicles grid, in source-table order and cut to a requested length.
' InitializeNearbyList must run first: it creates the worker, the columns and the grid formatting,
' and sets IsInitialized, which gates both starting a search and building rows. FindNearbyVehicles
' copies its arguments into fields and starts the background worker. The worker's DoWork reads
' those fields and fills a fresh Configuration.dtNearbyObjectTable with the distance, heading and
' bearing of each object from PositionOfInterest. The completion handler binds that table to the
' grid, clears IsRunning and replays any request queued meanwhile in PendingSearch.
Option Compare Text

Friend Class NearbyObjects
    Inherits Form
    ''' <summary>
    ''' Set by FindNearbyVehicles before each run and read by DoWork on the worker thread, together
    ''' with SizeOfList and IDtoHide.
    ''' </summary>
    Friend PositionOfInterest As GpsToolsNET.Position
    ''' <summary>
    ''' Maximum number of rows kept; DoWork deletes rows from this index on.
    ''' </summary>
    Friend SizeOfList As Integer
    Friend IDtoHide As Integer
    ''' <summary>
    ''' Set by InitializeNearbyList; while False, FindNearbyVehicles erases the list instead of
    ''' searching and DoWork builds no rows.
    ''' </summary>
    Friend IsInitialized As Boolean = False
    ''' <summary>
    ''' True from the start of DoWork until the completion handler runs; any call to
    ''' FindNearbyVehicles in that span is queued instead of started.
    ''' </summary>
    Friend IsRunning As Boolean = False
    Friend InfoTabIndex As Integer = 0
    ''' <summary>
    ''' Wraps the table at initialization only; the completion handler later binds the table to the
    ''' grid directly, replacing this source.
    ''' </summary>
    Private bs As BindingSource
    ''' <summary>
    ''' Declared WithEvents so that assigning a new worker in InitializeNearbyList hooks up the
    ''' DoWork and RunWorkerCompleted handlers.
    ''' </summary>
    Private WithEvents NearbyWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Holds NotShownID, P1 and ListSize of the newest call made while busy; Nothing when no search
    ''' waits.
    ''' </summary>
    Private PendingSearch As Object()


    ''' <summary>
    ''' Runs on the worker thread and builds a new table rather than filling the bound one, only
    ''' swapping the Configuration reference, so the grid keeps its old rows until the completion
    ''' handler rebinds. Any exception ends the run silently.
    ''' </summary>
    Private Sub Nearbyworker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles NearbyWorker.DoWork

        Dim s As SyncLockedTasks = New SyncLockedTasks
        Dim dtObjects As DataTable = Nothing
        Try
            ' With no source table the run ends before IsRunning is set, and the list is left as
            ' it was.
            If DataBases.dtObjects Is Nothing Then Exit Sub
            ' Only the completion handler clears this. FindNearbyVehicles keeps the latest new
            ' request until then.
            IsRunning = True
            dtObjects = s.GetObjectTable
        Catch ex As Exception
        End Try
        Try
            If dtObjects Is Nothing Then
                Exit Sub
            End If
            ' A source of 1000 rows or more, or an uninitialized form, skips the rebuild and
            ' leaves the previous table in place to be accepted below.
            If dtObjects.Rows.Count < 1000 And IsInitialized Then
                Try
                    Dim DataColumn As DataColumn = New DataColumn
                    Configuration.dtNearbyObjectTable = New DataTable
                    DataColumn = New DataColumn
                    DataColumn.ColumnName = "ID"
                    DataColumn.DataType = Type.GetType("System.Int32")
                    Configuration.dtNearbyObjectTable.Columns.Add(DataColumn)
                    DataColumn = New DataColumn
                    DataColumn.ColumnName = "Name"
                    Configuration.dtNearbyObjectTable.Columns.Add(DataColumn)
                    DataColumn = New DataColumn
                    DataColumn.ColumnName = "Bearing"
                    DataColumn.DataType = Type.GetType("System.Single")
                    Configuration.dtNearbyObjectTable.Columns.Add(DataColumn)
                    DataColumn = New DataColumn
                    DataColumn.ColumnName = "Heading"
                    DataColumn.DataType = Type.GetType("System.String")
                    Configuration.dtNearbyObjectTable.Columns.Add(DataColumn)
                    DataColumn = New DataColumn
                    DataColumn.ColumnName = "Distance"
                    DataColumn.DataType = Type.GetType("System.Single")
                    Configuration.dtNearbyObjectTable.Columns.Add(DataColumn)

                    Dim row As DataRow
                    Dim gpsPositionOfObjectsToShow As GpsToolsNET.Position
                    Dim NewRow As DataRow
                    Dim dblCount As Integer
                    Dim dblDistance As Double

                    For Each row In dtObjects.Rows
                        Try
                            ' Reading fields of a deleted row throws, so such rows are skipped
                            ' before the checks.
                            If row.RowState = DataRowState.Deleted Then Continue For
                            ' Only enabled rows go into the list, and the row whose ID equals
                            ' IDtoHide is left out.
                            If (row("Enabled") = True And row("ID") <> IDtoHide) Then
                                If ValidatePosition(row("Latitude"), row("Longitude"), 1) = True Then
                                    gpsPositionOfObjectsToShow = New GpsToolsNET.Position
                                    gpsPositionOfObjectsToShow.Latitude = CDbl(row("Latitude"))
                                    gpsPositionOfObjectsToShow.Longitude = CDbl(row("Longitude"))
                                    dblDistance = DistaceBetween(PositionOfInterest, gpsPositionOfObjectsToShow)
                                    NewRow = Configuration.dtNearbyObjectTable.NewRow
                                    NewRow.Item("ID") = row.Item("ID")
                                    NewRow.Item("Name") = row.Item("Name")
                                    ' Truncates rather than rounds to two decimals: a corrected
                                    ' distance of 3.14159 gives Int(314.159) = 314, then 3.14.
                                    NewRow.Item("Distance") = Int(MakeCorrectDistance(dblDistance) * 100) / 100
                                    ' Together with the next check, this forces 0 into the cell if
                                    ' the value came out null or non-numeric.
                                    If IsDBNull(NewRow.Item("Distance")) Then
                                        NewRow.Item("Distance") = 0
                                    End If
                                    If Not IsNumeric((NewRow.Item("Distance"))) Then
                                        NewRow.Item("Distance") = 0
                                    End If
                                    ' The bearing is truncated to whole degrees first, so 271.8
                                    ' becomes 271 for both Heading and Bearing.
                                    NewRow.Item("Heading") = MakeHead(CSng(Int(PositionOfInterest.Bearing(gpsPositionOfObjectsToShow, 1))))
                                    NewRow.Item("Bearing") = Int(PositionOfInterest.Bearing(gpsPositionOfObjectsToShow, 1))
                                    Configuration.dtNearbyObjectTable.Rows.Add(NewRow)
                                End If
                            End If
                        Catch ex As Exception
                            'A deleted row without manually accepting changes
                        End Try
                    Next row
                    ' dblCount caps the trimming loop at 1000 passes.
                    dblCount = 0
                    ' Rows added here are still in the Added state, so Delete removes them
                    ' outright and the count drops; deleting index SizeOfList each pass keeps the
                    ' first SizeOfList rows in source order. With 12 rows and SizeOfList 5, seven
                    ' passes remove the rows at index 5 until five remain.
                    Do While Configuration.dtNearbyObjectTable.Rows.Count > SizeOfList And dblCount < 1000
                        Try
                            Configuration.dtNearbyObjectTable.Rows.Item(SizeOfList).Delete()
                        Catch ex As Exception
                        End Try
                        dblCount += 1
                    Loop

                Catch ex As Exception
                End Try
            Else
            End If
            ' Runs even when the rebuild was skipped, committing the current table; a missing
            ' table throws into the outer catch.
            Configuration.dtNearbyObjectTable.AcceptChanges()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Raised after DoWork ends, whether it finished or left early, so the grid is bound either to
    ''' the new table or to the unchanged one.
    ''' </summary>
    Private Sub Nearbyworker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles NearbyWorker.RunWorkerCompleted
        frmMain.NearbyVehicles.Refresh()
        frmMain.NearbyVehicles.Update()
        Try
            frmMain.NearbyVehicles.DataSource = Configuration.dtNearbyObjectTable

        Catch ex As Exception
        End Try

        Dim dblCount As Integer = frmMain.NearbyVehicles.Rows.Count
        ' Selecting row 0 keeps a current row after every rebind.
        If frmMain.NearbyVehicles.Rows.Count > 0 Then frmMain.NearbyVehicles.Rows(0).Selected = True
        ' Cleared before the replay so the queued call is started rather than queued again; the
        ' worker's IsBusy is already false when this handler runs.
        IsRunning = False
        If PendingSearch IsNot Nothing Then
            Dim NextSearch As Object() = PendingSearch
            ' Emptied before the call, so a request arriving during the new run can queue again.
            PendingSearch = Nothing
            FindNearbyVehicles(NextSearch(0), NextSearch(1), NextSearch(2))
        End If
    End Sub

    ''' <summary>
    ''' Must run before FindNearbyVehicles, since it creates the worker; it expects
    ''' Configuration.dtNearbyObjectTable to exist already.
    ''' </summary>
    Public Sub InitializeNearbyList()
        Dim DataColumn As DataColumn = New DataColumn
        Dim DataColumn1 As DataColumn = New DataColumn
        Dim DataColumn2 As DataColumn = New DataColumn
        Dim DataColumn3 As DataColumn = New DataColumn
        Dim DataColumn4 As DataColumn = New DataColumn
        'Add the columns to the datagridview parameters table

        Try

            ' A zero first width is taken as unset, so all five get defaults; otherwise the stored
            ' widths are kept.
            If Configuration.NearbyVehiclesWidth(0) = 0 Then
                Configuration.NearbyVehiclesWidth(0) = 20                                     'ID
                Configuration.NearbyVehiclesWidth(1) = 80                                     'NAME
                Configuration.NearbyVehiclesWidth(2) = 50                                     'DISTANCE
                Configuration.NearbyVehiclesWidth(3) = 30                                     'HEADING
                Configuration.NearbyVehiclesWidth(4) = 30                                     'BEARING
            End If
            frmMain.NearbyVehicles.AutoGenerateColumns = True
            bs = New BindingSource
            bs.DataSource = Configuration.dtNearbyObjectTable
            frmMain.NearbyVehicles.DataSource = bs
            ' Clear removes rows only, so on a second call the columns added next clash with
            ' same-named ones and throw into the catch.
            Configuration.dtNearbyObjectTable.Clear()

            DataColumn.ColumnName = "ID"
            Configuration.dtNearbyObjectTable.Columns.Add(DataColumn)

            DataColumn1.ColumnName = "Name"
            Configuration.dtNearbyObjectTable.Columns.Add(DataColumn1)

            DataColumn2.ColumnName = "Distance"
            DataColumn2.DataType = Type.GetType("System.Single")
            Configuration.dtNearbyObjectTable.Columns.Add(DataColumn2)

            DataColumn3.ColumnName = "Heading"
            Configuration.dtNearbyObjectTable.Columns.Add(DataColumn3)


            DataColumn4.ColumnName = "Bearing"
            DataColumn4.DataType = Type.GetType("System.Int32")
            Configuration.dtNearbyObjectTable.Columns.Add(DataColumn4)

            ' Runs after the columns exist, since FormatNearbyList looks each grid column up by
            ' name.
            FormatNearbyList()
        Catch ex As Exception
            IsInitialized = False
        End Try
        Try
            ' Sets IsInitialized True once the worker exists, even if the block above failed and
            ' set it False.
            NearbyWorker = New System.ComponentModel.BackgroundWorker
            IsInitialized = True
        Catch ex As Exception
            IsInitialized = False
        End Try
    End Sub

    ''' <summary>
    ''' Empties the table in place, keeping its columns; does nothing when no table exists.
    ''' </summary>
    Public Sub EraseNearbyList()
        Try
            If Configuration.dtNearbyObjectTable Is Nothing Then Exit Sub
            Configuration.dtNearbyObjectTable.Clear()
            Configuration.dtNearbyObjectTable.Rows.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub FindNearbyVehicles(ByVal NotShownID As Integer, ByVal P1 As GpsToolsNET.Position, ByVal ListSize As Integer)

        If NearbyWorker Is Nothing Then Exit Sub
        Dim StartTime As Date = Now
        ' While a search is running, the latest further call is kept and started when it completes.
        If IsRunning Or NearbyWorker.IsBusy Then
            PendingSearch = New Object() {NotShownID, P1, ListSize}
        Else
            Try
                NearbyWorker.WorkerSupportsCancellation = True
                IDtoHide = NotShownID
                PositionOfInterest = P1
                SizeOfList = ListSize
            Catch ex As Exception
            End Try
            Try
                Dim timeSpan As TimeSpan = Now - StartTime
                ' A form that is not initialized, or a worker that is busy, leads to an emptied
                ' list instead of a search.
                If NearbyWorker.IsBusy = False And IsInitialized = True Then
                    NearbyWorker.RunWorkerAsync()
                Else
                    EraseNearbyList()
                End If
            Catch ex As Exception
                EraseNearbyList()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each column is found by name in the grid, so a missing one throws, sets IsInitialized False
    ''' and skips the remaining settings.
    ''' </summary>
    Public Sub FormatNearbyList()
        Dim DataColumn As DataColumn = New DataColumn
        Dim DataColumn1 As DataColumn = New DataColumn
        Dim DataColumn2 As DataColumn = New DataColumn
        Dim DataColumn3 As DataColumn = New DataColumn
        Dim DataColumn4 As DataColumn = New DataColumn

        Try
            ' NearbyVehiclesWidth entries map 0 to ID, 1 to Name, 2 to Distance, 3 to Heading and
            ' 4 to Bearing.
            frmMain.NearbyVehicles.Columns.Item("ID").Width = Configuration.NearbyVehiclesWidth(0)         ' 'ID
            frmMain.NearbyVehicles.Columns.Item("ID").Visible = False
            frmMain.NearbyVehicles.Columns.Item("Name").Width = Configuration.NearbyVehiclesWidth(1)       ' 'NAME
            frmMain.NearbyVehicles.Columns.Item("Distance").Width = Configuration.NearbyVehiclesWidth(2)         'DISTANCE
            frmMain.NearbyVehicles.Columns.Item("Distance").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frmMain.NearbyVehicles.Columns.Item("Distance").ValueType = System.Type.GetType("system.single")
            frmMain.NearbyVehicles.Columns.Item("Heading").Width = Configuration.NearbyVehiclesWidth(3)         ' 'HEADING
            frmMain.NearbyVehicles.Columns.Item("Bearing").Width = Configuration.NearbyVehiclesWidth(4)         ' 'BEARING
            frmMain.NearbyVehicles.Columns.Item("Bearing").ValueType = System.Type.GetType("system.int32")
            frmMain.NearbyVehicles.Columns.Item("Bearing").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frmMain.NearbyVehicles.RowTemplate.Height = 15
            frmMain.NearbyVehicles.RowHeadersVisible = False
            ' Row and tab backgrounds take the colour of frmMain.ClickedObject.
            frmMain.NearbyVehicles.RowTemplate.DefaultCellStyle.BackColor = frmMain.ClickedObject.BackColor
            frmMain.InfoTabs.TabPages.Item(0).BackColor = frmMain.ClickedObject.BackColor
            frmMain.InfoTabs.TabPages.Item(1).BackColor = frmMain.ClickedObject.BackColor
            frmMain.InfoTabs.TabPages.Item("AlertTab").BackColor = frmMain.ClickedObject.BackColor
            frmMain.NearbyVehicles.AllowUserToAddRows = False
            frmMain.NearbyVehicles.AllowUserToDeleteRows = False
            frmMain.NearbyVehicles.ReadOnly = True
            frmMain.NearbyVehicles.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Catch ex As Exception
            IsInitialized = False
        End Try
    End Sub
End Class
