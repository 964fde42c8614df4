Option Compare Text

''' <summary>
''' The program's three databases and the tables kept from them. The tracked objects database
''' (MyObjectsDatabase) holds ObjectData, LocationInfo and Groups; the system database
''' (TheSystemDatabaseFileName) holds Fences, Routes, AlarmRules and AlertingObjects; the log
''' database (MyLogFile) holds Log and its Log_ backups. Every table is filled with its primary
''' key, so Rows.Find works on it, and is written back through a command builder on its own
''' select. The log is written by DataBaseProcesses' worker from dtLogTemp.
''' </summary>
Public Module DataBases
    Public SupportedDataBases(MAX_DB_TYPES) As DBinformation
    Public MyDBinfo As DBinformation
    Public MyDatabaseType As String = DB_TYPE_ACCESS
    Public DBServerName As String = ""
    Public DBusername As String = ""
    Public DBpassword As String = ""
    Public DBuseWinLogin As Boolean = False

    'Tracked objects database
    Public DataSet2 As DataSet          'ObjectData, the table the object list is bound to
    Public DataSet9 As DataSet          'Changes of DataSet2 waiting to be saved
    Public dtObjects As DataTable
    Public dtNewUpdates As DataTable    'ObjectData as read back by the multi-user sync
    Public NewUpdatesAvailable As Boolean = False
    Public UpdateReadErrors As Integer = 0
    Public DataSetLoc As DataSet
    Public daL As OleDb.OleDbDataAdapter
    Public dtLocation As DataTable
    Public dtGroups As DataTable
    Public Bindingsource2 As New BindingSource

    'System database
    Public dtFences As DataTable
    Public dtRouteData As DataTable
    Public dtRules As DataTable
    Public DataSet7 As DataSet          'AlertingObjects
    Public dtAlerts As DataTable
    Public Bindingsource3 As New BindingSource
    Public Bindingsource7 As New BindingSource

    'Log database
    Public oleLogConn As New OleDb.OleDbConnection
    Public dtLog As DataTable           'New log entries, until the log worker has them
    Public dtLogTemp As DataTable       'The entries handed to the log worker
    Public dtLogQuery As DataTable      'The result of the last log query
    Public DataSet10 As DataSet
    Public da10 As OleDb.OleDbDataAdapter

    Private SystemConnectionString As String = ""
    Private SystemTables As DataSet

