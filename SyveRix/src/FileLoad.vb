' A Windows Forms dialog that lets the user pick a folder and file type, preview header details of
' a selected file, and then load that file into the shared Configuration data and onto the map in
' frmMain. SelectFile keeps the file list in step with DirList and the chosen type's extension,
' and rebuilds LoadFileFullName, which every later step reads. Selecting a file calls
' LoadFileInfo, which reads only header lines into Configuration fields for the text boxes.
' LoadButton calls LoadPlot, which dispatches on the type's Driver number to parse the whole file
' into Configuration.TrackData or WptData, or to place icons and save them as POIs; GPX goes
' through LoadGPX. After loading, LoadButton clears the "Plots" layer and draws the parsed points
' with a display routine chosen by the same driver number.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FileLoad
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Folder the file list shows. FileLoad_Load sets it first, but SelectFile replaces it with
    ''' DirList.Path on every call, including the one at the end of FileLoad_Load.
    ''' </summary>
    Private LoadFilePath As String
    Private LoadFileName As String
    Private LoadFileDrive As String
    ''' <summary>
    ''' Full path of the selected file, built by SelectFile. Both File1_SelectedIndexChanged and
    ''' LoadButton_Click check it with FileExists before reading.
    ''' </summary>
    Private LoadFileFullName As String
    Private FileIsOK As Boolean
    Private FileDataType As Short
    ''' <summary>
    ''' Set from ImportAsPOIs in ImportAsPOIs_CheckStateChanged. LoadButton_Click reads it for
    ''' driver 3 to decide whether to offer converting waypoints to POIs.
    ''' </summary>
    Private LoadAsPOI As Boolean
    ''' <summary>
    ''' Number of valid GPX waypoints placed by LoadGPX. It is also each waypoint's sequence number
    ''' for SavePOI. LoadPlot resets it to zero.
    ''' </summary>
    Private LoadedWayPoints As Integer
    ''' <summary>
    ''' Number of track points loaded by the latest LoadPlot. LoadGPX uses it as the 1-based
    ''' TrackData index, and LoadButton_Click uses it as the plot count for GPX.
    ''' </summary>
    Private LoadedTrackPoints As Integer
    ''' <summary>
    ''' The form is hidden, not closed, so the chosen folder, type and import options are still
    ''' there the next time it is shown.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Hide()
        frmMain.Activate()

    End Sub

    Private Sub DirList_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DirList.Change
        SelectFile()

    End Sub

    Private Sub File1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles File1.SelectedIndexChanged

        'DATA FILE TYPES WITH GPS DATA (TRACKLOGGS AND WAYPOINTS) 

        SelectFile()


        ' FileTypeCombo items were added in table order 0 to 5, so the combo index addresses
        ' Configuration.FileType directly. The Driver value, not the index, chooses the parser.
        Dim DriverType As Short = Configuration.FileType(FileTypeCombo.SelectedIndex).Driver
        ' The trailing-backslash test skips a path that names only a folder. For example, with no
        ' file selected, SelectFile builds "C:\data\" from folder "C:\data" and an empty name.
        If FileExists(LoadFileFullName) = True And VB.Right(LoadFileFullName, 1) <> "\" Then

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            LoadFileInfo(LoadFileFullName, DriverType)
            FileTypeText.Text = Configuration.FileFormatDescription
            DatumText.Text = Configuration.DataDatum
            ' LoadFileInfo resets FileEntries to zero and reads no data lines, so this shows zero
            ' at preview time. Str adds a leading space for non-negative numbers.
            NumOfEntries.Text = Str(Configuration.FileEntries)
            FileDescriptionText.Text = Configuration.FileDescription
            Me.Cursor = System.Windows.Forms.Cursors.Default


        End If


    End Sub
    Private Sub File1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles File1.DoubleClick
        ' A double-click goes through the Load button, so the course-name check in
        ' LoadButton_Click applies here too.
        LoadButton.PerformClick()

    End Sub


    ''' <summary>
    ''' Parses the whole file according to TrackType, which is the file type's Driver number. It
    ''' fills the shared Configuration fields that LoadButton_Click shows and plots. A missing file
    ''' returns with all counts at zero. Any exception not caught inside a case ends at the outer
    ''' Catch, keeping the entries counted so far.
    ''' </summary>
    Sub LoadPlot(ByRef DataFile As String, ByRef TrackType As Short)
        Dim Datain(20) As String
        Dim Pos1 As New GpsToolsNET.Position
        Dim OK As Boolean
        Dim strData As String
        Dim i As Short
        Dim ErrorStatus As Short
        Dim Hemisphere As Short
        Dim tempLat As Double
        Dim tempLon As Double
        Dim PointNum As Integer
        Dim NewPin As GpsViewNET.Icon

        Dim Temp5 As String
        Dim NEWID As Integer
        Dim myLayer As String

        ' File number 10 is used by every parser here. Closing it first keeps a file left open by
        ' an earlier call from making FileOpen fail.
        FileClose(10)

        OK = True

        ' Reset before the existence check, so a missing file leaves the caller showing empty
        ' results instead of the previous file's.
        Configuration.FileDescription = ""

        Configuration.FileLoadStatus = False
        Configuration.FileEntries = 0
        LoadedTrackPoints = 0
        LoadedWayPoints = 0

        If FileExists(DataFile) = False Then
            Exit Sub
        End If
        Try


            Select Case TrackType



                Case 1 'tBTN file
                    FileOpen(10, DataFile, OpenMode.Input)
                    i = 1
                    ' Reads up to six header lines into Datain(1..6). If the file ends during the
                    ' header, OK becomes False, and that also stops the data loop. So a file of
                    ' six lines or fewer yields no entries.
                    Do While Not EOF(10) And OK = True And i <= 6
                        Datain(i) = VB.LineInput(10)
                        If EOF(10) Then OK = False
                        i = i + 1
                    Loop

                    Configuration.FileEntries = 0
                    ' Entries are stored from index 1 and capped at 8000. The counter is raised
                    ' before the fields are read, and the Catch lowers it again, so a bad line
                    ' reuses the same slot.
                    Do While Not EOF(10) And OK = True And Configuration.FileEntries < 8000
                        strData = VB.LineInput(10)
                        Try
                            Configuration.FileEntries = Configuration.FileEntries + 1
                            Configuration.TrackData(Configuration.FileEntries).Lat = GetCSWord(strData, 1)
                            Configuration.TrackData(Configuration.FileEntries).Lon = GetCSWord(strData, 2)
                            ' Fields 6 and 7 are joined with a space. For example, "2005-01-02"
                            ' and "10:11:12" become "2005-01-02 10:11:12".
                            Configuration.TrackData(Configuration.FileEntries).Time = GetCSWord(strData, 6) & " " & GetCSWord(strData, 7)
                            Configuration.TrackData(Configuration.FileEntries).Altitude = GetCSWord(strData, 3)
                        Catch ex As Exception
                            ' A line whose values can't be read is passed over and takes no entry.
                            Configuration.FileEntries = Configuration.FileEntries - 1
                        End Try
                    Loop

                    Configuration.FileDescription = GetCSWord(Datain(5), 4)
                    Configuration.FileFormatDescription = Datain(1)
                    Configuration.DataDatum = Datain(2)
                    Configuration.FileExpectedEntries = CInt(Val(Datain(6)))
                    FileClose(10)
                    Configuration.UpdateMap = True
                    LoadedTrackPoints = Configuration.FileEntries

                Case 3 'Delimited file
                    FileOpen(10, DataFile, OpenMode.Input)
                    i = 1
                    Configuration.FileEntries = 0
                    ' Reads at most 1000 lines. The counter is raised before any field is parsed,
                    ' so a line whose fields fail to convert still takes a slot.
                    Do While Not EOF(10) And OK = True And Configuration.FileEntries < 1000
                        Try
                            strData = VB.LineInput(10)
                            Configuration.FileEntries = Configuration.FileEntries + 1
                            If Configuration.FileEntries >= 8000 Then Configuration.FileEntries = 0
                            ' switch lat sign based on which direction prefix 
                            ' convert coordinate format too 
                            ' don’t think the datum can be redefined (map is always WGS84) 
                            ' 0 LONG "136.53816666666667" prefix W 
                            ' 1 LAT "35.00616666666667" prefix N 
                            ' 2 DATUM "WGS84" 
                            ' 3 GPSTIME "12/16/03 09:20" 
                            '4 ALT 3.54 not used 
                            '5 PITCH cNULL not used 
                            '6 HEAD cNULL not used 
                            '7 SPEED cNULL name 

                            If UCase(GetCSWord(strData, 3)) = "N" Then
                                ' With Option Compare Text, a field-3 value of "N" in any case
                                ' gives a positive latitude. Any other value, including an empty
                                ' field, gives a negative one.
                                Hemisphere = 1
                            Else
                                Hemisphere = -1
                            End If
                            ' Math.Abs drops whatever sign DegMintoDecDeg returns, so only the
                            ' hemisphere letter decides the sign. For example, "S" after the value
                            ' makes it negative.
                            Configuration.WptData(Configuration.FileEntries).Lat = Math.Abs(DegMintoDecDeg(Val(GetCSWord(strData, 2)))) * Hemisphere

                            If UCase(GetCSWord(strData, 5)) = "E" Then
                                Hemisphere = 1
                            Else
                                Hemisphere = -1
                            End If
                            Configuration.WptData(Configuration.FileEntries).Lon = Math.Abs(DegMintoDecDeg(Val(GetCSWord(strData, 4)))) * Hemisphere

                            ' The eighth comma field becomes the waypoint's tag name.
                            Configuration.WptData(Configuration.FileEntries).Tagname = GetCSWord(strData, 8)

                        Catch ex As Exception

                        End Try
                    Loop


                    Configuration.FileDescription = ""
                    Configuration.FileFormatDescription = Configuration.FileType(3).Description
                    Configuration.DataDatum = ""
                    ' This format has no header with a count, so the expected count is set to the
                    ' number of lines read.
                    Configuration.FileExpectedEntries = Configuration.FileEntries
                    FileClose(10)
                    Configuration.UpdateMap = True
                    LoadedTrackPoints = Configuration.FileEntries


                Case 4 'Comma Delimited 
                    FileOpen(10, DataFile, OpenMode.Input)
                    Configuration.FileEntries = 0
                    Do While Not EOF(10) And OK = True And Configuration.FileEntries < 8000
                        strData = VB.LineInput(10)
                        ' Only lines starting with "$PRAVE" are stored; other lines are skipped
                        ' without a slot. Option Compare Text makes this match case-insensitive.
                        If VB.Left(strData, 6) = "$PRAVE" Then

                            Configuration.FileEntries = Configuration.FileEntries + 1
                            ' Latitude and longitude come from fields 4 and 5, passed through
                            ' ValidateDegree and then DegMintoDecDeg. A conversion error on any
                            ' line ends the whole load at the outer Catch, so later lines and the
                            ' fields below are not set.
                            Configuration.TrackData(Configuration.FileEntries).Lat = DegMintoDecDeg(ValidateDegree(GetCSWord(strData, 4)))
                            Configuration.TrackData(Configuration.FileEntries).Lon = DegMintoDecDeg(ValidateDegree(GetCSWord(strData, 5)))


                            Configuration.TrackData(Configuration.FileEntries).Time = GetCSInt(strData, 6)
                            Configuration.TrackData(Configuration.FileEntries).Altitude = GetCSInt(strData, 9)
                            ' For non-metric display the altitude is divided by 0.30480061 and
                            ' truncated. For example, 100 becomes 328.
                            If Configuration.Metric = False Then Configuration.TrackData(Configuration.FileEntries).Altitude = Int(Configuration.TrackData(Configuration.FileEntries).Altitude / 0.30480061)

                            ' Field 2 gives the ID, field 13 the RSSI and field 14 the speed.
                            Configuration.TrackData(Configuration.FileEntries).ID = GetCSWord(strData, 2)
                            Configuration.TrackData(Configuration.FileEntries).Speed = Val(GetCSWord(strData, 14))
                            Configuration.TrackData(Configuration.FileEntries).RSSI = Val(GetCSWord(strData, 13))

                            ' Speed is divided by 1.609 and truncated for non-metric display. For
                            ' example, 100 becomes 62.
                            If Configuration.Metric = False Then Configuration.TrackData(Configuration.FileEntries).Speed = Int(Configuration.TrackData(Configuration.FileEntries).Speed / 1.609)


                        End If

                    Loop

                    Configuration.FileDescription = ""
                    Configuration.FileFormatDescription = Configuration.FileType(4).Description
                    Configuration.DataDatum = ""
                    Configuration.FileExpectedEntries = Configuration.FileEntries
                    FileClose(10)
                    Configuration.UpdateMap = True
                    LoadedTrackPoints = Configuration.FileEntries


                Case 5 'GPX file


                    LoadGPX(DataFile)
                    ' The fences table is written once, after LoadGPX has saved every point.
                    If ImportAsPOIs.Checked Or ImportAsCourse.Checked Then SaveFencesTable()

                Case 2 'INTERMAP

                    FileOpen(10, DataFile, OpenMode.Input)
                    i = 1
                    ' Reads a four-line header here. The same EOF rule applies, so a file of four
                    ' lines or fewer places no icons.
                    Do While Not EOF(10) And OK = True And i <= 4
                        Datain(i) = VB.LineInput(10)
                        If EOF(10) Then OK = False
                        i = i + 1
                    Loop

                    Configuration.FileDescription = GetCSWord(Datain(1), 1)
                    Configuration.FileFormatDescription = Datain(1)
                    Configuration.DataDatum = Datain(2)
                    Configuration.FileEntries = 0


                    ' The counter is raised before the Try, so a line that fails to parse still
                    ' counts toward the 8000 cap and FileEntries. LoadedTrackPoints stays zero for
                    ' this driver.
                    Do While Not EOF(10) And OK = True And Configuration.FileEntries < 8000
                        strData = VB.LineInput(10)
                        Configuration.FileEntries = Configuration.FileEntries + 1
                        Try
                            NewPin = frmMain.Map1.NewIcon(CStr(WayPointIconList.SelectedItem))
                            PointNum = GetCSInt(strData, 1)
                            Temp5 = GetCSWord(strData, 2)
                            tempLat = Convert.ToDouble(GetCSWord(strData, 3))
                            tempLon = Convert.ToDouble(GetCSWord(strData, 4))
                            ' Points saved as POIs or a course go on the "Points" layer; otherwise
                            ' they go on "Graphics" as display-only icons.
                            If ImportAsPOIs.Checked Or ImportAsCourse.Checked Then
                                myLayer = "Points"
                            Else
                                myLayer = "Graphics"
                            End If
                            NEWID = PutNewIconOn(myLayer, tempLat, tempLon, Temp5, CStr(WayPointIconList.SelectedItem), 0, Configuration.ObjForeColor)

                            If ImportAsPOIs.Checked Or ImportAsCourse.Checked Then
                                ' The number from field 1 is kept as the point's sequence number,
                                ' and the course description is stored with every point.
                                SavePOI(NEWID, Temp5, CStr(WayPointIconList.SelectedItem), tempLat, tempLon, myLayer, CourseDescription.Text, PointNum)
                            End If
                        Catch ex As Exception

                        End Try
                    Loop
                    If ImportAsPOIs.Checked Or ImportAsCourse.Checked Then SaveFencesTable()
                    Configuration.UpdateMap = True

                Case Else
                    ' The dialog result is stored but not used. The shared counters stay at the
                    ' zeros set above.
                    ErrorStatus = MsgBox("Unsupported file type.", MsgBoxStyle.Information)

            End Select

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Loads the GPX document and walks its nodes in document order. A wpt or trkpt start tag
    ''' stores its coordinates in Lat and Lon, and the matching end tag commits the point. The most
    ''' recent name and time seen before that end tag are attached to it. Any exception ends the
    ''' walk silently, keeping the points placed so far.
    ''' </summary>
    Sub LoadGPX(ByRef DataFile As String)

        Try
            Dim wpor As New Xml.XmlDocument

            ' With no resolver, the document loader does not fetch external resources such as a
            ' referenced DTD.
            wpor.XmlResolver = Nothing
            wpor.Load(DataFile)


            Dim objRdr As New Xml.XmlNodeReader(wpor)

            Dim GPXVersion As String = ""
            Dim CreatorTag As String = ""
            Dim Lat As Double
            Dim Lon As Double

            Dim NEWID As Integer
            Dim myLayer As String
            Dim PointNum As Integer
            ' Each track point takes the latest parsed time. MapDate is then reset to Now, so a
            ' point with no time of its own gets the load time.
            Dim MapDate As Date = Now
            Dim NodeTest As Xml.XmlNodeType
            Dim TrackDataName As String
            Dim MaxLevel As Integer = 0
            Dim WayPointCount As Integer = 0
            Dim WayPointLevel As Integer = 0
            Dim TrackPointLevel As Integer = 0
            Dim TrackPointCount As Integer = 0
            ' Counts every node read. It drives the progress display and becomes
            ' FileExpectedEntries.
            Dim LI As Integer = 0
            Dim LC As Integer = 0
            Dim MapName As String
            Dim MapAttributes As Integer


            Configuration.FileEntries = 0
            NumOfEntries.Text = "0"


            MapName = ""

            Me.Refresh()

            While (objRdr.Read)


                NodeTest = objRdr.NodeType

                'Get the appropriate title level
                LI = LI + 1

                Select Case NodeTest
                    Case Xml.XmlNodeType.Whitespace

                    Case Xml.XmlNodeType.XmlDeclaration
                        MaxLevel = MaxLevel + 1

                    Case Xml.XmlNodeType.Text

                        TrackDataName = objRdr.Value
                        TrackPointCount = TrackPointCount + 1

                    Case Xml.XmlNodeType.Comment

                        TrackDataName = objRdr.Name.ToString
                        WayPointCount = WayPointCount + 1

                    Case Xml.XmlNodeType.Attribute

                        TrackDataName = objRdr.Name.ToString
                        WayPointLevel = WayPointLevel + 1

                    Case Xml.XmlNodeType.Element

                        Select Case objRdr.Name

                            Case "gpx"
                                Try
                                    ' CreatorTag receives the version attribute and GPXVersion the
                                    ' creator. This matches their order in the description built
                                    ' at the end. For example, version "1.1" and creator "X" give
                                    ' "ver:1.1 created with X".
                                    CreatorTag = objRdr.GetAttribute("version")
                                    GPXVersion = objRdr.GetAttribute("creator")

                                    TrackPointLevel = TrackPointLevel + 1
                                Catch ex As Exception

                                End Try


                            Case "time"
                                Try
                                    ' ReadString returns the element's text. Text that
                                    ' Convert.ToDateTime cannot parse in the current culture falls
                                    ' back to Now.
                                    TrackDataName = objRdr.ReadString
                                    'C:  03/08/05 21:01:20
                                    'G:	20051131-052604
                                    'G:	2005-11-20T08:14:18Z
                                    MapDate = Convert.ToDateTime(TrackDataName)

                                Catch ex As Exception
                                    MapDate = Now
                                End Try


                            Case "name"
                                Try
                                    ' Every name element overwrites MapName, including names of
                                    ' the file or a track. So a waypoint without its own name is
                                    ' labelled with the last name read before its end tag.
                                    MapName = objRdr.ReadString

                                Catch ex As Exception

                                    MapName = "?"
                                End Try

                            Case "wpt"
                                Try
                                    ' Val reads the leading number with "." as the decimal mark,
                                    ' whatever the culture. Text without a number gives 0, and the
                                    ' end tag then leaves the decision to ValidLatLon.
                                    Lat = CDbl(Val(objRdr.GetAttribute("lat")))

                                    Lon = CDbl(Val(objRdr.GetAttribute("lon")))



                                Catch ex As Exception

                                    Lat = 0
                                    Lon = 0

                                End Try
                            Case "trkpt"
                                Try
                                    Lat = CDbl(Val(objRdr.GetAttribute("lat")))

                                    Lon = CDbl(Val(objRdr.GetAttribute("lon")))
                                Catch ex As Exception

                                    Lat = 0
                                    Lon = 0
                                End Try

                            Case "bounds"


                        End Select


                    Case Xml.XmlNodeType.EndElement
                        Select Case objRdr.Name

                            Case "gpx"

                            Case "time"

                            Case "name"

                            Case "wpt"
                                If ValidLatLon(Lat, Lon) = True Then
                                    Try
                                        ' The counters are raised before the icon is placed, so a
                                        ' placement failure still uses up a sequence number.
                                        LoadedWayPoints = LoadedWayPoints + 1
                                        Configuration.FileEntries = Configuration.FileEntries + 1
                                        PointNum = LoadedWayPoints
                                        ' The layer rule matches the INTERMAP case in LoadPlot:
                                        ' POI or course imports go on "Points", plain display goes
                                        ' on "Graphics".
                                        If ImportAsPOIs.Checked Or ImportAsCourse.Checked Then
                                            myLayer = "Points"
                                        Else
                                            myLayer = "Graphics"
                                        End If
                                        NEWID = PutNewIconOn(myLayer, CDbl(Lat), CDbl(Lon), MapName, CStr(WayPointIconList.SelectedItem), 0, Configuration.ObjForeColor)

                                        If ImportAsPOIs.Checked Or ImportAsCourse.Checked Then
                                            SavePOI(NEWID, MapName, CStr(WayPointIconList.SelectedItem), Lat, CDbl(Lon), myLayer, CourseDescription.Text, PointNum)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            Case "trkpt"
                                Try
                                    ' Track points from every trkseg and trk are stored one after
                                    ' another from index 1, up to 8000. Points past the cap are
                                    ' dropped without being counted.
                                    If ValidLatLon(Lat, Lon) And LoadedTrackPoints < 8000 Then
                                        Configuration.FileEntries = Configuration.FileEntries + 1
                                        LoadedTrackPoints = LoadedTrackPoints + 1
                                        Configuration.TrackData(LoadedTrackPoints).Lat = Lat
                                        Configuration.TrackData(LoadedTrackPoints).Lon = Lon
                                        Configuration.TrackData(LoadedTrackPoints).Time = MapDate
                                        ' Elevation elements are not read, so every GPX track
                                        ' point has altitude 0.
                                        Configuration.TrackData(LoadedTrackPoints).Altitude = 0

                                        MapDate = Now

                                    End If
                                Catch ex As Exception

                                End Try

                            Case "bounds"


                            Case Else

                                MapAttributes = objRdr.AttributeCount
                        End Select
                    Case Else


                        TrackDataName = objRdr.Value.ToString
                        MapAttributes = objRdr.AttributeCount

                End Select


                ' Test to see how many nodes we have found so far. Because of the amount of data parsed at
                ' once, we don't really want to update the form after every node.  Therefore, we only
                ' update the form every 100 nodes.
                ' In the But if statement below, we look at the remainder after we divide the number of
                ' Nodes we have encountered by 100, if the remainder is 0, then we know that we have found
                ' another 100 nodes.

                If LI Mod 100 = 0 Then
                    ' This shows the number of XML nodes read, not points. For example, after 300
                    ' nodes it reads "300". LoadButton_Click later replaces it with the entry
                    ' count.
                    NumOfEntries.Text = LI.ToString
                    Me.Refresh()
                End If

            End While

            objRdr.Close()

            Configuration.FileFormatDescription = "GPX File"

            Configuration.FileDescription = "GPX file, ver:" & CreatorTag & " created with " & GPXVersion

            ' The node count is stored as the expected count, so it is usually larger than
            ' FileEntries.
            Configuration.FileExpectedEntries = LI
            Configuration.UpdateMap = True

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Fills the Configuration header fields for the preview from the first lines of the file only.
    ''' FileEntries is always left at zero. It uses file number 10, like LoadPlot, and closes it
    ''' after each case that opens it.
    ''' </summary>
    Sub LoadFileInfo(ByRef DataFile As String, ByRef TrackType As Short)
        Dim Datain(20) As String
        Dim Pos1 As New GpsToolsNET.Position
        Dim OK As Boolean

        Dim i As Short
        Dim ErrorStatus As Short

        FileClose(10)

        OK = True

        Configuration.FileDescription = ""

        Configuration.FileLoadStatus = False
        Configuration.FileEntries = 0

        Select Case TrackType


            Case 1 'tBTN file
                FileOpen(10, DataFile, OpenMode.Input)
                i = 1
                Do While Not EOF(10) And OK = True And i <= 6
                    Datain(i) = VB.LineInput(10)
                    If EOF(10) Then OK = False
                    i = i + 1
                Loop

                Configuration.FileEntries = 0


                Configuration.FileDescription = GetCSWord(Datain(5), 4)
                Configuration.FileFormatDescription = Datain(1)
                Configuration.DataDatum = Datain(2)
                Configuration.FileExpectedEntries = CInt(Val(Datain(6)))
                FileClose(10)

            ' The file is only opened and closed. This format has no header to read, so the counts
            ' stay at zero.
            Case 3 'Delimited file
                FileOpen(10, DataFile, OpenMode.Input)
                i = 1

                Configuration.FileEntries = 0

                Configuration.FileDescription = ""
                Configuration.FileFormatDescription = Configuration.FileType(3).Description
                Configuration.DataDatum = ""
                Configuration.FileExpectedEntries = Configuration.FileEntries
                FileClose(10)

            Case 4 'Scanner Comma Delimited file
                FileOpen(10, DataFile, OpenMode.Input)
                i = 1
                Configuration.FileEntries = 0
                ' Takes the format description from FileType(3).
                Configuration.FileDescription = "$PRAVE Capture File"
                Configuration.FileFormatDescription = Configuration.FileType(3).Description
                Configuration.DataDatum = ""
                Configuration.FileExpectedEntries = Configuration.FileEntries
                FileClose(10)

            Case 2 ' GPSTOOLS

                FileOpen(10, DataFile, OpenMode.Input)
                i = 1
                Do While Not EOF(10) And OK = True And i <= 6
                    Datain(i) = VB.LineInput(10)
                    If EOF(10) Then OK = False
                    i = i + 1
                Loop

                Configuration.FileEntries = 0
                Configuration.FileDescription = GetCSWord(Datain(5), 4)
                Configuration.FileFormatDescription = Datain(1)
                Configuration.DataDatum = Datain(2)
                Configuration.FileExpectedEntries = CInt(Val(Datain(6)))
                FileClose(10)

            ' No preview is read for GPX. FileFormatDescription and DataDatum keep whatever the
            ' previous file set, since only the description and counts are reset above.
            Case 5 'GPX file

            Case Else
                ErrorStatus = MsgBox("Unsupported file type.", MsgBoxStyle.Information)

        End Select

    End Sub

    Private Sub FileTypeCombo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileTypeCombo.TextChanged
        ' Re-running SelectFile makes the file list's pattern follow the newly chosen type.
        SelectFile()
        Me.Refresh()

    End Sub

    Private Sub FileTypeCombo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileTypeCombo.SelectedIndexChanged
        SelectFile()
        ' Keyed on the combo index. The icon list and import options are enabled only for indexes
        ' 2 and 5, whose loaders place icons and can save POIs.
        Select Case FileTypeCombo.SelectedIndex
            Case 3

                WayPointIconList.Enabled = False
                ImportOptionsBox.Enabled = False
            Case 4
                WayPointIconList.Enabled = False
                ImportOptionsBox.Enabled = False

            Case 2
                WayPointIconList.Enabled = True
                ImportOptionsBox.Enabled = True

            Case 5
                WayPointIconList.Enabled = True
                ImportOptionsBox.Enabled = True
            Case Else
                WayPointIconList.Enabled = False
                ImportOptionsBox.Enabled = False

        End Select
        Me.Refresh()


    End Sub

    ''' <summary>
    ''' Runs every time the form gains focus. It rebuilds the icon list from frmMain's map library
    ''' and re-applies which controls are enabled.
    ''' </summary>
    Private Sub FileLoad_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        FileTypeText.Text = ""

        Try

            Dim myMap As GpsViewNET.MapLib = frmMain.Map1.MapLib
            Dim X As Integer
            Dim myIcon As GpsViewNET.IconData
            Dim myPoint As GpsViewNET.Point

            WayPointIconList.Items.Clear()
            ' The map library's icon entries are indexed from 1 to IconDataCount here.
            For X = 1 To myMap.IconDataCount
                myIcon = myMap.GetIconDataByIndex(X)
                WayPointIconList.Items.Add(myIcon.Name)

                myPoint = myIcon.Size


            Next X

            WayPointIconList.SelectedIndex = 0
            ' Setting Sorted after adding items reorders them. FindString then picks the first
            ' entry whose name starts with "Waypoint", ignoring case, or falls back to the first
            ' entry. An empty list makes the SelectedIndex assignment throw; the Catch absorbs
            ' that, and the code below still runs.
            WayPointIconList.Sorted = True
            WayPointIconList.Enabled = ImportAsPOIs.Checked
            X = WayPointIconList.FindString("Waypoint")
            If X < 0 Then
                WayPointIconList.SelectedIndex = 0
            Else
                WayPointIconList.SelectedIndex = X
            End If
        Catch ex As Exception

        End Try
        ' Overrides the Enabled value set from ImportAsPOIs above, using the same combo-index rule
        ' as FileTypeCombo_SelectedIndexChanged.
        Select Case FileTypeCombo.SelectedIndex
            Case 2
                WayPointIconList.Enabled = True
            Case 5
                WayPointIconList.Enabled = True
            Case Else
                WayPointIconList.Enabled = False

        End Select

        RaceCaptionText.Enabled = ImportAsCourse.Checked
        CourseDescription.Enabled = ImportAsCourse.Checked


    End Sub

    Private Sub FileLoad_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        'configure file type combo box
        FileTypeCombo.Items.Add(Configuration.FileType(0).Description)
        ' The items are added in FileType table order, so combo index N always means FileType(N).
        FileTypeCombo.Items.Add(Configuration.FileType(1).Description)
        FileTypeCombo.Items.Add(Configuration.FileType(2).Description)
        FileTypeCombo.Items.Add(Configuration.FileType(3).Description)
        FileTypeCombo.Items.Add(Configuration.FileType(4).Description)
        FileTypeCombo.Items.Add(Configuration.FileType(5).Description)
        FileTypeCombo.SelectedIndex = 1
        FileDataType = Configuration.FileType(FileTypeCombo.SelectedIndex).Driver

        ' An application folder ending in "\" is used as it is; any other gets "\data\" appended.
        ' For example, "C:\Prog" becomes "C:\Prog\data\".
        If VB.Right(My.Application.Info.DirectoryPath, 1) = "\" Then
            LoadFilePath = My.Application.Info.DirectoryPath
        Else
            LoadFilePath = My.Application.Info.DirectoryPath & "\data\"
        End If

        ' The SelectFile call at the end copies DirList.Path into LoadFilePath and File1.Path. So
        ' the file list ends up in UserAppDataDir, not the folder set just above.
        DirList.Path = Configuration.UserAppDataDir
        DirList.Enabled = True
        DatumText.Text = ""
        NumOfEntries.Text = ""
        File1.Path = LoadFilePath
        FileIsOK = False
        ImportAsPOIs.Checked = False
        CourseDescription.Text = "Course Name"
        RaceCaptionText.Enabled = ImportAsCourse.Checked
        CourseDescription.Enabled = ImportAsCourse.Checked
        SelectFile()


    End Sub

    ''' <summary>
    ''' Points the file list at DirList's folder and applies the chosen type's extension filter. It
    ''' then rebuilds LoadFileFullName from the folder and the selected name. It returns the
    ''' selected file name, or an empty string if any step throws.
    ''' </summary>
    Public Function SelectFile() As String
        Dim SelIndex As Short
        Dim NewPattern As String
        Dim Temp1 As String
        Try

            SelIndex = File1.SelectedIndex
            LoadFilePath = DirList.Path

            Me.Refresh()
            If File1.Path <> LoadFilePath Then

                File1.Path = LoadFilePath

            End If

            If FileTypeCombo.SelectedIndex >= 0 Then
                ' For example, an Extension of ".gpx" gives the pattern "*.gpx". With no type
                ' selected, every file is listed.
                NewPattern = "*" & Configuration.FileType(FileTypeCombo.SelectedIndex).Extension
            Else
                NewPattern = "*.*"
            End If

            ' Pattern is assigned only when it differs, so an unchanged pattern does not reload
            ' the list.
            If NewPattern <> File1.Pattern Then
                File1.Pattern = NewPattern
            End If


            Temp1 = File1.FileName
            LoadFileName = File1.FileName
            ' A separator is added only when the folder lacks one. For example, "C:\data" with
            ' "a.gpx" gives "C:\data\a.gpx", and "C:\" gives "C:\a.gpx".
            If VB.Right(LoadFilePath, 1) <> "\" Then
                LoadFileFullName = LoadFileDrive & LoadFilePath & "\" & LoadFileName

            Else
                LoadFileFullName = LoadFileDrive & LoadFilePath & LoadFileName
            End If
            Me.Refresh()
        Catch ex As Exception
            Temp1 = ""
        End Try

        Return Temp1
    End Function

    Private Sub ImportAsPOIs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


        LoadAsPOI = IsAone(ImportAsPOIs.Checked)
    End Sub

    Private Sub LoadButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadButton.Click
        Dim DriverSelIndex As Short
        Dim MessageBoxResponse As Short
        ' A course name is required only while the course option is both checked and enabled. The
        ' test is length only, so a name of spaces passes.
        If ImportAsCourse.Checked And ImportAsCourse.Enabled = True Then
            If CourseDescription.Text.Length = 0 Then
                MsgBox("Enter a name for this route beofre loading.")
                Exit Sub
            End If
        End If

        DriverSelIndex = Configuration.FileType(FileTypeCombo.SelectedIndex).Driver
        If FileExists(LoadFileFullName) = True Then

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            LoadPlot(LoadFileFullName, DriverSelIndex)
            FileTypeText.Text = Configuration.FileFormatDescription
            DatumText.Text = Configuration.DataDatum
            ' The count includes every stored entry. For GPX that means waypoints and track points
            ' together.
            NumOfEntries.Text = "Entries: " & Str(Configuration.FileEntries)
            FileDescriptionText.Text = Configuration.FileDescription

            ' The draw colour is set before the display calls below, which draw the points.
            Configuration.CurrentDrawColor = Configuration.PLOT_DOT_COLOR

            ' For GPX, FileEntries counts waypoints and track points together; only the track
            ' points (LoadedTrackPoints) are plotted.
            If Configuration.FileEntries > 0 Then
                Dim X As Integer
                Dim myLayer As String = "Plots"
                ' The "Plots" layer is cleared before drawing. Driver 2 has no case below, so for
                ' it this clears the layer and its points appear only as the icons LoadPlot
                ' placed.
                ClearLayer(myLayer)
                Select Case DriverSelIndex

                    Case 1 ' Tracks
                        X = 1
                        DiplayPlotData(X, Configuration.FileEntries)
                    Case 3 ' Waypoints
                        X = 1
                        DiplayWaypointData(X, Configuration.FileEntries)
                        If LoadAsPOI = True Then
                            MessageBoxResponse = MsgBox("Are you sure you wish to load " & Str(Configuration.FileEntries) & " waypoints as POIs into your system?", MsgBoxStyle.OkCancel)
                            ' A result of 1 is the OK button. Then the waypoints are converted,
                            ' the fences table is written, and the fences are reloaded, in that
                            ' order.
                            If MessageBoxResponse = 1 Then
                                X = 1
                                ConvertWaypointsToPOIs(X, Configuration.FileEntries)
                                SaveFencesTable()
                                Load_fences()
                            End If
                        End If


                    Case 0
                        X = 1
                        DiplayWaypointData(X, Configuration.FileEntries)

                    Case 4
                        X = 1
                        DiplayPlotData(X, Configuration.FileEntries)

                    Case 5 ' GPX file

                        X = 1
                        ' Only track points are plotted, from index 1 to LoadedTrackPoints.
                        ' Waypoints were already placed as icons by LoadGPX.
                        DiplayPlotData(X, LoadedTrackPoints)

                End Select

            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' The button on frmMain follows Configuration.PlotDataShown as it stands after the
            ' display calls above.
            If Configuration.PlotDataShown Then
                frmMain.MagicButton2.Enabled = True
                frmMain.MagicButton2.Visible = True

            Else
                frmMain.MagicButton2.Enabled = False
                frmMain.MagicButton2.Visible = False

            End If

        End If


    End Sub

    Private Sub Frame1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.Enter

    End Sub

    Private Sub ImportAsPOIs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RaceCaptionText.Enabled = ImportAsCourse.Checked
        CourseDescription.Enabled = ImportAsCourse.Checked
    End Sub

    Private Sub ImportAsCourse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportAsCourse.CheckedChanged
        RaceCaptionText.Enabled = ImportAsCourse.Checked
        CourseDescription.Enabled = ImportAsCourse.Checked

    End Sub

    ''' <summary>
    ''' The course controls depend only on ImportAsCourse. Toggling the POI option re-applies the
    ''' same state without changing it.
    ''' </summary>
    Private Sub ImportAsPOIs_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportAsPOIs.CheckedChanged
        RaceCaptionText.Enabled = ImportAsCourse.Checked
        CourseDescription.Enabled = ImportAsCourse.Checked

    End Sub
End Class
