Option Compare Text

Public Class LogReplay

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend CurrentLogItemID As Integer
    Friend CurrentLogItemName As String
    Friend CurrentLogIndex As Long
    Friend CurrentLogTime As Date
    Friend Playing As Boolean = False
    Friend CurentPlayTime As DateTime
    Private CurrentGridRowSelected As Long
    Private BeginningPlayTime As DateTime
    Private BeginningRowNumber As Long
    Private ReplayTimeElapsed As TimeSpan
    Private CurrentRowPlaying As Long
    Private UserRowRequested As Long = -1
    Private TimeSliding As Boolean = False
    Private ObjectArray As ArrayList

    Public WithEvents ContextMenuStrip1 As ContextMenuStrip
    Private ContextRowClicked As Integer = 0


    Private Sub NewRowSelected(ByVal X As Long)
        Dim Y As DataGridViewRow = Nothing
        Dim TempStru As New MyStru
        Dim MyRowForMap As MyStru
        Dim ArrayIndexFound As Long
        Dim ErrorNum As Integer
        Dim I As Long

        'we have to search all the rows of the table to find the ones we have already seen (up to X) that previously moved an object ID
        '  We need to remember the last Row Found that it moved and place it back to that last location in reverse order.
        'Let's do this by looking through your ObjectIDArray, check to see if the object is previously moved, and if it has a larger row # than the
        '   one mentioned for the ID in the Object ID array.  Save that for moving the object again

        ObjectArray = New ArrayList
        Try
            ' Only X from 0 to the last row is handled. Any other X clears the current item
            ' fields, yet X still becomes CurrentRowPlaying below.
            If (X >= 0) And (X < dgLogView.Rows.Count) Then
                ' InitializeLogView sets Maximum to Rows.Count - 2. With 10 rows, Maximum is 8.
                ' When X reaches 8, Maximum is raised to 9 and Value is set to 8.
                If X < TimeSlider.Maximum Then
                    TimeSlider.Value = CInt(X)
                Else
                    TimeSlider.Maximum = dgLogView.Rows.Count - 1
                    TimeSlider.Value = CInt(X)
                End If

                ' This is a forward jump of more than one row. Object IDs are collected from the
                ' current row to X, and each collected entry's row is then plotted, so the objects
                ' are not stepped through every row.
                If X > CurrentRowPlaying + 1 Then
                    'we must have moved ahead quickly, Fast forward the map to this position
                    'set all previous items to the new position
                    For I = CurrentRowPlaying To X
                        Try
                            If I < dgLogView.Rows.Count And I >= 0 Then
                                Try
                                    TempStru.ID = CInt(dgLogView.Rows(CInt(I)).Cells("ID").Value)

                                    'we will store the table RowIndexs(the row) of every item. then when all processed we will go through each object and retrieve its current location

                                    ArrayIndexFound = ObjectArray.BinarySearch(TempStru)

                                    If ArrayIndexFound < 0 Then
                                        'we have not seen this object ID yet in playing, so add it to our list to keep up with
                                        TempStru.RowFound = I
                                        ObjectArray.Insert(CInt(Not ArrayIndexFound), TempStru)
                                    Else
                                        'we are updating the position of this object when it moved so we do not search too many here.
                                        MyRowForMap = CType(ObjectArray.Item(CInt(ArrayIndexFound)), MyStru)
                                        MyRowForMap.RowFound = I
                                        ObjectArray.Item(CInt(ArrayIndexFound)) = MyRowForMap
                                    End If
                                Catch ex As Exception
                                    'don't handle
                                    ErrorNum = -1
                                End Try
                            End If
                        Catch ex As Exception
                            'do nothing return
                        End Try
                    Next
                    'Now plot all of the objects you found that moved between now and our last replay
                    For I = 0 To ObjectArray.Count - 1
                        MyRowForMap = CType(ObjectArray.Item(CInt(I)), MyStru)
                        MoveObjectInDataGrid(dgLogView.Rows(CInt(MyRowForMap.RowFound)))
                    Next

                Else
                    ' This is a backward jump of more than one row. The IDs between X and the
                    ' current row are collected so those objects can be put back to an earlier
                    ' row.
                    If X < CurrentRowPlaying - 1 Then
                        'We must have moved backwards quickly, we have to go thru the rows and re-locate objects moved in bewteen, then plot a new location
                        For I = CurrentRowPlaying To X Step -1
                            Try
                                TempStru.ID = CInt(dgLogView.Rows(CInt(I)).Cells("ID").Value)

                                ArrayIndexFound = ObjectArray.BinarySearch(TempStru)

                                If ArrayIndexFound < 0 Then
                                    'we have not seen this object ID yet in playing, so add it to our list to keep up with
                                    TempStru.RowFound = I
                                    ObjectArray.Insert(CInt(Not ArrayIndexFound), TempStru)
                                Else
                                    'we are updating the object in the tree
                                    MyRowForMap = CType(ObjectArray.Item(CInt(ArrayIndexFound)), MyStru)
                                    MyRowForMap.RowFound = I
                                    ObjectArray.Item(CInt(ArrayIndexFound)) = MyRowForMap
                                End If
                            Catch ex As Exception
                                'don't handle
                                ErrorNum = -1
                            End Try

                        Next
                    End If
                    'once we have examined the entire bounds we want to find the object earliest index if it moved, as that is where it moved this time
                    '   We then must move all of the objects on the array that moved there once
                    For I = 0 To X
                        Try
                            TempStru.ID = CInt(dgLogView.Rows(CInt(I)).Cells("ID").Value)
                            'Now find the index of the object's ID in the ObjectsRun()  ( if the object has moved ) that can be reset to this number
                            ArrayIndexFound = ObjectArray.BinarySearch(TempStru)

                            If ArrayIndexFound >= 0 Then
                                MyRowForMap = CType(ObjectArray.Item(CInt(ArrayIndexFound)), MyStru)
                                MyRowForMap.RowFound = I
                                ObjectArray.Item(CInt(ArrayIndexFound)) = MyRowForMap
                            End If
                            'do nothing, this has not moved in our past travels
                        Catch ex As Exception
                            ErrorNum = -1
                        End Try

                    Next
                    'We must now move all of the objects in the array that needs to be moved to X spot
                    ' We need to only move each object once, so start with the last found valures first
                    ' plot Each object that was moved from previously in the middle to its new location
                    For I = 0 To ObjectArray.Count - 1
                        Try
                            MyRowForMap = CType(ObjectArray.Item(CInt(I)), MyStru)
                            MoveObjectInDataGrid(dgLogView.Rows(CInt(MyRowForMap.RowFound)))
                        Catch ex As Exception
                            'do nothing
                        End Try

                    Next
                    For I = 0 To ObjectArray.Count - 1
                        Try
                            MyRowForMap = CType(ObjectArray.Item(CInt(I)), MyStru)
                            MoveObjectInDataGrid(dgLogView.Rows(CInt(MyRowForMap.RowFound)))
                        Catch ex As Exception
                            'do nothing
                        End Try

                    Next
                End If

                Try
                    Y = dgLogView.Rows(CInt(X))
                    ' Row X is the one selected row, which SelectionChanged reads as the first:
                    ' Mono's grid keeps the rows selected before, whatever MultiSelect says.
                    dgLogView.ClearSelection()
                    Y.Selected = True
                    'now make sure displayed row is near the current row
                    I = X - dgLogView.DisplayedRowCount(False)
                    If Not Y.Displayed Then
                        If I >= 0 Then
                            dgLogView.FirstDisplayedScrollingRowIndex = CInt(I)
                        Else
                            dgLogView.FirstDisplayedScrollingRowIndex = 0
                        End If
                    End If
                Catch ex As Exception
                    'do nothing
                End Try

                Try
                    If (Y IsNot Nothing) Then
                        CurrentLogItemID = CInt(Y.Cells("ID").Value)
                        CurrentLogItemName = CStr(Y.Cells("Name").Value)
                        CurrentLogIndex = CLng(Y.Cells("EntryNum").Value)
                        ' The selected row is moved last, so its object ends at row X's position
                        ' after the bulk moves.
                        MoveObjectInDataGrid(Y)
                        Try
                            CurrentLogTime = DateTime.Parse(CStr(Y.Cells("EntryTime").Value))
                        Catch ex As Exception
                            ' An EntryTime that does not parse leaves CurrentLogTime at the Date
                            ' default.
                            CurrentLogTime = CDate(Nothing)
                        End Try
                    End If
                Catch ex As Exception
                    'do nothing
                End Try
            Else
                CurrentLogTime = CDate(Nothing)
                CurrentLogItemID = 0
                CurrentLogItemName = ""
            End If
        Catch ex As Exception
            'do nothing
            CurrentLogTime = CDate(Nothing)
            CurrentLogItemID = 0
            CurrentLogItemName = ""
        End Try
        CurrentRowPlaying = X
        ' The entry number is shown one-based.
        CurrentEntryText.Text = (X + 1).ToString
    End Sub

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
        frmMain.Focus()
    End Sub

    Private Sub LogReplay_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        'we do not need this form to be the focal point at times
        '  But loose focus doesn't allow user to see main form
        frmMain.Focus()
        If ReportBuilder.Visible Then ReportBuilder.Focus()
        If LoadLog.Visible Then LoadLog.Focus()
    End Sub

    Private Sub LogReplay_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing removes the replayed objects and puts the object list back on the map.
        MapRoutines.ClearAllTrackedObjects()
        MapRoutines.PutObjectListonMAP()
    End Sub

    Private Sub LogReplay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyAscii As Int16 = CShort(e.KeyCode)   'this handles the escape keys
        Dim Shift As Int16 = e.KeyData \ &H10000        ' Shift is upper byte.

        ' With KeyPreview on, Escape reaches the form even from the grid. Hiding skips
        ' FormClosing, so the map cleanup there does not run.
        If KeyAscii = 27 Then   'escape
            Me.Hide()
        End If


    End Sub

    Private Sub LogReplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------
        ContextMenuStrip1 = New ContextMenuStrip
        AddHandler ContextMenuStrip1.ItemClicked, AddressOf ContextMenuHandler
        dgLogView.ContextMenuStrip = ContextMenuStrip1
        '-------------

    End Sub


    'in here you pick which one is clicked by using e.clickItem.Text.tostring.toupper=
    'then you test the value in the select statement
    Public Sub ContextMenuHandler(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

        Dim ObjectID As Integer = 0
        Dim TheRow As DataRow = Nothing
        Dim TheRow2 As DataRow = Nothing
        Dim Pos As GpsToolsNET.Position
        Dim MyContextMenu As String

        MyContextMenu = ContextMenuStrip1.SourceControl.Name.ToUpper

        Try
            If (ContextRowClicked >= 0) Then
                'so the user clicked on the datarow, now we just find the object id
                'rowit just contains the ID of the object clicked , but just in case I want it clear for the other functions
                ObjectID = CInt(dgLogView.Rows(ContextRowClicked).DataBoundItem("ID"))
                ' Item text is compared in upper case, so "Center" and "Locate" match.
                Select Case e.ClickedItem.Text.ToString.ToUpper
                    Case "CENTER"
                        ObjectID = CInt(dgLogView.Rows(ContextRowClicked).DataBoundItem("ID"))
                        ' Center acts only when the row's ID is found in dtObjects. Locate has no
                        ' such check.
                        If DataBases.FindDr(ObjectID.ToString, TheRow, dtObjects) Then
                            Try
                                Pos = New GpsToolsNET.Position
                                Pos.Latitude = CDbl(dgLogView.Rows(ContextRowClicked).Cells("Latitude").Value)
                                Pos.Longitude = CDbl(dgLogView.Rows(ContextRowClicked).Cells("Longitude").Value)
                                CenterMapOnPosition(Pos)
                            Catch ex As Exception
                                'do nothing
                            End Try
                        End If
                    Case "LOCATE"
                        Try
                            Pos = New GpsToolsNET.Position
                            Pos.Latitude = CDbl(dgLogView.Rows(ContextRowClicked).Cells("Latitude").Value)
                            Pos.Longitude = CDbl(dgLogView.Rows(ContextRowClicked).Cells("Longitude").Value)
                            ShowLocation(Pos)
                        Catch ex As Exception
                            'do nothing
                        End Try
                End Select
            End If
        Catch ex As Exception
            'handled
        End Try

    End Sub

    'shows "all" items based on the sql query that were there between the "time range"
    Public Sub BuildUpLogView()
        Dim MyLayer As String

        ' With no query result, the form is hidden. PutLogOntoMap below then returns at once.
        If dtLogQuery Is Nothing Then
            Me.Hide()
        ElseIf dtLogQuery.Rows.Count > 0 Then
            'initialize the first and last log file position on screen
            InitializeLogView(dtLogQuery)
            If dgLogView.Rows.Count > 0 Then
                dgLogView.Rows(0).Selected = True
                'clear out the current object map
                MyLayer = "Objects"
                MapRoutines.ClearLayer(MyLayer)
                Sub1.ClearTrackData()
                MyLayer = "Plots"
                MapRoutines.ClearLayer(MyLayer)

                MapRoutines.ClearAllTrackedObjects()
            Else
                MsgBox("No log data to replay.")
                Me.Hide()
            End If
        Else
            MsgBox("No log data to replay.")
            Me.Hide()
        End If
        PutLogOntoMap()
    End Sub

    Public Sub InitializeLogView(ByVal dtMyLogData As DataTable)
        Dim Index As Integer = 0
        Dim Test As System.Windows.Forms.DataGridViewColumn
        Dim TheDate As DateTime

        dgLogView.RowHeadersVisible = False
        dgLogView.DataSource = dtMyLogData
        dgLogView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLogView.MultiSelect = False

        CurrentLogItemID = 0    'reset to blank range
        CurrentLogIndex = 0

        ' The data must have the columns ID, Name, EntryNum, EntryTime, Direction, Speed,
        ' Altitude, Latitude, Longitude, Status, Satellites and EntryType. A missing one makes
        ' Columns(name) return Nothing, and the line throws outside any Try.
        If dgLogView.RowCount > 0 Then
            'set the columns so that they look nice and are in the same order, set the first index
            dgLogView.Columns("ID").DisplayIndex = Index
            dgLogView.Columns("ID").Width = 40
            Index += 1
            dgLogView.Columns("Name").DisplayIndex = Index
            dgLogView.Columns("Name").Width = 100
            Index += 1
            dgLogView.Columns("EntryNum").DisplayIndex = Index
            dgLogView.Columns("EntryNum").Width = 60
            Index += 1
            dgLogView.Columns("EntryTime").DisplayIndex = Index
            dgLogView.Columns("EntryTime").Width = 110
            Index += 1
            dgLogView.Columns("Direction").DisplayIndex = Index
            dgLogView.Columns("Direction").Width = 40
            Index += 1
            dgLogView.Columns("Speed").DisplayIndex = Index
            dgLogView.Columns("Speed").Width = 40
            Index += 1
            dgLogView.Columns("Altitude").DisplayIndex = Index
            dgLogView.Columns("Altitude").Width = 50
            Index += 1
            dgLogView.Columns("Latitude").DisplayIndex = Index
            dgLogView.Columns("Latitude").Width = 100
            Index += 1
            dgLogView.Columns("Longitude").DisplayIndex = Index
            dgLogView.Columns("Longitude").Width = 100
            Index += 1
            dgLogView.Columns("Status").DisplayIndex = Index
            dgLogView.Columns("Status").Width = 40
            Index += 1
            dgLogView.Columns("Satellites").DisplayIndex = Index
            dgLogView.Columns("Satellites").Width = 40
            dgLogView.Columns("EntryType").Visible = False

            Try
                Test = dgLogView.Columns("EntryNum")
                ' Rows are sorted by EntryNum. The timer walks rows in this order and expects
                ' EntryTime to rise with it.
                dgLogView.Sort(Test, System.ComponentModel.ListSortDirection.Ascending)
            Catch ex As Exception
                'do nothing
            End Try

            'now we need to set the first date/time of the range and last date/time of the range
            Try
                StartDate.Text = FormatDateTime(DateTime.Parse(CStr(dgLogView.Rows(0).Cells("EntryTime").Value)), DateFormat.ShortDate)
                StartTime.Text = DateTime.Parse(CStr(dgLogView.Rows(0).Cells("EntryTime").Value)).TimeOfDay.ToString
                StartEntryNum.Text = CStr(dgLogView.Rows(0).Cells("EntryNum").Value)
                BeginningPlayTime = DateTime.Parse(CStr(dgLogView.Rows(0).Cells("EntryTime").Value))
                ' Index is reused as the row count and then as the last row index.
                Index = dgLogView.Rows.Count
                If Index > 1 Then
                    Index -= 1
                    EndDate.Text = FormatDateTime(DateTime.Parse(CStr(dgLogView.Rows(Index).Cells("EntryTime").Value)), DateFormat.ShortDate)
                    EndTime.Text = DateTime.Parse(CStr(dgLogView.Rows(Index).Cells("EntryTime").Value)).TimeOfDay.ToString
                    EndEntryNum.Text = CStr(dgLogView.Rows(Index).Cells("EntryNum").Value)
                Else
                    EndDate.Text = StartDate.Text
                    EndTime.Text = StartTime.Text
                    EndEntryNum.Text = StartEntryNum.Text
                End If

                TimeSlider.Minimum = 0
                ' With 10 rows, Index is 9 and Maximum is 8. With one row, Index stays 1 and
                ' Maximum is 0.
                If Index >= 1 Then
                    TimeSlider.Maximum = Index - 1
                Else
                    TimeSlider.Maximum = 0
                End If
                TimeSlider.Value = 0

            Catch ex As Exception
                'do nothing
            End Try
        End If

        ReplayRate.Items.Clear()
        ReplayRate.Items.Add("0.5")
        ReplayRate.Items.Add("1.0")
        ReplayRate.Items.Add("2.0")
        ReplayRate.Items.Add("5.0")
        ReplayRate.Items.Add("10")
        ReplayRate.Items.Add("25")
        ReplayRate.Items.Add("100")
        ReplayRate.Items.Add("250")
        ReplayRate.Items.Add("500")
        ReplayRate.Items.Add("1000")
        ReplayRate.Items.Add("2000")
        ReplayRate.Items.Add("5000")
        ' Index 1 is "1.0", so playback starts in real time.
        ReplayRate.SelectedIndex = 1

        ' RestartPlayer turns the timer on even while paused, so slider and button requests are
        ' applied on ticks.
        RestartPlayer()
        PlayButton.Text = "Play"
        Playing = False
        CurrentRowPlaying = 0
        ' CurrentRowPlaying is reset to 0 first, so this call goes through the short-step path.
        NewRowSelected(0)
    End Sub

    Private Sub RestartPlayer()
        ReplayTimer.Enabled = True
        ReplayTimeElapsed = TimeSpan.FromMilliseconds(0)
        ' This value is replaced on the first playing tick by BeginningPlayTime plus the elapsed
        ' time.
        CurentPlayTime = Now
        CurrentRowPlaying = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PutLogOntoMap()
    End Sub

    Private Sub PutLogOntoMap()
        Dim CurrentRow As DataRow
        Dim Count As Long = 0
        Dim I As Long = 0
        Dim J As Long

        ReplayTime.Text = "Loading..."
        If dtLogQuery Is Nothing Then Return
        ' Logs of 200000 rows or more are refused. Below that, plotting stops once 8000 track
        ' nodes exist.
        If dtLogQuery.Rows.Count < 200000 Then
            LogEntryCount.Text = dtLogQuery.Rows.Count.ToString
            If Not ObjectTracks Is Nothing Then
                ObjectTracks.Clear()
            Else
                ObjectTracks = New ArrayList
            End If
            For Each CurrentRow In dtLogQuery.Rows
                Try
                    ' A node is plotted only when AddTrackNode returns True, and it is always the
                    ' one last appended to ObjectTracks.
                    If AddTrackNode(CurrentRow) And ObjectTracks.Count > 0 Then
                        PlotTrackNode(ObjectTracks.Item(ObjectTracks.Count - 1))
                    End If

                    I += 1
                    ' Every 100 rows the label is refreshed and the form redrawn, because this
                    ' loop blocks the UI thread.
                    If I Mod 100 = 0 Then
                        ReplayTime.Text = "Loading entry " & I.ToString
                        Me.Update()
                    End If
                    'we are putting a limit on the dots displayed in the log replay.
                    'I think that any more displayed than this takes too much processing time.
                    If ObjectTracks.Count >= 8000 Then
                        MsgBox("Plot dot limit of " & 8000.ToString & " reached.   Plotted first " & ObjectTracks.Count.ToString & " positions.")
                        Exit For
                    End If

                Catch ex As Exception
                    'do nothing
                End Try

            Next
        Else
            MsgBox("Cannot display log data. Too many items. Please filter/limit to less than " & 200000.ToString)
        End If

    End Sub

    Private Sub dgLogView_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLogView.CellClick

    End Sub

    'this does not fire the first time the grid (initialized) it does not handle all events
    Private Sub dgLogView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLogView.CellContentClick
        Try
            Dim MyDgvr As DataGridViewRow
            Dim CurrentIndex As Long
            ' Clicking a cell pauses playback and makes the clicked row's EntryTime the new play
            ' base. Later elapsed times are measured from it.
            BeginningRowNumber = e.RowIndex
            CurrentIndex = e.RowIndex

            If CurrentIndex >= 0 Then
                MyDgvr = dgLogView.Rows(CInt(CurrentIndex))
                If Not MyDgvr Is Nothing Then
                    BeginningPlayTime = DateTime.Parse(CStr(MyDgvr.Cells("EntryTime").Value))
                    Playing = False
                    dgLogView.Rows(CInt(CurrentIndex)).Selected = True
                    ReplayTimeElapsed = TimeSpan.FromMilliseconds(0)
                    CurentPlayTime = BeginningPlayTime
                    NewRowSelected(CurrentIndex)
                End If
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub dgLogView_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLogView.MouseClick

    End Sub

    Private Sub dgLogView_RowContextMenuStripNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles dgLogView.RowContextMenuStripNeeded
        Try
            ' This keeps the row the menu was opened on for ContextMenuHandler. A negative index
            ' means no data row, and the handler then does nothing.
            ContextRowClicked = e.RowIndex
            ' The items are rebuilt each time the menu opens, so only Center and Locate are ever
            ' offered.
            ContextMenuStrip1.Items.Clear()

            ContextMenuStrip1.Items.Add("Center")
            ContextMenuStrip1.Items.Add("Locate")
        Catch ex As Exception
            'handled
        End Try
    End Sub

    Private Sub dgLogView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLogView.SelectionChanged
        Dim X As Integer
        Try
            ' GetFirstRow gives -1 when nothing is selected, which the timer treats as no request.
            ' This also fires for selections made in code.
            X = dgLogView.Rows.GetFirstRow(DataGridViewElementStates.Selected)
            UserRowRequested = X
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub MoveObjectInDataGrid(ByRef TheDGR As DataGridViewRow)
        Dim latObj As DataGridViewCell
        Dim lonObj As DataGridViewCell
        Dim idObj As DataGridViewCell
        Dim TheID As Integer
        Dim TheLat As Object
        Dim TheLon As Object

        'Find the Lat and LON and ID of the row in the grid, then use those values to move the object
        latObj = TheDGR.Cells("Latitude")
        TheLat = latObj.Value
        lonObj = TheDGR.Cells("Longitude")
        TheLon = lonObj.Value
        idObj = TheDGR.Cells("ID")
        TheID = CInt(idObj.Value)

        MapRoutines.ObjectPostion(TheLat, TheLon, TheID)

        idObj.Value = TheID
        lonObj.Value = TheLon
        latObj.Value = TheLat
    End Sub

    Private Sub LogReplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub


    Private Sub ReplayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplayTimer.Tick
        Dim Stop1 As Boolean = False
        Dim MyDate As DateTime
        Dim I As Long
        Dim Mult As Single

        ' While the slider thumb is held, ticks do nothing. The value recorded by Scroll is
        ' applied on the first tick after the mouse is released.
        If TimeSliding Then Exit Sub    'user is changing the slider we should not bother changing things

        Try
            ' A rate that does not convert falls back to 1, which is real time.
            Mult = Convert.ToSingle(ReplayRate.Text)
        Catch ex As Exception
            Mult = 1
        End Try

        If Playing Then
            ' The search for due rows starts at the row after the current one.
            I = CurrentRowPlaying + 1
            ' Each tick adds Interval times the rate in log time. With 250 ms and rate "10", that
            ' is 2500 ms per tick; with "0.5" it is 125 ms.
            ReplayTimeElapsed = ReplayTimeElapsed.Add(TimeSpan.FromMilliseconds(ReplayTimer.Interval * Mult))
            CurentPlayTime = BeginningPlayTime + ReplayTimeElapsed

            PlayButton.Text = "Pause"
            Me.Text = "Log Replay (Running)"
        Else
            PlayButton.Text = "Play"
            Me.Text = "Log Replay - Paused"
        End If

        ' Playback stops once the current row is the last row, or when the grid has at most one
        ' row. The timer keeps ticking, so later user requests are still applied.
        If dgLogView.Rows.Count - 1 <= CurrentRowPlaying Or dgLogView.Rows.Count <= 1 Then Playing = False
        If UserRowRequested >= 0 Then
            Try
                ' Only the upper end is clamped here. The back buttons clamp at 0, and -1 means no
                ' request.
                If UserRowRequested >= dgLogView.Rows.Count - 1 Then UserRowRequested = dgLogView.Rows.Count - 1
                I = UserRowRequested
                ' The elapsed time is rebuilt from the requested row's EntryTime, so playback
                ' continues from that row's moment. If EntryTime does not parse, the old elapsed
                ' time is kept.
                ReplayTimeElapsed = DateTime.Parse(CStr(dgLogView.Rows(CInt(I)).Cells("EntryTime").Value)) - BeginningPlayTime
            Catch ex As Exception
                'do nothing
            End Try
            dgLogView.Rows(CInt(I)).Selected = True
            NewRowSelected(I)
            ' This must come after the Selected and NewRowSelected calls above. Both re-raise
            ' SelectionChanged, which sets the request again, and clearing it here keeps the same
            ' row from being taken again on the next tick.
            UserRowRequested = -1
        ElseIf Playing Then
            ' One tick plays every row whose EntryTime is at or before the play time. At high
            ' rates many rows are passed, each through NewRowSelected. The loop stops at the first
            ' later row, so it relies on row order following time order.
            Do While (Not Stop1) And ((I < (dgLogView.Rows.Count)))
                Try
                    MyDate = DateTime.Parse(CStr(dgLogView.Rows(CInt(I)).Cells("EntryTime").Value))
                    If MyDate <= CurentPlayTime Then
                        ' Selecting a row raises SelectionChanged, which sets UserRowRequested to
                        ' that row. The next tick then takes the request branch and resets the
                        ' elapsed time to that row's EntryTime.
                        dgLogView.Rows(CInt(I)).Selected = True
                        NewRowSelected(I)
                    Else
                        Stop1 = True
                    End If

                Catch ex As Exception
                    'do nothing
                End Try
                I += 1
            Loop
        End If
        ReplayTime.Text = CurentPlayTime.ToString
        CurrentEntryText.Text = (CurrentRowPlaying + 1).ToString
    End Sub

    Private Sub PlayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayButton.Click
        If Playing Then
            Playing = False
        Else
            Playing = True
        End If
        ' The timer is switched on whichever way Playing turns, so the Play/Pause label and title
        ' update on the next tick.
        ReplayTimer.Enabled = True
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub

    Private Sub TimeSlider_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TimeSlider.MouseDown
        TimeSliding = True
    End Sub

    Private Sub TimeSlider_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TimeSlider.MouseUp
        TimeSliding = False
    End Sub
    Private Sub TimeSlider_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeSlider.Scroll
        ' Scroll only records the request, and the next tick that is not blocked by TimeSliding
        ' applies it.
        UserRowRequested = TimeSlider.Value
    End Sub

    Private Sub FastForwardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FastForwardButton.Click
        ' This can go past the last row; the tick clamps it.
        UserRowRequested = CurrentRowPlaying + 10
    End Sub

    Private Sub RewindButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RewindButton.Click
        UserRowRequested = CurrentRowPlaying - 10
        If UserRowRequested < 0 Then UserRowRequested = 0
    End Sub
    Private Sub OneForwardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OneForwardButton.Click
        UserRowRequested = CurrentRowPlaying + 1
    End Sub
    Private Sub OneBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OneBackButton.Click
        UserRowRequested = CurrentRowPlaying - 1
        If UserRowRequested < 0 Then UserRowRequested = 0
    End Sub

    'most recent equivalent row order.
    Public Structure MyStru
        Implements IComparable
        Public ID As Integer
        Public RowFound As Long

        ''' <summary>
        ''' Comparison uses ID only, so BinarySearch matches an entry by ID whatever its RowFound.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim comparePart As MyStru = CType(obj, MyStru)
            Return Me.ID.CompareTo(comparePart.ID)
        End Function
    End Structure

    'equivalnt last row the object was last seen
    Public Structure ObjectRowInfo
        Public ID As Integer
        Public RowFound As Long
    End Structure

End Class
