Imports SyveRix
Imports Xunit

''' <summary>
''' Writes a small polygon shapefile into the test's data folder, loads it through the main window's
''' menu, and removes it again.
''' </summary>
Public Class ShapeFileTests
    ''' <summary>
    ''' File > ESRI Files > Load draws a shapefile that has no projection on the map as WGS84; Remove
    ''' takes it off again.
    ''' </summary>
    <Fact>
    Public Sub AShapeFileLoadsOnTheMapAndIsRemoved()
        NewMainWindow()
        Forms.ConfigForm.Show()
        Forms.ConfigForm.Hide()
        ' TrackedObjectsPath points at the fresh Data folder that NewMainWindow made.
        Dim Shp As String = Configuration.TrackedObjectsPath & "australia.shp"
        Dim File As New GpsShapeNET.ShapeFile()
        File.Open(Shp, GpsShapeNET.FileMode.FILE_WRITE)
        File.ShapeFileType = GpsShapeNET.ShapeFileType.SHAPE_TYPE_POLYGON
        Dim Outline As New GpsShapeNET.Shape()
        ' The nodes are (longitude, latitude); the last corner repeats the first to close the
        ' triangle.
        For Each Corner As Double() In {New Double() {113, -22}, New Double() {153, -25}, New Double() {146, -39}, New Double() {113, -22}}
            Outline.AddNode(Corner(0), Corner(1), 0, 0)
        Next
        File.Write(Outline)
        File.Close()

        ' The Answerer types Shp into the file dialog's name box and presses Open.
        Answering(Shp, Sub() Main.LoadESRIFIleToolStripMenuItem.PerformClick())

        Dim Layer As GpsViewNET.Layer = Main.Map1.Layers.GetByName("ERSI")
        Assert.NotNull(Layer)
        ' (-28, 130) lies inside the triangle: at longitude 130 its edges run from about -23.3 to
        ' -30.8 latitude.
        Assert.Equal(GpsViewNET.ObjectType.DOBJECT_MAP_SHAPE_FILE, Main.Map1.GetByPosition(At(-28, 130), Nothing).ObjectType)

        Main.RemoveESRIShapeFilesToolStripMenuItem.PerformClick()

        Assert.Null(Main.Map1.Layers.GetByName("ERSI"))
    End Sub
End Class
