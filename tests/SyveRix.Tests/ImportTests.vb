Imports SyveRix
Imports Xunit

''' <summary>
''' File > Import Tracks, Plots, Waypoints: the file, folder and type lists, and the readers behind
''' the Load button.
''' </summary>
Public Class ImportTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Forms.FileLoad.Hide()
    End Sub

    ''' <summary>
    ''' Picks the type, folder and file in the import window as the user does, and presses Load.
    ''' </summary>
    Private Sub Import(ByVal FileType As Integer, ByVal FileName As String, ByVal Text As String, Optional ByVal AsPOIs As Boolean = False)
        IO.File.WriteAllText(Configuration.TrackedObjectsPath & FileName, Text)
        Main.LoadTrack.PerformClick()
        Raise(Forms.FileLoad, "FileLoad_Activated", Forms.FileLoad, EventArgs.Empty)
        With Forms.FileLoad
            .FileTypeCombo.SelectedIndex = FileType
            .DirList.Path = Configuration.TrackedObjectsPath
            .File1.SelectedIndex = .File1.Items.IndexOf(FileName)
            .ImportAsPOIs.Checked = AsPOIs
            .LoadButton.PerformClick()
        End With
    End Sub

    ''' <summary>
    ''' The waypoints of a GPX file become points of interest in the database, its track points
    ''' become the plotted track.
    ''' </summary>
    <Fact>
    Public Sub AGpxFileGivesPointsOfInterestAndATrack()
        NewMainWindow()
        Dim Plotted As Integer = Configuration.TrackData(3).ICONID

        Import(5, "trip.gpx", "<?xml version=""1.0""?><gpx version=""1.1"" creator=""test"">" &
               "<wpt lat=""-33.9"" lon=""18.4""><name>Cape Town</name></wpt><wpt lat=""-22.9"" lon=""-43.2""><name>Rio</name></wpt>" &
               "<trk><trkseg><trkpt lat=""6.5"" lon=""3.4""><time>2024-03-01T10:00:00Z</time></trkpt>" &
               "<trkpt lat=""5.6"" lon=""-0.2""><time>2024-03-01T11:00:00Z</time></trkpt></trkseg></trk></gpx>", True)

        Assert.Equal(4, Configuration.FileEntries)
        Assert.Equal({6.5!, 5.6!}, {Configuration.TrackData(1).Lat, Configuration.TrackData(2).Lat})
        ' Only the track points are plotted.
        Assert.NotEqual(0, Configuration.TrackData(2).ICONID)
        Assert.Equal(Plotted, Configuration.TrackData(3).ICONID)
        DataBases.LoadSystemTables()
        Assert.Equal({"Cape Town", "Rio"}, DataBases.dtFences.Select("Layer = 'Points'", "WayPoint").Select(Function(Point) CStr(Point("Name"))))
        Assert.Equal(-43.2, CDbl(DataBases.dtFences.Select("Name = 'Rio'")(0)("Position1Lon")), 4)
    End Sub

    ''' <summary>
    ''' A line that a reader cannot use is passed over and the lines around it still load: a
    ''' capture line that is no $PRAVE sentence, a track point or a waypoint whose latitude is no number.
    ''' </summary>
    <Fact>
    Public Sub AMalformedLineIsPassedOver()
        NewMainWindow()

        Import(4, "capture.log", "$PRAVE,0007,0001,3723.4567,-12158.1234,123456,A,12,100,0,0,0,-70,50*5A" & vbCrLf &
               "GARBAGE LINE" & vbCrLf & "$PRAVE,0008,0001,3724.0000,-12159.0000,123506,A,12,110,0,0,0,-71,60*5B" & vbCrLf)
        Assert.Equal(2, Configuration.FileEntries)
        Assert.Equal(8, Configuration.TrackData(2).ID)
        Assert.Equal(37.4, Configuration.TrackData(2).Lat, 4)

        Import(1, "track.plt", "OziExplorer Track Point File Version 2.1" & vbCrLf & "WGS 84" & vbCrLf & "Altitude is in Feet" & vbCrLf & "Reserved 3" & vbCrLf &
               "0,2,255,Trip,0,0,2,8421376" & vbCrLf & "2" & vbCrLf & "59.91,10.75,0,100,46000.5,15-Dec-25,12:00:00" & vbCrLf &
               "north,12.5,0,100,46000.6,15-Dec-25,12:10:00" & vbCrLf & "41.9,12.5,0,90,46000.7,15-Dec-25,12:20:00" & vbCrLf)
        Assert.Equal(2, Configuration.FileEntries)
        Assert.Equal({59.91, 41.9}, {Configuration.TrackData(1).Lat, Configuration.TrackData(2).Lat})

        Import(2, "points.wpt", "OziExplorer Waypoint File Version 1.1" & vbCrLf & "WGS 84" & vbCrLf & "Reserved 2" & vbCrLf & "Reserved 3" & vbCrLf &
               "1,Oslo,59.91,10.75" & vbCrLf & "2,Broken,north,12.5" & vbCrLf & "3,Rome,41.9,12.5" & vbCrLf, True)
        DataBases.LoadSystemTables()
        Assert.Equal({"Oslo", "Rome"}, DataBases.dtFences.Select("Layer = 'Points'", "WayPoint").Select(Function(Point) CStr(Point("Name"))))
    End Sub

    ''' <summary>
    ''' A track or capture file longer than a track holds loads its first 8000 points, each in its own slot.
    ''' </summary>
    <Fact>
    Public Sub ALongFileLoadsItsFirst8000Points()
        NewMainWindow()

        Import(1, "long.plt", "OziExplorer Track Point File Version 2.1" & vbCrLf & "WGS 84" & vbCrLf & "Altitude is in Feet" & vbCrLf & "Reserved 3" & vbCrLf &
               "0,2,255,Trip,0,0,2,8421376" & vbCrLf & "8001" & vbCrLf & String.Concat(Enumerable.Range(1, 8001).Select(Function(N) "59.91,10.75," & N & ",100,46000.5,15-Dec-25,12:00:00" & vbCrLf)))
        Assert.Equal(8000, Configuration.FileEntries)
        Assert.Equal({1!, 8000!}, {Configuration.TrackData(1).Altitude, Configuration.TrackData(8000).Altitude})

        Import(4, "long.log", String.Concat(Enumerable.Range(1, 8001).Select(Function(N) "$PRAVE," & N & ",0001,3723.4567,-12158.1234,123456,A,12,100,0,0,0,-70,50*5A" & vbCrLf)))
        Assert.Equal(8000, Configuration.FileEntries)
        Assert.Equal({1, 8000}, {Configuration.TrackData(1).ID, Configuration.TrackData(8000).ID})
    End Sub

    ''' <summary>
    ''' An empty file loads no entries and puts nothing on the map or in the database, whether the
    ''' reader reads lines or a GPX document.
    ''' </summary>
    <Fact>
    Public Sub AnEmptyFileLoadsNothing()
        NewMainWindow()
        Configuration.PlotDataShown = False

        Import(1, "empty.plt", "")
        Assert.Equal(0, Configuration.FileEntries)
        Import(5, "empty.gpx", "", True)
        Assert.Equal(0, Configuration.FileEntries)

        Assert.False(Configuration.PlotDataShown)
        DataBases.LoadSystemTables()
        Assert.Empty(DataBases.dtFences.Rows)
    End Sub
End Class
