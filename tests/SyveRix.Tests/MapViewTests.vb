Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Moving about the map in the main window: zoom, pan and the mouse modes, Home, Jump To and
''' following an object, the layers and user groups shown, measuring, the hot keys, the status
''' bar, the pane toggle and the alerts button.
''' </summary>
Public Class MapViewTests
    Private Function Center() As GpsToolsNET.Position
        Return Main.Map1.Position
    End Function

    <Fact>
    Public Sub TheMapZoomsPansCentersOnAClickAndGoesHome()
        NewMainWindow()
        LoadObjects()
        Configuration.LicenseType = 2
        Main.HomeToolStripMenuItem.PerformClick()
        Assert.Equal(Configuration.Home.Latitude, Center.Latitude, 4)

        Main.ZoomCombo.SelectedItem = "1000"
        Assert.Equal(10.0, Main.Map1.Zoom, 4)
        Press(Keys.PageUp)
        Assert.Equal(15.0, Main.Map1.Zoom, 4)
        Main.Map1.Update()

        Main.MouseModeList.SelectedIndex = 2
        Dim StartLat As Double = Center.Latitude
        Dim Grab As GpsViewNET.Point = Main.Map1.Position2Point(Center)
        Raise(Main.Map1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Main.Map1.Width \ 2, Main.Map1.Height \ 2, 0))
        Configuration.PanTimer = 0
        Raise(Main.Map1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, Main.Map1.Width \ 2 + 100, Main.Map1.Height \ 2, 0))
        Raise(Main.Map1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, Main.Map1.Width \ 2 + 100, Main.Map1.Height \ 2, 0))
        Main.Map1.Update()
        Assert.Equal(StartLat, Center.Latitude, 3)
        Assert.InRange(Main.Map1.Position2Point(Center).X, Grab.X - 101, Grab.X - 99)

        Main.MouseModeList.SelectedIndex = 0
        PressOnMap(MouseButtons.Left, Configuration.Home.Latitude + 1, Configuration.Home.Longitude)
        Assert.Equal(Configuration.Home.Latitude + 1, Center.Latitude, 1)

        Main.MapListCombo.SelectedIndex = 0
        Assert.Equal("World", Main.MapListCombo.Text)
    End Sub

    <Fact>
    Public Sub JumpToGoesToAPointOfInterestOrHomeOrFollowsTheObjectShown()
        NewMainWindow()
        PutObject(11, "Truck 11", 40.0, -100.0)
        LoadObjects()
        SyveRix.Sub1.SavePOI(1, "Harbour", "Default", 33.25, -117.75, "Points", "Boats", 0)
        DataBases.SaveFencesTable()
        Main.ClearMapAndRedrawToolStripMenuItem.PerformClick()

        JumpTo("Harbour")
        Assert.Equal(33.25, Center.Latitude, 4)
        JumpTo("Home")
        Assert.Equal(Configuration.Home.Latitude, Center.Latitude, 4)
        Main.ShowObjInfo_dr(Row(11))
        JumpTo(Configuration.txtFollowSelected)
        Assert.Equal(40.0, Center.Latitude, 4)
        Configuration.LastMessage = SyveRix.Sub1.MakePosMessage(Row(11))
        Configuration.LastMessage.Lat = 41.0
        Configuration.LastMessage.Quality = 1
        Global.SyveRix.My.MyProject.Forms.RadioCommunications.GotNewPositionMessage(Row(11), 1)
        Assert.Equal(41.0, Center.Latitude, 4)
        JumpTo("Home")
        Assert.False(Configuration.MapFollowSelected)
    End Sub

    Private Sub JumpTo(ByVal Item As String)
        Raise(Main.JumpToList, "OnClick", EventArgs.Empty)
        Main.JumpToList.SelectedItem = Item
        Raise(Main.JumpToList, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub TheLayersAndUserGroupsMenusShowAndHideWhatIsOnThem()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Boat 12", 33.1, -117.8)("UserGroup") = "Boats"
        LoadObjects()

        Menu(Main.DisplayMenu, "Fences")
        Assert.False(Main.Map1.Layers.GetByName("Fences").Enabled)
        Menu(Main.DisplayMenu, "Fences")
        Assert.True(Main.Map1.Layers.GetByName("Fences").Enabled)
        Menu(Main.DisplayMenu, "Filter")
        Assert.True(Main.Map1.Layers.GetByName("Filter").Enabled)
        Assert.False(Main.Map1.Layers.GetByName("Objects").Enabled)
        Menu(Main.DisplayMenu, "Objects")
        Assert.True(Main.Map1.Layers.GetByName("Objects").Enabled)
        Assert.False(Main.Map1.Layers.GetByName("Filter").Enabled)

        Menu(Main.GroupMenu, "Everyone")
        Assert.Null(IconOf(11))
        Assert.Null(IconOf(12))
        Menu(Main.GroupMenu, "Boats")
        Assert.Null(IconOf(11))
        Assert.NotNull(IconOf(12))
        Menu(Main.GroupMenu, "Everyone")
        Assert.NotNull(IconOf(11))
    End Sub

    ''' <summary>
    ''' Opens the drop-down of a main menu item and clicks its entry named Name.
    ''' </summary>
    Private Sub Menu(ByVal Item As ToolStripMenuItem, ByVal Name As String)
        Raise(Item, "OnDropDownOpened", EventArgs.Empty)
        Raise(Item, "OnDropDownItemClicked", New ToolStripItemClickedEventArgs(Item.DropDownItems(Name)))
    End Sub

    <Fact>
    Public Sub MeasuringAddsTheLegsClickedOnTheMap()
        NewMainWindow()
        LoadObjects()
        Configuration.Metric = True
        Main.MeasureDX.PerformClick()
        Dim Form As DXForm = Global.SyveRix.My.MyProject.Forms.DXForm
        Assert.True(Form.Visible)

        PressOnMap(MouseButtons.Left, 33.0, -117.0)
        PressOnMap(MouseButtons.Left, 34.0, -117.0)
        PressOnMap(MouseButtons.Left, 34.0, -116.0)
        Assert.Equal(CSng(110.9 + 92.4), CSng(Configuration.TotalMeasured / 1000), 0)
        Assert.Equal("203.38km  ", Form.Tdistance.Text)

        Form.DXdone.PerformClick()
        Assert.False(Form.Visible)
        Assert.NotEqual(3S, Configuration.CursorMode)
        Assert.Equal(CInt(Configuration.CursorMode), Main.MouseModeList.SelectedIndex)
    End Sub

    <Fact>
    Public Sub WithoutALicenceTheZoomStaysAtItsFullView()
        NewMainWindow()
        LoadObjects()

        Main.ZoomCombo.SelectedItem = "1000"

        Assert.Equal(1.0, Main.Map1.Zoom, 4)
    End Sub
End Class
