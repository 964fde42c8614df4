Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class LogTests
    ''' <summary>
    ''' A report on channel 1 is read by Timer2's receive path into dtLog; Timer1 hands it to the log
    ''' worker, which saves it in the Log table, and then drops it from dtLog.
    ''' </summary>
    <Fact>
    Public Sub AReportOnAChannelIsSavedInTheLogTable()
        NewLogFolder()
        Configuration.DataChannel(1).Enabled = True
        Configuration.InBuff(1) = Sentence("$PRAVE,0007,0000,4851.0000,00221.0000,100000,1,8,100,20,12.5,0,-50,30,90,")
        Configuration.ProgramInitialized = True
        Main.Timer1.Enabled = True
        Main.Timer2.Enabled = True
        Dim Saved As Boolean = WaitFor(Function() DataBases.GetRecordCount("Log") = 1 AndAlso DataBases.dtLog.Rows.Count = 0)
        Main.Timer1.Enabled = False
        Main.Timer2.Enabled = False
        Configuration.DataChannel(1).Enabled = False

        Assert.True(Saved)
        Assert.True(DataBases.LoadTheLogQuery("", "Log"))
        Dim Row As DataRow = DataBases.dtLogQuery.Rows(0)
        Assert.Equal(7, Row("ID"))
        Assert.Equal("Update", Row("EntryType"))
        Assert.Equal(48.85, Row("Latitude"), 6)
        Assert.Equal(2.35, Row("Longitude"), 6)
    End Sub

    ''' <summary>
    ''' View, Display System Event Log File shows the event log file that EventLogHandler writes.
    ''' </summary>
    <Fact>
    Public Sub TheEventLogFileOpensInTheFileViewer()
        NewLogFolder()
        Configuration.EventLogger.WriteLogEntry("Checked the log viewer")
        Main.DisplaySystemEventLogFileToolStripMenuItem.PerformClick()
        Dim Viewer As FileViewer = Forms.FileViewer

        Assert.True(Viewer.Visible)
        Assert.Contains("Checked the log viewer", Viewer.RichTextBox1.Text)
        Viewer.CloseButton.PerformClick()
    End Sub

    ''' <summary>
    ''' LoadLog's Begin queries the Update reports of one day and one object, and shows them in LogReplay.
    ''' </summary>
    <Fact>
    Public Sub ALogQueryOverATimeRangeAndAnObjectReturnsJustItsRows()
        NewLogFolder({#12/1/2026 9:00:00 AM#, 7, 48.8, 2.3}, {#12/14/2026 10:00:00 AM#, 7, 48.85, 2.35}, {#12/14/2026 10:00:10 AM#, 9, 48.86, 2.3},
                     {#12/14/2026 10:00:20 AM#, 7, 48.86, 2.37}, {#12/15/2026 8:00:00 AM#, 7, 48.9, 2.4})
        Dim Query As LoadLog = Forms.LoadLog
        Query.Show()
        Query.Date1.Value = #12/14/2026#
        Query.Date2.Value = #12/14/2026#
        Query.LoadOneCheck.Checked = True
        Query.ObjectListCombo.SelectedItem = "7  Truck 7"
        Query.Command1.PerformClick()

        Assert.Equal({2, 4}, From Row As DataRow In DataBases.dtLogQuery.Rows Select CInt(Row("EntryNum")))
        Assert.Equal("Retrieved 2 records from the log.", Query.Stattext.Text)
        Assert.True(Forms.LogReplay.Visible)
        Query.Command2.PerformClick()
    End Sub

    ''' <summary>
    ''' A day with no reports finds none and opens no replay; a log without its Log table is reported as
    ''' no records, its database error caught by LogQuery.
    ''' </summary>
    <Fact>
    Public Sub AnEmptyRangeOrAMissingTableFindsNoRows()
        NewLogFolder({#12/14/2026 10:00:00 AM#, 7, 48.85, 2.35})
        Dim Query As LoadLog = Forms.LoadLog
        Query.Show()
        Query.Date1.Value = #12/13/2026#
        Query.Date2.Value = #12/13/2026#
        Query.Command1.PerformClick()

        Assert.Equal(0, DataBases.dtLogQuery.Rows.Count)
        Assert.Equal("Retrieved 0 records from the log.", Query.Stattext.Text)
        Assert.False(Forms.LogReplay.Visible)

        DataBases.ExecuteLogCommand("DROP TABLE Log")
        Query.Date1.Value = #12/14/2026#
        Query.Date2.Value = #12/14/2026#
        Query.Command1.PerformClick()

        Assert.Null(DataBases.dtLogQuery)
        Assert.Equal("No records found within the range you selected.", Query.Stattext.Text)
        Query.Command2.PerformClick()
    End Sub

    ''' <summary>
    ''' Play moves Truck 7's icon through each logged position in turn, and stops at the last.
    ''' </summary>
    <Fact>
    Public Sub AReplayMovesTheIconThroughTheLoggedPositions()
        Dim Replay As LogReplay = NewReplay()
        Dim Visited As New List(Of Double) From {IconLatitude()}
        Replay.ReplayRate.Text = "10"
        Replay.PlayButton.PerformClick()
        WaitFor(Function()
                    If Visited.Last <> IconLatitude() Then Visited.Add(IconLatitude())
                    Return Not Replay.Playing
                End Function)
        Replay.Close()

        Assert.Equal({48.85, 48.86, 48.87, 48.88}, Visited)
    End Sub

    ''' <summary>
    ''' With the dots coloured by signal, each replayed report's dot takes its own report's colour.
    ''' </summary>
    <Fact>
    Public Sub ReplayedDotsTakeTheColourOfTheirOwnSignal()
        NewLogFolder({#12/14/2026 10:00:00 AM#, 7, 48.85, 2.35}, {#12/14/2026 10:00:10 AM#, 7, 48.86, 2.37})
        Call New SyveRix.OleDb.OleDbCommand("UPDATE Log SET Inputs = 0, Altitude = 0, Direction = 0, Speed = 0, Temperature = 0, Voltage = 0, RSSI = -40 - 40 * EntryNum", DataBases.oleLogConn).ExecuteNonQuery()
        DataBases.LoadTheLogQuery(" WHERE ID = 7", "Log")
        Configuration.RSSI_dots = True
        Forms.LogReplay.Show()
        Forms.LogReplay.BuildUpLogView()
        Configuration.RSSI_dots = False
        Forms.LogReplay.Close()

        ' Green for -80 dBm, dark red for -120 dBm.
        Dim Pens = {Configuration.LastDotNum - 1, Configuration.LastDotNum}.Select(Function(Dot) CType(Main.Map1.GetByID(Configuration.TrackData(Dot).ICONID), GpsViewNET.Ellipse).Pen)
        Assert.Equal({128, 255, 128, 128, 0, 0}, Pens.SelectMany(Function(Pen) {CInt(Pen.Red), CInt(Pen.Green), CInt(Pen.Blue)}))
    End Sub

    ''' <summary>
    ''' Paused, the replay stays put; the step buttons move the icon one row or ten, within the rows.
    ''' </summary>
    <Fact>
    Public Sub PausedTheReplayStepsOneRowOrTen()
        Dim Replay As LogReplay = NewReplay()
        Replay.PlayButton.PerformClick()
        Replay.PlayButton.PerformClick()
        Replay.OneForwardButton.PerformClick()
        WaitFor(Function() False, 2)

        Assert.Equal(48.86, IconLatitude())
        Assert.Equal("Log Replay - Paused", Replay.Text)
        Replay.FastForwardButton.PerformClick()
        Assert.True(WaitFor(Function() IconLatitude() = 48.88))
        Replay.OneBackButton.PerformClick()
        Assert.True(WaitFor(Function() IconLatitude() = 48.87))
        Replay.RewindButton.PerformClick()
        Assert.True(WaitFor(Function() IconLatitude() = 48.85))
        Replay.Close()
    End Sub

    ''' <summary>
    ''' The Manage Log Table window: Backup Now copies Log into Log_<date>, Execute deletes the entries
    ''' older than its days, Compact Now compacts the file, Save and Exit keeps the settings.
    ''' </summary>
    <Fact>
    Public Sub TheLogDatabaseWindowBacksUpPrunesAndCompacts()
        NewLogFolder({Now.AddDays(-30), 7, 48.8, 2.3, New String("x"c, 100000)}, {Now.AddDays(-20), 9, 48.8, 2.3, New String("x"c, 100000)},
                     {Now.AddHours(-1), 7, 48.85, 2.35})
        Dim Manager As LogDatabase = Forms.LogDatabase
        Manager.Show()
        Manager.Button1.PerformClick()
        Dim Backup As String = "Log_" & Now.Year & "_" & Now.Month & "_" & Now.Day
        Assert.True(WaitFor(Function() DataBases.GetRecordCount(Backup) = 3, 90))

        Manager.DayCount.Text = "10"
        Assert.Equal({"Complete.  Removed 2 entries from the Log table."}, Answering("OK", Sub() Manager.Command3.PerformClick()))
        Assert.Equal(1, DataBases.GetRecordCount("Log"))

        Dim Size As Long = FileLen(Configuration.MyLogFile)
        Manager.CompactButton.PerformClick()
        Assert.True(WaitFor(Function() Not DataBaseProcesses.RequestCompact And DataBaseProcesses.CompactStatus <> DataBaseProcesses.DBcompact.COMPACT_COMPACTING))
        Assert.Equal(DataBaseProcesses.DBcompact.COMPACT_DONE, DataBaseProcesses.CompactStatus)
        Assert.True(FileLen(Configuration.MyLogFile) < Size - 150000)
        Assert.Equal(1, DataBases.GetRecordCount("Log"))
        Assert.Equal(3, DataBases.GetRecordCount(Backup))

        Manager.EraseOld.Checked = True
        Manager.PurgeDayNumber.Value = 10
        Manager.AutoBackupInterval.SelectedItem = "WEEKLY"
        Manager.MaxTablesCombo.SelectedItem = "5"
        Manager.Command2.PerformClick()
        Assert.False(Manager.Visible)
        Assert.Equal("WEEKLY", Configuration.MyBackupInterval)
        Assert.Equal(10, Configuration.MaxLogDays)
        Assert.Equal(5, Configuration.MaxLogTableBackups)
        Configuration.MyBackupInterval = Configuration.BackupInterval.MANUAL.ToString
        Configuration.MaxLogDays = 0
        Manager.Close()
    End Sub

    ''' <summary>
    ''' The table list's menu renames a backup table and deletes the selected ones, here two.
    ''' </summary>
    <Fact>
    Public Sub TheTableListRenamesAndDeletesLogTables()
        NewLogFolder({#12/14/2026 10:00:00 AM#, 7, 48.85, 2.35})
        For Each Backup As String In {"Log_2026_11_1", "Log_2026_11_2", "Log_2026_11_3"}
            DataBases.CopyLogTable(Backup)
        Next
        Dim Manager As LogDatabase = Forms.LogDatabase
        Manager.Show()
        Raise(Manager, "OnActivated", EventArgs.Empty)
        Dim Items As ListView.ListViewItemCollection = Manager.MyLogList.Items
        Assert.Equal({"Log", "Log_2026_11_1", "Log_2026_11_2", "Log_2026_11_3"}, From Item As ListViewItem In Items Select Item.Text)

        Items(1).Selected = True
        Choose(Manager.MyLogList, "Rename")
        Raise(Manager.MyLogList, "OnAfterLabelEdit", New LabelEditEventArgs(1, "LogKept"))
        Items(1).Selected = False
        Items(2).Selected = True
        Items(3).Selected = True
        Dim Boxes As List(Of String) = Answering("Yes", Sub() Choose(Manager.MyLogList, "Delete"))

        Assert.Equal({"Are you sure you want to delete these tables?"}, Boxes)
        Assert.Equal({"Log", "LogKept"}, From Row As DataRow In DataBases.GetListOfLogTables("Log").Rows Select CStr(Row("TABLE_NAME")))
        Assert.Equal(1, DataBases.GetRecordCount("LogKept"))
        Assert.Equal(2, Items.Count)
        Manager.Close()
    End Sub

    ''' <summary>
    ''' Execute with no entries that old deletes none; without a Log table it reports the error as -1.
    ''' </summary>
    <Fact>
    Public Sub PruningAnEmptyRangeOrAMissingTable()
        NewLogFolder({Now.AddDays(-2), 7, 48.85, 2.35})
        Dim Manager As LogDatabase = Forms.LogDatabase
        Manager.Show()
        Manager.DayCount.Text = "3"
        Dim Boxes As List(Of String) = Answering("OK", Sub() Manager.Command3.PerformClick())
        DataBases.ExecuteLogCommand("DROP TABLE Log")
        Boxes.AddRange(Answering("OK", Sub() Manager.Command3.PerformClick()))

        Assert.Equal({"Complete.  Removed 0 entries from the Log table.", "Complete.  Removed -1 entries from the Log table."}, Boxes)
        Manager.Close()
    End Sub

    ''' <summary>
    ''' With a daily backup a day overdue and pruning 12 hours overdue, the log worker backs up the
    ''' Log table and then deletes its entries older than MaxLogDays, unasked.
    ''' </summary>
    <Fact>
    Public Sub TheLogManagerBacksUpAndPrunesOnItsSchedule()
        NewLogFolder({Now.AddDays(-30), 7, 48.8, 2.3}, {Now.AddHours(-1), 7, 48.85, 2.35})
        Dim Backup As String = "Log_" & Now.Year & "_" & Now.Month & "_" & Now.Day
        Configuration.LastBackupTime = Now.AddDays(-2)
        Configuration.MyBackupInterval = Configuration.BackupInterval.DAILY.ToString
        Assert.True(WaitFor(Function() DataBases.GetRecordCount(Backup) = 2, 90))
        Assert.True(Configuration.LastBackupTime > Now.AddMinutes(-2))

        Configuration.LastPruneTime = Now.AddHours(-13)
        Configuration.MaxLogDays = 10
        Assert.True(WaitFor(Function() DataBases.GetRecordCount("Log") = 1))
        Configuration.MyBackupInterval = Configuration.BackupInterval.MANUAL.ToString
        Configuration.MaxLogDays = 0
    End Sub
    ''' <summary>
    ''' The main window on a fresh data folder with the tracked objects Truck 7 and Van 9 and the log
    ''' opened as the start opens it, and the log worker running on it. Each row is {EntryTime, ID,
    ''' Latitude, Longitude[, Description]}, an Update report of that object in the Log table.
    ''' </summary>
    Private Shared Sub NewLogFolder(ParamArray Rows As Object()())
        NewMainWindow()
        Configuration.LogManagementEnabled = True
        Configuration.MyBackupInterval = Configuration.BackupInterval.MANUAL.ToString
        Configuration.MaxLogDays = 0
        DataBases.AddNewID(7, "Truck 7")
        DataBases.AddNewID(9, "Van 9")
        For Each Row As Object() In Rows
            Dim Insert As New SyveRix.OleDb.OleDbCommand("INSERT INTO Log (EntryTime, EntryType, ID, Name, Latitude, Longitude, Description) VALUES (?, 'Update', ?, ?, ?, ?, ?)", DataBases.oleLogConn)
            For Each Value As Object In {Row(0), Row(1), If(Row(1) = 7, "Truck 7", "Van 9"), Row(2), Row(3), If(Row.Length > 4, Row(4), "")}
                Insert.Parameters.AddWithValue("", Value)
            Next
            Insert.ExecuteNonQuery()
        Next
        RunTheWorkers()
    End Sub

    ''' <summary>
    ''' The replay window on Truck 7's reports, on the shipped map as the start opens it.
    ''' </summary>
    Private Shared Function NewReplay() As LogReplay
        NewLogFolder({#12/14/2026 10:00:00 AM#, 7, 48.85, 2.35}, {#12/14/2026 10:00:10 AM#, 9, 48.86, 2.3},
                     {#12/14/2026 10:00:20 AM#, 7, 48.86, 2.37}, {#12/14/2026 10:00:30 AM#, 7, 48.87, 2.39}, {#12/14/2026 10:00:50 AM#, 7, 48.88, 2.41})
        DataBases.LoadTheLogQuery(" WHERE ID = 7", "Log")
        Dim Replay As LogReplay = Forms.LogReplay
        Replay.Show()
        Replay.BuildUpLogView()
        WaitFor(Function() MapRoutines.FindTrackedObjectArrayIndex(7) >= 0)
        Return Replay
    End Function

    ''' <summary>
    ''' The latitude of Truck 7's icon on the main map.
    ''' </summary>
    Private Shared Function IconLatitude() As Double
        Return IconOf(7).Position.Latitude
    End Function

    ''' <summary>
    ''' An NMEA sentence with its checksum and line end, as a receiver sends it.
    ''' </summary>
    Private Shared Function Sentence(ByVal Text As String) As String
        Dim Sum As Integer = 0
        For Each C As Char In Text.Substring(1)
            Sum = Sum Xor AscW(C)
        Next
        Return Text & "*" & Sum.ToString("X2") & vbCrLf
    End Function
End Class
