Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Moving about the map in the main window: zoom, pan and the mouse modes, Home, Jump To and
''' following an object, the layers and user groups shown, measuring, the hot keys, the status
''' bar, the pane toggle and the alerts button.
''' </summary>
Public Class MapViewTests
    ''' <summary>
    ''' The map's current centre, read anew on each use, so each assert sees the centre left by the
    ''' step before it.
    ''' </summary>
    Private Function Center() As GpsToolsNET.Position
        Return Main.Map1.Position
    End Function

    <Fact>
    Public Sub TheMapZoomsPansCentersOnAClickAndGoesHome()
        NewMainWindow()
        LoadObjects()
        ' LicenseType 2 is set before any zooming; WithoutALicenceTheZoomStaysAtItsFullView shows
        ' the same "1000" choice leaving the zoom at 1.0 when it is not set.
        Configuration.LicenseType = 2
        Main.HomeToolStripMenuItem.PerformClick()
        Assert.Equal(Configuration.Home.Latitude, Center.Latitude, 4)

        ' With the licence set, the zoom list entry "1000" gives Map1.Zoom 10, and PageUp then
        ' steps it to 15.
        Main.ZoomCombo.SelectedItem = "1000"
        Assert.Equal(10.0, Main.Map1.Zoom, 4)
        Press(Keys.PageUp)
        Assert.Equal(15.0, Main.Map1.Zoom, 4)
        ' Update forces the pending repaint at the new zoom before the drag begins.
        Main.Map1.Update()

        ' In mouse mode 2 a left drag pans the map; Grab is the centre's point before the drag.
        Main.MouseModeList.SelectedIndex = 2
        Dim StartLat As Double = Center.Latitude
        Dim Grab As GpsViewNET.Point = Main.Map1.Position2Point(Center)
        ' The press is at the middle of the control, and the move and release are 100 px to its
        ' right on the same row, so the drag is purely horizontal.
        Raise(Main.Map1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Main.Map1.Width \ 2, Main.Map1.Height \ 2, 0))
        Configuration.PanTimer = 0
        Raise(Main.Map1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, Main.Map1.Width \ 2 + 100, Main.Map1.Height \ 2, 0))
        Raise(Main.Map1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, Main.Map1.Width \ 2 + 100, Main.Map1.Height \ 2, 0))
        Main.Map1.Update()
        ' A horizontal drag keeps the latitude to 3 decimals. The new centre lies 99 to 101 px
        ' west of Grab in the map's own pixel frame, because dragging right by 100 px brings into
        ' view what lay 100 px to the left; one pixel of rounding is allowed either way.
        Assert.Equal(StartLat, Center.Latitude, 3)
        Assert.InRange(Main.Map1.Position2Point(Center).X, Grab.X - 101, Grab.X - 99)

        ' In mouse mode 0 a left press centres the map where it lands; the point one degree north
        ' of Home is checked to 1 decimal only.
        Main.MouseModeList.SelectedIndex = 0
        PressOnMap(MouseButtons.Left, Configuration.Home.Latitude + 1, Configuration.Home.Longitude)
        Assert.Equal(Configuration.Home.Latitude + 1, Center.Latitude, 1)

        ' Entry 0 of the map list is the world map.
        Main.MapListCombo.SelectedIndex = 0
        Assert.Equal("World", Main.MapListCombo.Text)
    End Sub

    <Fact>
    Public Sub JumpToGoesToAPointOfInterestOrHomeOrFollowsTheObjectShown()
        NewMainWindow()
        PutObject(11, "Truck 11", 40.0, -100.0)
        LoadObjects()
        ' The point of interest is saved into the fences table and the map is redrawn from it,
        ' after which Harbour can be picked in Jump To.
        SyveRix.Sub1.SavePOI(1, "Harbour", "Default", 33.25, -117.75, "Points", "Boats", 0)
        DataBases.SaveFencesTable()
        Main.ClearMapAndRedrawToolStripMenuItem.PerformClick()

        JumpTo("Harbour")
        Assert.Equal(33.25, Center.Latitude, 4)
        JumpTo("Home")
        Assert.Equal(Configuration.Home.Latitude, Center.Latitude, 4)
        ' Showing object 11's info makes it the selected object that the follow entry,
        ' Configuration.txtFollowSelected, jumps to.
        Main.ShowObjInfo_dr(Row(11))
        JumpTo(Configuration.txtFollowSelected)
        Assert.Equal(40.0, Center.Latitude, 4)
        ' A new report for object 11 at latitude 41, with quality 1, moves the centre along with
        ' it, which shows that following is on.
        Configuration.LastMessage = SyveRix.Sub1.MakePosMessage(Row(11))
        Configuration.LastMessage.Lat = 41.0
        Configuration.LastMessage.Quality = 1
        Forms.RadioCommunications.GotNewPositionMessage(Row(11), 1)
        Assert.Equal(41.0, Center.Latitude, 4)
        ' Jumping anywhere else, here Home, turns following off.
        JumpTo("Home")
        Assert.False(Configuration.MapFollowSelected)
    End Sub

    Private Sub JumpTo(ByVal Item As String)
        ' The click is raised first, as a user's click on the list would be, before the entry is
        ' picked.
        Raise(Main.JumpToList, "OnClick", EventArgs.Empty)
        Main.JumpToList.SelectedItem = Item
        ' WinForms raises SelectionChangeCommitted only for user changes and not when SelectedItem
        ' is set from code, so the commit event is raised by hand. An entry missing from the list
        ' leaves SelectedIndex at -1.
        Raise(Main.JumpToList, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub TheLayersAndUserGroupsMenusShowAndHideWhatIsOnThem()
        ' The groups as a new process holds them until the start sets them up; two are named then,
        ' as the settings name them.
        Array.Clear(Configuration.TheUserGroups, 0, Configuration.TheUserGroups.Length)
        NewMainWindow()
        ' The names are set after the window is built, so slots 1 and 2 carry the names the
        ' settings would give them; each object's UserGroup then ties it to one of them.
        Configuration.TheUserGroups(1).GroupName = "Police"
        Configuration.TheUserGroups(2).GroupName = "Fire"
        PutObject(11, "Truck 11", 33.19, -117.66)("UserGroup") = "Police"
        PutObject(12, "Engine 12", 33.1, -117.8)("UserGroup") = "Fire"
        LoadObjects()

        ' Each click of the Fences entry flips that layer, first off and then back on.
        Menu(Main.DisplayMenu, "Fences")
        Assert.False(Main.Map1.Layers.GetByName("Fences").Enabled)
        Menu(Main.DisplayMenu, "Fences")
        Assert.True(Main.Map1.Layers.GetByName("Fences").Enabled)
        ' Filter and Objects exclude each other, so turning one on turns the other off.
        Menu(Main.DisplayMenu, "Filter")
        Assert.True(Main.Map1.Layers.GetByName("Filter").Enabled)
        Assert.False(Main.Map1.Layers.GetByName("Objects").Enabled)
        Menu(Main.DisplayMenu, "Objects")
        Assert.True(Main.Map1.Layers.GetByName("Objects").Enabled)
        Assert.False(Main.Map1.Layers.GetByName("Filter").Enabled)
        ' View 1 hides the fence layer and view 0 shows it again.
        Main.ViewList.SelectedIndex = 1
        Assert.False(Main.Map1.Layers.GetByName("Fences").Enabled)
        Main.ViewList.SelectedIndex = 0
        Assert.True(Main.Map1.Layers.GetByName("Fences").Enabled)

        ' Clicking the group Fire hides only its members' icons, here Engine 12, while Police's
        ' Truck 11 stays; a second click shows them again.
        Menu(Main.GroupMenu, "Fire")
        Assert.NotNull(IconOf(11))
        Assert.Null(IconOf(12))
        Menu(Main.GroupMenu, "Fire")
        Assert.NotNull(IconOf(12))
    End Sub

    ''' <summary>
    ''' Opens the drop-down of a main menu item and clicks its entry named Name.
    ''' </summary>
    Private Sub Menu(ByVal Item As ToolStripMenuItem, ByVal Name As String)
        ' DropDownOpened is raised before the click, as a real menu does, so any entries built or
        ' ticked on opening are in place when Name is looked up.
        Raise(Item, "OnDropDownOpened", EventArgs.Empty)
        ' DropDownItems(Name) finds the entry by its Name key and gives Nothing when no entry has
        ' that key.
        Raise(Item, "OnDropDownItemClicked", New ToolStripItemClickedEventArgs(Item.DropDownItems(Name)))
    End Sub

    <Fact>
    Public Sub MeasuringAddsTheLegsClickedOnTheMap()
        NewMainWindow()
        LoadObjects()
        ' Metric units make the total show in kilometres.
        Configuration.Metric = True
        ' Measure opens the DX form and puts the map into measuring, so each left press below adds
        ' a point.
        Main.MeasureDX.PerformClick()
        Dim Form As DXForm = Forms.DXForm
        Assert.True(Form.Visible)

        ' Three points give two legs. The first runs from 33 to 34 north along -117, one degree of
        ' latitude, about 110.9 km. The second runs along 34° N from -117 to -116, one degree of
        ' longitude shrunk by cos 34°, about 92.4 km. The sum is compared, rounded to whole
        ' kilometres, with TotalMeasured, which is in metres.
        PressOnMap(MouseButtons.Left, 33.0, -117.0)
        PressOnMap(MouseButtons.Left, 34.0, -117.0)
        PressOnMap(MouseButtons.Left, 34.0, -116.0)
        Assert.Equal(CSng(110.9 + 92.4), CSng(Configuration.TotalMeasured / 1000), 0)
        ' The form shows the total to two decimals, 203.38 km, followed by two spaces.
        Assert.Equal("203.38km  ", Form.Tdistance.Text)

        ' Done hides the form and leaves cursor mode 3, and the mouse mode list is set back to
        ' match the cursor mode now in force.
        Form.DXdone.PerformClick()
        Assert.False(Form.Visible)
        Assert.NotEqual(3S, Configuration.CursorMode)
        Assert.Equal(CInt(Configuration.CursorMode), Main.MouseModeList.SelectedIndex)
    End Sub

    <Fact>
    Public Sub TheFunctionKeysCenterLocateAndFindWhatIsNearest()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 33.3, -117.66)
        LoadObjects()
        SyveRix.Sub1.SavePOI(1, "Harbour", "Default", 33.25, -117.75, "Points", "Boats", 0)
        ' Object 11 becomes the shown object, which F2 and F7 act on.
        Main.ShowObjInfo_dr(Row(11))

        ' F2 centres on the shown object, F3 shows the Locate layer and Escape hides it, and F4
        ' goes Home.
        Press(Keys.F2)
        Assert.Equal(33.19, Center.Latitude, 4)
        Press(Keys.F3)
        Assert.True(Configuration.Layer_Locate_visible)
        Press(Keys.Escape)
        Assert.False(Configuration.Layer_Locate_visible)
        Press(Keys.F4)
        Assert.Equal(Configuration.Home.Latitude, Center.Latitude, 4)
        ' F6 writes the nearest point of interest, here the only one, into ClickedObject.
        Press(Keys.F6)
        Assert.StartsWith("Nearest POI: Harbour", Main.ClickedObject.Text)
        Main.ShowObjInfo_dr(Row(11))
        ' F7 names the object nearest the shown one: Van 12, 0.11° north, is the only other.
        Press(Keys.F7)
        Assert.StartsWith("Nearest to Truck 11: Van 12 (ID 12)", Main.ClickedObject.Text)
    End Sub

    <Fact>
    Public Sub TheFunctionKeysClearAlertsShowRangeCirclesAndOpenTheirWindows()
        NewMainWindow()
        ' Both objects are flagged "S" in Alerts, and each gets one alert row keyed by its own ID.
        PutObject(11, "Truck 11", 33.19, -117.66)("Alerts") = "S"
        PutObject(12, "Van 12", 33.3, -117.66)("Alerts") = "S"
        LoadObjects()
        For Each ID As Integer In {11, 12}
            DataBases.dtAlerts.Rows.Add(ID, "Speeding", Now, ID, "", "", "", True, False)
        Next
        Main.ShowObjInfo_dr(Row(11))

        ' F9 clears only the shown object's flag and alerts, and Ctrl+F9 clears the rest.
        Press(Keys.F9)
        Assert.Equal("", Row(11)("Alerts"))
        Assert.Equal(1, SyveRix.Sub2.GetAlertCount(12))
        Assert.Equal(0, SyveRix.Sub2.GetAlertCount(11))
        Press(Keys.F9 Or Keys.Control)
        Assert.Equal("", Row(12)("Alerts"))
        Assert.Equal(0, SyveRix.Sub2.GetAlertCount(12))

        ' F5 flips the Range layer on each press.
        Press(Keys.F5)
        Assert.True(Main.Map1.Layers.GetByName("Range").Enabled)
        Press(Keys.F5)
        Assert.False(Main.Map1.Layers.GetByName("Range").Enabled)

        ' F11 alone does not open the message form, while Ctrl+F11 does.
        Press(Keys.F11)
        Assert.False(Forms.MessageForm.Visible)
        Press(Keys.F11 Or Keys.Control)
        Assert.True(Forms.MessageForm.Visible)
        Forms.MessageForm.Hide()
        Main.ShowObjInfo_dr(Row(12))
        ' With Van 12 shown, Ctrl+F6 lists the others. Truck 11 lies 0.11° of latitude south,
        ' about 7.6 miles, which is shown as 7.58mi with speed 0 mph; the second row's distance
        ' cell is empty.
        Press(Keys.F6 Or Keys.Control)
        Dim Listed As DataGridViewRowCollection = Forms.EventView.ObjectList.Rows
        Assert.Equal({"Truck 11", "7.58mi", "0 mph"}, {Listed(0).Cells(0).Value, Listed(0).Cells(2).Value, Listed(0).Cells(3).Value})
        Assert.Equal("", Listed(1).Cells(2).Value)
        Forms.EventView.Button1.PerformClick()
        Assert.False(Forms.EventView.Visible)
        ' F12 resets the measured total to 0, whatever it held.
        Configuration.TotalMeasured = 1000
        Press(Keys.F12)
        Assert.Equal(0, Configuration.TotalMeasured)
    End Sub

    ''' <summary>
    ''' Del deletes the thing last pressed on the map, a point of interest here, once the
    ''' administrator confirms; a tracked object is not deleted this way.
    ''' </summary>
    <Fact>
    Public Sub TheDeleteKeyDeletesAPointOfInterestOnceConfirmed()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        LoadObjects()
        SyveRix.Sub1.SavePOI(1, "Harbour", "Default", 33.25, -117.75, "Points", "Boats", 0)
        DataBases.SaveFencesTable()
        ZoomedInAtHome()
        ' The point's map ID is read from the first row of the fences table, which is its only
        ' row.
        Dim Harbour As Integer = CInt(DataBases.dtFences.Rows(0)("ID"))
        ' A right press on the point makes it the current selection that Delete acts on.
        PressOnMap(MouseButtons.Right, 33.25, -117.75)
        Assert.Equal(Harbour, Configuration.CurrentSelObjID)

        ' Answering "No" keeps the point; the prompt names it on its second line.
        Assert.Equal({"Do you wish to delete this object? " & vbCrLf & "Harbour"}, Answering("No", Sub() Press(Keys.Delete)))
        ' The fences are drawn anew, under new map IDs, whatever the answer.
        Harbour = CInt(DataBases.dtFences.Rows(0)("ID"))
        Assert.NotNull(Main.Map1.GetByID(Harbour))
        ' The point is pressed again, since the redraw gave it a new ID.
        PressOnMap(MouseButtons.Right, 33.25, -117.75)
        ' Without admin rights, Delete shows no prompt.
        Configuration.TheCurrentProgramUser.Admin = False
        Assert.Empty(Answering("Yes", Sub() Press(Keys.Delete)))
        Configuration.TheCurrentProgramUser.Admin = True
        Answering("Yes", Sub() Press(Keys.Delete))
        ' The admin's Yes removes the point from the map, from the fences table and from the saved
        ' database table.
        Assert.Null(Main.Map1.GetByID(Harbour))
        Assert.Equal(0, DataBases.dtFences.Rows.Count)
        Assert.Equal(0, SavedFences.Rows.Count)

        ' A tracked object selected the same way gives no prompt and keeps its icon.
        PressOnMap(MouseButtons.Right, 33.19, -117.66)
        Assert.Empty(Answering("Yes", Sub() Press(Keys.Delete)))
        Assert.NotNull(IconOf(11))
    End Sub

    <Fact>
    Public Sub TheStatusBarShowsTheSystemChannelsGpsAndTheObjectUnderTheMouse()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.3, -117.75)
        PutObject(12, "Van 12", 33.1, -117.55)
        LoadObjects()
        ZoomedInAtHome()

        ' SYS opens the error log, whose text matches MakeErrorText given an empty message and no
        ' exception.
        Main.SYSbutton.PerformClick()
        Assert.True(Forms.frmErrorLog.Visible)
        Assert.Equal(Main.MakeErrorText("", Nothing), Forms.frmErrorLog.ErrorText.Text)
        Forms.frmErrorLog.Hide()
        ' stCH opens the channel statistics form.
        Main.stCHbutton.PerformClick()
        Assert.True(Forms.StatsForm.Visible)
        Forms.StatsForm.Hide()
        ' The GPS button's text shows only after a Timer1 step, which Tick runs.
        Main.GPSbutton.PerformClick()
        Tick()
        Assert.StartsWith("MY GPS Location " & vbLf & "Position", Main.ClickedObject.Text)

        ' Only differences between Position2Point results are used. The van's offset from the
        ' map's centre, added to the control's own centre, gives its client point, and
        ' PointToScreen turns that into the screen point set as the cursor.
        Dim Van As GpsViewNET.Point = Main.Map1.Position2Point(IconOf(12).Position)
        Dim Middle As GpsViewNET.Point = Main.Map1.Position2Point(Main.Map1.Position)
        Cursor.Position = Main.Map1.PointToScreen(New Drawing.Point(Van.X - Middle.X + Main.Map1.Width \ 2, Van.Y - Middle.Y + Main.Map1.Height \ 2))
        ' EventArgs carries no location, so the hover can find the van only through the cursor
        ' placed above.
        Raise(Main.Map1, "OnMouseHover", EventArgs.Empty)
        Assert.Equal("ID: 12", Main.ClosestIDtext.Text)
    End Sub

    <Fact>
    Public Sub TheAlertsButtonListsTheAlertsThatClearAllAlertsEmpties()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        LoadObjects()
        ' One alert for object 11 is saved, and after a Timer1 step the alerts button shows.
        DataBases.dtAlerts.Rows.Add(1, "Speeding", Now, 11, "Truck 11", "", "", True, False)
        DataBases.SaveAlertTable()
        Tick()
        Assert.True(Main.MagicButton3.Visible)

        Main.MagicButton3.PerformClick()
        Assert.True(Forms.ActiveAlerts.Visible)
        Forms.ActiveAlerts.Hide()
        ' Clear All Alerts hides the button at the next step. Saving and then reloading the system
        ' tables shows that the clearing reached the database, not just the table in memory.
        Main.ClearAllAlerts.PerformClick()
        Tick()
        Assert.False(Main.MagicButton3.Visible)
        DataBases.SaveAlertTable()
        DataBases.LoadSystemTables()
        Assert.Equal(0, DataBases.dtAlerts.Rows.Count)
    End Sub

    <Fact>
    Public Sub ThePaneToggleHidesAndShowsTheObjectPane()
        NewMainWindow()
        ' Width is the splitter distance before any toggle, and the second toggle gives it back.
        Dim Width As Integer = Main.SplitContainer2.SplitterDistance

        ' The first click collapses the pane to a splitter distance of 1 and shows ">>" to bring
        ' it back.
        Raise(Main.HideMe, "OnClick", EventArgs.Empty)
        Assert.Equal(1, Main.SplitContainer2.SplitterDistance)
        Assert.Equal(">>", Main.HideMe.Text)
        Raise(Main.HideMe, "OnClick", EventArgs.Empty)
        Assert.Equal(Width, Main.SplitContainer2.SplitterDistance)
        Assert.Equal("<<", Main.HideMe.Text)
    End Sub

    <Fact>
    Public Sub WithoutALicenceTheZoomStaysAtItsFullView()
        NewMainWindow()
        LoadObjects()

        ' No LicenseType is set after the new window here, so the "1000" entry, which zooms to 10
        ' in the first test, leaves the zoom at 1.0.
        Main.ZoomCombo.SelectedItem = "1000"

        Assert.Equal(1.0, Main.Map1.Zoom, 4)
    End Sub
End Class