#Region "Tracked objects"
    Public Function GetTheTrackedObjectsFilename(ByVal ThePath As String) As String
        If Not (Right(ThePath, 1) = "\") Then ThePath = ThePath & "\"
        Return ThePath & "TheTrackedObjects.mdb"
    End Function

    ''' <summary>
    ''' Tries the tracked objects database. Returns "OK", or the error text.
    ''' </summary>
    Public Function OpenDatabaseConnections() As String
        SQLdatabase.LastOpenAttempt = Now
        SQLdatabase.OpenTries += 1
        Try
            MyObjectsDatabase = GetTheTrackedObjectsFilename(TrackedObjectsPath)
            TryTheDatabaseType()
            SQLdatabase.ConnectedOK = True
            Return "OK"
        Catch ex As Exception
            SQLdatabase.ConnectedOK = False
            Return SQLdatabase.ErrorText & ". " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Takes MyDatabaseType into MyDBinfo and opens a connection to its database, to try it;
    ''' throws when that fails.
    ''' </summary>
    Public Sub TryTheDatabaseType()
        ' The connection strings follow MyDBinfo's type, so it is set before they are built.
        MyDBinfo.DatabaseType = MyDatabaseType
        MyDBinfo = GetDataBaseType(MyDatabaseType)
        Using Conn As New OleDb.OleDbConnection(MyDBinfo.ConnectionString)
            Conn.Open()
        End Using
    End Sub

    ''' <summary>
    ''' Loads ObjectData (only the restricted groups when RestrictData is set) and LocationInfo.
    ''' Returns "OK", or the error text.
    ''' </summary>
    Public Function load_tracked_objects() As String
        Dim Result As String = OpenDatabaseConnections()
        If Result <> "OK" Then Return Result
        Try
            DataSet2 = New DataSet
            LoadTable(MyDBinfo.ConnectionString, ObjectSelection, DataSet2, TABLE_OBJECTDATA)
            dtObjects = DataSet2.Tables(TABLE_OBJECTDATA)
            DataSetLoc = New DataSet
            daL = LoadTable(MyDBinfo.ConnectionString, "SELECT * FROM LocationInfo", DataSetLoc, TABLE_LOCATION)
            dtLocation = DataSetLoc.Tables(TABLE_LOCATION)
        Catch ex As Exception
            SQLdatabase.ConnectedOK = False
            EventLogger.WriteLogEntry("Error loading the tracked objects. " & ex.Message)
            Return SQLdatabase.ErrorText & ". " & ex.Message
        End Try
        Return "OK"
    End Function

    Private Function ObjectSelection() As String
        If RestrictData Then Return MyDBinfo.ObjectSelectCommand & " WHERE" & MyDBinfo.ObjectRestrictFilter
        Return MyDBinfo.ObjectSelectCommand
    End Function

    ''' <summary>
    ''' Reads ObjectData again into dtNewUpdates for the multi-user sync. Returns the number of
    ''' rows read, or -1 after an error, which UpdateReadErrors counts.
    ''' </summary>
    Public Function GetTrackedObjectUpdates() As Integer
        Dim ds As New DataSet
        Try
            LoadTable(MyDBinfo.ConnectionString, ObjectSelection, ds, TABLE_OBJECTDATA)
            dtNewUpdates = ds.Tables(TABLE_OBJECTDATA)
            UpdateReadErrors = 0
            NewUpdatesAvailable = dtNewUpdates.Rows.Count > 0
            Return dtNewUpdates.Rows.Count
        Catch ex As Exception
            UpdateReadErrors += 1
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Writes the added, changed and deleted rows of ds's table to the tracked objects database.
    ''' </summary>
    Public Function SaveThisObjectData(ByVal ds As DataSet, ByVal TableName As String) As Boolean
        Return SaveTable(ds.Tables(TableName), MyDBinfo.ConnectionString)
    End Function

    ''' <summary>
    ''' Adds a row for a new ID with the object defaults and returns it.
    ''' </summary>
    Public Function AddNewID(ByVal ID As Integer, ByVal Name As String) As DataRow
        Dim dr As DataRow = dtObjects.NewRow
        dr("ID") = ID
        dr("Name") = Name
        InitializeToDefaults(dr)
        dtObjects.Rows.Add(dr)
        Return dr
    End Function

    ''' <summary>
    ''' Moves dr to the next (1) or previous (-1) row of dtObjects, passing over deleted rows.
    ''' Returns False when there is none.
    ''' </summary>
    Public Function MoveRow(ByVal Direction As Integer, ByRef dr As DataRow) As Boolean
        If dr Is Nothing Then Return False
        Dim i As Integer = dtObjects.Rows.IndexOf(dr) + Direction
        Do While i >= 0 And i < dtObjects.Rows.Count
            If dtObjects.Rows(i).RowState <> DataRowState.Deleted Then
                dr = dtObjects.Rows(i)
                Return True
            End If
            i += Direction
        Loop
        Return False
    End Function

    ''' <summary>
    ''' Copies the user-edited fields of each staged row into its dtObjects row, where the next
    ''' database refresh saves them.
    ''' </summary>
    Public Sub SaveUserEdits(ByVal dtEdits As DataTable)
        Dim dr As DataRow
        For Each Edited As DataRow In dtEdits.Rows
            If Edited.RowState <> DataRowState.Deleted Then
                dr = dtObjects.Rows.Find(Edited("ID"))
                If Not dr Is Nothing Then
                    For Each Field As String In ListOfUserEditFields.Split(","c)
                        dr(Field.Trim) = Edited(Field.Trim)
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the user groups and adds the configured groups missing from them. Returns "OK", or
    ''' the error text.
    ''' </summary>
    Public Function ValidateGroupTable() As String
        Dim ds As New DataSet
        Try
            LoadTable(MyDBinfo.ConnectionString, "SELECT * FROM Groups", ds, TABLE_GROUPS)
            dtGroups = ds.Tables(TABLE_GROUPS)
            UpdateTheGroupTable()
        Catch ex As Exception
            Return "Error loading the group table. " & ex.Message
        End Try
        Return "OK"
    End Function

    Public Function SaveGroupTable() As Boolean
        Return SaveTable(dtGroups, MyDBinfo.ConnectionString)
    End Function
#End Region

#Region "System tables"
    Public Function InitializeSystemTableConnections(ByVal FileName As String) As Boolean
        SystemDatabase.LastOpenAttempt = Now
        SystemDatabase.OpenTries += 1
        SystemConnectionString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & FileName & ";"
        Using Conn As New OleDb.OleDbConnection(SystemConnectionString)
            Conn.Open()
        End Using
        SystemDatabase.ConnectedOK = True
        Return True
    End Function

    ''' <summary>
    ''' Loads the fences, routes, rules and alerts. New alerts are numbered on from the highest
    ''' EventIndex loaded.
    ''' </summary>
    Public Sub LoadSystemTables()
        SystemTables = New DataSet
        LoadTable(SystemConnectionString, "SELECT * FROM Fences", SystemTables, "Fences")
        dtFences = SystemTables.Tables("Fences")
        Bindingsource3.DataSource = dtFences
        LoadTable(SystemConnectionString, "SELECT * FROM Routes", SystemTables, "Routes")
        dtRouteData = SystemTables.Tables("Routes")
        LoadTable(SystemConnectionString, "SELECT * FROM AlarmRules", SystemTables, TABLE_RULES)
        dtRules = SystemTables.Tables(TABLE_RULES)
        DataSet7 = New DataSet
        LoadTable(SystemConnectionString, "SELECT * FROM AlertingObjects", DataSet7, "AlertingObjects")
        dtAlerts = DataSet7.Tables("AlertingObjects")
        If dtAlerts.Rows.Count > 0 Then AlertEventIndex = CInt(dtAlerts.Compute("MAX(EventIndex)", ""))
    End Sub

    Public Function SaveFencesTable() As Boolean
        Return SaveTable(dtFences, SystemConnectionString)
    End Function

    Public Function SaveRouteTable() As Boolean
        Return SaveTable(dtRouteData, SystemConnectionString)
    End Function

    Public Function SaveRuleTable() As Boolean
        Return SaveTable(dtRules, SystemConnectionString)
    End Function

    ''' <summary>
    ''' Clear All Alerts and the alert list's purge take rows out of dtAlerts without marking them
    ''' deleted; the alerts that dtAlerts no longer holds leave the table too.
    ''' </summary>
    Public Function SaveAlertTable() As Boolean
        Dim Kept As New List(Of Integer)
        Dim Stored As New DataTable
        Try
            For Each dr As DataRow In dtAlerts.Rows
                Kept.Add(CInt(dr("EventIndex", If(dr.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current))))
            Next
            Using Conn As New OleDb.OleDbConnection(SystemConnectionString)
                Dim da As New OleDb.OleDbDataAdapter("SELECT EventIndex FROM AlertingObjects", Conn)
                da.Fill(Stored)
                Conn.Open()
                For Each dr As DataRow In Stored.Rows
                    If Not Kept.Contains(CInt(dr(0))) Then
                        Dim cmd As New OleDb.OleDbCommand("DELETE FROM AlertingObjects WHERE EventIndex = ?", Conn)
                        cmd.Parameters.AddWithValue("EventIndex", dr(0))
                        cmd.ExecuteNonQuery()
                    End If
                Next
            End Using
        Catch ex As Exception
            EventLogger.WriteLogEntry("Error saving table AlertingObjects. " & ex.Message)
            Return False
        End Try
        Return SaveTable(dtAlerts, SystemConnectionString)
    End Function
#End Region

#Region "Log"
    ''' <summary>
    ''' Opens the log database named by FileName (Access), or the log on the database server.
    ''' </summary>
    Public Function InitializeLogConnections(ByVal FileName As String) As Boolean
        Dim Info As String = ""
        Try
            oleLogConn.Close()
            MyDBinfo.LogConnectionString = BuildSQLconnectionString(FileName, Info)
            oleLogConn = New OleDb.OleDbConnection(MyDBinfo.LogConnectionString)
            oleLogConn.Open()
            LogConnectionOK = True
        Catch ex As Exception
            LogConnectionOK = False
            EventLogger.WriteLogEntry("Error opening the log database. " & ex.Message)
        End Try
        Return LogConnectionOK
    End Function

    Private Function OpenLog() As OleDb.OleDbConnection
        If oleLogConn.State = ConnectionState.Closed Then oleLogConn.Open()
        Return oleLogConn
    End Function

    ''' <summary>
    ''' Loads dtLog with the rows SQL selects, which gives it the Log table's columns.
    ''' </summary>
    Public Function LoadTheLog(ByVal SQL As String) As Boolean
        Dim ds As New DataSet
        Try
            Dim da As New OleDb.OleDbDataAdapter(SQL, OpenLog())
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            da.Fill(ds, TABLE_LOG)
            dtLog = ds.Tables(TABLE_LOG)
            If dtLogTemp Is Nothing Then dtLogTemp = dtLog.Clone
            Return True
        Catch ex As Exception
            EventLogger.WriteLogEntry("Error loading the log. " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills dtLogQuery with at most MaxRecords rows of TableName, selected by Filter (a WHERE
    ''' clause or "") in the given Order. dtLogQuery is Nothing after an error.
    ''' </summary>
    Public Function LogQuery(ByVal Filter As String, ByVal Order As String, ByVal TableName As String, ByVal MaxRecords As Long) As Boolean
        Dim ds As New DataSet
        Try
            ' A connection of its own: reports run this on a worker thread.
            Using Conn As New OleDb.OleDbConnection(oleLogConn.ConnectionString)
                Dim da As New OleDb.OleDbDataAdapter("SELECT * FROM [" & TableName & "]" & Filter & Order, Conn)
                da.Fill(ds, 0, CInt(MaxRecords), TableName)
            End Using
            dtLogQuery = ds.Tables(TableName)
            Return True
        Catch ex As Exception
            dtLogQuery = Nothing
            EventLogger.WriteLogEntry("Error querying the log. " & ex.Message)
            Return False
        End Try
    End Function

    Public Function LoadTheLogQuery(ByVal Filter As String, ByVal TableName As String) As Boolean
        Return LogQuery(Filter, " ORDER BY EntryTime ASC", TableName, MAX_DTLOG_RECORDS)
    End Function

    Public Function ExecuteLogCommand(ByVal SQL As String) As Integer
        Try
            Dim cmd As New OleDb.OleDbCommand(SQL, OpenLog())
            Return cmd.ExecuteNonQuery
        Catch ex As Exception
            EventLogger.WriteLogEntry("Log database command failed: " & SQL & ". " & ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The number of rows in a table of the log database, or -1 after an error.
    ''' </summary>
    Public Function GetRecordCount(ByVal TableName As String) As Long
        Try
            Dim cmd As New OleDb.OleDbCommand("SELECT count(*) FROM [" & TableName & "]", OpenLog())
            Return CLng(cmd.ExecuteScalar)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The tables of the log database whose names start with Prefix.
    ''' </summary>
    Public Function GetListOfLogTables(ByVal Prefix As String) As DataTable
        Try
            Dim Tables As DataTable = OpenLog().GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New String() {Nothing, Nothing, Nothing, "TABLE"})
            For i As Integer = Tables.Rows.Count - 1 To 0 Step -1
                If Not Tables.Rows(i)("TABLE_NAME").ToString.StartsWith(Prefix, StringComparison.OrdinalIgnoreCase) Then Tables.Rows.RemoveAt(i)
            Next
            Return Tables
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True when Tables, a schema table of GetOleDbSchemaTable, lists TableName.
    ''' </summary>
    Public Function TableExists(ByVal Tables As DataTable, ByVal TableName As String) As Boolean
        For Each dr As DataRow In Tables.Rows
            If dr("TABLE_NAME").ToString = TableName Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies the Log table into TableName. Returns the number of rows copied, or -1.
    ''' </summary>
    Public Function CopyLogTable(ByVal TableName As String) As Long
        Return BackupTable(dtLog, TableName, OpenLog())
    End Function

    ''' <summary>
    ''' Deletes the log entries older than Days days. Returns the number deleted, or -1.
    ''' </summary>
    Public Function ClearLogEntries(ByVal Days As Short) As Long
        Try
            Dim cmd As New OleDb.OleDbCommand("DELETE FROM Log WHERE EntryTime < ?", OpenLog())
            cmd.Parameters.AddWithValue("EntryTime", Now.AddDays(-Days))
            cmd.CommandTimeout = 900
            Return cmd.ExecuteNonQuery
        Catch ex As Exception
            EventLogger.WriteLogEntry("Error clearing log entries. " & ex.Message)
            Return -1
        End Try
    End Function

    Public Sub CloseTheLog()
        oleLogConn.Close()
        LogConnectionOK = False
    End Sub

    ''' <summary>
    ''' Hands the new entries of dtLog to the log worker, once it has taken the last batch.
    ''' </summary>
    Public Sub StoreNewLogEntries()
        If SaveLogEntries Or dtLog Is Nothing Or dtLogTemp Is Nothing Then Exit Sub
        For Each dr As DataRow In dtLog.Rows
            If dr.RowState = DataRowState.Added Then
                dtLogTemp.ImportRow(dr)
                dr.AcceptChanges()
            End If
        Next
        If dtLogTemp.Rows.Count > 0 Then SaveLogEntries = True
    End Sub

    ''' <summary>
    ''' Removes from dt the entries already handed on or read from the database.
    ''' </summary>
    Public Sub RemoveSavedEntries(ByVal dt As DataTable)
        If dt Is Nothing Then Exit Sub
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            If dt.Rows(i).RowState = DataRowState.Unchanged Then dt.Rows.RemoveAt(i)
        Next
    End Sub
