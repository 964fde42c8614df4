' Runs two long-lived background workers and the helpers they use. One worker keeps the
' tracked-object data and the shared database in step by saving changes, fetching updates and
' writing a KML file. The other looks after the log database: it connects, compacts, backs the Log
' table up into dated copies, deletes surplus copies, prunes old entries, counts rows and flushes
' queued log entries. The rest of the program drives both workers only through the Friend flags
' below, which it sets and the loops clear. It watches them through status fields such as
' ProcessStatus and SyncState. StartSyncThread must be called to start both loops, and each loop's
' exit flag is a local that is never set to True. Option Compare Text makes the string comparisons
' here case-insensitive, including the Select Case on the backup interval and the table-name
' checks.
Option Compare Text
Imports JetEngine = JRO.JetEngine
Imports System.ComponentModel
Imports System.Threading


Public Module DataBaseProcesses
    ''' <summary>
    ''' Set True at the start of each sync pass and False just before the worker idles waiting for
    ''' the next request flag.
    ''' </summary>
    Friend Running As Boolean = False        'background db sync process running
    Friend NewUpdates As Boolean = False     ' new updates read from the SQL database
    ''' <summary>
    ''' Request flag for the sync worker. Other code sets it and the loop clears it after one save
    ''' attempt, then sets ChangesAreSaved.
    ''' </summary>
    Friend SaveTheChanges As Boolean = False
    Friend ChangesAreSaved As Boolean = False
    Friend SaveNewPositions As Boolean = False
    Friend TimeSinceUpdate As Integer = 0
    Friend RefreshInterval As Integer = 0
    ''' <summary>
    ''' Request to fetch updates from the shared database. It is cleared only when a fetch was
    ''' actually attempted, that is when dtNewUpdates was Nothing.
    ''' </summary>
    Friend SyncNow As Boolean = False
    Friend NewChanges As Boolean = False
    ''' <summary>
    ''' Progress marker of the sync pass: 1 start, 2 and 20 saving, 40 and 41 fetching, 60 writing
    ''' KML, 100 idle.
    ''' </summary>
    Friend SyncState As Integer = 0
    Friend SaveKML As Boolean = False
    ''' <summary>
    ''' Durations of the last save (Put) and the last update fetch (Get) done by the sync worker.
    ''' </summary>
    Friend TimeSpanPut As TimeSpan
    Friend TimeSpanGet As TimeSpan
    Friend ProgramStartedTime As System.DateTime
    ''' <summary>
    ''' Drives both loops of the log worker. While it is False the worker keeps trying to connect,
    ''' and each maintenance step sets it False to force a reconnect after an error.
    ''' </summary>
    Friend ConnectedToLogTable As Boolean = False
    ''' <summary>
    ''' Backup progress for display: InProcess during a backup, Finished from the end of a backup
    ''' until the next maintenance pass begins, and Status holding the last outcome text.
    ''' </summary>
    Friend LOGbackupInProcess As Boolean = False
    Friend LOGbackupFinished As Boolean = False
    Friend LOGbackupStatus As String = ""
    Friend TimeTakenToBackup As TimeSpan
    ''' <summary>
    ''' One-shot requests consumed by the log worker. A backup request still waits at least 60
    ''' seconds after the previous backup began.
    ''' </summary>
    Friend RequestCompact As Boolean = False
    Friend RequestBackup As Boolean = False
    ''' <summary>
    ''' Outcome of the last compaction request, stored in CompactStatus.
    ''' </summary>
    Enum DBcompact
        COMPACT_NOTHING = 0
        COMPACT_COMPACTING = 1
        COMPACT_DONE = 2
        COMPACT_ERROR = 3
    End Enum
    Friend CompactStatus As DataBaseProcesses.DBcompact = DBcompact.COMPACT_NOTHING
    ''' <summary>
    ''' Text describing the step the log worker is on, updated before each step so other code can
    ''' show it.
    ''' </summary>
    Friend ProcessStatus As String = ""
    ''' <summary>
    ''' When set, the log worker drops its connection at the next checkpoint and reconnects. The
    ''' connect loop clears it again.
    ''' </summary>
    Friend ForceReconnect As Boolean = False
    ''' <summary>
    ''' Makes the next maintenance pass prune immediately instead of waiting for the 12-hour
    ''' interval.
    ''' </summary>
    Friend ForcePruneNow As Boolean = False
    ''' <summary>
    ''' Set by other code when rows are queued in dtLogTemp. The log worker clears it after a save
    ''' attempt.
    ''' </summary>
    Friend SaveLogEntries As Boolean = False
    Friend NumberOfLogEntriesSaved As Long = 0
    ' database log file manage table
    Dim oleConnection1 As OleDb.OleDbConnection
    ''' <summary>
    ''' daLM, DataSetLM and dtLogTable are refilled by FillTable with a single Log row, so
    ''' BackupTable gets the Log column layout without loading the whole table.
    ''' </summary>
    Dim daLM As OleDb.OleDbDataAdapter
    Dim DataSetLM As New DataSet("Log")
    Dim dtLogTable As DataTable
    Dim TableInfo As DataTable
    Dim NumberOfUsers As Integer
    Dim LastRowValidated As Integer = 0
    Dim TimeToRefresh As Boolean = False
    ''' <summary>
    ''' Each time this timer event is fired, a Thread from the pool
    ''' is assigned to this thread.
    ''' </summary>
    Private WithEvents DBtimer As System.Threading.Timer

    ''' <summary>
    ''' Both workers are replaced by new instances in StartSyncThread. Because the fields are
    ''' WithEvents, the Handles clauses below follow the new instances.
    ''' </summary>
    Public WithEvents BackgroundDBsync As New System.ComponentModel.BackgroundWorker
    Public WithEvents BackgroundLOGprocess As New System.ComponentModel.BackgroundWorker

    Public Event DBsyncDone()
    ''' <summary>
    ''' LOGmanagerConnected is raised after every successful connection. ManageLOGtable adds its own
    ''' handlers for these events.
    ''' </summary>
    Public Event LOGmanageDone()
    Public Event LOGmanagerConnected()
    Friend ObjectArrayIsReady As Boolean = False
    Friend TrackedObjectsToDelete As ArrayList
    ''' <summary>
    ''' One dated backup table found in the schema list: its name, its row in that list and its
    ''' creation time.
    ''' </summary>
    Private Structure TableInformation
        Dim Name As String
        Dim Index As Integer
        Dim DateCreated As DateTime
    End Structure

    ''' <summary>
    ''' Starts both workers and records the start time. Returns False if starting either one throws,
    ''' in which case ProgramStartedTime is not set, and a worker that had already started keeps
    ''' running.
    ''' </summary>
    Public Function StartSyncThread() As Boolean
        '************************************************************************************************
        'DESCRIPTION:       This sub synchronizes the SQL database with the locally stored tracked obj files
        '                   run as a separate process
        '********************************************************************************************

        Try
            BackgroundDBsync = New System.ComponentModel.BackgroundWorker
            BackgroundDBsync.RunWorkerAsync()
            BackgroundLOGprocess = New System.ComponentModel.BackgroundWorker
            BackgroundLOGprocess.RunWorkerAsync()
            ProgramStartedTime = Now
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' DoWork handler of the log worker. The outer loop connects, then runs the maintenance loop
    ''' until the connection is lost or dropped on purpose, then tears the connection down and
    ''' starts over.
    ''' </summary>
    Public Sub ManageLOGtable(ByVal sender As System.Object, ByVal e As DoWorkEventArgs) Handles BackgroundLOGprocess.DoWork
        '************************************************************************************************
        'DESCRIPTION:       This sub manages the LOG table
        '                   Pruning.
        '                   Backing up the LOG table. 
        '                       It does this by 
        '                           creating a new Log table if it does not exist.
        '                           Adding a recordset to the log table that describes the new table
        '                           copying entire content of LOG table to the new log table
        '********************************************************************************************
        AddHandler LOGmanageDone, AddressOf LOGmanagerComplete
        AddHandler LOGmanagerConnected, AddressOf LMconnected
        Dim MyLogger As New EventLogHandler
        Dim itscomplete As Boolean = False
        Dim backdate As Date
        Dim LastBackupCheck As Date
        Dim LastPruneTest As Date
        Dim result As Integer
        Dim dtRows As System.Data.DataRow()
        Dim MyLogString As String
        Dim MyTimeSpan As TimeSpan
        Dim MyProcessTimeSpan As TimeSpan
        Dim DeleteTime As Date
        Dim DeleteTable As String
        Dim DoBackup As Boolean = False
        Dim RowIndex As Integer
        Dim rownum As Integer = 0
        Dim Rows1 As DataRowCollection
        Dim DataAdapter1 As New OleDb.OleDbDataAdapter
        Dim sql As String
        Dim ds As String
        Dim ErrorCount As Integer = 0
        Dim MyTimeSpan1 As TimeSpan
        Dim sysdate As Date
        Dim logmsg As String
        Dim oleconnection2 As OleDb.OleDbConnection
        Dim MyLogPath As String
        Dim i As Integer
        Dim LogBackupName As String

        Try
            ' A backup start time far in the past, so the 60-second gap between backups does not
            ' hold back the first one.
            backdate = Date.Parse("1/1/1900")
            MyProcessTimeSpan = Now.Subtract(Now)
            ' Starting the clock here means the first check for old backup tables comes about an
            ' hour after startup.
            LastBackupCheck = Now()
            ConnectedToLogTable = False
            ConnectionTestOK = False
            MyLogger.WriteLogEntry("Background LOG manager started.")
        Catch ex As Exception
        End Try

        Do Until itscomplete = True
            Try
                ProcessStatus = "Starting"
                sysdate = Now
                'check if oleConnection1 is null (on startup)
                If oleConnection1 Is Nothing Then
                    'we are not connected, try to connect
                    ConnectedToLogTable = False
                End If
                'resets connected to false if forceReconnect is true
                If ForceReconnect Then ConnectedToLogTable = False
            Catch ex As Exception
                ConnectedToLogTable = False
            End Try
            'connect and check if connection is still open.
            Do Until ConnectedToLogTable
                ForceReconnect = False
                ConnectedToLogTable = False
                ConnectionTestOK = False
                'connect to the log file
                ProcessStatus = "Trying to connect"
                Try
                    If SQLdatabase.ConnectedOK = False Then
                        Thread.Sleep(500)
                    End If
                    ProcessStatus = "Attempting Connection Again"
                    Thread.Sleep(500)
                Catch ex As Exception
                End Try
                ' try to open the log file
                Try
                    ' The database info is reread on each attempt, so a change of database type
                    ' takes effect on the next reconnect.
                    MyDBinfo = GetDataBaseType(MyDatabaseType)
                    ' The previous connection object is disposed before being replaced so a failed
                    ' or dropped connection is not left open.
                    If oleConnection1 IsNot Nothing Then oleConnection1.Dispose()
                    oleConnection1 = New OleDb.OleDbConnection
                    oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                    oleConnection1.Open()
                    ConnectedToLogTable = True
                    ConnectionTestOK = True
                    RaiseEvent LOGmanagerConnected()
                    ProcessStatus = "Connected"
                    Thread.Sleep(500)
                Catch ex As Exception
                    Try
                        ConnectedToLogTable = False
                        ProcessStatus = "Failed to Connect. Retry later."
                        ConnectionTestOK = False
                        Thread.Sleep(15000)
                    Catch ex1 As Exception
                    End Try
                End Try
            Loop
            'we are connected.
            Try
                ' One pass does compaction, backup, cleanup of old tables, pruning, counting and
                ' saving. Each step checks ForceReconnect, and the connection-dependent steps are
                ' skipped once ConnectedToLogTable is False.
                Do While ConnectedToLogTable
                    ' A missing dtLog ends the maintenance loop after this pass, so the outer loop
                    ' reconnects.
                    If (DataBases.dtLog Is Nothing) Then
                        'we have a problem need to reconnect or create the table
                        ConnectedToLogTable = False
                    End If
                    ProcessStatus = "OK"
                    LOGbackupFinished = False
                    'forceReconnect allows the closing of the LOG table if the user needs to do maintenance on the log table. 
                    If ForceReconnect Then ConnectedToLogTable = False
                    'remove this if loop if you dont want the default application to manage the database
                    If LogManagementEnabled Then
                        Try
                            'need to compact the database, so run the routine to
                            'compact the database.
                            If RequestCompact Then
                                ProcessStatus = "Compacting"
                                oleConnection1.Close() 'disconnect from the database so it can be compacted
                                ConnectedToLogTable = False
                                CompactStatus = DataBaseProcesses.DBcompact.COMPACT_COMPACTING
                                ' ComapactDatabase returns False for any database type other than
                                ' ACCESS, so such a request ends as COMPACT_ERROR.
                                If ComapactDatabase(MyLogFile) Then
                                    CompactStatus = DataBaseProcesses.DBcompact.COMPACT_DONE
                                Else
                                    CompactStatus = DataBaseProcesses.DBcompact.COMPACT_ERROR
                                End If
                                ProcessStatus = "OK"
                            End If
                            RequestCompact = False
                        Catch ex As Exception
                        End Try

                        ' Create a backup of the log table if connected to the log file
                        If ForceReconnect Then ConnectedToLogTable = False
                        Try
                            'get the time since the last backup
                            MyTimeSpan = Now.Subtract(LastBackupTime)
                            DoBackup = False
                            ' The configured interval string is matched against the enum names,
                            ' case-insensitively because of Option Compare Text. MANUAL never
                            ' triggers a timed backup, so only RequestBackup can start one.
                            Select Case MyBackupInterval
                                Case BackupInterval.MANUAL.ToString
                                    DoBackup = False
                                Case BackupInterval.DAILY.ToString
                                    If MyTimeSpan.Days >= 1 Then DoBackup = True
                                Case BackupInterval.WEEKLY.ToString
                                    If MyTimeSpan.Days >= 7 Then DoBackup = True
                                Case BackupInterval.MONTHLY.ToString
                                    ' Only month numbers are compared, so a backup made on the
                                    ' last day of one month triggers again on the first day of the
                                    ' next.
                                    If Not LastBackupTime.Month = Now.Month Then DoBackup = True
                                Case BackupInterval.QUARTERLY.ToString
                                    ' A quarterly interval is counted as three months.
                                    If Now >= LastBackupTime.AddMonths(3) Then DoBackup = True
                                Case BackupInterval.YEARLY.ToString
                                    If MyTimeSpan.Days >= 365 Then DoBackup = True
                            End Select
                        Catch ex As Exception
                            ' Any error while working out the interval simply means no timed
                            ' backup on this pass.
                            MyTimeSpan = Now.Subtract(Now)
                            DoBackup = False
                        End Try
                        MyProcessTimeSpan = Now.Subtract(backdate)
                        'if time since last backup is sufficient, create the backup table
                        If (DoBackup Or RequestBackup) And (ConnectedToLogTable = True) And (MyProcessTimeSpan.TotalSeconds > 60) Then
                            LOGbackupInProcess = True
                            RequestBackup = False
                            ' Marks the start of this backup, used both for the 60-second gap and
                            ' for the reported duration.
                            backdate = Now
                            ProcessStatus = "Backup In Process"
                            Thread.Sleep(200)
                            Try
                                If oleConnection1.State = ConnectionState.Closed Then
                                    oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                                    oleConnection1.Open()
                                End If
                                ' FillTable(1) reloads one Log row so dtLogTable has a table name
                                ' and columns. BackupTable rejects a table with fewer than two
                                ' columns.
                                dtLogTable = Nothing
                                'need to reconnect to the log, otherwise
                                'my add new row process deletes the row
                                If Not FillTable(1) Then
                                    ConnectedToLogTable = False
                                End If
                            Catch ex As Exception
                                'definately broke... need to close the connection and reopen it.
                                ConnectedToLogTable = False
                            End Try
                            Try
                                'if we are still connected, 
                                If ConnectedToLogTable Then
                                    'start the back-up process
                                    LogBackupName = "Log_" & Now.Year.ToString.Trim & "_" & Now.Month.ToString & "_" & Now.Day.ToString.Trim
                                    ' BackupTable returns -1 on failure and otherwise the row
                                    ' count of its last copy step, so zero also counts as success
                                    ' here.
                                    If BackupTable(dtLogTable, LogBackupName, oleConnection1) >= 0 Then
                                        TimeTakenToBackup = Now.Subtract(backdate)
                                        'reset the LastBackupTime
                                        LastBackupTime = Now()
                                        UpdateINI = True
                                        ProcessStatus = "Complete"
                                        LOGbackupStatus = "OK"
                                        Configuration.EventLogger.WriteLogEntry("LOG table backup complete. Table " & LogBackupName.ToString & " created in " & TimeTakenToBackup.TotalSeconds.ToString & " seconds.")
                                    Else
                                        TimeTakenToBackup = Now.Subtract(backdate)
                                        ProcessStatus = "Backup Failed"
                                        LOGbackupStatus = "Backup of LOG table failed."
                                        Configuration.EventLogger.WriteLogEntry("LOG table backup failed to create table " & LogBackupName.ToString & " created in " & TimeTakenToBackup.TotalSeconds.ToString & " seconds.")
                                    End If
                                End If
                                ' These are set even when the connection was lost before the
                                ' backup, so the finished flag does not mean the backup succeeded.
                                LOGbackupInProcess = False
                                LOGbackupFinished = True
                                Thread.Sleep(500)
                            Catch ex As Exception
                            End Try
                        End If

                        ' check every hour for old log backup tables to delete
                        Try
                            ' Time since the last check for old backup tables.
                            MyTimeSpan = Now.Subtract(LastBackupCheck)
                            ' Old backup tables are checked at most once an hour, and never while
                            ' the LogDatabase window is shown. On this worker thread My.Forms would
                            ' make another LogDatabase form, so the window is found among the open
                            ' forms and old tables are deleted on the UI thread.
                            Dim LogWindow As Form = Application.OpenForms("LogDatabase")
                            If MyTimeSpan.TotalHours > 1 And (LogWindow Is Nothing OrElse Not LogWindow.Visible) Then
                                Dim mycol As System.Data.DataColumn
                                Dim tis As New List(Of TableInformation)
                                Dim ti As TableInformation
                                Dim ti2 As TableInformation
                                Dim num As Integer = 0
                                Dim BackupTableDate As System.DateTime
                                Dim backupname As String
                                Dim dtTables As System.Data.DataTable
                                ProcessStatus = "Deleting old LOG tables"
                                Thread.Sleep(1000)
                                ' The check time is reset before listing, so a failed listing
                                ' waits another hour.
                                LastBackupCheck = Now
                                ' Column 2 of each listed row is read as the table name, matching
                                ' the TABLE_NAME position of the OLE DB Tables schema.
                                ' DATE_CREATED is found by name.
                                dtTables = GetListOfLogTables("Log")
                                num = 0
                                If Not dtTables Is Nothing Then
                                    For num = 0 To dtTables.Rows.Count - 1
                                        If Not IsDBNull(dtTables.Rows(num).Item(2)) Then
                                            ' Only names starting with the case-sensitive prefix
                                            ' Log_ and whose digits form an 8-character date are
                                            ' candidates. Rows whose creation date fails to parse
                                            ' are skipped by the inner Catch.
                                            If dtTables.Rows(num).Item(2).ToString.StartsWith("Log_") And (MakeAdate(dtTables.Rows(num).Item(2).ToString).Length = 8) Then
                                                Try
                                                    ti.Name = CType(dtTables.Rows(num).Item(2), String)
                                                    ti.DateCreated = DateTime.Parse(dtTables.Rows(num).Item(dtTables.Columns.IndexOf("DATE_CREATED")).ToString)
                                                    ti.Index = num
                                                    ' TableInformation is a structure, so each Add
                                                    ' stores a copy and reusing ti for the next row is
                                                    ' harmless.
                                                    tis.Add(ti)
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                    Next
                                End If
                                'sort the array and delete the oldest tables
                                If tis.Count > 0 Then
                                    ' Every entry has an 8-digit date string, so this sort puts
                                    ' the oldest backup first.
                                    tis.Sort(AddressOf CompareFileDates)
                                    num = 0
                                    ' Removes from the oldest end until no more than
                                    ' MaxLogTableBackups remain, with at most 100 iterations per
                                    ' check. For example, 12 backups with a maximum of 10 delete
                                    ' the two oldest.
                                    Do While (tis.Count > MaxLogTableBackups) And (num < 100)
                                        Try
                                            ti2 = tis(0)
                                            backupname = ti2.Name
                                            ' Guards the working tables, whose names never pass
                                            ' the date test anyway, against deletion.
                                            If (MakeAdate(backupname).Length = 8) And backupname <> "Log" _
                                          And backupname <> "LocationInfo" And backupname <> "ObjectData" Then
                                                ProcessStatus = "Deleting table " & backupname
                                                ' Invoke runs the deletion on the thread that owns
                                                ' frmMain and waits for it to finish before logging.
                                                Application.OpenForms("frmMain").Invoke(New MethodInvoker(Sub() LogDatabase.DeleteLogTable(backupname)))
                                                MyLogger.WriteLogEntry("Deleted old LOG table: " & backupname)
                                            End If
                                            tis.RemoveAt(0)
                                        Catch ex As Exception
                                        End Try
                                        num += 1
                                    Loop
                                    ' The count covers every loop iteration, including tables the
                                    ' guard skipped.
                                    ProcessStatus = "Deleted " & num & " tables"
                                    Thread.Sleep(1000)
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        ' start the log file pruning process
                        ProcessStatus = "OK"
                        Thread.Sleep(500)
                        If ForceReconnect Then ConnectedToLogTable = False
                        ' Pruning is enabled only when MaxLogDays is positive.
                        If (MaxLogDays > 0) And ConnectedToLogTable Then
                            Try
                                DeleteTime = Now.AddDays(-1 * MaxLogDays)
                                MyTimeSpan = Now.Subtract(LastPruneTime)
                            Catch ex As Exception
                                MyTimeSpan = Now.Subtract(Now)
                            End Try
                            'delete every 12 hours
                            If MyTimeSpan.TotalHours > 12 Or ForcePruneNow Then
                                ForcePruneNow = False
                                LastPruneTime = Now()
                                ProcessStatus = "Pruning the LOG table"
                                Thread.Sleep(500)
                                Try
                                    'do the pruning of the table here
                                    If oleConnection1.State = ConnectionState.Closed Then
                                        MyDBinfo.LogConnectionString = BuildSQLconnectionString(Configuration.MyLogFile, MyDBinfo.ConnectionInfo)
                                        oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                                        oleConnection1.Open()
                                        ConnectedToLogTable = True
                                    End If

                                    ' Deletes entries older than the start of the day MaxLogDays
                                    ' ago. For example, with MaxLogDays 30 every entry before
                                    ' 12:00:01 AM of the day 30 days back goes, so only whole days
                                    ' are kept.
                                    ds = "DELETE FROM Log WHERE EntryTime < " + SQLformatTIMEDATE(DeleteTime.ToShortDateString + " 12:00:01AM")
                                    Dim command As New OleDb.OleDbCommand(ds, oleConnection1)
                                    oleConnection1.CreateCommand()
                                    ' A 900-second (15-minute) timeout allows for large deletes.
                                    command.CommandTimeout = 900
                                    result = command.ExecuteScalar
                                    ProcessStatus = "Pruning Complete."
                                    Thread.Sleep(1000)
                                Catch ex11 As Exception
                                    ' A failed prune ends the maintenance loop so the connection
                                    ' is rebuilt.
                                    ConnectedToLogTable = False
                                    ProcessStatus = "Pruning Failed. " & ex11.Message.ToString
                                    Thread.Sleep(1000)
                                End Try
                            End If
                        End If
                    End If
                    ' check the number of records in the log file
                    MyTimeSpan = Now.Subtract(sysdate)
                    If ForceReconnect Then ConnectedToLogTable = False
                    ' Counts rows every 5 minutes, measured from the start of the outer pass or
                    ' the last count. A LogRecordCount of -1 from other code requests a count at
                    ' once.
                    If ((MyTimeSpan.TotalMinutes > 5) Or (LogRecordCount = -1)) And ConnectedToLogTable = True Then
                        ProcessStatus = "Counting LOG entries"
                        Thread.Sleep(500)
                        sysdate = Now
                        ' Turning -1 into 0 makes the request one-shot, so a failed count waits
                        ' the normal 5 minutes.
                        If LogRecordCount < 0 Then LogRecordCount = 0
                        Try
                            MyDBinfo.LogConnectionString = BuildSQLconnectionString(Configuration.MyLogFile, MyDBinfo.ConnectionInfo)
                            ' Each count uses a fresh connection built from the current log file
                            ' setting.
                            If oleConnection1 IsNot Nothing Then oleConnection1.Dispose()
                            oleConnection1 = New OleDb.OleDbConnection
                            oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                            If oleConnection1.State = ConnectionState.Closed Then
                                oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                                oleConnection1.Open()
                                ConnectedToLogTable = True
                            End If
                            sql = "select count(*) as rcdnbr from [Log]"
                            ' The Using block disposes oleConnection1 itself at its end. Each
                            ' later step that uses the connection therefore either creates a new
                            ' one or sets its connection string before opening it.
                            Using MyGPSconnection As OleDb.OleDbConnection = oleConnection1
                                Dim command As New OleDb.OleDbCommand(sql, oleConnection1)
                                oleConnection1.CreateCommand()
                                command.CommandTimeout = 900
                                result = command.ExecuteScalar
                                ' ExecuteScalar returns the count as an object that is converted
                                ' to the Integer result, and only a non-negative count is stored.
                                If result >= 0 Then LogRecordCount = result
                            End Using
                        Catch ex11 As Exception
                            ConnectedToLogTable = False
                            Thread.Sleep(3000)
                        End Try
                    End If
                    ' Flushes the rows queued in dtLogTemp into the Log table.
                    If SaveLogEntries = True And ConnectedToLogTable Then
                        ProcessStatus = "Saving new."
                        ' initialize variables for saving logEntries
                        Dim datasetLogEntries2 As New DataSet
                        Dim datasetLogEntriesIN As New DataSet

                        ' open the connection to the LogTable if it is open. 
                        Try
                            MyDBinfo.LogConnectionString = BuildSQLconnectionString(Configuration.MyLogFile, MyDBinfo.ConnectionInfo)
                            If oleConnection1 IsNot Nothing Then oleConnection1.Dispose()
                            oleConnection1 = New OleDb.OleDbConnection
                            oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                            If oleConnection1.State = ConnectionState.Closed Then
                                oleConnection1.ConnectionString = MyDBinfo.LogConnectionString
                                oleConnection1.Open()
                                ConnectedToLogTable = True
                            End If
                        Catch ex As Exception
                            ProcessStatus = "Error Saving Log Entries. " & Left(ex.ToString, 30)
                            LOGbackupStatus = "Error Saving Log Entries. " & ex.ToString
                            Thread.Sleep(2000)
                        End Try

                        'Use a new datatable object to update the database to avoid timing exceptions with the DBupdater
                        If oleConnection1.State = ConnectionState.Open Then
                            ' A copy is saved so the adapter works on its own table, and its Added
                            ' rows become the inserts. The copy keeps dtLogTemp's table name,
                            ' which must be Log for the Update call below to find it.
                            datasetLogEntriesIN.Tables.Add(dtLogTemp.Copy())
                            Try
                                ' save the new Log entries
                                DataAdapter1 = New OleDb.OleDbDataAdapter("Select * from LOG", oleConnection1)
                                Dim LogCB As OleDb.OleDbCommandBuilder
                                LogCB = New OleDb.OleDbCommandBuilder(DataAdapter1)
                                DataAdapter1.InsertCommand = LogCB.GetInsertCommand()
                                ' With ContinueUpdateOnError False the first failing row raises an
                                ' exception and stops the update.
                                DataAdapter1.ContinueUpdateOnError = False
                                result = DataAdapter1.Update(datasetLogEntriesIN, "Log")
                                datasetLogEntriesIN.AcceptChanges()
                                NumberOfLogEntriesSaved += dtLogTemp.Rows.Count
                                dtLogTemp.Rows.Clear()
                                SaveLogEntries = False
                                ProcessStatus = "Saved " & result.ToString
                            Catch ex As Exception
                                'got an error
                                MyLogString = ex.Message.ToString
                                ' ErrorCount is never reset, so full error details are written
                                ' only for the first save failure after the worker starts.
                                ErrorCount += 1
                                If ErrorCount = 1 Then
                                    'Report the error
                                    If InStr(MyLogString, "General network error", CompareMethod.Text) > 0 Then
                                        Configuration.EventLogger.WriteLogEntry("Network error saving the new Log entries. " & ex.ToString)
                                    Else
                                        Configuration.EventLogger.WriteLogEntry("Error saving the new Log entries. " & ex.ToString)
                                        MyLogString = ""
                                        ' Each queued row is logged as index|value{type} for every
                                        ' column, with NULL for database nulls.
                                        For Each row As DataRow In dtLogTemp.Rows
                                            MyLogString = ""
                                            For i = 0 To row.ItemArray.Count - 1
                                                If IsDBNull(row.Item(i)) Then
                                                    MyLogString = MyLogString & i.ToString & "|" & "NULL" & "{" & dtLogTemp.Columns(i).DataType.ToString & "}" & "  " & vbCrLf
                                                Else
                                                    MyLogString = MyLogString & i.ToString & "|" & row.Item(i).ToString & "{" & dtLogTemp.Columns(i).DataType.ToString & "}" & "  " & vbCrLf
                                                End If
                                            Next
                                            Configuration.EventLogger.WriteLogEntry("Row: " + MyLogString)
                                        Next
                                    End If
                                End If
                                ProcessStatus = "Error saving the new Log entries. "
                                ' On an invalid character value the update is repeated with
                                ' ContinueUpdateOnError True, so rows that fail are skipped and
                                ' the remaining rows are inserted.
                                If ex.Message.Contains("Invalid character value") Then
                                    Try
                                        DataAdapter1.ContinueUpdateOnError = True
                                        result = DataAdapter1.Update(datasetLogEntriesIN, "Log")
                                        NumberOfLogEntriesSaved += dtLogTemp.Rows.Count
                                    Catch
                                    End Try
                                End If
                            End Try
                            ' After success or failure the queue and the flag are cleared, so
                            ' entries that could not be saved are dropped rather than retried.
                            Thread.Sleep(700)
                            Try
                                datasetLogEntriesIN.AcceptChanges()
                                dtLogTemp.Rows.Clear()
                                SaveLogEntries = False
                            Catch
                            End Try
                        Else
                            ' Here SaveLogEntries stays set, so the save is retried on the next
                            ' pass.
                            ProcessStatus = "Cannot open connection to the Log table."
                            LOGbackupStatus = "Cannot open connection to the Log table."
                            Thread.Sleep(2000)

                        End If
                    End If
                    ProcessStatus = "OK"
                    Thread.Sleep(500)
                    If ForceReconnect Then ConnectedToLogTable = False
                Loop
                ' we are not connected to the LOG database. take good care of the connection
                Try
                    ' Setting the field to Nothing makes the next outer pass build a brand-new
                    ' connection.
                    If Not (oleConnection1 Is Nothing) Then
                        If oleConnection1.State = ConnectionState.Open Then oleConnection1.Close()
                        oleConnection1 = Nothing    'added this to properly enforce a reconnect
                        ConnectedToLogTable = False
                    End If
                    Thread.Sleep(1000)
                Catch
                End Try
                ProcessStatus = "No Connection"
            Catch ex As Exception
                Try
                    ' Any unexpected error in the maintenance loop leads to a 5-second pause and a
                    ' full reconnect.
                    ProcessStatus = "Connection Issues."
                    ConnectedToLogTable = False
                    Thread.Sleep(5000)
                Catch
                End Try
            End Try
        Loop
        RaiseEvent LOGmanageDone()
    End Sub


    ''' <summary>
    ''' Comparison used by List.Sort for backup tables. Nameless entries sort first, and otherwise
    ''' the yyyymmdd strings from MakeAdate are compared. With equal years, the two-digit month
    ''' decides next, then the day. If an exception is thrown the function falls through and returns
    ''' 0, treating the pair as equal.
    ''' </summary>
    Private Function CompareFileDates(ByVal x As TableInformation, ByVal y As TableInformation) As Integer
        ' unconventional comparison made for sorting the log file.
        ' *********** do not use as a normal numeric or alphanumeric comparison

        Dim X1 As String
        Dim Y1 As String
        Try
            If x.Name Is Nothing Then
                If y.Name Is Nothing Then
                    ' If x is nothing and y is nothing, they're equal. 
                    Return 0
                Else
                    Return -1
                End If
            Else
                If y.Name Is Nothing Then
                    Return 1
                Else
                    ' Both names already passed the 8-character date test, so comparing the digit
                    ' strings orders them by date.
                    X1 = MakeAdate(x.Name)
                    Y1 = MakeAdate(y.Name)
                    If X1 > Y1 Then Return 1
                    If X1 < Y1 Then Return -1
                    If X1 = Y1 Then Return 0
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Joins the digit runs of S in order. The first run must have exactly 4 digits, and later runs
    ''' may have up to 2 and are padded to 2. The result is returned only if it is exactly 8
    ''' characters long, otherwise an empty string. For example, a four-digit year followed by runs
    ''' 3 and 5 gives the year then 0305, a name with a fourth run reaches 10 characters and gives
    ''' an empty string, and Log alone gives an empty string.
    ''' </summary>
    Private Function MakeAdate(ByVal S As String) As String
        Dim x As Char
        Dim i As Integer = 1
        Dim ii As Integer = 1
        Dim num As String = ""
        Dim numstarted As Boolean = False
        Dim MonthsOrDaysErrors As Boolean = False
        Dim adate As String = ""

        Try
            Do While i <= S.Length
                x = CType(Mid(S, i, 1), Char)
                If Char.IsDigit(x) And Not numstarted Then
                    num = ""
                    numstarted = True
                End If
                If Char.IsDigit(x) Then
                    num += x
                End If
                ' The second condition closes a run that ends at the last character of S, which
                ' has no following non-digit to end it.
                If (Not Char.IsDigit(x) And numstarted) Or (numstarted And (i = Len(S))) Then
                    If ii > 1 And Len(num) = 1 Then
                        num = "0" + num
                    End If
                    adate += num
                    numstarted = False
                    ' Any first run other than 4 digits, or any later run longer than 2 digits,
                    ' marks the whole name invalid.
                    If (ii = 1) And num.Length <> 4 Then MonthsOrDaysErrors = True
                    If (ii > 1) And num.Length > 2 Then MonthsOrDaysErrors = True
                    ii += 1
                End If
                If Not Char.IsDigit(x) Then num = ""
                i += 1
            Loop
            ' An empty S produces an empty result, and a Nothing S throws in S.Length and also
            ' ends up as an empty string.
            If adate.Length <> 8 Or MonthsOrDaysErrors Then adate = ""
        Catch ex As Exception
            adate = ""
        End Try
        Return adate
    End Function


    ''' <summary>
    ''' RaiseEvent runs handlers on the raising thread, so this makes the log worker pause 50 ms
    ''' whenever the event is raised.
    ''' </summary>
    Private Sub LOGmanagerComplete()
        Try
            Thread.Sleep(50)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the log worker thread each time it connects and adds a 50 ms pause there.
    ''' </summary>
    Private Sub LMconnected()
        Try
            Thread.Sleep(50)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the first N rows of Log into dtLogTable through a new DataSet. It returns True only
    ''' when the schema lookup passed to TableExists returns -1 and the fill succeeds, and False
    ''' otherwise.
    ''' </summary>
    Private Function FillTable(ByVal N As Integer) As Boolean
        '   INPUT: N - the number of rows to retrieve from the Log table
        '   OUTPUT: Boolean - fill successful
        '
        Dim sql As String = ""

        Try
            TableInfo = oleConnection1.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New String() {Nothing, Nothing, "Log", "TABLE"})
            If TableExists(TableInfo, "Log") = -1 Then
                sql = "SELECT top " & N.ToString & " " & "* " & " FROM Log"
                DataSetLM = New DataSet
                Try
                    daLM = New OleDb.OleDbDataAdapter(sql, oleConnection1)

                    daLM.Fill(DataSetLM, "Log")
                    dtLogTable = DataSetLM.Tables("Log")

                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies the whole Log table into TheNewTable. If that table already exists it is emptied and
    ''' refilled through an explicit column list, otherwise it is created by SELECT INTO. TheTable
    ''' provides only the column names.
    ''' </summary>
    Public Function BackupTable(ByVal TheTable As DataTable, ByVal TheNewTable As String, ByRef ocon As OleDb.OleDbConnection) As Integer
        ' return values:
        '                   -1 - error occured. table not backed up
        '                   0 - no table backup done.  Table already exists and is up to date to log file. 
        '                  >0 - backup done.  Number of items backed up
        Dim ds As String
        Dim TableList As DataTable
        Dim TheTableXML As String = TheTable.TableName
        Dim mycolumns As String = ""
        Dim ReturnValue As Integer = -1


        If TheTable Is Nothing Then Return ReturnValue
        If TheTableXML.Length = 0 Then Return ReturnValue
        If TheTable.Columns.Count < 2 Then Return ReturnValue

        ' The loop runs over dtLog's column count while reading TheTable's columns. Indexes past
        ' TheTable's end throw and are skipped by the Catch. EntryNum is left out so the target
        ' table supplies its own key values.
        For i As Integer = 0 To DataBases.dtLog.Columns.Count - 1
            Try
                If Not (TheTable.Columns(i).ColumnName = "EntryNum") Then
                    If mycolumns.Length = 0 Then
                        mycolumns = TheTable.Columns(i).ColumnName
                    Else
                        mycolumns = mycolumns & "," & TheTable.Columns(i).ColumnName
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        If ocon.State = ConnectionState.Closed Then
            ocon.Open()
        End If
        TableList = ocon.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New String() {Nothing, Nothing, TheNewTable, "TABLE"})
        ' In this branch the return values of the delete, identity-insert and primary-key steps
        ' are all overwritten by the final insert, so only the copy itself decides the result.
        If TableExists(TableList, TheNewTable) = -1 Then
            ' the table already exists with the same layout as LOG. Therefore, need to erase the old table and insert the records
            ds = DataBases.MyDBinfo.DeleteAllCommand + " " + TheNewTable
            Try
                Dim commandDele As New OleDb.OleDbCommand(ds, ocon)
                ReturnValue = commandDele.ExecuteNonQuery
            Catch ex As Exception
                ReturnValue = -1
            End Try
            ' SQLSetIdentityInsert may return an empty command, in which case nothing is run.
            ds = SQLSetIdentityInsert(TheNewTable, "OFF")
            Try
                If ds.Length > 0 Then
                    Dim commandIns As New OleDb.OleDbCommand(ds, ocon)
                    ReturnValue = commandIns.ExecuteNonQuery
                End If
            Catch ex As Exception
                ReturnValue = -1
            End Try
            'give make EntryNum the PrimaryKey
            ds = "ALTER TABLE " & TheNewTable & " ADD PRIMARY KEY (EntryNum)"
            Try
                Dim commandAdd As New OleDb.OleDbCommand(ds, ocon)
                ReturnValue = commandAdd.ExecuteNonQuery
            Catch ex As Exception
                ReturnValue = -1
            End Try
            ds = "INSERT INTO " & TheNewTable + " (" + mycolumns + ") SELECT " + mycolumns + " FROM LOG"
        Else
            ds = "SELECT * INTO " & TheNewTable & " FROM LOG"
        End If
        Try
            Dim commandInsert As New OleDb.OleDbCommand(ds, ocon)
            commandInsert.CommandTimeout = 900
            ' ExecuteNonQuery returns the number of rows copied, which becomes the result. Any
            ' error makes it -1.
            ReturnValue = commandInsert.ExecuteNonQuery
        Catch ex As Exception
            ReturnValue = -1
            ' InStr returns the position of the text, and any nonzero position counts as True, so
            ' known server errors get a short message and everything else is logged in full.
            If InStr(ex.ToString, "filegroup is full", CompareMethod.Text) Then
                Configuration.EventLogger.WriteLogEntry("Database Error backing up LOG table.  File Group is Full.  Erase old LOG backup tables or enable autogrowth of database.")
            ElseIf InStr(ex.ToString, "Timeout", CompareMethod.Text) Then
                Configuration.EventLogger.WriteLogEntry("Error backing up LOG table.  Database Server Timeout.")
            Else
                Configuration.EventLogger.WriteLogEntry(ex.ToString)
            End If
        End Try
        Return ReturnValue

    End Function

    ''' <summary>
    ''' DoWork handler of the sync worker. Each pass saves changes if requested, fetches updates if
    ''' requested, writes the KML file if requested, then polls every 500 ms until one of the three
    ''' flags is set again.
    ''' </summary>
    Public Sub SyncTrackedObjectDatabase(ByVal sender As System.Object, ByVal e As DoWorkEventArgs) Handles BackgroundDBsync.DoWork
        '************************************************************************************************
        'DESCRIPTION:       This sub synchronizes the SQL database with the locally stored tracked obj files
        '                   run as a separate process
        Dim itscomplete As Boolean = False
        Dim sysdate As Date

        '********************************************************************************************

        Do Until itscomplete
            Configuration.BackgroundTimer = 0
            Running = True
            SyncState = 1
            ChangesAreSaved = False
            ' save the tracking objects to the SQL database if there are changes
            If Configuration.SQLdatabase.ConnectedOK Then
                If SaveTheChanges Then
                    sysdate = Now
                    Try
                        'only save to the database if the dataset has been filled
                        If Not (DataBases.DataSet9 Is Nothing) Then
                            SyncState = 2
                            Thread.Sleep(500)
                            ' After the first save, a half-second pause and a second save run if
                            ' the dataset still reports changes, and the remaining changes are
                            ' then accepted.
                            DataBases.SaveThisObjectData(DataBases.DataSet9, "ObjectData")
                            SyncState = 20
                            If DataBases.DataSet9.HasChanges Then
                                Thread.Sleep(500)
                                DataBases.SaveThisObjectData(DataBases.DataSet9, "ObjectData")
                                DataBases.DataSet9.AcceptChanges()
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        ' These are set after the attempt whether or not the save threw.
                        ChangesAreSaved = True
                        SaveTheChanges = False
                        TimeSpanPut = Now - sysdate
                    Catch
                    End Try
                End If

                If SyncNow Then
                    Try
                        SyncState = 40
                        sysdate = Now
                        NewChanges = False
                        Thread.Sleep(500)
                        ' fill the object with updated values from the databse
                        If DataBases.dtNewUpdates Is Nothing Then
                            'Get the new updates from the SQL database
                            If GetTrackedObjectUpdates() > 0 Then
                                SyncState += 1
                                If Not (DataBases.dtNewUpdates Is Nothing) Then
                                    If DataBases.dtNewUpdates.Rows.Count > 0 Then
                                        'something changed.  need to apply these
                                        NewChanges = True
                                    End If
                                End If
                            End If
                            SyncNow = False
                        End If
                    Catch ex As Exception
                        ' A failed fetch discards any partial batch.
                        NewChanges = False
                        DataBases.dtNewUpdates = Nothing
                    End Try
                    Try
                        TimeSpanGet = Now - sysdate
                    Catch
                    End Try
                End If
            End If
            SyncState = 60
            If SaveKML Then
                Try
                    Dim FileName As String = Configuration.TrackedObjectsPath
                    ' Makes sure the folder path ends with a backslash before the file name is
                    ' appended.
                    If Not (Right(FileName, 1) = "\") Then FileName = FileName & "\"
                    ' The KML file is written only when this check on the folder succeeds.
                    ' Otherwise SaveKML stays set and is retried on the next pass.
                    If Sub1.FileExists(FileName) Then
                        FileName = FileName & "TheTrackedObjects.kml"
                        KMLsubs.WriteKML(DataBases.dtObjects, FileName)
                        SaveKML = False
                    End If
                Catch ex As Exception
                End Try
            End If
            Try
                SyncState = 100
                Running = False
                ' Idles until other code sets one of the three request flags.
                Do While SaveTheChanges = False And SyncNow = False _
               And SaveKML = False
                    Thread.Sleep(500)
                Loop
            Catch
            End Try
        Loop 'big loop

    End Sub
    ''' <summary>
    ''' Applies a batch of updated object rows. Rows whose LastUpdateTime and LastModifyTime both
    ''' equal those of the matching local dtObjects row are dropped first. Each remaining row that
    ''' ObjectReported accepts is passed to GotNewPositionMessage, accepted and counted in
    ''' DiscoveredUpdates.
    ''' </summary>
    Public Sub HandleNewDBchanges(ByRef dtUpdates As DataTable)
        Dim row As DataRow
        Dim RowIN As DataRow
        Dim i As Integer
        Dim id As Integer
        Dim MyArray As ArrayList

        If dtUpdates Is Nothing Then Exit Sub
        'remove any records that have not changed since the last datagrid poll
        i = dtUpdates.Rows.Count - 1
        Do While i >= 0 And i <= dtUpdates.Rows.Count
            Try
                row = dtUpdates.Rows(i)
                If Not row.RowState = DataRowState.Deleted Then
                    id = CType(row.Item("ID"), Integer)
                    ' Rows.Find looks the ID up through dtObjects' primary key. Deleted rows in
                    ' either table are not compared and so are kept.
                    RowIN = dtObjects.Rows.Find(id)
                Else
                    id = 0
                    RowIN = Nothing
                End If
                If Not (RowIN Is Nothing) Then
                    If Not RowIN.RowState = DataRowState.Deleted Then
                        ' A row is dropped only when all four time values are present and both
                        ' pairs match. Any null keeps the row as an update.
                        If Not IsDBNull(RowIN.Item("LastUpdateTime")) And Not IsDBNull(row.Item("LastUpdateTime")) _
                        And Not IsDBNull(RowIN.Item("LastModifyTime")) And Not IsDBNull(row.Item("LastModifyTime")) Then
                            If RowIN.Item("LastUpdateTime") = row.Item("LastUpdateTime") _
                            And RowIN.Item("LastModifyTime") = row.Item("LastModifyTime") Then
                                dtUpdates.Rows.RemoveAt(i)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            i -= 1
        Loop
        ' update the new objects with the datatable
        Try
            If Not dtUpdates Is Nothing Then
                MyArray = New ArrayList
                For Each row In dtUpdates.Rows
                    MyArray.Add(row.Item("ID"))
                Next
                ' Rows that throw are skipped individually so one bad row does not stop the rest.
                For Each row In dtUpdates.Rows
                    Try
                        id = CType(row.Item("ID"), Integer)
                        If ObjectReported(row) Then
                            RadioCommunications.GotNewPositionMessage(row, 0)
                            row.AcceptChanges()
                            DiscoveredUpdates += 1
                        End If
                    Catch
                    End Try
                Next
            End If
        Catch

        End Try
    End Sub
    '**************
    Public Function ComapactDatabase(ByVal FileName As String) As Boolean
        Dim jro As JetEngine
        Dim DatabaseToCompact As String
        Dim Pos As Integer

        If Not MyDBinfo.DatabaseType = "ACCESS" Then Exit Function

        'Setting the return value to false 

        ComapactDatabase = False

        jro = New JetEngine
        FileName = Trim(FileName)

        'find the position of .mdb in the full file name 

        Pos = InStr(FileName, ".mdb", CompareMethod.Text)

        ' For a name that looks like a path ending in .mdb, a missing file sets Pos to 0 and skips
        ' compaction. Names too short for this test are not checked.
        If (FileName.Length > 5 And Pos > 5 And Pos < Len(FileName) - 2) Then
            If Not My.Computer.FileSystem.FileExists(FileName) Then Pos = 0
        End If

        'If the database name contains the word ".mdb" somewhere in the name then name the DatabaseToCompact variable 
        'as the Filename with _backup before the .mdb part of the file name.

        If Pos > 0 Then DatabaseToCompact = Left(FileName, Pos - 1) & "_backup" & Right(FileName, Len(FileName) - (Pos) + 1)
        If Pos > 0 Then
            Try
                'delete the backup file if it exists.
                If My.Computer.FileSystem.FileExists(DatabaseToCompact) Then
                    Kill(DatabaseToCompact)
                End If

                ' Both connections to the file are closed first so the file is not held open
                ' during compaction. ForceReconnect makes the log worker reconnect afterwards.
                If DataBases.oleLogConn.State = ConnectionState.Open Then DataBases.oleLogConn.Close()
                If oleConnection1.State = ConnectionState.Open Then oleConnection1.Close()
                ForceReconnect = True
                Try
                    ' Jet OLEDB:Engine Type=5 writes the compacted copy in Jet 4.0 format.
                    jro.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseToCompact & ";Jet OLEDB:Engine Type=5")
                    jro = Nothing
                    'Delete the original FileName 
                    Kill(FileName)
                    FileCopy(DatabaseToCompact, FileName)
                    ComapactDatabase = True
                Catch ex As Exception
                    ComapactDatabase = False
                End Try
            Catch ex As Exception
            End Try
        End If
        ' Warns the user when the log file is missing afterwards, as happens when the original was
        ' deleted but the copy back failed.
        If Not My.Computer.FileSystem.FileExists(MyLogFile) Then
            MsgBox("A serious error occured while compacting the log file.  Try to restore the log file by renaming the _tmp file to:" & MyLogFile)
        End If
    End Function
End Module
