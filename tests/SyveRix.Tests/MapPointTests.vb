Imports SyveRix
Imports Xunit

Public Class MapPointTests
    ''' <summary>
    ''' A tracked truck at 33.5 N 117.25 W that has just moved, in a fresh data folder.
    ''' </summary>
    Private Function TruckAtWork() As DataRow
        NewMainWindow()
        Return PutObject(7, "Truck 7", 33.5, -117.25)
    End Function

    <Fact>
    Public Sub TheExternalMapShowsTheObjects()
        TruckAtWork()
        MapPointItems.MP2010Enabled = True

        ' The button's handler, as a click on it runs it.
        Raise(Main, "ExternalMap_Click_1", Main.ExternalMap, EventArgs.Empty)
        ' The system status tells of no map error while the map answers.
        Assert.DoesNotContain("MapPoint", Main.MakeErrorText("", Nothing))

        MapPointItems.MP2010Enabled = False

        Assert.True(MapPointItems.userMapOK)
        Assert.NotNull(MapPointItems.MPApp)
        Dim Pin As MapPoint.Pushpin = MapPointItems.userMPmap.FindPushpin("Truck 7 (7)")
        Assert.Equal("33.50000 N 117.25000 W", Pin.Location.StreetAddress.Street)
        Assert.Equal(7, Main.MapPointMapApp.GetMPID(Pin.Name))
    End Sub

    <Fact>
    Public Sub TheGeocoderFillsTheObjectsLocation()
        TruckAtWork()
        Configuration.DBrefreshInterval = 1
        Configuration.ReverseGeocoderToUse = Configuration.ReverseGeodocers.MAPPOINT2010
        RunTheWorkers()

        ' Until the worker has written the place to the database.
        Dim Place As DataRow = Nothing
        WaitFor(Function() DataBases.FindDr(Str(7), Place, DataBases.dtLocation) AndAlso Place.RowState = DataRowState.Unchanged AndAlso Len(Place("Street").ToString) > 0, 60)
        Configuration.ReverseGeocoderToUse = Configuration.ReverseGeodocers.NONE
        DataBases.load_tracked_objects()
        DataBases.FindDr(Str(7), Place, DataBases.dtLocation)

        Dim Found As ObjectLocation = GeoCoder.ThisObjectsLocation(7)
        Assert.Equal("33.50000 N 117.25000 W", Found.Street)
        Assert.Equal("33 N 117 W", Found.City)
        Assert.Equal("30 N 110 W", Found.State)
        Assert.Equal("USA", Found.Country)
        Assert.Equal(1, Found.Validity)
        Assert.Equal(33.5, Place("Latitude"))
        Assert.Equal(0!, Place("Radius"))
    End Sub
End Class
