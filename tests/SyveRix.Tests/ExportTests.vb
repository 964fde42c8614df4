Imports SyveRix
Imports Xunit

''' <summary>
''' The tracked objects written out: the object table to XML, the shown objects to the KML file.
''' </summary>
Public Class ExportTests
    Private Function Truck(ByVal ID As Integer, ByVal Latitude As Double, ByVal Longitude As Double) As DataRow
        Dim Row As DataRow = PutObject(ID, "Truck " & ID, Latitude, Longitude)
        Row("Altitude") = 12
        Return Row
    End Function

    ''' <summary>
    ''' File > Export > Tracked Object Table writes the table to the XML file the user names, and it
    ''' reads back with its rows.
    ''' </summary>
    <Fact>
    Public Sub TheObjectTableExportsToXml()
        NewMainWindow()
        Truck(7, 37.4, -121.9)
        Dim Xml As String = Configuration.TrackedObjectsPath & "objects.xml"

        Answering(Xml, Sub() Main.TrackedObjectTableToolStripMenuItem.PerformClick())

        Dim Read As New DataTable
        Read.ReadXml(Xml)
        Assert.Equal("Truck 7", Read.Rows.Find(7)("Name"))
        Assert.Equal(-121.9, CDbl(Read.Rows.Find(7)("Longitude")))
    End Sub

    ''' <summary>
    ''' With the KML file switched on, Timer1 has the database worker write the objects that are
    ''' shown, with their positions, to Data\TheTrackedObjects.kml.
    ''' </summary>
    <Fact>
    Public Sub TheTimerWritesTheShownObjectsToTheKmlFile()
        NewMainWindow()
        Truck(7, 37.4, -121.9)
        Truck(8, 48.85, 2.35)("Displayed") = False
        Dim Kml As String = Configuration.TrackedObjectsPath & "TheTrackedObjects.kml"
        Configuration.GenerateKML = True
        Configuration.DatabaseRefreshTimer = Configuration.DBrefreshInterval / 2
        Try
            Tick()
            WaitFor(Function() Not DataBaseProcesses.SaveKML, 10)
        Finally
            Configuration.GenerateKML = False
        End Try

        Dim Read As New Xml.XmlDocument
        Read.Load(Kml)
        Dim Places As Xml.XmlNodeList = Read.GetElementsByTagName("Placemark")
        Assert.Equal("Truck 7", Assert.Single(Places.Cast(Of Xml.XmlElement)).Item("name").InnerText)
        Assert.Equal("-121.9,37.4,12", Places(0).Item("Point").Item("coordinates").InnerText)
    End Sub
End Class
