' Provides a form for managing the program's log storage. It shows the entry count and, for
' Access, the file size, and it lists the log tables with their creation date and record count.
' From it the user can delete or rename backup tables, clear old entries, request compacting or a
' backup, and set pruning and backup options. Heavy work goes through flags on DataBaseProcesses
' (RequestBackup, RequestCompact, ForcePruneNow), whose status a timer polls, reloading the
' display once LOGbackupFinished turns true. DataBases.MyDatabaseType ("ACCESS", "MSSQL2005" or
' anything else) picks the labels, buttons and SQL quoting. Option Compare Text makes every string
' = and Select Case here case-insensitive.
Option Compare Text
Option Strict Off
Imports JRO ' For backup compacting.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' The form is hidden rather than closed on exit, so its controls and fields keep their state, and
''' Activated reloads the figures each time it is shown again.
''' </summary>
Friend Class LogDatabase
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Holds the table name as it was before an in-place rename; ContextMenuHandler sets it and
	''' MyLogList_AfterLabelEdit uses it as the source name for SQLRenameTable.
	''' </summary>
	Private OriginalFileName As String

    ''' <summary>
    ''' Runs every time the form gains focus, and is also called directly after a delete, a backup
    ''' request and a finished background backup, to reload counts, sizes, settings and, if empty,
    ''' the table list.
    ''' </summary>
    Private Sub LogDatabase_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Dim i As Integer
        ' Stays 0 when the Access log file is missing, so the size label then reads as zero rather
        ' than failing.
        Dim FileHandle As Double
        Me.Text = "Manage Log Table    Please wait. Loading information..."
        If My.Computer.FileSystem.FileExists(Configuration.MyLogFile) Then FileHandle = CDbl(FileLen(Configuration.MyLogFile))
        ' Resets the clear-entries day count to 100 and selects its three characters, so typing
        ' replaces the default instead of appending to it.
        DayCount.Text = "100"

        DayCount.SelectionStart = 0
        DayCount.SelectionLength = 3
        DayCount.Focus()

        ' Only Access has a single file whose size means anything, so only that branch shows the
        ' size label and the compact option.
        Select Case DataBases.MyDatabaseType
            Case "ACCESS"
                LogInfo1.Visible = True
                LogInfo2.Visible = True
                LogInfo1.Text = "Number of Entries: " & DataBases.GetRecordCount("Log").ToString
                LogInfo2.Text = "File size: " & VB6.Format(FileHandle / 1000000.0#, "###,###.0") & " Mbytes"
                CompactDatabase.Visible = True
                GroupBox3.Visible = True
            Case "MSSQL2005"
                LogInfo1.Visible = True
                LogInfo2.Visible = False
                LogInfo1.Text = "Number of Entries: " & DataBases.GetRecordCount("Log").ToString
                CompactDatabase.Visible = False
                GroupBox3.Visible = True
            Case Else
                LogInfo1.Visible = False
                LogInfo2.Visible = False
                LogInfo1.Text = "Number of Entries: " & DataBases.GetRecordCount("Log").ToString
                CompactDatabase.Visible = False
                GroupBox3.Visible = True
        End Select

        ' One Try covers all these settings, so any failure, including PurgeDayNumber.Value
        ' rejecting a MaxLogDays outside the control's range, skips the remaining lines and lands
        ' in the Catch that selects MANUAL.
        Try
            EraseOld.Checked = (Configuration.MaxLogDays) > 0
            PurgeDayNumber.Enabled = EraseOld.Checked
            If Configuration.MaxLogDays > 0 Then PurgeDayNumber.Value = Configuration.MaxLogDays
            AutoBackupInterval.SelectedIndex = AutoBackupInterval.FindString(Configuration.MyBackupInterval)
            ' FindString returns -1 when no item starts with the stored text; index 0 is then
            ' MANUAL, because Load adds that item first.
            If AutoBackupInterval.SelectedIndex < 0 And AutoBackupInterval.Items.Count > 0 Then AutoBackupInterval.SelectedIndex = 0
            PruneStatus.Text = "Last Pruning:" & Configuration.LastPruneTime.ToString
        Catch er As Exception
            AutoBackupInterval.SelectedIndex = AutoBackupInterval.FindString(Configuration.BackupInterval.MANUAL.ToString)
        End Try
        UpdateLogInformation()

        Try
            ManageLogCheck.Checked = Configuration.LogManagementEnabled
            EnableLOGmanagmentBoxes()
            Me.Refresh()
            Me.Update()

            ' FindString matches by prefix, so a stored value of 7 selects "70" and 15 selects
            ' "150", the first items starting with those digits.
            i = MaxTablesCombo.FindString(CStr(Configuration.MaxLogTableBackups))
            ' A value matching no item falls back to the last entry, which with Load's list is
            ' "5000".
            If i < 0 Then i = MaxTablesCombo.Items.Count - 1

            MaxTablesCombo.SelectedIndex = i

            ' The list is loaded only when empty, so repeated activations do not rerun the
            ' per-table record counts; the timer calls PopulateLogList itself when a backup
            ' finishes.
            If MyLogList.Items.Count <= 0 Then PopulateLogList()
            Me.Text = "Manage Log Table"
            Me.Refresh()
            Me.Update()
        Catch er As Exception

        End Try
    End Sub
    Sub PopulateLogList()
        LoadTablesIntoListView(MyLogList, DataBases.GetListOfLogTables("Log"))
    End Sub
    ''' <summary>
    ''' Appends log table names to a combo box without clearing it first; the wait cursor covers the
    ''' schema query and is restored even when the loop fails.
    ''' </summary>
    Sub LoadComboWithTables(ByRef MyList As ComboBox)
        Dim dRow As DataRow
        Dim dtTables As DataTable
        Dim OldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        dtTables = DataBases.GetListOfLogTables("Log")

        Try
            If dtTables IsNot Nothing Then
                For Each dRow In dtTables.Rows
                    ' Rows whose third column is null are skipped, and a row that fails to read is
                    ' dropped without stopping the others.
                    If Not IsDBNull(dRow(2)) Then  'Avoid problems with Access databases that return object name twice.
                        Try
                            MyList.Items.Add(dRow(dtTables.Columns.IndexOf("TABLE_NAME")).ToString)
                        Catch ex As Exception
                            'Just ignore this record
                        End Try
                    End If
                Next
            End If

        Catch ex As Exception
            'Do nothing
        End Try
        Me.Cursor = OldCursor
    End Sub
    ''' <summary>
    ''' Rebuilds the three-column table list. Headers and items always go into MyLogList, while the
    ''' image lists and refreshes use the MyList argument. Each row costs one GetRecordCount query,
    ''' so the wait cursor covers the whole load.
    ''' </summary>
    Sub LoadTablesIntoListView(ByRef MyList As ListView, ByRef dt As DataTable)
        Dim dRow As DataRow
        Dim CRNameHeader As New ColumnHeader
        Dim CRDateHeader As New ColumnHeader
        Dim CRCountHeader As New ColumnHeader
        Dim ItemAdded As ListViewItem
        Dim NewSub As New ListViewItem.ListViewSubItem   'Creates a new sub item for the listview
        ' Starts as Nothing so the restore at the end is skipped if setup throws before the cursor
        ' is captured.
        Dim OldCursor As Cursor = Nothing
        Dim TableName As String

        Try
            CRNameHeader.Text = "File Name"
            CRNameHeader.Width = 110
            CRDateHeader.Text = "Created On"
            CRDateHeader.Width = 150
            CRCountHeader.Text = "Records"
            CRCountHeader.Width = 100
            MyLogList.Columns.Clear()
            MyLogList.Columns.Add(CRNameHeader)
            MyLogList.Columns.Add(CRDateHeader)
            MyLogList.Columns.Add(CRCountHeader)
            MyLogList.Items.Clear()
            MyLogList.View = View.Details
            MyList.SmallImageList = Configuration.ImageListSmall
            MyList.LargeImageList = Configuration.ImageListLarge
            OldCursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor
        Catch ex As Exception
        End Try

        Try
            If dt IsNot Nothing Then
                For Each dRow In dt.Rows
                    If Not IsDBNull(dRow(2)) Then
                        ' Table names should not distinguish between upper-case and lower-case ever.
                        If (Not (dRow(2).ToString.ToUpperInvariant = "ObjectData")) Then
                            Try
                                NewSub = New ListViewItem.ListViewSubItem
                                ItemAdded = New ListViewItem
                                TableName = dRow(dt.Columns.IndexOf("TABLE_NAME")).ToString
                                ItemAdded = MyLogList.Items.Add(TableName, 0)
                                NewSub.Text = dRow(dt.Columns.IndexOf("DATE_CREATED")).ToString
                                ItemAdded.SubItems.Add(NewSub)
                                NewSub = New ListViewItem.ListViewSubItem
                                ' The record count is fetched per table, so a list of many backup
                                ' tables means as many count queries.
                                NewSub.Text = DataBases.GetRecordCount(TableName).ToString
                                ItemAdded.SubItems.Add(NewSub)
                                ' Replaces the image index 0 given when the item was added.
                                ItemAdded.ImageIndex = 2
                                ' Updating and refreshing after each row makes the list fill
                                ' visibly while the slow counts run.
                                MyList.Update()
                                MyList.Refresh()

                            Catch ex As Exception
                                'Do nothing
                            End Try
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            'Do nothing
        End Try

        If OldCursor IsNot Nothing Then
            Me.Cursor = OldCursor
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the Access file size; e.g. 2,500,000 bytes divided by 1,000,000 prints as "2.5". A
    ''' missing file makes FileLen throw, and the Catch then blanks the label.
    ''' </summary>
    Public Sub UpdateLogInformation()
        Dim Hint As String
        Dim e As Exception
        Try
            Select Case DataBases.MyDatabaseType
                Case "ACCESS"
                    LogInfo2.Text = "File size: " & VB6.Format(FileLen(Configuration.MyLogFile) / 1000000, "###,###.0") & " Mbytes"
                Case "MSSQL2005"
                    LogInfo2.Text = "" 'no file size to report 
                Case Else
                    LogInfo2.Text = ""
            End Select
        Catch e
            LogInfo2.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Escape hides the form and returns focus to the main window; every other key is ignored.
    ''' </summary>
    Private Sub LogDatabase_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim Cancel As Boolean
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim TestNum As Double

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.Hide()
                frmMain.Activate()
            Case Else
                'do nothing

        End Select

    End Sub

    ''' <summary>
    ''' Fills the fixed option lists once when the form is created; Activated later selects entries
    ''' from them to match Configuration.
    ''' </summary>
    Private Sub LogDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Only five intervals are offered here, although SetInterval also recognises
            ' QUARTERLY.
            AutoBackupInterval.Items.Clear()
            AutoBackupInterval.Items.Add(Configuration.BackupInterval.MANUAL.ToString)
            AutoBackupInterval.Items.Add(Configuration.BackupInterval.DAILY.ToString)
            AutoBackupInterval.Items.Add(Configuration.BackupInterval.WEEKLY.ToString)
            AutoBackupInterval.Items.Add(Configuration.BackupInterval.MONTHLY.ToString)
            AutoBackupInterval.Items.Add(Configuration.BackupInterval.YEARLY.ToString)
            AutoBackupInterval.SelectedIndex = AutoBackupInterval.FindString(Configuration.BackupInterval.MANUAL.ToString)
        Catch ex As Exception
            ' If building the list fails part way, MANUAL is appended so the combo is not left
            ' without a usable choice.
            AutoBackupInterval.Items.Add(Configuration.BackupInterval.MANUAL.ToString)
        End Try
        'Sets up the context menu for the log list.
        Try
            ' ContextMenuStripLM is assigned a fresh strip here; because its Opening handler is
            ' bound with Handles, assigning the field moves that handler to the new instance,
            ' while ItemClicked is attached by AddHandler.
            ContextMenuStripLM = New ContextMenuStrip
            AddHandler ContextMenuStripLM.ItemClicked, AddressOf ContextMenuHandler
            MyLogList.ContextMenuStrip = Me.ContextMenuStripLM
            ContextMenuStripLM.Items.Add("Delete")
            ContextMenuStripLM.Items.Add("Rename")
        Catch ex As Exception
        End Try

        Try
            MaxTablesCombo.Items.Clear()
            ' These are the allowed limits on kept backup tables; Activated relies on "5000" being
            ' last as its fallback choice.
            MaxTablesCombo.Items.Add("0")

            MaxTablesCombo.Items.Add("1")
            MaxTablesCombo.Items.Add("2")
            MaxTablesCombo.Items.Add("3")
            MaxTablesCombo.Items.Add("4")
            MaxTablesCombo.Items.Add("5")

            MaxTablesCombo.Items.Add("10")
            MaxTablesCombo.Items.Add("20")
            MaxTablesCombo.Items.Add("30")
            MaxTablesCombo.Items.Add("40")
            MaxTablesCombo.Items.Add("50")
            MaxTablesCombo.Items.Add("70")

            MaxTablesCombo.Items.Add("100")
            MaxTablesCombo.Items.Add("150")
            MaxTablesCombo.Items.Add("200")
            MaxTablesCombo.Items.Add("300")
            MaxTablesCombo.Items.Add("500")
            MaxTablesCombo.Items.Add("1000")
            MaxTablesCombo.Items.Add("5000")
        Catch ex As Exception
        End Try
    End Sub
	
	''' <summary>
	''' Cancels the menu when the first selected row is the live Log table, so it can be neither
	''' deleted nor renamed from here.
	''' </summary>
	Private Sub ContextMenuStripLM_opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripLM.Opening
        Dim z As String
        If ContextMenuStripLM.SourceControl.Name = "MyLogList" Then
            Try
                If MyLogList.SelectedItems IsNot Nothing Then
                    If (MyLogList.SelectedItems.Count > 0) Then
                        z = MyLogList.SelectedItems.Item(0).Text.ToUpper
                        If z = "Log".ToUpperInvariant Then e.Cancel = True
                        'Prevents the modification for the current log
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Dispatches the Rename and Delete menu choices for the log list; any exception is shown to
    ''' the user in a message box.
    ''' </summary>
    Private Sub ContextMenuHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim dr As ListViewItem
        Dim Tablename As String
        Dim CallingControl As String

        'Which control is calling me?
        CallingControl = ContextMenuStripLM.SourceControl.Name.ToUpper
        Try
            Select Case e.ClickedItem.Text.ToString.ToUpper
                Case "RENAME"
                    If (MyLogList.SelectedItems.Count = 1) Then
                        dr = MyLogList.SelectedItems(0)
                        ' Under Option Compare Text these comparisons ignore case, so the live Log
                        ' table and ObjectData are never offered for renaming.
                        If ((dr.Text.ToUpperInvariant <> "Log") And (dr.Text.ToUpperInvariant <> "ObjectData")) Then
                            ' Label editing is switched on only for this one edit; AfterLabelEdit
                            ' turns it off again.
                            MyLogList.LabelEdit = True
                            OriginalFileName = dr.Text
                            dr.BeginEdit()
                        End If
                    End If
                Case "DELETE"
                    ' Only Yes proceeds; No and Cancel both leave every table in place.
                    If MsgBox("Are you sure you want to delete these tables?", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                        ' A copy of the items: removing an item from the list itself ends Mono's
                        ' walk over it at the next one.
                        For Each dr In New ArrayList(MyLogList.Items)
                            If dr.Selected And (dr.Text.ToUpperInvariant <> "Log") And (dr.Text.ToUpperInvariant <> "ObjectData") Then
                                ' Each deleted table triggers DeleteLogTable's own refresh of the
                                ' form, so deleting many tables reloads the counts once per table.
                                DeleteLogTable(dr.Text)
                                dr.Remove()
                            End If
                        Next
                    End If
                Case "CENTER"
                    'Do nothing
                Case Else

            End Select
        Catch ex As Exception
            MsgBox("Error. " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Builds a drop statement for one table, runs it on the log connection and refreshes the form;
    ''' the live Log table is refused in any casing.
    ''' </summary>
    Public Function DeleteLogTable(ByVal TableToDelete As String) As Boolean
        Dim rVal As Boolean = False
        Dim MyArg As System.EventArgs
        Dim SqlString As String
        If (TableToDelete.ToUpperInvariant = "LOG") Then
            'Don't delete the log!
        Else
            Select Case DataBases.MyDatabaseType
                Case "ACCESS"
                    ' Square brackets quote the name and a "]" inside it is doubled, e.g. a table
                    ' called A]B gives "[A]]B]".
                    SqlString = DataBases.MyDBinfo.DropTableCommand & " [" & TableToDelete.Replace("]", "]]") & "]"
                Case "MSSQL2005"
                    SqlString = DataBases.MyDBinfo.DropTableCommand & " [" & TableToDelete.Replace("]", "]]") & "]"
                Case Else
                    ' Other database types receive the name without quoting.
                    SqlString = DataBases.MyDBinfo.DropTableCommand & " " & TableToDelete
            End Select
            MyArg = New System.EventArgs
            DataBases.ExecuteLogCommand(SqlString)
            ' Re-runs the Activated logic to update the entry count and file size after the drop.
            LogDatabase_Activated(Me, MyArg)
        End If
        Return rVal
    End Function
    ''' <summary>
    ''' Returns a file's size in megabytes, or an empty string when the file is missing or cannot be
    ''' read; e.g. 500,000 bytes gives 0.5, which "#.000" shows as ".500".
    ''' </summary>
    Public Function FileSize(ByVal fname As String) As String
        Dim i As System.IO.FileInfo

        Try
            If My.Computer.FileSystem.FileExists(fname) Then
                i = My.Computer.FileSystem.GetFileInfo(fname)
                ' i.Length  [bytes]
                Return Format(i.Length / 1000000.0#, "#.000 Mbytes")
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Maps an interval name, ignoring case, to the enumeration; text that matches no name yields
    ''' WEEKLY.
    ''' </summary>
    Public Function SetInterval(ByVal S As String) As Configuration.BackupInterval
        'Sets the backup interval enumeration to match the string given to the function
        Dim tVal As Configuration.BackupInterval
        tVal = Configuration.BackupInterval.WEEKLY
        Select Case S.ToUpper
            Case Configuration.BackupInterval.DAILY.ToString.ToUpper
                tVal = Configuration.BackupInterval.DAILY
            Case Configuration.BackupInterval.MANUAL.ToString.ToUpper
                tVal = Configuration.BackupInterval.MANUAL
            Case Configuration.BackupInterval.MONTHLY.ToString.ToUpper
                tVal = Configuration.BackupInterval.MONTHLY
            Case Configuration.BackupInterval.QUARTERLY.ToString.ToUpper
                tVal = Configuration.BackupInterval.QUARTERLY
            Case Configuration.BackupInterval.WEEKLY.ToString.ToUpper
                tVal = Configuration.BackupInterval.WEEKLY
            Case Configuration.BackupInterval.YEARLY.ToString.ToUpper
                tVal = Configuration.BackupInterval.YEARLY
            Case Else
        End Select
        Return tVal

    End Function

    ''' <summary>
    ''' Saves the form's settings into Configuration and hides the form; UpdateINI is set first so
    ''' the changes are written out.
    ''' </summary>
    Private Sub Command2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Try
            Configuration.UpdateINI = True
            Configuration.MyBackupInterval = CStr(AutoBackupInterval.SelectedItem)
            Me.Hide()
            frmMain.Activate()
            Me.Refresh()
            If EraseOld.Checked Then
                Configuration.MaxLogDays = CInt(PurgeDayNumber.Value)
            Else
                ' Zero stands for pruning switched off, matching the check Activated makes when it
                ' sets the EraseOld box.
                Configuration.MaxLogDays = 0
            End If

            Try
                ' Val reads the leading digits of the chosen item; if nothing is selected the
                ' exception also skips the LogManagementEnabled line, but EnableLOGmanagmentBoxes
                ' has already stored that value.
                Configuration.MaxLogTableBackups = CInt(Val(MaxTablesCombo.SelectedItem.ToString))
                Configuration.LogManagementEnabled = ManageLogCheck.Checked
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears log entries using the typed day count, reports how many were removed, then reloads up
    ''' to 1000 rows into the buffered log and updates the size label.
    ''' </summary>
    Private Sub Command3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim N As Short
        Dim Cnt As Long
        Try
            ' Val returns 0 for non-numeric text. Values above 32767 overflow CShort and are
            ' caught by the Catch, so nothing is deleted.
            N = CShort(Val(DayCount.Text))
            Cnt = DataBases.ClearLogEntries(N)
            MsgBox("Complete.  Removed " & Cnt.ToString & " entries from the Log table.")
            DataBases.LoadTheLog(SQLhandler.SQLLoadRowsString(1000))
            UpdateLogInformation()

        Catch ex As Exception
            MsgBox("Error. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For Access, closes the log, sets the compact request flag for DataBaseProcesses, shows the
    ''' file size, then reopens the connections and reloads 1000 rows so the form keeps working; SQL
    ''' Server needs none of this.
    ''' </summary>
    Private Sub CompactButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompactButton.Click
        Try
            Select Case DataBases.MyDatabaseType
                Case "ACCESS"
                    DataBases.CloseTheLog()
                    DataBaseProcesses.RequestCompact = True
                    LogFileSizeText.Text = FileSize(Configuration.MyLogFile)
                    DataBases.InitializeLogConnections(Configuration.MyLogFile)
                    DataBases.LoadTheLog(SQLhandler.SQLLoadRowsString(1000))
                Case "MSSQL2005"
                    'No need for backup etc.
            End Select
            UpdateLogInformation()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes a compacted copy of a Jet database file next to the original under an unused name and
    ''' returns the new file's size in bytes, or 0 when no copy was made. BackupName comes back
    ''' holding the full path of the file written.
    ''' </summary>
    Function BackupJetDatabase(ByVal FileName As String, ByRef BackupName As String) As Long
        ' Copied from CTMgr because this one is compacting.

        ' Copies the data in the Log database to the Log Backup database.
        ' This can be slow, but it keeps the database manageable.
        ' FileName is the full filename for copying the file from
        ' BackupName is the new name and must be a simple filename - no path.
        Dim CurrentPos As Integer
        Dim TempFilePath As String = ""  'path name for the old file
        Dim Extension As String = ""  'extension of the old file
        Dim FileEncoding As String = ""  'Encoding string for the old file
        Dim PathName As String = ""  'New path name
        Dim ErrorFree As Boolean = True
        Dim Cnt As Long = 0
        Dim Tempstring As String
        Dim NewList As ListViewItem

        'First make sure we have all the information needed to manage the copy
        Dim jEng As JRO.IJetEngine = New JRO.JetEngine
        'Separate the file path and name from the name supplied.
        FileName = Trim(FileName)
        Try
            ' CurrentPos is still 0 at this point, since it is first assigned further down.
            If FileName.Length > 5 And CurrentPos > 5 And CurrentPos < Len(FileName) - 2 Then
                If Not My.Computer.FileSystem.FileExists(FileName) Then ErrorFree = False
            End If

            If ErrorFree Then
                'This just pulls out the different parts of the file name.  
                CurrentPos = InStrRev(FileName, ".")
                ' e.g. "C:\data\log.mdb" has its period at 12 of 15, so CurrentPos becomes 11 and
                ' Right takes the last 4 characters, ".mdb".
                If CurrentPos < FileName.Length Then  'found a period
                    CurrentPos = CurrentPos - 1
                    Extension = Strings.Right(FileName, FileName.Length - CurrentPos)
                Else
                    Extension = ""
                End If
            End If

            If ErrorFree Then
                ' For the same name the last backslash is at 8, so PathName becomes "C:\data\"
                ' with its trailing separator.
                CurrentPos = InStrRev(FileName, "\")
                If CurrentPos < FileName.Length Then 'found the backslash
                    PathName = Strings.Left(FileName, CurrentPos)
                End If
            End If
        Catch er As Exception
            ' At least one of those died - either there is not a file name or the file path is invalid.
            ErrorFree = False
        End Try

        'Now create the backup - if we have a good file and path
        If ErrorFree Then
            Try
                Tempstring = PathName & BackupName
                CurrentPos = 1

                ' Appends _1, _2 and so on until the name is free, e.g. LogBackup_X.mdb, then
                ' LogBackup_X_1.mdb, so an earlier backup is never overwritten.
                Do While My.Computer.FileSystem.FileExists(Tempstring & Extension)
                    Tempstring = PathName & BackupName & "_" & CurrentPos.ToString.Trim
                    CurrentPos = CurrentPos + 1
                Loop
                BackupName = Tempstring & Extension
                'Now copy the file
                If DataBases.oleLogConn.State = ConnectionState.Open Then DataBases.oleLogConn.Close()
                ' Engine Type=5 requests the Jet 4.0 file format; CompactDatabase writes the
                ' compacted data to the new file and leaves the source in place.
                jEng.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & BackupName & ";Jet OLEDB:Engine Type=5")
                jEng = Nothing

                'Everything completed without a hitch.
                Cnt = FileLen(BackupName)

            Catch ex As Exception
                MsgBox("Error. Serious problem backing up the Log database.")
                Cnt = 0
            End Try
        Else
            Cnt = 0
        End If
        Return Cnt
    End Function

    ''' <summary>
    ''' Only raises the backup request flag; the backup itself is left to DataBaseProcesses, and the
    ''' timer reloads the form once LOGbackupFinished is set.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DataBaseProcesses.RequestBackup = True
        LogDatabase_Activated(sender, e)
    End Sub


    ''' <summary>
    ''' Backs up the log directly: Access gets a compacted file copy, SQL Server a copied table
    ''' named by year, month and day. Silent suppresses the result messages but not the error
    ''' message from the Catch.
    ''' </summary>
    Private Sub BackupTheLog(ByVal Silent As Boolean)
        'Copies the data in the Log database to the Log Backup database.
        'This can be slow, but it keeps the database manageable.
        Dim DestFile As String
        Dim Cnt As Long
        Dim LogDestTable As String

        Dim CancelButtonSelected As VariantType
        Dim OldCursor As Cursor
        OldCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        If Me.Visible Then BackupEngineText.Text = "In Progress"
        Me.Refresh()

        Try
            Select Case DataBases.MyDatabaseType
                Case "ACCESS"
                    DestFile = "LogBackup_" & Now.Month.ToString & "-" & Now.Day.ToString.Trim & "-" & Now.Year.ToString.Trim
                    Cnt = BackupJetDatabase(Configuration.MyLogFile, DestFile)
                    If Not Silent Then
                        ' Cnt is a size in bytes for Access but a record count for SQL Server, so
                        ' each branch formats it differently.
                        If Cnt > 0 Then
                            MsgBox("Backed up database. " & VB6.Format(Cnt / 1000000.0#, "###,###.0") & " Mbytes copied.")
                        Else
                            MsgBox("Error.  Database could not be backed up.")
                        End If
                    End If
                Case "MSSQL2005"
                    LogDestTable = "Log_" & Now.Year.ToString.Trim & "_" & Now.Month.ToString & "_" & Now.Day.ToString.Trim
                    Cnt = DataBases.CopyLogTable(LogDestTable)
                    If Not Silent Then
                        If Cnt > 0 Then
                            MsgBox("Backed up LOG table to " & LogDestTable & "  " & Format(Cnt, "##,###,###,###") & "records")
                        Else
                            MsgBox("Error.  Database could not be backed up.")
                        End If
                    End If
                Case Else
                    'do nothing
            End Select
        Catch ex As Exception
            MsgBox("Error.  Database could note be backed up.")
        End Try

        If Me.Visible Then BackupEngineText.Text = "Complete."
        Me.Cursor = OldCursor
    End Sub

    ''' <summary>
    ''' Ticking the box when no limit is stored writes a default of 100 days straight into
    ''' Configuration, before the save button is pressed.
    ''' </summary>
    Private Sub EraseOld_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseOld.CheckedChanged
        PurgeDayNumber.Enabled = EraseOld.Checked
        If EraseOld.Checked And Configuration.MaxLogDays = 0 Then
            Configuration.MaxLogDays = 100
            PurgeDayNumber.Value = Configuration.MaxLogDays
        End If
    End Sub

    Private Sub BackupEngineText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupEngineText.Click
    End Sub

    ''' <summary>
    ''' Repaints at once so status text written during a long operation is visible without waiting
    ''' for the message loop.
    ''' </summary>
    Private Sub BackupEngineText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupEngineText.TextChanged
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Hides rather than closes, so the form instance and its controls keep their state for the
    ''' next time it is shown.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Hide()
        frmMain.Activate()
        Me.Refresh()
    End Sub

    

    ''' <summary>
    ''' Polls background status into the labels; dtLog being Nothing is reported as a log table
    ''' problem.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            BackupEngineText.Text = DataBaseProcesses.ProcessStatus
            LastBackupText.Text = "Last Backup: " & Configuration.LastBackupTime
            If DataBases.dtLog Is Nothing Then
                PendingCount.Text = "Error with Log Table."
            Else
                PendingCount.Text = "Buffered :" & DataBases.dtLog.Rows.Count
            End If

            If DataBaseProcesses.LOGbackupFinished Then
                ' The flag is cleared before the reload so each finished backup triggers exactly
                ' one refresh; PopulateLogList is called directly because Activated only fills an
                ' empty list.
                DataBaseProcesses.LOGbackupFinished = False
                LogDatabase_Activated(Me, e)
                PopulateLogList()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyLogList_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles MyLogList.AfterLabelEdit
        Dim Changed As String
        Dim DataBaseResponse As String

        ' Editing is turned off straight away so later clicks do not start another edit.
        MyLogList.LabelEdit = False
        If MyLogList.Items.Count > e.Item Then
            Changed = MyLogList.Items.Item(e.Item).Text
        End If
        ' e.Label is Nothing when the user leaves the name unchanged or cancels, and then nothing
        ' is renamed.
        Changed = e.Label

        If Not Changed Is Nothing Then
            ' Names of one character are refused, and so are names starting with a digit, by
            ' cancelling the edit so the old text stays.
            If Changed.Length > 1 Then
                If Not IsNumeric(Changed.Substring(0, 1)) Then
                    DataBaseResponse = SQLhandler.SQLRenameTable(OriginalFileName, Changed)
                Else
                    MsgBox("Error. Table names must not start with a number.")
                    e.CancelEdit = True
                End If
            Else
                e.CancelEdit = True
            End If
        End If

    End Sub

   
    Private Sub PurgeDayNumber_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurgeDayNumber.ValueChanged
        
    End Sub

    ''' <summary>
    ''' Stores the chosen day limit and raises the prune flag; the pruning itself is left to
    ''' DataBaseProcesses.
    ''' </summary>
    Private Sub PruneNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PruneNow.Click

        Configuration.MaxLogDays = CInt(PurgeDayNumber.Value)

        DataBaseProcesses.ForcePruneNow = True

    End Sub

    Private Sub ManageLogCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageLogCheck.CheckedChanged
        EnableLOGmanagmentBoxes()
    End Sub
    ''' <summary>
    ''' Enables or disables all management groups together and writes the checkbox state to
    ''' Configuration at once; Activated calls it too, which stores back the value it just read.
    ''' </summary>
    Private Sub EnableLOGmanagmentBoxes()
        ManualFrame.Enabled = ManageLogCheck.Checked
        CompactDatabase.Enabled = ManageLogCheck.Checked
        AutoPurgeBox.Enabled = ManageLogCheck.Checked
        BackupGroupBox.Enabled = ManageLogCheck.Checked
        MaxTablesGroupBox.Enabled = ManageLogCheck.Checked
        Configuration.LogManagementEnabled = ManageLogCheck.Checked
    End Sub
End Class
