Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' What the main window tells of the things on the map: the info pane on a pressed object,
''' fence, track dot or waypoint, the nearby objects, the object list and info windows and the
''' object viewers.
''' </summary>
Public Class ObjectInfoTests
    <Fact>
    Public Sub APressedObjectFenceOrWaypointShowsItsInfo()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)("Speed") = 30
        LoadObjects()
        Dim Fence As DataRow = DataBases.dtFences.Rows.Add(1, "Depot", "Fences", "ELLIPSE", "", 255, 2, True)
        Fence("Width") = 2000
        Fence("Height") = 2000
        Fence("Position1Lat") = 33.1
        Fence("Position1Lon") = -117.8
        DataBases.SaveFencesTable()
        DataBases.dtRouteData.Rows.Add(Nothing, "Coast", "Start", 1, 33.3, -117.8, "Routes", "", "Default", 0, 2, True, "Coast road")
        DataBases.dtRouteData.Rows.Add(Nothing, "Coast", "Pier", 2, 33.3, -117.7, "Routes", "", "Default", 0, 2, True, "")
        DataBases.SaveRouteTable()
        ZoomedInAtHome()

        PressOnMap(MouseButtons.Right, 33.19, -117.66)
        Assert.True(InfoShown())
        Assert.Equal("Vehicles Info: Truck 11", Main.ObjectInfo.Text)
        Assert.StartsWith("ID:  11   Name: Truck 11" & vbLf & "Speed: 30", Main.ClickedObject.Text)
        Assert.Equal(11, Configuration.CurrentObjectShown)
        Assert.True(Main.ObjectView.Rows(0).Selected)

        PressOnMap(MouseButtons.Right, 33.1, -117.8)
        Tick()
        Assert.Equal("Fences Info: Depot", Main.ObjectInfo.Text)

        PressOnMap(MouseButtons.Right, 33.3, -117.7)
        Tick()
        Assert.Equal("Route Info: Coast", Main.ObjectInfo.Text)
        Assert.Contains("Waypoint: Pier", Main.ClickedObject.Text)
    End Sub

    <Fact>
    Public Sub AReportLeavesATrackDotThatShowsItsReportUntilTheDotsAreCleared()
        NewMainWindow()
        ' An object added outside the object editor has no Alerts value.
        PutObject(11, "Truck 11", 33.19, -117.66)("Alerts") = DBNull.Value
        LoadObjects()
        ZoomedInAtHome()
        Configuration.DrawTrackDots = True
        Configuration.Dot_distance = 100

        Report(Row(11), 33.2, -117.64, 45)
        Report(Row(11), 33.21, -117.62, 50)
        Assert.Equal(33.21, IconOf(11).Position.Latitude, 4)

        PressOnMap(MouseButtons.Right, 33.2, -117.64)
        Tick()
        Assert.Equal("Track Dot: Truck 11", Main.ObjectInfo.Text)
        Assert.Contains("Speed: 45", Main.ClickedObject.Text)
        Dim Dot As Integer = Configuration.CurrentSelObjID
        ' A new object's dots are drawn in its default colour, blue.
        Dim Pen As GpsViewNET.Pen = CType(Main.Map1.GetByID(Dot), GpsViewNET.Ellipse).Pen
        Assert.Equal({0, 0, 255}, {CInt(Pen.Red), CInt(Pen.Green), CInt(Pen.Blue)})

        Main.ClearTrackDotsFromMapToolStripMenuItem.PerformClick()
        Assert.Null(Main.Map1.GetByID(Dot))
        Assert.Equal(0, SyveRix.Sub1.FindTrackDot(Dot).ID)
    End Sub

    ''' <summary>
    ''' A report at an object's earlier dot updates that dot, whoever reported since; with the
    ''' ignition on input 1, the hours since its last report count while that input is on.
    ''' </summary>
    <Fact>
    Public Sub AReportUpdatesItsOwnEarlierDotAndTheIgnitionHours()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)("BitsUsed") = 1
        PutObject(12, "Van 12", 33.3, -117.5)
        LoadObjects()
        Configuration.DrawTrackDots = True
        Configuration.Dot_distance = 0
        Configuration.IgnitionInput = 1
        Row(11)("LastUpdateTime") = Now.AddHours(-2)

        Report(Row(11), 33.2, -117.64, 45, 1)
        Report(Row(12), 33.31, -117.5, 20)
        Report(Row(11), 33.2, -117.64, 60)
        Configuration.IgnitionInput = 0

        Assert.Equal({60!, 20!}, {Configuration.TrackData(Configuration.LastDotNum - 1).Speed, Configuration.TrackData(Configuration.LastDotNum).Speed})
        Assert.Equal(2, CDbl(Row(11)("IgnitionHours")), 1)
    End Sub

    ''' <summary>
    ''' A report of the object at this position and speed, as a channel hands it on.
    ''' </summary>
    Private Sub Report(ByVal dr As DataRow, ByVal Lat As Double, ByVal Lon As Double, ByVal Speed As Single, Optional ByVal Inputs As Single = 0)
        Configuration.LastMessage = SyveRix.Sub1.MakePosMessage(dr)
        Configuration.LastMessage.Lat = Lat
        Configuration.LastMessage.Lon = Lon
        Configuration.LastMessage.Speed = Speed
        Configuration.LastMessage.InputBits = Inputs
        Configuration.LastMessage.Quality = 1
        Configuration.LastMessage.Time = Now.ToString
        Forms.RadioCommunications.GotNewPositionMessage(dr, 1)
    End Sub

    <Fact>
    Public Sub TheNearbyTabListsTheOtherObjectsByDistanceAndCentersOnThem()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 33.2, -117.66)
        PutObject(13, "Boat 13", 34.19, -117.66)
        LoadObjects()
        Configuration.Metric = False

        Raise(Main.ObjectView, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
        WaitFor(Function() Main.NearbyVehicles.Rows.Count > 0 AndAlso Main.NearbyVehicles.Rows(0).Cells("Name").Value = "Van 12", 5)

        Assert.Equal("Van 12", Main.NearbyVehicles.Rows(0).Cells("Name").Value)
        Assert.Equal(0.68!, CSng(Main.NearbyVehicles.Rows(0).Cells("Distance").Value), 2)
        Assert.Equal("N", Main.NearbyVehicles.Rows(0).Cells("Heading").Value)
        Assert.Equal("Boat 13", Main.NearbyVehicles.Rows(1).Cells("Name").Value)
        Choose(Main.NearbyVehicles, "Center", 1)
        Assert.Equal(34.19, Main.Map1.Position.Latitude, 4)

        ' An object shown while the info and the list of another are being made follows them.
        Main.ShowObjInfo_dr(Row(11))
        Main.ShowObjInfo_dr(Row(13))
        Assert.True(WaitFor(Function() Main.MyTOinfo.ObjectsID = 13 AndAlso Main.NearbyVehicles.Rows.Count > 1 AndAlso Not Main.NearbyVehicles.Rows.Cast(Of DataGridViewRow).Any(Function(Nearby) "Boat 13".Equals(Nearby.Cells("Name").Value)), 5))
        Tick()
        Assert.Equal("Vehicles Info: Boat 13", Main.ObjectInfo.Text)
    End Sub

    <Fact>
    Public Sub TheObjectListHidesAnObjectAndTheInfoWindowShowsTheOneClicked()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)("Speed") = 30
        PutObject(12, "Van 12", 33.2, -117.66)
        LoadObjects()

        Main.ListOfTrackedObjectsToolStripMenuItem.PerformClick()
        Dim List As DataGridView = Configuration.MainObjectList.DataGridView
        Raise(List, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(0, 1, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
        Dim Filtered As Integer = Configuration.ObjectMapInfo(MapRoutines.FindTrackedObjectArrayIndex(12)).FilteredIconID
        Assert.NotNull(Main.Map1.GetByID(Filtered))
        Choose(List, "Hide", 1)
        Assert.False(CBool(Row(12)("Displayed")))
        Assert.Null(IconOf(12))
        Assert.Null(Main.Map1.GetByID(Filtered))
        Raise(List, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
        Assert.Equal(11, Configuration.CurrentObjectShown)

        Assert.True(InfoShown())
        Main.SelectedObjectInformationToolStripMenuItem.PerformClick()
        Assert.Contains("Truck 11", Configuration.MainObjectInfo.Text)
        Assert.Contains("Speed: 30", Configuration.MainObjectInfo.RichTextBox.Text)
        ' Widened to 450, the window shows the same text half as large again.
        Configuration.MainObjectInfo.Width = 450
        Assert.Contains("Speed: 30", Configuration.MainObjectInfo.RichTextBox.Text)
        Assert.Equal("{\rtf1{\fonttbl{\f0\fswiss Arial;}}\f0\fs12 a\fs36 b\par}", Configuration.MainObjectInfo.ChangeRTFFontSize("{\rtf1{\fonttbl{\f0\fswiss Arial;}}\f0\fs8 a\fs24 b\par}", 150))
        Configuration.MainObjectInfo.Close()
        Configuration.MainObjectList.Close()
    End Sub

    ''' <summary>
    ''' F10 opens a viewer of the object shown; the viewer thread follows the object's reports and
    ''' Timer1's ten-second step puts them on the viewer.
    ''' </summary>
    <Fact>
    Public Sub F10OpensAViewerThatFollowsTheObject()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)("Speed") = 30
        LoadObjects()
        Main.ShowObjInfo_dr(Row(11))

        Press(Keys.F10)
        Dim Viewer As ObjectViewer = Application.OpenForms.OfType(Of ObjectViewer).Single(Function(f) f.ID = 11)
        Assert.Equal("Truck 11", Viewer.NameText.Text)
        Assert.Equal("30", Viewer.SpeedText.Text)
        Row(11)("Speed") = 44
        Threading.Thread.Sleep(2500)
        Configuration.IdleRuleTimer = 10000
        Tick()
        Assert.Equal("44", Viewer.SpeedText.Text)
        Viewer.Close()
    End Sub

    ''' <summary>
    ''' Waits for the info pane's worker, then the Timer1 tick that shows what it built.
    ''' </summary>
    Private Function InfoShown() As Boolean
        If Not WaitFor(Function() Main.MyTOinfo.NewObjectInformation, 5) Then Return False
        Tick()
        Return True
    End Function
End Class