#End Region

    Public Sub CloseDatabaseConnections()
        CloseTheLog()
        SQLdatabase.ConnectedOK = False
        SystemDatabase.ConnectedOK = False
    End Sub

    ''' <summary>
    ''' Finds the row of dt with this ID (its primary key). ID may carry the space Str puts in
    ''' front of a number.
    ''' </summary>
    Public Function FindDr(ByVal ID As String, ByRef dr As DataRow, ByVal dt As DataTable) As Boolean
        Try
            dr = dt.Rows.Find(Trim(ID))
        Catch ex As Exception
            dr = Nothing
        End Try
        Return Not dr Is Nothing
    End Function

    ''' <summary>
    ''' Fills TableName of ds, with its primary key, and returns the adapter.
    ''' </summary>
    Private Function LoadTable(ByVal ConnectionString As String, ByVal SQL As String, ByVal ds As DataSet, ByVal TableName As String) As OleDb.OleDbDataAdapter
        Dim da As New OleDb.OleDbDataAdapter(SQL, New OleDb.OleDbConnection(ConnectionString))
        da.MissingSchemaAction = MissingSchemaAction.AddWithKey
        da.Fill(ds, TableName)
        ' New rows count down from -1 until SaveTable gives them the database's key, so the two never meet.
        For Each Column As DataColumn In ds.Tables(TableName).Columns
            If Column.AutoIncrement Then Column.AutoIncrementSeed = -1 : Column.AutoIncrementStep = -1
        Next
        Return da
    End Function

    ''' <summary>
    ''' Writes the changes of dt to its table in the database; the last write wins.
    ''' </summary>
    Private Function SaveTable(ByVal dt As DataTable, ByVal ConnectionString As String) As Boolean
        If dt Is Nothing Then Return False
        Try
            Using Conn As New OleDb.OleDbConnection(ConnectionString)
                Dim da As New OleDb.OleDbDataAdapter("SELECT * FROM " & dt.TableName, Conn)
                Dim cb As New OleDb.OleDbCommandBuilder(da)
                cb.ConflictOption = ConflictOption.OverwriteChanges
                ' A new row takes the key that the database numbered it with, so later changes find it.
                AddHandler da.RowUpdated, Sub(sender As Object, e As Common.RowUpdatedEventArgs)
                                              If e.StatementType = StatementType.Insert AndAlso dt.PrimaryKey.Length = 1 AndAlso dt.PrimaryKey(0).AutoIncrement Then
                                                  e.Row(dt.PrimaryKey(0)) = New OleDb.OleDbCommand("SELECT @@IDENTITY", Conn).ExecuteScalar
                                              End If
                                          End Sub
                da.Update(dt)
            End Using
            Return True
        Catch ex As Exception
            EventLogger.WriteLogEntry("Error saving table " & dt.TableName & ". " & ex.Message)
            Return False
        End Try
    End Function
End Module
