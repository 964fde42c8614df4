' Runs the form's periodic housekeeping on each Timer1 tick and holds a few small UI handlers.
' Each tick adds the timer interval to several counters, some in milliseconds and some in seconds,
' and each counter gates its own job: flushing the log, handing database changes off for saving,
' starting the background read, redrawing the map, checking idle rules and sending keepalives.
' Flag pairs such as SaveTheChanges/ChangesAreSaved, NewUpdatesAvailable/NewChanges and UpdateMap
' carry work between this handler and other code, and a flag is cleared only after its job has
' been started. Status buttons, tooltips, the window title and the log label are repainted from
' shared state on every tick.
Option Compare Text
#Region "Imports"
Imports GpsToolsNET
Imports System.Data.OleDb
Imports System.Math

#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every stage sits in its own Try block with an empty Catch, so a failure in one stage skips
    ''' only that stage and the tick carries on. The outer Try catches anything left over and ends
    ''' the tick without an error.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Try
            Dim tKey1 As String

            'Update screen buttons
            MagicButton3.ToolTipText = "Alerts: " & MyTotalAlerts.ToString & "  Active: " & MyActiveAlerts.ToString
            ' These tooltips read MyTotalAlerts, MyActiveAlerts and LastDotNum before the alert
            ' loop further down recounts them, so they show the values from the previous tick.
            MagicButton2.ToolTipText = "Track Dots on the map: " & LastDotNum.ToString
            MagicButton1.ToolTipText = "Number of Track Dots on the map: " & LastDotNum.ToString

            If MP2010Enabled Then ExternalMap.Visible = True Else ExternalMap.Visible = False

            ' DBrefreshTime is turned green and repainted here, then set back to black at the end
            ' of the tick, so it stays green while a tick is running.
            If StatsForm.Visible = True Then
                StatsForm.DBrefreshTime.ForeColor = Color.Green
                StatsForm.Refresh()
            End If

            Dim oldName As String = ClickedObject.Text

            'Waith until global initialization has been completed.
            If ProgramInitialized = False Then Exit Sub

            Try
                ' DisplayUpdateTimer and LogUpdateTime count in milliseconds, while
                ' DatabaseRefreshTimer counts in seconds. With a 500 ms interval, for example, the
                ' first two grow by 500 each tick and DatabaseRefreshTimer grows by 0.5.
                DisplayUpdateTimer = DisplayUpdateTimer + Timer1.Interval
                DatabaseRefreshTimer = DatabaseRefreshTimer + (Timer1.Interval / 1000)

                LogUpdateTime = LogUpdateTime + Timer1.Interval
            Catch ex As Exception
                DisplayUpdateTimer = 0
                DatabaseRefreshTimer = 0
            End Try

            'Update log file after a few seconds
            Try
                ' The threshold is drawn again on every check, so the log is flushed after about 5
                ' to 7 seconds of ticks. Stored entries are then removed from dtLog, which keeps
                ' the table from growing.
                If LogUpdateTime > (5000 + (Rnd(1) * 2000)) Then
                    LogUpdateTime = 0
                    StoreNewLogEntries()
                    RemoveSavedEntries(dtLog)
                    NewLogEntry = False
                End If
            Catch ex As Exception
            End Try

            Try
                ' The rows listed in TrackedObjectsToDelete are removed only when
                ' ObjectArrayIsReady says the list is complete. If removal fails, the list is
                ' dropped so a bad list is not retried.
                If ObjectArrayIsReady = True Then
                    RemoveSomeRows(TrackedObjectsToDelete, dtObjects)
                    ObjectArrayIsReady = False
                End If
            Catch ex As Exception
                TrackedObjectsToDelete = Nothing
                ObjectArrayIsReady = False
            End Try
            Try
                ' Int(Rnd(0) * 2) adds 0 or 1 second to the refresh interval. Rnd(0) reuses the
                ' most recent random number. While SaveTheChanges is True a refresh is already
                ' handed off, so no new one starts until the save has been acknowledged.
                If DatabaseRefreshTimer >= (DBrefreshInterval + (Int(Rnd(0) * 2))) And SaveTheChanges = False Then
                    SYSbutton.BackColor = Color.LightGreen
                    ''***** UPDATE DATABASE CODE ****
                    DataSet9 = DataSet2.GetChanges()
                    ' GetChanges has to run before AcceptChanges. AcceptChanges clears the row
                    ' states, and after that there would be no changes left for DataSet9 to
                    ' capture.
                    DataSet2.AcceptChanges()

                    ChangesAreSaved = False
                    SaveTheChanges = True
                    ' Resetting to zero also makes SYSbutton turn green further down this tick,
                    ' because that check tests for exactly 0.
                    DatabaseRefreshTimer = 0             'Start timer for next refresh

                    'Start synchronization of the changes
                    If MultiUser = True Then
                        If Running = False Then
                            ' A sync is requested only in multi-user mode and only when Running is
                            ' False.
                            SyncNow = True
                        End If
                    End If
                    ' Clearing these two flags allows the alert table and the KML file to be saved
                    ' once more in the new refresh cycle.
                    AlertsAreRefreshed = False
                    KMLisSaved = False
                End If
            Catch ex As Exception
            End Try


            Try
                ' ChangesAreSaved becomes True once the saved snapshot is done with. Releasing
                ' DataSet9 and clearing SaveTheChanges then lets the next refresh cycle begin.
                If ChangesAreSaved = True Then                'Get the changes made
                    DataSet9 = Nothing
                    ChangesAreSaved = False
                    SaveTheChanges = False
                End If

                ' Past the halfway point of the refresh interval, the alert table is saved once
                ' and a KML save is requested once. For example, with DBrefreshInterval = 10, both
                ' happen when the counter passes 5.
                If DatabaseRefreshTimer > (DBrefreshInterval / 2) Then
                    If AlertsAreRefreshed = False Then
                        SaveAlertTable()
                        AlertsAreRefreshed = True
                    End If
                    If KMLisSaved = False And GenerateKML = True Then
                        SaveKML = True
                        KMLisSaved = True
                    End If
                End If
            Catch ex As Exception
            End Try

            ' HandleNewDBchanges sees the incoming rows before they are merged into dtObjects.
            ' Both flags and the table are cleared after the merge, even when NewChanges was
            ' False, so an update batch is used at most once.
            If dtNewUpdates IsNot Nothing And NewUpdatesAvailable = True Then    'Update the dtObjects table with the new values.
                Try
                    If NewChanges = True Then
                        HandleNewDBchanges(dtNewUpdates)
                        'Merge the new values into the object table.
                        dtObjects.Merge(dtNewUpdates)
                    End If
                Catch ex As Exception
                    dtNewUpdates = Nothing
                End Try
                NewChanges = False
                dtNewUpdates = Nothing
            End If

            'Do periodic read of objects database to check new changes
            Try
                ' While the worker is busy, BackgroundTimer grows by the interval on each tick,
                ' which keeps a measure of how long the current run has taken.
                If BackgroundDBsync.IsBusy = False Then

                    ' After more than 5 read errors, the connections are reopened in place of a
                    ' new read. A failed reopen sets the count to 1, so several more errors must
                    ' build up before the next reopen.
                    If UpdateReadErrors > 5 Then
                        If OpenDatabaseConnections() = "OK" Then
                            UpdateReadErrors = 0
                        Else
                            UpdateReadErrors = 1
                        End If

                    Else
                        BackgroundDBsync.RunWorkerAsync()
                        If StatsForm.Visible = True Then StatsForm.NextRefresh.ForeColor = Color.Black
                    End If
                Else
                    BackgroundTimer = BackgroundTimer + Timer1.Interval     'Check if async operation hanged.
                    If StatsForm.Visible = True Then StatsForm.NextRefresh.ForeColor = Color.Green
                End If
            Catch ex As Exception
            End Try

            Try
                ' New object details are copied into the rich text box and, if it is open, into
                ' the object information window. The flag is then cleared so the text is written
                ' only once.
                If MyTOinfo.NewObjectInformation Then
                    Try
                        ClickedObject.Rtf = MyTOinfo.ObjectInformationRTF

                        If Not MainObjectInfo Is Nothing Then
                            If MainObjectInfo.Visible = True Then
                                MainObjectInfo.Text = "Information on:   " & MyTOinfo.ObjectsName
                                MainObjectInfo.ObjectIDlabel.Text = MyTOinfo.ObjectsID.ToString
                                MainObjectInfo.ObjectNameLabel.Text = MyTOinfo.ObjectsName.ToString
                                MainObjectInfo.UpdateTextBox(MyTOinfo.ObjectInformationRTF)
                            End If
                        End If

                    Catch ex As Exception
                    End Try
                End If

                If Not MainObjectList Is Nothing Then
                    If MainObjectList.Visible Then
                        If ShowAll.Checked Then
                            MainObjectList.FilterText.Text = "List Filter: Show All"
                        Else
                            MainObjectList.FilterText.Text = "List Filter: " & ObjecListFilter.Text
                        End If
                    End If
                End If

                ' This runs on every tick, not only when there is new information. It keeps
                ' ClickedObject shown and enabled and updates the title only when it has changed.
                ClickedObject.Visible = True
                ClickedObject.Enabled = True
                If ObjectInfo.Text <> MyTOinfo.ObjectTitle Then ObjectInfo.Text = MyTOinfo.ObjectTitle
                MyTOinfo.NewObjectInformation = False
            Catch ex As Exception
            End Try

            Try
                ' The map is redrawn only when UpdateMap is set and at least 2 seconds have built
                ' up. CancelUpdate drops any redraw still in progress before a new asynchronous
                ' one starts.
                If PanningNow = False Then                 'No interfearence in case the user is panning.
                    If DisplayUpdateTimer > 2000 Then      'Update map every 2 second
                        If UpdateMap = True Then
                            Map1.CancelUpdate()
                            Map1.UpdateAsync()
                            UpdateMap = False
                        End If

                        DisplayUpdateTimer = 0
                    End If
                Else
                    ' The counter is reset while panning, so the 2-second wait starts again once
                    ' panning stops.
                    DisplayUpdateTimer = 0                 'Do not update the map while panning.
                End If

            Catch ex As Exception
                DisplayUpdateTimer = 0
            End Try

            'Apply idle rules
            Try
                IdleRuleTimer = IdleRuleTimer + Timer1.Interval
                ' Idle rules are checked and the object forms refreshed about every 10 seconds.
                ' The counter is reset even if either call fails.
                If IdleRuleTimer > 10000 Then       'Check idle rules every 10 seconds
                    Try
                        CheckIdleRules()
                        UpdateObjectForms()
                    Catch ex As Exception
                    End Try
                    IdleRuleTimer = 0
                End If
            Catch ex As Exception
            End Try

            Try
                If PlotDataShown = True Then                'Display plot data
                    MagicButton2.Enabled = True
                    MagicButton2.Visible = True
                Else
                    MagicButton2.Enabled = False
                    MagicButton2.Visible = False
                End If

                ' MyTotalAlerts counts every row, including deleted ones. Deleted rows are skipped
                ' before their fields are read, because reading fields from a deleted DataRow
                ' throws. The button turns red if at least one alert is active and not yet
                ' acknowledged.
                If dtAlerts.Rows.Count > 0 Then
                    MyTotalAlerts = dtAlerts.Rows.Count
                    MyActiveAlerts = 0
                    MagicButton3.Visible = True
                    MagicButton3.Enabled = True

                    MagicButton3.ForeColor = Color.Black
                    For Each MyRow As DataRow In dtAlerts.Rows
                        If Not MyRow.RowState = DataRowState.Deleted Then
                            If (MyRow("ActiveAlert") = True) And (MyRow("Acknowledged") = False) Then
                                MagicButton3.ForeColor = Color.Red
                                MyActiveAlerts = MyActiveAlerts + 1
                            End If
                        End If
                    Next
                Else
                    MagicButton3.Visible = False
                    MagicButton3.Enabled = False
                End If

                ' Select Case takes the first matching case, so ranges that share an end value go
                ' to the earlier case. For example, MYGPSTimer = 1 gives cyan and 11 gives light
                ' cyan. A value greater than 25 gives the last color.
                Select Case MYGPSTimer
                    Case 0 To 1                           'GPS good signal seen in less than 1 minute
                        GPSbutton.BackColor = ColorTranslator.FromOle(&HFFFF00)  'Cyan
                    Case 1 To 11                          'GPS good signal seen in less than 11 seconds.
                        GPSbutton.BackColor = ColorTranslator.FromOle(&HFFFFC0)  'Light Cyan
                    Case 11 To 25                         'GPS good signal seen in last few seconds.
                        GPSbutton.BackColor = Color.Yellow
                    Case Is > 25                          'No GPS 
                        GPSbutton.BackColor = ColorTranslator.FromOle(&H8080FF)
                End Select
                Dim UltraLowTime As Single = NoActivityWarning
                Dim LowTime As Single = NoActivityWarning * 2
                Dim SmallestCommunicationsTimeOut As Single = 0

                ' A channel that is enabled and has been silent for longer than ComWatchdogTime is
                ' marked as having no communications and is reopened. An
                ' UnauthorizedAccessException from the reopen is ignored, and the next tick tries
                ' again.
                For i As Short = 1 To MAX_CHANNELS                  '<--------------- COMM CHANS chan  comm channel time out
                    If (CHANTimer(i) > ComWatchdogTime) And DataChannel(i).Enabled = True Then
                        Try
                            DataChannel(i).NoCommunications = True
                            Communications.OpenAChannel(i)
                        Catch exdaa As System.UnauthorizedAccessException
                        Catch ex As Exception
                        End Try
                    End If

                    ' Although named "smallest", this variable ends up holding the largest
                    ' CHANTimer value of all channels, and that value picks the status color
                    ' below.
                    If SmallestCommunicationsTimeOut < CHANTimer(i) Then
                        SmallestCommunicationsTimeOut = CHANTimer(i)
                    End If

                    ' Each channel counts seconds toward a keepalive. Past 15 seconds the counter
                    ' resets, and a keepalive is sent if the channel is enabled.
                    DataChannel(i).KeepAliveTimer = DataChannel(i).KeepAliveTimer + (Timer1.Interval / 1000)
                    If DataChannel(i).KeepAliveTimer > 15 Then
                        DataChannel(i).KeepAliveTimer = 0
                        If DataChannel(i).Enabled = True Then
                            Try
                                RadioCommunications.send_keepalive(i)
                            Catch ex As Exception
                            End Try

                        End If

                    End If
                Next

                ' Ranges are tested in order, and the first match wins. The two middle cases
                ' depend on NoActivityWarning. For example, with NoActivityWarning = 20, a value
                ' of 30 matches 20 To 40 and shows "Communications Slow". A value that matches no
                ' case leaves the button as it was.
                Select Case SmallestCommunicationsTimeOut
                    Case 0 To 1                           'Communications good signal seen in less than 1 minute
                        stCHbutton.ToolTipText = "Communications OK"
                        stCHbutton.BackColor = ColorTranslator.FromOle(&HFFFF00)  'Cyan
                    Case 1 To 11                          'Communications good signal seen in less than 11 seconds.
                        stCHbutton.ToolTipText = "Communications OK"
                        stCHbutton.BackColor = ColorTranslator.FromOle(&HFFFFC0)  'Light Cyan
                    Case UltraLowTime To LowTime          
                        stCHbutton.ToolTipText = "Communications Slow"
                        stCHbutton.BackColor = Color.Yellow
                    Case LowTime To 60                    
                        stCHbutton.ToolTipText = "Communications have stopped. Possible COM error."
                        stCHbutton.BackColor = ColorTranslator.FromOle(&H8080FF)
                    Case Is > ComWatchdogTime             'No Communications 
                        stCHbutton.ToolTipText = "Communications have stopped. Possible COM error."
                        stCHbutton.BackColor = ColorTranslator.FromOle(&H8080FF)
                End Select

                ' The button shows a pause mark while communications are paused. Otherwise it
                ' shows the last channel, where Str adds a leading space, so 3 gives "CH 3". With
                ' no last channel it shows "ERR" if any channel is enabled, and "OFF" if none is.
                If CommunicationsPaused = True Then               'Check if we are parsing a KML file.
                    stCHbutton.Text = "| |"
                Else
                    If LastChannel > 0 Then
                        stCHbutton.Text = "CH" & Str(LastChannel)
                    Else
                        tKey1 = "OFF"
                        For i As Short = 1 To MAX_CHANNELS                    'Display Error if the any of the enabled channels encounters an error.
                            If DataChannel(i).Enabled = True Then tKey1 = "ERR"
                        Next
                        stCHbutton.Text = tKey1
                    End If
                End If

            Catch ex As Exception
            End Try
            Try
                ' Only license types 0, 1, 2 and -1 set the window title. Any other value leaves
                ' the title unchanged.
                Select Case LicenseType
                    Case 0
                        Me.Text = ProgramName & " Ver:" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "  Trial version"
                    Case 1
                        Me.Text = ProgramName & " Ver:" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
                    Case 2
                        Me.Text = ProgramName & " Ver:" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
                    Case -1
                        Me.Text = ProgramName & " Ver:" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "  -- Invalid user license.  Contact Torneto."
                End Select
            Catch ex As Exception
            End Try
            Dim CheckLogFileSize As Boolean = False
            tKey1 = ""
            Try
                If LogRecordCount > 750000 Then
                    CheckLogFileSize = True
                End If

                ' A value of exactly 0 means a refresh was just handed off. In every other case
                ' the button text and color start as "OK" and LightSkyBlue and go through
                ' MakeErrorText, and a non-empty returned string switches the tooltip to the error
                ' message.
                If DatabaseRefreshTimer = 0 Then
                    SYSbutton.BackColor = Color.Green
                    Me.Refresh()
                Else
                    Dim MyColor1 As Color = Color.LightSkyBlue
                    Dim MyText1 As String = "OK"
                    Dim MyError1 As String = MakeErrorText(MyText1, MyColor1)
                    SYSbutton.BackColor = MyColor1
                    SYSbutton.Text = MyText1
                    If MyError1.Length > 0 Then SYSbutton.ToolTipText = "Error. Click to view." Else SYSbutton.ToolTipText = "No Error"
                End If

                ' While the SQL connection is down, a reopen is tried only when more than 30
                ' seconds have passed since the last attempt and ConnectionTestOK is True.
                If SQLdatabase.ConnectedOK = False Then       'Check SQL database connection
                    Dim MyStatus1 As Date = Now
                    Dim MyBecameOffline As TimeSpan = MyStatus1.Subtract(SQLdatabase.LastOpenAttempt)
                    If (MyBecameOffline.TotalSeconds > 30) And (ConnectionTestOK = True) Then       'Restart connection every 30 seconds
                        OpenDatabaseConnections()
                    End If
                End If


                Dim MY_GPS_connected As Boolean = False
                ' ComTimer grows for channels 1 to 6 on every tick. MYGPSTimer grows only while an
                ' enabled channel is marked as this station's GPS, and it drops to 0 otherwise.
                For i As Short = 1 To 6             '<--------------- COMM CHANS - chan  comm channel time out
                    ComTimer(i) = ComTimer(i) + (Timer1.Interval / 1000)
                    If DataChannel(i).MyGPS = True And DataChannel(i).Enabled = True Then MY_GPS_connected = True
                Next
                If MY_GPS_connected = True Then
                    MYGPSTimer = MYGPSTimer + (Timer1.Interval / 1000)
                Else
                    MYGPSTimer = 0
                End If

                Try
                    For i As Short = 1 To 6             '<--------------- COMM CHANS - chan  comm channel time out
                        ' CHANTimer stops growing once it reaches 9999 seconds. Disabled channels
                        ' are held at 0, so they never trip the watchdog or change the status
                        ' color.
                        If CHANTimer(i) < 9999 Then
                            CHANTimer(i) = CHANTimer(i) + (Timer1.Interval / 1000)
                            If DataChannel(i).Enabled = False Then CHANTimer(i) = 0
                        End If
                    Next
                Catch ex As Exception
                End Try

                ' A Status of 1 on OutBoundMessage starts output handling on this tick.
                If OutBoundMessage.Status = 1 Then RadioCommunications.HandleOutput()

                If LogReplay.Visible = True Then
                    LogTableInfo.Text = "Replaying Log to Map!"
                Else
                    ' A negative LogRecordCount shows "Reading Log". Above 750000 entries the
                    ' label turns salmon and the total is added to its text.
                    If LogRecordCount >= 0 Then LogTableInfo.Text = "Log Entries: " & LogRecordCount.ToString Else LogTableInfo.Text = "Reading Log"
                End If
                If LogRecordCount > 750000 Then
                    LogTableInfo.BackColor = Color.LightSalmon
                    LogTableInfo.Text = LogTableInfo.Text & "  Total: " & LogRecordCount.ToString
                Else
                    LogTableInfo.BackColor = Color.White
                End If

                ' The menu item for clearing track dots is enabled exactly when MagicButton2 is
                ' visible, which in turn follows PlotDataShown.
                If MagicButton2.Visible = True Then
                    ClearTrackDotsFromMapToolStripMenuItem.Enabled = True
                Else
                    ClearTrackDotsFromMapToolStripMenuItem.Enabled = False
                End If

            Catch ex As Exception
            End Try

            'Send the text info terminal form.
            Try
                ' While the terminal is hidden, both text buffers are emptied so text does not
                ' pile up. While it is shown, received text is passed to the terminal, the buffer
                ' is cleared and the form is repainted at once.
                If TerminalForm.Visible = False Then
                    TerminalRXtext = ""
                    TerminalTXtext = ""
                Else

                    If TerminalRXtext.Length > 0 Then
                        TerminalForm.NewTerminalRXData(TerminalRXtext)
                        TerminalRXtext = ""
                        TerminalForm.Refresh()
                        TerminalForm.Update()
                    End If
                End If
            Catch ex As Exception
            End Try

            If StatsForm.Visible = True Then
                StatsForm.DBrefreshTime.ForeColor = Color.Black
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ViewList_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Try
            ' Changes made before initialization finishes are ignored, so layer selection is not
            ' applied while the program is still starting up.
            If ProgramInitialized = False Then Exit Sub
            SetViewedLayers()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ViewList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub ViewStats_Click()
        ' If showing the statistics form throws, the form is hidden again.
        Try
            StatsForm.Show()
        Catch ex As Exception
            StatsForm.Hide()
        End Try
    End Sub

    Public Sub SetMousePointer()
        Try
            ' Drawing modes 1 to 7 use the cross cursor. Other modes use the default cursor, but
            ' only when no drawing is in progress. When OnMap is False the cursor is set back to
            ' default regardless of the mode.
            Select Case DrawingMode
                Case 1
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case 2
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case 3
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case 4
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case 5
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case 6
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case 7
                    Me.Cursor = System.Windows.Forms.Cursors.Cross
                Case Else
                    If DrawingNow = False Then Me.Cursor = System.Windows.Forms.Cursors.Default
            End Select
            If OnMap = False Then Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clicking the GPS button sets CurrentObjectShown to 0, asks MyTOinfo for this station's GPS
    ''' details, and hides the alert tab. The details are later shown by the timer handler through
    ''' the NewObjectInformation flag.
    ''' </summary>
    Public Sub ShowMyGPSInfo() Handles GPSbutton.Click
        Dim tKey1 As String = "?"

        Dim MyPosition As New Position
        Dim Continue1 As Boolean = True
        Try
            CurrentObjectShown = 0
            MyTOinfo.GetMyGPSinfo()
            InfoTabs.TabPages("AlertTab").Hide()
        Catch ex As Exception
        End Try

    End Sub

End Class
