' Opens the application's data sources at startup and handles the main form's menu clicks, mouse
' clicks and keyboard shortcuts. OpenUpDatabases loads the tracked objects in a retry loop driven
' by user prompts, then opens the system tables, and loads the log and validates the group table
' only when the SQL connection flag is set. Most menu handlers show other forms. The key handler
' maps function keys to zooming, clearing alerts, nearest-POI and nearest-object lookups,
' centring, range circles and measurements, while Enter and Escape finish or cancel drawing. The
' handlers share state such as CurrentObjectShown, CurrentSelObjID, DrawingMode, ClickCount and
' the dtObjects and dtAlerts tables, and the exit and close paths stop the process with End.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Globalization.CultureInfo
Imports System.Math
Imports System.IO
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports GpsToolsNET
Imports GpsShapeNET
Imports GpsViewNET

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Define position

    'User selected route info

    Function OpenUpDatabases() As String

        ' Returns "OK" only when load_tracked_objects returns "OK"; in every other case it keeps
        ' the empty string set at the start. Failures later on with the system, log or group
        ' tables are shown or logged, but they do not change the returned value.
        Dim XMLQueue As String = ""
        Dim DerivedSqlCon As String = ""
        Dim RtnVal As String
        Dim TempStr As String
        Dim ReportsCloud As String
        Dim SessionsCloud As String
        Dim ConnectionValue As Boolean
        Dim dateTimeStart As Date
        Dim ts5 As TimeSpan
        Dim MyMsg As String

        dateTimeStart = Now()
        OpenUpDatabases = ""

        ' ConnectedOK is cleared here, so the log and group table steps at the end run only if
        ' something during the tracked object load sets it back to True. An exception in that load
        ' clears it again.
        Configuration.SQLdatabase.ConnectedOK = False
        ConnectionValue = False

        ' These flags are set before the wait loop below, which then polls geoTableConnectionOK
        ' and ConnectedToLogTable.
        DataBaseProcesses.ForceReconnect = True
        GeoCoder.GeoccoderTableReconnect = True
        GeoCoder.geoTableConnectionOK = False

        ts5 = Now.Subtract(dateTimeStart)
        ' Busy-waits without yielding while either flag is still True, for at most five seconds
        ' counted from dateTimeStart. If both flags are already False, the loop body never runs.
        Do While (geoTableConnectionOK Or ConnectedToLogTable) And ts5.TotalSeconds < 5
            ts5 = Now.Subtract(dateTimeStart)
        Loop

        ' The three tables are set to Nothing before reloading, so any code that reads them before
        ' the loads below finish sees Nothing.
        DataBases.dtNewUpdates = Nothing
        DataBases.dtObjects = Nothing
        DataBases.dtLog = Nothing

        XMLQueue = ""
        ' Loops while XMLQueue is empty. An "OK" result sets the return value and ends the loop.
        ' Any other non-empty result is shown with a Try Again prompt: Yes empties XMLQueue so
        ' load_tracked_objects is called again, and No keeps the text so the loop ends.
        Do Until XMLQueue <> ""
            Try
                XMLQueue = load_tracked_objects
            Catch ex As Exception
                ' After an exception XMLQueue holds the error text, so the prompt shows it and
                ' No ends the loop.
                XMLQueue = "Error. " & ex.Message
                Configuration.SQLdatabase.ConnectedOK = False
            End Try

            If XMLQueue = "OK" Then
                ' The object view is initialized after every successful load, but the nearby list
                ' is built only once, guarded by IsInitialized.
                Call sub3.InitializeObjectView()
                If Not NearbyObjects.IsInitialized Then
                    Call NearbyObjects.InitializeNearbyList()
                End If
                OpenUpDatabases = "OK"
            Else
                Select Case (MsgBox(XMLQueue & (ControlChars.CrLf & "Try Again?"), vbYesNo))
                    Case MsgBoxResult.Yes
                        XMLQueue = ""

                End Select
            End If
        Loop

        ' System tables are opened whether or not the tracked object load succeeded. An exception
        ' here is shown to the user and written to both the error file and the event log, and the
        ' function carries on.
        Try

            If DataBases.InitializeSystemTableConnections(Configuration.TheSystemDatabaseFileName) Then
                DataBases.LoadSystemTables()
            End If

        Catch ex As Exception
            MsgBox("Error.  Cannot connect to system database: " & Configuration.TheSystemDatabaseFileName)
            SyveRix.LogFile.SaveError("Error.  Cannot connect to system database: " & Configuration.TheSystemDatabaseFileName)
            Configuration.EventLogger.WriteLogEntry("Error.  Cannot connect to system database: " & Configuration.TheSystemDatabaseFileName)

        End Try


        ' Log loading and group table validation run only when ConnectedOK is True at this point.
        If Configuration.SQLdatabase.ConnectedOK = True Then
            Try
                ' Three outcomes are kept apart. A connection failure logs error 139 only. A
                ' connection that succeeds but fails to load logs error 138 and also shows a
                ' critical message box. An exception suggests restoring the log table from a
                ' backup.
                If DataBases.InitializeLogConnections(Configuration.MyLogFile) Then
                    ConnectionValue = DataBases.LoadTheLog(SQLLoadRowsString(1))
                    If ConnectionValue Then
                        Configuration.EventLogger.WriteLogEntry("Log table initialized OK. ")
                    Else
                        'Log table attemped but could not be loaded
                        MsgBox("ERROR 138. Log table initialization Error. ", MsgBoxStyle.Critical)
                        SyveRix.LogFile.SaveError("ERROR 138. Log table initialization Error. ")
                        Configuration.EventLogger.WriteLogEntry("ERROR 138. Log table initialization Error. ")
                    End If
                Else
                    'ERror, file failed to connect
                    SyveRix.LogFile.SaveError("ERROR 139. Log table connection Error. ")
                    Configuration.EventLogger.WriteLogEntry("ERROR 139. Log table connection Error. ")
                End If

            Catch ex As Exception
                MsgBox("Error with log table. You may want to restore it from a backup. Table: " & Configuration.MyLogFile)
                SyveRix.LogFile.SaveError("Error with log table. You may want to restore it from a backup. File: " & Configuration.MyLogFile)
                Configuration.EventLogger.WriteLogEntry("Error with log table. You may want to restore it from a backup.")

            End Try

            'Validate group table
            Try
                ' The result of ValidateGroupTable counts as an error only when it is longer than
                ' three characters, so a result such as "" or "OK" passes. Any exception from the
                ' validation is ignored.
                If Len(DataBases.ValidateGroupTable) > 3 Then
                    'Group table initialization error.
                    SyveRix.LogFile.SaveError("ERROR 319. Group table initialization Error. ")
                    Configuration.EventLogger.WriteLogEntry("ERROR 319. Group table initialization Error. ")
                End If
            Catch ex As Exception
            End Try
        End If

    End Function
    'UPGRADE_WARNING: Event about.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub about_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles about.Click
        ' Show, Activate and Focus together bring the About form to the front, even when it is
        ' already open.
        frmAbout.Show()
        frmAbout.Activate()
        frmAbout.Focus()
    End Sub
    'UPGRADE_WARNING: Event AlarmsMenuSel.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub AlarmsMenuSel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AlarmsMenuSel.Click
        AlarmForm.Show()
        AlarmForm.Focus()
    End Sub

    Private Sub CHbutton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles stCHbutton.Click
        StatsForm.Show()
        StatsForm.Focus()
    End Sub
    'UPGRADE_WARNING: Event ClearAllAlerts.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub ClearAllAlerts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearAllAlerts.Click
        ' Only admins empty the alert table, but the object list is refreshed for every user.
        If TheCurrentProgramUser.Admin Then
            dtAlerts.Clear()
        End If

        RefreshObjectlist(CurrentObjectFilter)

    End Sub
    'UPGRADE_WARNING: Event ComStats.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub ComStats_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComStats.Click
        Try
            StatsForm.Show()
        Catch ex As Exception

        End Try
    End Sub


    'UPGRADE_WARNING: Event configIO.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub configIO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles configIO.Click
        ' An UnauthorizedAccessException is ignored and leaves the Communications form as it is;
        ' any other exception hides the form.
        Try
            Communications.EnableTabs()
            Communications.Show()

        Catch ex As System.UnauthorizedAccessException


        Catch ex As Exception
            Communications.Hide()

        End Try
    End Sub

    'UPGRADE_WARNING: Event EditTrackedObjects.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub EditTrackedObjects_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EditTrackedObjects.Click

        Try

            ' The first row of dtObjects becomes the row to edit, or Nothing when the table is
            ' empty. An exception, such as dtObjects being Nothing, is ignored and leaves
            ' EditedDataRow unchanged.
            If dtObjects.Rows.Count > 0 Then
                EditedDataRow = dtObjects.Rows(0)
            Else
                EditedDataRow = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            ' The edit form is shown before its screen is built and filled, so it stays open even
            ' when FillObjectForm returns False. Only a True result shows and activates it again.
            EditObjectData.Show()
            EditObjectData.BuildEditScreen()
            If EditObjectData.FillObjectForm(EditedDataRow) Then
                EditObjectData.Show()
                EditObjectData.Activate()
            End If

        Catch ex As Exception
        End Try

    End Sub
    'UPGRADE_WARNING: Event ExitSelection.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub ExitSelection_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExitSelection.Click
        ' Only admins or users with the ExitProgram right get past the check. Everyone else sees a
        ' message and the program keeps running.
        Try
            '==== Kill sequence - No deletes or file closures
            If TheCurrentProgramUser.Admin Or TheCurrentProgramUser.ExitProgram Then

                ' The configuration is written back only when UpdateINI is set.
                If UpdateINI Then
                    saveconfig(RavConfig)
                End If

                'Close all databases gracefully
                CloseDatabaseConnections()

                ' Databases are closed before the mapping components are stopped. Errors from the
                ' mapping shutdown are swallowed so the exit continues.
                Try
                    If Not MapPointMapApp Is Nothing Then
                        MapPointMapApp.CloseExternals()
                    End If
                    ' The geocoder quits its own MapPoint.
                    GeoCodeStop()
                Catch ex As Exception
                    'Closeing MapPoint - Throws error if user manually closed already.
                End Try

                ' Under Mono a closed message box stays owned by the form it was shown over, and
                ' sometimes in Application.OpenForms. Left to the finalizers that End runs, it lays
                ' that form out after its fonts are gone and the exit fails, so the hidden forms and
                ' the boxes go first.
                For Each OpenForm As Form In New ArrayList(Application.OpenForms)
                    ' Application.OpenForms is copied into an ArrayList before looping, because
                    ' disposing a form removes it from that collection, and changing a live
                    ' collection during enumeration throws. Owned forms are checked before their
                    ' owner, and visible forms are left alone.
                    For Each Owned As Form In OpenForm.OwnedForms
                        If Not Owned.Visible Then Owned.Dispose()
                    Next
                    If Not OpenForm.Visible Then OpenForm.Dispose()
                Next

                ' End stops the process, so this log entry has to be written before it.
                Configuration.EventLogger.WriteLogEntry("Program Exit Clicked.  Terminted.")
                End
            Else
                MsgBox("Error. User " & TheCurrentProgramUser.UserName & " does not have rights to exit the program.")
            End If
        Catch ex As Exception
            'Program was terminated by a user
        End Try
    End Sub
    'UPGRADE_WARNING: Event FenceMenu.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub FenceMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FenceMenu.Click
        Try

            ' The fence form is shown before LoadUpView is called with an empty argument; errors
            ' from either call are ignored.
            FenceForm.Show()
            FenceForm.LoadUpView("")

        Catch ex As Exception

        End Try
    End Sub
    'UPGRADE_WARNING: Event Me.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub Main_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click, Map1.Click
        ' Clicking either the form or the map control closes popup forms, and any error is
        ' ignored.
        Try
            'Try closing any popup forms
            CloseForms()
        Catch ex As Exception

        End Try

    End Sub
    'UPGRADE_WARNING: Event Me.KeyDown may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub Main_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyData carries the modifier flags above the key code. Dividing by &H10000 turns them
        ' into 1 for Shift, 2 for Ctrl and 4 for Alt, added together when combined. So Ctrl+F9
        ' gives Shift = 2, while Ctrl+Shift+F9 gives 3, which no case below tests for.
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim RecordID As Integer
        Dim TempSplits() As String
        Dim MapDataRange As Object
        Dim ShowKey As String
        Dim ShowPosition As GpsToolsNET.Position
        Dim ObjPos As New GpsToolsNET.Position
        Dim ObjectID As Short
        Dim NewdR As System.Data.DataRow = Nothing

        Try

            ' Most cases act on CurrentObjectShown through FindDtObjectByID, and read NewdR as
            ' that object's dtObjects row once it returns True.
            Select Case KeyCode

                ' PageUp moves one entry later in ZoomCombo and PageDown one entry earlier,
                ' clamped to the ends of the list. With five entries, index 4 stays at 4 on PageUp
                ' and index 0 stays at 0 on PageDown.
                Case Windows.Forms.Keys.PageUp
                    'Zoom in
                    If (ZoomCombo.SelectedIndex < ZoomCombo.Items.Count - 1) Then
                        'Breakout of eval
                        ZoomCombo.SelectedIndex = ZoomCombo.SelectedIndex + 1
                    End If

                    eventArgs.Handled = True

                Case Windows.Forms.Keys.PageDown
                    'Zoom out
                    If ZoomCombo.SelectedIndex > 0 Then
                        'Breakout of eval
                        ZoomCombo.SelectedIndex = ZoomCombo.SelectedIndex - 1
                    End If

                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F9
                    ' Plain F9 clears the shown object's Alerts field and its alarms. Ctrl+F9
                    ' empties the Alerts field for all objects and marks every alert row inactive,
                    ' but keeps the rows. Shift+F9 or Alt+F9 does nothing.
                    If Shift = 0 Then
                        'clear current alarm
                        Try
                            'Cleart the alerts from the tracked object table
                            NewdR = dtObjects.Rows.Find(CurrentObjectShown.ToString)
                            If Not NewdR Is Nothing Then
                                NewdR("Alerts") = ""
                                'Clear alert alarms for this object from the alert table
                                ClearAlerts(GetThisInt(CurrentObjectShown))
                            End If

                        Catch ex As Exception
                        End Try

                        RefreshObjectlist(CurrentObjectFilter)
                    End If

                    If Shift = 2 Then
                        'clear all alerts
                        ClearField("Alerts")
                        For Each tempRow As DataRow In dtAlerts.Rows
                            tempRow("ActiveAlert") = False
                        Next
                        RefreshObjectlist(CurrentObjectFilter)
                    End If

                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F6

                    ' Ctrl+F6 opens the event view, preset to the shown object's coordinates when
                    ' that object is found. Any other F6 looks for the POI nearest to that object.
                    If Shift = 2 Then
                        If FindDtObjectByID(CurrentObjectShown, NewdR) Then
                            EventView.Lat = NewdR("Latitude")
                            EventView.Lon = NewdR("Longitude")
                        End If
                        EventView.Show()
                    Else
                        'Attempt to find the current object.
                        If FindDtObjectByID(CurrentObjectShown, NewdR) Then
                            Dim TempDist As Single = 0.0
                            Dim TempName As String = ""
                            ' FindNearestPOI returns a POI ID, and a value of zero or below is
                            ' taken to mean none was found. TempName and TempDist are passed in
                            ' but not read here.
                            Dim FoundPOI As Integer = FindNearestPOI(NewdR, TempName, TempDist)

                            If FoundPOI > 0 Then
                                Try
                                    ' After the POI is shown, CurrentObjectShown is reset to 0, so
                                    ' keys that act on the shown object no longer refer to this
                                    ' one.
                                    CurrentPoiName = FindObjectName(FoundPOI)
                                    ShowClosePOI()
                                    CurrentObjectShown = 0   'Erase the string
                                Catch ex As Exception
                                End Try

                            Else
                                ClickedObject.Text = "No POIs created."
                            End If

                            eventArgs.Handled = True
                        End If
                    End If

                ' F10 opens a viewer for the shown object and refreshes the object forms, but only
                ' when that object is found in dtObjects.
                Case Windows.Forms.Keys.F10

                    'find current on board object.
                    If FindDtObjectByID(CurrentObjectShown, NewdR) Then
                        Try
                            'so far so good.
                            MakeViewer(CurrentObjectShown)
                            UpdateObjectForms()
                        Catch ex As Exception
                        End Try
                    End If
                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F7
                    If FindDtObjectByID(CurrentObjectShown, NewdR) Then
                        'Code to display closest object based on first passing one found 08/30/2010
                        Try
                            ' NewdR is reused. It first holds the shown object's row, and after
                            ' the second lookup it holds the nearest object's row, which is passed
                            ' to ShowCloseObj. A failed name read or nearest search sets RecordID
                            ' to 0, which skips the display.
                            CurrentObjName = NewdR("Name")
                            RecordID = FindNearestOBJ(NewdR)
                        Catch ex As Exception
                            RecordID = 0
                        End Try
                        If RecordID > 0 Then
                            If FindDtObjectByID(RecordID, NewdR) Then
                                ShowCloseObj(NewdR)
                                CurrentObjectShown = 0   'Erase the string
                            End If
                        End If

                    End If
                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F11
                    Try
                        'Start a message form
                        If Shift = 2 Then
                            ' Ctrl+F11 turns messaging on, and nothing here turns it off, so plain
                            ' F11 also opens the message form from then on. Until then, plain F11
                            ' does nothing.
                            MessagingEnabled = True
                        End If

                        If MessagingEnabled Then
                            'Show the message form
                            MessageForm.Show()
                        End If

                    Catch ex As Exception

                    End Try
                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F4
                    ' center on home
                    CenterMapOnHome()

                    eventArgs.Handled = True
                Case Windows.Forms.Keys.F5
                    Try
                        ' F5 toggles the range circles. The first press shows the Range layer,
                        ' draws circles around the map's current position using 65536 \ 4 (an
                        ' integer division giving 16384) and records that centre; the next press
                        ' hides the layer. The map is redrawn asynchronously either way.
                        If ShowRangeCircles = False Then
                            ShowRangeCircles = True
                            MapRoutines.ShowLayer("Range")
                            With Map1
                                Draw_Range_Circles(.Position, 65536 \ 4)
                            End With
                            RangeCircleCenter = Map1.Position
                        Else


                            ShowRangeCircles = False
                            MapRoutines.HideLayer("Range")
                        End If
                        Map1.UpdateAsync()
                    Catch ex As Exception

                    End Try

                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F12
                    NewMeasurement()
                    eventArgs.Handled = True

                Case Windows.Forms.Keys.F2
                    ' center on currently selected object.  From ActiveAlerts
                    If FindDtObjectByID(CurrentObjectShown, NewdR) Then
                        Try
                            ObjPos.Latitude = NewdR("Latitude")
                            ObjPos.Longitude = NewdR("Longitude")
                            ' Any current location display is cleared before the map is centred on
                            ' the object.
                            ClearShowing()
                            CenterMapOnPosition(ObjPos)
                        Catch ex As Exception
                        End Try
                    End If

                    eventArgs.Handled = True

                ' F3 toggles. When the locate layer is hidden, it shows the shown object's
                ' location; otherwise it clears the display.
                Case Windows.Forms.Keys.F3
                    'Show location of the currently selected object, the object selected on the map
                    If Not Configuration.Layer_Locate_visible Then
                        If FindDtObjectByID(CurrentObjectShown, NewdR) Then
                            Try
                                ' Both coordinates must have non-empty text, so a row whose
                                ' Latitude or Longitude is DBNull, whose ToString is empty, is
                                ' skipped.
                                If Len(NewdR("Latitude").ToString) > 0 And
                                Len(NewdR("Longitude").ToString) > 0 Then
                                    ObjPos.Latitude = NewdR("Latitude")
                                    ObjPos.Longitude = NewdR("Longitude")
                                    ClearShowing()
                                    ShowLocation(ObjPos)
                                End If

                            Catch ex As Exception

                            End Try
                        End If

                    Else
                        ClearShowing()
                    End If
                    eventArgs.Handled = True

                Case Windows.Forms.Keys.Delete

                    Try
                        'Assure that Id is not assigned to a GPStool ID. This would prevent backfill from updating the object
                        'Also assure system admin.  Prune will not delete objects 30 days from the server anymore.
                        If TheCurrentProgramUser.Admin And CurrentSelObjID > 0 _
                                And FindIDbyGPSToolsID(CurrentSelObjID) = 0 Then
                            ' Deleting needs an admin user, a selected object ID above 0 and no
                            ' GPSTools mapping for that ID, and it acts on CurrentSelObjID rather
                            ' than CurrentObjectShown. Fences are reloaded after the prompt
                            ' whether the user answers Yes or No.
                            Dim Result As Short = MsgBox("Do you wish to delete this object? " & vbCrLf & FindObjectName(CurrentSelObjID), MsgBoxStyle.YesNo)
                            If Result = MsgBoxResult.Yes Then
                                Call DeleteItemByID(CurrentSelObjID)
                            End If
                            Call Load_fences()

                            eventArgs.Handled = True

                        End If

                    Catch ex As Exception
                    End Try

                    eventArgs.Handled = True

                Case Windows.Forms.Keys.Enter

                    'Basically cancel POI creation
                    If DrawingTools.Visible And DrawingMode = 6 Then
                        ' In mode 6 the polygon drawing is finished. Focusing DrawingTools and
                        ' then the form leaves keyboard focus on the main form.
                        DoneWithPolygonDraw()
                        DrawingTools.Focus()
                        Me.Focus()
                        DrawingMode = 0
                    End If

                    If DrawingTools.Visible And DrawingMode = 7 Then
                        DrawingTools.Focus()
                        Me.Focus()
                        ' In mode 7 the current route shape is dropped and the route table saved,
                        ' so the route is kept; Escape in the same mode erases it instead.
                        CurrentRouteShape = Nothing
                        SaveRouteTable()
                        DrawingMode = 0
                    End If

                    If Not UserLine Is Nothing Then
                        EraseAshape(UserLine.ID)
                    End If

                    ' Click tracking is reset after every Enter, whether or not a drawing mode was
                    ' active.
                    ClickCount = 0
                    FirstPos = Nothing
                    DrawingNow = False
                    eventArgs.Handled = True

                Case Windows.Forms.Keys.Escape

                    Try
                        ' Escape hides the popup forms and clears any location display. Activate
                        ' is called between the hides to bring the main form forward.
                        StatsForm.Hide()
                        frmAbout.Hide()
                        FenceForm.Hide()
                        Me.Activate()
                        AlertForm.Hide()
                        ActiveAlerts.Hide()

                        ClearShowing()

                        If DrawingTools.Visible Then
                            FirstPos = Nothing
                            panPos = Nothing
                            ' The drawing tools panel is hidden only when no drawing is in
                            ' progress. So the first Escape during a drawing stops it, and a
                            ' second Escape hides the panel.
                            If Not DrawingNow Then
                                DrawingTools.Visible = False
                            End If
                            DrawingNow = False
                            ' Hiding the Range layer here also clears ShowRangeCircles, so the
                            ' next F5 draws the circles again instead of hiding them.
                            MapRoutines.HideLayer("Range")
                            ShowRangeCircles = False

                            If DrawingMode = 6 Then
                                StopDrawingPloygon()
                                UpdateMap = True
                            End If

                            If DrawingMode = 7 Then
                                DrawingTools.Focus()
                                Me.Focus()
                                CurrentRouteShape = Nothing
                                EraseARoute(CurrentRouteName)
                            End If

                        End If

                        If Not UserLine Is Nothing Then
                            EraseAshape(UserLine.ID)
                        End If

                        SetMousePointer()
                        ClickCount = 0

                        eventArgs.Handled = True

                    Catch ex As Exception

                        eventArgs.Handled = True

                    End Try


            End Select

            ' Every key that reaches this line without an exception is marked handled, including
            ' keys that no case covers.
            eventArgs.Handled = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub bStart_Click()
        Dim Error_text As String
        Try

            ' Formats the VB Err object's state as "number, description" and shows it in a message
            ' box.
            Error_text = CStr(Err.Number) & ", " & Err.Description

            MsgBox(Error_text)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub bStop_Click()

    End Sub

    'UPGRADE_WARNING: Event Main.MouseDown may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub Main_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Button divides MouseButtons by &H100000, so Left gives 1, Right 2 and Middle 4. Shift
        ' uses the same modifier mapping as the key handler, and the coordinates are converted
        ' from pixels to twips.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = Compatibility.VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = Compatibility.VB6.PixelsToTwipsY(eventArgs.Y)

        ' Each visible popup among the statistics, About and fence forms is hidden, and the main
        ' form is reactivated after each one.
        Try

            'Hide forms
            If StatsForm.Visible Then
                StatsForm.Hide()
                Me.Activate()
            End If
            If frmAbout.Visible Then
                frmAbout.Hide()
                Me.Activate()
            End If
            If FenceForm.Visible Then
                FenceForm.Hide()
                Me.Activate()
            End If

        Catch ex As Exception

        End Try


    End Sub
    'UPGRADE_WARNING: Event Main.FormClosed may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub Main_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' End comes after the Try block, so the process stops even if writing the log entry
        ' throws.
        Try

            Configuration.EventLogger.WriteLogEntry("Program closed.")
            FirstPos = Nothing
        Catch ex As Exception

        End Try
        End

    End Sub

    Private Sub Image1_Click()

    End Sub
    'UPGRADE_WARNING: Event Gotomap.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub Gotomap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Gotomap.Click
        Try

            CenterOnMap()

        Catch ex As Exception

        End Try

    End Sub


End Class
