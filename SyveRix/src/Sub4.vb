' Keeps routes in two tables: dtRouteData holds one row per waypoint (route name, NodeID,
' position, colour, icon), and dtRouteList holds one summary row per route, keyed on RouteName,
' with the ids of the map shapes drawn for it. Each drawn route is two map shapes: a line shape
' whose nodes use the route icon (ShapeID) and a black, zero-width shape whose nodes carry text
' labels (CaptionID). Drawing, erasing and deleting keep those two ids in step with the map, and
' most map changes end by setting UpdateMap. UpdateRouteList or AddRouteToList must create
' dtRouteList before the lookup and drawing routines use it. Option Compare Text makes every =
' comparison between strings in this module ignore case.
Option Compare Text

Imports System.IO
Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data
Imports SyveRix.MapRoutines

Module Sub4

    ''' <summary>
    ''' Scans dtRouteList in row order, skipping deleted rows, and returns the RouteName of the
    ''' first row whose ShapeID matches. A row whose comparison throws is skipped. If dtRouteList
    ''' itself fails, the outer Catch ends the search.
    ''' </summary>
    Public Function FindRouteID(ByVal ShapeID As Integer) As String

        'Returns name of a shape with the given ID (or nothing if not found)

        Dim DR As DataRow
        Dim i As Integer
        Dim Bshow As Boolean

        ' A null string is the "not found" result, also returned after any swallowed error.
        FindRouteID = vbNullString

        Try
            For Each DR In dtRouteList.Rows
                Try
                    If Not DR.RowState = DataRowState.Deleted Then
                        Bshow = (DR("ShapeID") = ShapeID)
                        If Bshow Then
                            FindRouteID = DR("RouteName")
                            Exit For
                        End If
                    End If
                Catch ex As Exception
                    Dim a1 = ex
                End Try
            Next
        Catch ex As Exception
            Dim a1 = ex
        End Try

    End Function

    ''' <summary>
    ''' Finds the list row by ShapeID through FindRoute. It removes the route's map shapes and
    ''' deletes every waypoint row with the same name. Only then does it delete the list row and
    ''' call SaveRouteTable. If no row has this ShapeID, nothing is touched.
    ''' </summary>
    Public Function DeleteRoute(ByVal RouteID As Integer) As Boolean

        'Removes a route from the Map1, and the route data from dtRouteData.
        '===================================================================

        Dim DR As DataRow = FindRoute(RouteID)
        Dim RouteName As String
        Dim n, i As Integer

        If Not DR Is Nothing Then

            'Remove data from dtRouteData
            RouteName = DR("RouteName")
            ' Must run while the list row still holds ShapeID and CaptionID, because EraseARoute
            ' reads them from that row.
            EraseARoute(RouteName)

            Try
                ' Walks from the end because Delete on a row added since the last AcceptChanges
                ' removes it from Rows at once, shifting the indexes of later rows.
                For i = dtRouteData.Rows.Count - 1 To 0 Step -1
                    Try
                        ' Reading a field of a row already marked Deleted throws, so those rows
                        ' are passed over.
                        If Not dtRouteData.Rows(i).RowState = DataRowState.Deleted Then

                            If Not IsDBNull(dtRouteData.Rows(i)("RouteName")) Then
                                ' Both sides are upper-cased, so "Harbour" and "HARBOUR" name the
                                ' same route here.
                                If dtRouteData.Rows(i)("RouteName").ToString.ToUpperInvariant = RouteName.ToUpperInvariant Then
                                    'remove node
                                    dtRouteData.Rows(i).Delete()
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        Dim aaa = ex
                    End Try
                Next
            Catch ex As Exception
                Dim a = ex

            End Try


            'remove the route from the list
            Try
                ' SaveRouteTable runs only if the deletion did not throw.
                DR.Delete()
                SaveRouteTable()
            Catch ex As Exception
                Dim a = ex
            End Try


        End If
    End Function

    ''' <summary>
    ''' Writes one route as a GPX 1.0 file by hand. The file holds the XML declaration and a gpx
    ''' root with namespace and schema attributes, then a UTC time element. After that comes one wpt
    ''' element for each live dtRouteData row of the route, in table order. The writer is closed in
    ''' Finally even if writing fails.
    ''' </summary>
    Public Sub WriteGPXroute(ByVal RouteName As String, ByVal SaveFileName As String)

        Const Gpx_Version = 4
        Const MyGPXversion = 62
        Dim DR, orow As DataRow
        Dim orw As DataView
        Dim OutString As String
        Dim OutPut As StreamWriter
        Dim CaptionName As String
        Dim OutDataTable As New DataTable

        ' Rows.Find searches on the RouteName primary key of dtRouteList.
        orow = dtRouteList.Rows.Find(RouteName)

        If Not orow Is Nothing Then
            orw = New DataView
            orw.Table = dtRouteData
            orw.Sort = "TableIndex ASC"
            ' Single quotes are doubled so a name such as Bob's Bay becomes 'Bob''s Bay' inside
            ' the filter expression.
            orw.RowFilter = "RouteName = '" & Replace(RouteName, "'", "''") & "'"
            OutDataTable = orw.ToTable
        End If

        ' Created outside the Try, so a bad path throws to the caller before Finally is reached.
        ' The StreamWriter overwrites any existing file and writes UTF-8, which matches the
        ' declared encoding.
        OutPut = New StreamWriter(SaveFileName)
        Try


            OutPut.Write("<?xml version=")
            WriteQuoted("1.0", OutPut)
            OutPut.Write(" encoding=")
            WriteQuoted("UTF-8", OutPut)
            OutPut.Write(" standalone=")
            WriteQuoted("yes", OutPut)
            OutPut.WriteLine("?>", OutPut)

            OutPut.WriteLine("<gpx")
            OutPut.Write(" version=")
            WriteQuoted("1.0", OutPut)
            OutPut.WriteLine("")

            OutPut.Write(" creator=")
            WriteQuoted("GaldaVik PC - http://www.tracker.example Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor, OutPut)
            OutPut.WriteLine("")


            OutPut.Write(" xmlns:xsi=")
            WriteQuoted("http://www.w3.org/2001/XMLSchema-instance", OutPut)
            OutPut.WriteLine("")

            OutPut.Write(" xmlns=")
            WriteQuoted("http://www.topografix.com/GPX/1/0", OutPut)
            OutPut.WriteLine("")

            OutPut.Write(" xsi:schemaLocation=")
            WriteQuoted("http://www.topografix.com/GPX/1/0 http://www.topografix.com/GPX/1/0/gpx.xsd", OutPut)

            OutPut.WriteLine(">")

            'Time (added Version 3)
            OutPut.Write("<time>")
            Dim NowTime = System.DateTime.UtcNow
            ' The literal Z is correct only because NowTime is UTC, and HH gives a 24-hour,
            ' two-digit hour.
            OutString = System.Xml.XmlConvert.ToString(NowTime, "yyyy-MM-ddTHH:mm:ssZ")
            OutPut.Write(OutString)
            OutPut.WriteLine("</time>")

            'The way points
            Dim dr1 As DataRow
            For Each dr1 In dtRouteData.Rows
                Try
                    If Not dr1.RowState = DataRowState.Deleted Then
                        ' Under Option Compare Text, "north" matches a stored "NORTH". A row whose
                        ' comparison or conversion throws is left out by the Catch.
                        If dr1("RouteName") = RouteName Then
                            'it is in the route (else ignore it)
                            MakeGPXwpt(dr1("NodeName"), dr1("Latitude"), dr1("Longitude"), OutPut)
                        End If
                    End If
                Catch ex As Exception
                    Dim a = ex
                End Try
            Next

            'closing tag    
            OutPut.WriteLine("</gpx>")
        Finally
            If Not OutPut Is Nothing Then
                OutPut.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Writes one wpt element with quoted lat and lon attributes and a name child. The name is
    ''' escaped with SecurityElement.Escape, so "A&amp;B" is written as "A&amp;amp;B" and the XML
    ''' stays well formed.
    ''' </summary>
    Public Sub MakeGPXwpt(ByVal WPTName As String, ByVal Lat As Double, ByVal Lon As Double, ByVal mysw As StreamWriter)
        mysw.Write("<wpt lat=")
        ' N6 gives six decimals with the invariant culture's separators: 51.5 becomes 51.500000
        ' whatever the current culture.
        WriteQuoted(Lat.ToString("N6", System.Globalization.CultureInfo.InvariantCulture), mysw)
        mysw.Write(" lon=")
        ' N6 would insert a group separator at 1000 and above, but longitudes stay within 180, so
        ' -122.4 is written as -122.400000 with no separator.
        WriteQuoted(Lon.ToString("N6", System.Globalization.CultureInfo.InvariantCulture), mysw)
        mysw.WriteLine(">")

        mysw.Write("  <name>")
        mysw.Write(System.Security.SecurityElement.Escape(WPTName))
        mysw.WriteLine("</name>")

        mysw.WriteLine("</wpt>")
    End Sub

    ''' <summary>
    ''' For every live, named route in dtRouteList, it redraws routes marked Displayed through
    ''' DrawARoute and erases any shape still on the map for the others. Each route has its own Try,
    ''' so one bad row does not stop the rest.
    ''' </summary>
    Public Sub DrawAllRoutes()

        Dim DR As DataRow
        Dim RouteIsDrawn As Boolean
        Dim TheID As Integer

        'Draws all routes that are required to be displayed by using dtRouteList
        '=======================================================================

        Try

            If dtRouteList.Rows.Count > 0 Then
                For Each DR In dtRouteList.Rows
                    If Not DR.RowState = DataRowState.Deleted Then
                        If Not IsDBNull(DR("RouteName")) Then

                            Try
                                ' A null Displayed throws here and that route is skipped.
                                If DR("Displayed") = True Then
                                    DrawARoute(DR("RouteName"))
                                Else

                                    ' Nulls become 0 both in the row and for the tests below, so
                                    ' the > 0 comparisons cannot fail on DBNull.
                                    If IsDBNull(DR("CaptionID")) Then DR("CaptionID") = 0
                                    If IsDBNull(DR("ShapeID")) Then DR("ShapeID") = 0

                                    ' EraseARoute zeroes both ids on this same row. So when
                                    ' CaptionID triggers the erase, the ShapeID test below then
                                    ' sees 0 and does not erase a second time.
                                    If DR("CaptionID") > 0 Then
                                        EraseARoute(DR("RouteName"))
                                    End If
                                    If DR("ShapeID") > 0 Then EraseARoute(DR("RouteName"))

                                End If

                            Catch ex As Exception
                                Dim a = ex
                            End Try

                        End If
                    End If

                Next
            End If

        Catch ex As Exception
            Dim aa = ex
        End Try

    End Sub
    ''' <summary>
    ''' Linear search of dtRouteList by name, ignoring case under Option Compare Text, so "north"
    ''' finds "NORTH". Returns Nothing when no row matches. ShapeID is read into an Integer for each
    ''' row before the name test, so a row with a null ShapeID makes the call throw.
    ''' </summary>
    Public Function FindRouteRow(ByVal RouteName As String) As DataRow

        'Returns data row in dtRouteList of route name
        Dim tDR As DataRow
        Dim ID As Integer

        For Each tDR In dtRouteList.Rows
            ID = tDR("ShapeID")
            If tDR("RouteName") = RouteName Then
                Return tDR
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the first list row whose ShapeID equals RouteID, or Nothing. Erased and newly listed
    ''' routes hold ShapeID 0, so a lookup of 0 returns the first such route rather than Nothing.
    ''' </summary>
    Public Function FindRoute(ByRef RouteID As Integer) As DataRow
        'Returns data row in dtRouteList of ShapeID
        '==========================================
        Dim tDR As DataRow
        Dim ID As Integer

        FindRoute = Nothing
        For Each tDR In dtRouteList.Rows
            ID = tDR("ShapeID")
            If tDR("ShapeID") = RouteID Then
                FindRoute = tDR
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Returns the first dtRouteData row matching both NodeID and route name, ignoring case in the
    ''' name. Rows with a null in either key field are passed over by the DbgRow test. When nothing
    ''' matches, the result stays Nothing.
    ''' </summary>
    Public Function FindWayPoint(ByRef RouteName As String, ByRef WptID As Integer) As DataRow

        'Gets the row in dtRouteData that has this route name AND sequence number
        '========================================================================

        Dim tDR, Find As DataRow
        Dim DbgRow As Boolean


        Find = Nothing
        For Each tDR In dtRouteData.Rows
            DbgRow = (Not IsDBNull(tDR("RouteName")) And Not IsDBNull(tDR("NodeID")))
            If DbgRow Then
                If (tDR("NodeID") = WptID) And (tDR("RouteName") = RouteName) Then
                    FindWayPoint = tDR
                    Exit For
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Removes both map shapes of the named route through EraseAshape. Each id is set to 0 in the
    ''' list row before its shape is erased, so a failing erase still leaves the row marked as
    ''' undrawn. UpdateMap is set even when the route is not found or an error was swallowed.
    ''' </summary>
    Public Sub EraseARoute(ByVal RouteName As String)


        'clears the route shape id and caption id from Map1
        '==================================================
        Dim DR As DataRow
        Dim TheShapeID, TheLabelID As Integer

        TheShapeID = 0
        TheLabelID = 0

        Try
            DR = dtRouteList.Rows.Find(RouteName)

            If Not DR Is Nothing Then
                If Not IsDBNull(DR("ShapeID")) Then
                    ' CaptionID is an untyped (string) column, so its stored text such as "5" is
                    ' converted to the Integer 5 here.
                    TheShapeID = DR("ShapeID")
                    DR("ShapeID") = 0
                    EraseAshape(TheShapeID)
                End If
                If Not IsDBNull(DR("CaptionID")) Then
                    TheLabelID = DR("CaptionID")
                    DR("CaptionID") = 0
                    EraseAshape(TheLabelID)
                End If
            End If
        Catch ex As Exception

        End Try
        UpdateMap = True

    End Sub
    ''' <summary>
    ''' Creates a new route from a first point clicked on the map. It rejects a name already used by
    ''' any waypoint row, then adds the first node to dtRouteData, adds a list row through
    ''' AddRouteToList, and builds the line shape and the labelled caption shape. It returns the
    ''' line shape's id, or 0 when the name is empty or taken or the first node could not be
    ''' created. After each create_new_shape call it reads objMapShape, so it depends on that call
    ''' leaving the new shape there.
    ''' </summary>
    Public Function StartDrawingRoute(ByVal RouteColor As Color, ByVal LineWidth As Integer, ByVal IconType As String, ByVal objPos As GpsToolsNET.Position, ByRef RouteName As String) As Integer

        'used when a route is being drawn by clicking on the map
        '=======================================================
        'add a new route (the user has already typed an OK name
        'and the first node has been clicked on (objPos contains the node
        'location)

        Dim dr, FoundRow As DataRow
        Dim dta As New DataTable
        Dim Existflag As Boolean
        Dim Icon As GpsViewNET.Icon
        Dim olabel As GpsViewNET.Label
        Dim otextFont As New GpsViewNET.TextFont
        Dim objShape As GpsViewNET.MapShape
        Dim ShapeID As Integer = 0
        Dim LabelID As Integer
        Dim cRef As Color
        Dim NN As Integer

        'dtRouteData MUST be primary key unique on NodeID, RouteName
        SimpleInput.Text = "Enter Route Name"
        SimpleInput.InputPrompt.Text = "Enter Route Name"
        ' RouteName is ByRef, so a name typed into the dialog, trimmed and upper-cased, is passed
        ' back to the caller.
        If RouteName.Length = 0 Then
            SimpleInput.ShowDialog()
            'this "new" sub is never called by the program  (Possible legacy of cadrg?)
            RouteName = Trim(SimpleInput.InputText.Text.ToUpper)
        End If

        Existflag = False
        If RouteName.Length > 0 Then
            ' A name counts as used as soon as any waypoint row carries it, compared without case.
            For Each dr In dtRouteData.Rows
                If dr("RouteName").ToString.ToUpperInvariant = RouteName.ToUpperInvariant Then
                    Existflag = True
                    Exit For
                End If
            Next
            If Existflag Then
                MsgBox("Error.  Route name " & RouteName & " is already used. Please start again.")

            Else
                dr = dtRouteData.NewRow
                ' Only negative widths become 1, and a width of 0 is kept.
                If LineWidth < 0 Then LineWidth = 1

                dr("RouteName") = RouteName
                dr("LineWidth") = LineWidth
                ' Colours are stored as OLE integers, and DrawARoute turns them back with
                ' ColorTranslator.FromOle.
                dr("Color") = ColorTranslator.ToOle(RouteColor)
                dr("NodeID") = 0
                dr("Layer") = "Routes"
                dr("Displayed") = True
                dr("Shape") = ""
                dr("Icon") = ""
                dr("Description") = ""
                dr("NodeName") = "1"
                Dim objPosn As New GpsToolsNET.Position
                Dim Status As Boolean = True
                'for some reason this next sub (create_new_shape)
                ' means that the first node is drawn in the route color, not the icon
                create_new_shape(RouteColor, LineWidth)
                ' AddRouteToList may copy Color and Icon from dtFences, and the assignments that
                ' follow set them again, so the values passed in here win.
                FoundRow = AddRouteToList(RouteName)
                FoundRow("ShapeID") = objMapShape.ID
                FoundRow("Color") = ColorTranslator.ToOle(RouteColor)
                FoundRow("LineWidth") = LineWidth

                ' An icon name that CanMakeIcon rejects becomes "Default" in the list row, and
                ' through IconType also in the waypoint row.
                If CanMakeIcon(IconType) Then
                    FoundRow("Icon") = IconType
                Else
                    FoundRow("Icon") = "Default"
                    IconType = "Default"
                End If

                Icon = frmMain.Map1.NewIcon(IconType)

                objMapShape.NodeTemplate = Icon
                Try
                    ' The data row takes its NodeID from the new node. The row is added to
                    ' dtRouteData only if every step in this block succeeds, otherwise ShapeID
                    ' stays 0 for the return value.
                    objMapShape.Shape.NewNode(-1)
                    objMapShape.Shape.Position = objPos
                    dr("Latitude") = objPos.Latitude
                    dr("Longitude") = objPos.Longitude
                    dr("NodeID") = objMapShape.Shape.NodeID
                    dr("Icon") = IconType
                    dtRouteData.Rows.Add(dr)
                    ShapeID = objMapShape.ID
                Catch ex As Exception

                End Try

                ' The second shape, black with width 0, carries the labels, and its id becomes the
                ' route's CaptionID.
                create_new_shape(Color.Black, 0)
                FoundRow("CaptionID") = objMapShape.ID
                LabelID = objMapShape.Shape.NodeIndex
                ' The label text is the NodeIndex read before any node is added, not the data
                ' row's NodeName. cRef is never assigned, so CreateAlable receives an empty Color.
                olabel = CreateAlable(LabelID.ToString, cRef)
                objMapShape.Shape.NewNode(-1)
                objMapShape.Shape.Position = objPos
                NN = objMapShape.Shape.NodeID
                objMapShape.SetNodeObject(NN, olabel)

            End If

        End If

        UpdateMap = True

        Return ShapeID

    End Function
    ''' <summary>
    ''' Rebuilds a route's drawing from dtRouteData. It erases the current shapes, then makes a new
    ''' line shape on the Routes layer and a caption shape, each with one node per waypoint in
    ''' TableIndex order. Nodes that fail to add are skipped and the rest are still drawn. If the
    ''' route has no list row, only UpdateMap is set.
    ''' </summary>
    Public Sub DrawARoute(ByVal RouteName As String)

        'RouteName is unique - drops the route if already displayed
        'and then adds it back in.  (used in delete point and also
        'in  routine "DrawAllMyRoutes", and also when changing a node icon
        '========================================================================

        Dim dr, RouteRow As DataRow
        Dim dta As New DataTable
        Dim dview As DataView
        Dim Status As Boolean
        Dim LineWidth As Integer
        Dim Icon As GpsViewNET.Icon
        Dim olabel As GpsViewNET.Label
        Dim otextFont As New GpsViewNET.TextFont
        Dim Shaperef As Color
        Dim nid, NumNodes, labelRef, LabelID As Integer
        Dim IconName As String
        Dim cRef As Color
        Dim ObjPos As GpsToolsNET.Position
        Dim ovpos As GpsToolsNET.Position


        RouteRow = dtRouteList.Rows.Find(RouteName)

        If Not RouteRow Is Nothing Then
            'we must remove the current route...
            EraseARoute(RouteName)
            ' A null width is stored as 2. A width below 1 is drawn as 1 but not stored, so a
            ' saved 0 stays 0 in the row.
            If IsDBNull(RouteRow("LineWidth")) Then
                LineWidth = 2
                RouteRow("LineWidth") = 2
            Else
                LineWidth = RouteRow("LineWidth")
            End If
            If LineWidth < 1 Then LineWidth = 1

            ' A null Color throws out of this routine. DrawAllRoutes catches that for its own
            ' calls.
            Shaperef = ColorTranslator.FromOle(RouteRow("Color"))

            dview = New DataView
            dview.Table = dtRouteData
            dview.Sort = "TableIndex ASC"
            dview.RowFilter = "RouteName = '" & Replace(RouteName, "'", "''") & "'"
            ' ToTable gives a separate copy of only the rows the view shows, and the default row
            ' state filter leaves deleted waypoints out.
            dta = dview.ToTable


            'restore the line..

            If NumNodes > 0 Then
                'we must (re)draw the lines
            End If


            ObjPos = New GpsToolsNET.Position
            ovpos = New GpsToolsNET.Position

            'add the shape
            nid = 1
            NumNodes = 0
            Status = True
            frmMain.Map1.ActiveLayer("Routes")
            create_new_shape(Shaperef, LineWidth)
            ' The id is stored before any node is added, so even a route with no waypoints gets a
            ' shape that the next erase will remove.
            RouteRow("ShapeID") = objMapShape.ID

            ' The icon falls back from the stored name to "Default", and then to no icon at all.
            IconName = RouteRow("Icon")
            If CanMakeIcon(IconName) Then
                Icon = frmMain.Map1.NewIcon(IconName)
            Else
                If CanMakeIcon("Default") Then
                    Icon = frmMain.Map1.NewIcon("Default")
                Else
                    Icon = Nothing
                End If
            End If

            objMapShape.NodeTemplate = Icon
            ' The nodes are added in TableIndex order, which sets the order in which the line
            ' joins them.
            For Each dr In dta.Rows

                If Not dr.RowState = DataRowState.Deleted Then
                    Try
                        ObjPos.Latitude = dr("Latitude")
                        ObjPos.Longitude = dr("Longitude")
                        objMapShape.Shape.NewNode(-1)
                        objMapShape.Shape.Position = ObjPos
                    Catch ex As Exception
                        Dim ok = ex
                        Status = False
                    End Try
                End If
            Next
            'label the shape
            frmMain.Map1.ActiveLayer("Routes")
            ' The caption shape's nodes are added in the same order as the line's.
            ' MoveCaptionToNode relies on that when it matches the two shapes by node index.
            create_new_shape(Color.Black, 0)
            RouteRow("CaptionID") = objMapShape.ID
            For Each dr In dta.Rows
                If Not dr.RowState = DataRowState.Deleted Then
                    olabel = CreateAlable(dr("NodeName"), cRef)
                    Try
                        ObjPos.Latitude = dr("Latitude")
                        ObjPos.Longitude = dr("Longitude")
                        objMapShape.Shape.NewNode(-1)
                        objMapShape.Shape.Position = ObjPos
                        Dim NN As Integer = objMapShape.Shape.NodeID
                        objMapShape.SetNodeObject(NN, olabel)
                    Catch ex As Exception
                        Dim ok = ex
                        Status = False
                    End Try

                End If
            Next

        End If
        UpdateMap = True

    End Sub

    ''' <summary>
    ''' Appends a waypoint to a route whose line shape is on the map. It adds a node to the line
    ''' shape and a labelled node to the caption shape, then adds the data row. It returns the line
    ''' node's NodeID, or 0 when the route, its shape or the node creation fails. In each of those
    ''' cases no data row is added.
    ''' </summary>
    Public Function AddNewRouteWPT(ByVal RouteName As String, ByVal WPTname As String, ByVal objPos As GpsToolsNET.Position) As Integer

        'Change - in error condition, returns 0
        'Adds a waypoint to the (existing) route
        Dim DataRow, Data1 As DataRow
        Dim dta As New DataTable
        Dim Exists As Boolean
        Dim olabel As GpsViewNET.Label
        Dim newShape As GpsViewNET.IDrawObject
        Dim otextFont As New GpsViewNET.TextFont
        Dim objShape As GpsViewNET.MapShape = Nothing
        Dim LineWidth As Integer
        Dim Shaperef As Color
        Dim nid, LabelID, labelRef, NodesBefore, NodesAfter As Integer
        Dim cRef As Color
        AddNewRouteWPT = 0


        Data1 = FindRouteRow(RouteName)

        If Data1 Is Nothing Then
            'no such route
        Else
            'add the route point to dtRouteData
            Exists = False
            ' Both ids are converted to Integer, so a null ShapeID or CaptionID throws to the
            ' caller.
            nid = Data1("ShapeID")
            LabelID = Data1("CaptionID")
            Exists = False
            AddNewRouteWPT = 0
            newShape = frmMain.Map1.GetByID(nid)
            If Not newShape Is Nothing Then
                ' GetByID returns a general draw object, and only a MapShape can take new nodes,
                ' so other object types count as "not drawn".
                If newShape.ObjectType = GpsViewNET.ObjectType.MapShapeType Then
                    objShape = newShape
                    Exists = True
                End If
            End If
            If Exists Then
                DataRow = dtRouteData.NewRow
                DataRow("RouteName") = Data1("RouteName")
                DataRow("LineWidth") = Data1("LineWidth")
                DataRow("Color") = Data1("Color")
                DataRow("NodeID") = 0
                DataRow("Layer") = "Routes"
                DataRow("Displayed") = True
                DataRow("LineWidth") = Data1("LineWidth")
                DataRow("Shape") = "ROUTE"
                DataRow("Icon") = Data1("Icon")
                DataRow("Description") = Data1("Description")
                DataRow("NodeName") = WPTname
                AddNewRouteWPT = -1

                Try
                    objShape.Shape.NewNode(-1)
                    objShape.Shape.Position = objPos
                    DataRow("NodeID") = objShape.Shape.NodeID
                    DataRow("Latitude") = objShape.Shape.Position.Latitude
                    DataRow("Longitude") = objShape.Shape.Position.Longitude
                    AddNewRouteWPT = objShape.Shape.NodeID
                Catch ex As Exception
                    AddNewRouteWPT = 0
                End Try


                'DRAW THE CAPTION
                newShape = frmMain.Map1.GetByID(LabelID)
                ' The caption node is added only when the caption shape exists and a position was
                ' given. Without it, the waypoint is stored with the line node's id.
                If Not (newShape Is Nothing) And Not objPos Is Nothing Then
                    If newShape.ObjectType = GpsViewNET.ObjectType.MapShapeType Then
                        objShape = newShape
                        olabel = CreateAlable(WPTname, cRef)
                        objShape.Shape.NewNode(-1)
                        objShape.Shape.Position = objPos
                        Dim NN As Integer = objShape.Shape.NodeID
                        objShape.SetNodeObject(NN, olabel)
                        ' When a caption is drawn, the stored NodeID becomes the caption node's
                        ' id, while the return value stays the line node's id.
                        DataRow("NodeID") = objShape.Shape.NodeID


                    End If
                End If


                ' A zero result means the line node failed, and then the row is discarded rather
                ' than added.
                If AddNewRouteWPT <> 0 Then dtRouteData.Rows.Add(DataRow)

            End If
            UpdateMap = True
        End If

    End Function
    ''' <summary>
    ''' Keeps a caption in step with a moved line node. It selects NodeNumber in the line shape to
    ''' read that node's position, then selects the same index in the caption shape and moves it
    ''' there. The loop does not stop at a match, so if several rows share ShapeID the last one
    ''' wins. An erased route (CaptionID 0) is left alone.
    ''' </summary>
    Public Sub MoveCaptionToNode(ByVal ShapeID As Integer, ByVal NodeNumber As Integer)
        'The buoy (shapeID and nodenumber) have been moved
        'move the caption by id to the same node in the caption buoy
        '============================================================
        Dim CaptionID As Integer
        Dim dcfRow As DataRow
        Dim NewNode As GpsViewNET.IDrawObject
        Dim ocaption As GpsViewNET.IDrawObject
        Dim oShape As GpsViewNET.MapShape
        Dim strRoute As String = ""
        Dim OldPosition As GpsToolsNET.Position

        CaptionID = 0
        OldPosition = Nothing

        'Find the caption ID Using the Shape ID
        For Each dcfRow In dtRouteList.Rows
            If ShapeID = dcfRow("ShapeID") Then
                strRoute = dcfRow("RouteName")
                CaptionID = dcfRow("CaptionID")
            End If
        Next

        If CaptionID > 0 Then
            'first find the new position
            NewNode = frmMain.Map1.GetByID(ShapeID)
            If Not NewNode Is Nothing Then
                If NewNode.ObjectType = GpsViewNET.ObjectType.MapShapeType Then
                    oShape = NewNode
                    oShape.Shape.NodeIndex = NodeNumber
                    OldPosition = oShape.Shape.Position
                End If
            End If

            'Move the caption
            ocaption = frmMain.Map1.GetByID(CaptionID)
            ' OldPosition stays Nothing if the line shape was missing, so the caption is not
            ' moved.
            If Not ocaption Is Nothing And Not OldPosition Is Nothing Then
                If ocaption.ObjectType = GpsViewNET.ObjectType.MapShapeType Then
                    oShape = ocaption
                    oShape.Shape.NodeIndex = NodeNumber
                    oShape.Shape.Position = OldPosition
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rows.Add() with no arguments adds a default row to dtRouteData at once and fills it
    ''' afterwards. An exception part way through leaves a partly filled row in the table. The
    ''' colour always comes from CurrentDrawColor, and the row is typed "POI".
    ''' </summary>
    Public Sub SaveRouteNode(ByRef WayPointName As String, ByVal IconName As String, ByVal lat As Double, ByVal lon As Double, ByVal TheLayer As String, ByVal RouteName As String, ByVal Waypoint As Integer)

        'Saves a RouteWaypoint into the dtRouteData datatable.
        'RouteName is the route name
        'a new RouteNode is saved into the RouteData dtRouteData
        '=========================================================

        Dim Dr2 As DataRow

        Try
            With dtRouteData.Rows.Add()
                .Item("RouteName") = RouteName
                .Item("Description") = ""
                .Item("Color") = ColorTranslator.ToOle(CurrentDrawColor)
                .Item("Latitude") = lat
                .Item("Longitude") = lon
                .Item("Layer") = TheLayer
                .Item("Shape") = "POI"
                .Item("LineWidth") = 1

                .Item("Icon") = IconName
                .Item("NodeName") = WayPointName
                .Item("NodeID") = Waypoint
                .Item("Displayed") = True
            End With

        Catch ex As Exception

        End Try

    End Sub

#Region "dtRouteList"


    ' UpdateRouteList rebuilds dtRouteList from the data in dtRouteData
    '===========================================================================

    Public Sub UpdateRouteList()

        ' Replaces dtRouteList with a new table built from dtRouteData. Each distinct route name
        ' gets one row whose attributes come from the first waypoint row met, and Nodes counts its
        ' rows. ShapeID starts at 0 and CaptionID stays null, so shapes drawn before the rebuild
        ' are no longer referenced by the list.
        Dim dr, FoundRow As DataRow
        Dim PK(1) As DataColumn
        Dim Exists As Boolean
        Dim RouteIconGlobal As String
        Dim RouteColorGlobal As Color

        '-------

        'dtRouteList = New DataTable, it has these columns;
        'Nodes, RouteName, Description, Color, Icon, LineWidth, ShapeID, CaptionID, Displayed

        dtRouteList = New DataTable
        dtRouteList.Columns.Add("Nodes")
        dtRouteList.Columns.Add("RouteName")
        dtRouteList.Columns.Add("Description")
        dtRouteList.Columns.Add("Color")
        dtRouteList.Columns.Add("Icon")
        dtRouteList.Columns.Add("LineWidth")
        dtRouteList.Columns.Add("ShapeID", System.Type.GetType("System.Int32"))
        dtRouteList.Columns.Add("CaptionID")
        dtRouteList.Columns.Add("Displayed", System.Type.GetType("System.Boolean"))

        PK(0) = dtRouteList.Columns("RouteName")
        ' The RouteName key makes Rows.Find work. With the table's default case-insensitive
        ' setting, "a" and "A" are merged into one row.
        dtRouteList.PrimaryKey = PK


        'For  first node, the name is taken from the description field

        For Each dr In dtRouteData.Rows
            If Not dr.RowState = DataRowState.Deleted Then
                If Not IsDBNull(dr("RouteName")) Then

                    ' Names that are empty or only spaces are not treated as routes.
                    If dr("RouteName").ToString.Trim.Length > 0 Then
                        'it is a real route

                        FoundRow = dtRouteList.Rows.Find(dr("RouteName"))
                        If FoundRow Is Nothing Then
                            'NEW ONE
                            FoundRow = dtRouteList.NewRow
                            FoundRow("Nodes") = 1
                            FoundRow("Description") = dr("Description")
                            FoundRow("RouteName") = dr("RouteName")
                            FoundRow("Color") = dr("Color")
                            FoundRow("Icon") = dr("Icon")
                            FoundRow("LineWidth") = dr("LineWidth")
                            If IsDBNull(FoundRow("LineWidth")) Then FoundRow("LineWidth") = 2
                            FoundRow("Displayed") = dr("Displayed")
                            If IsDBNull(FoundRow("Displayed")) Then FoundRow("Displayed") = True
                            FoundRow("ShapeID") = 0
                            dtRouteList.Rows.Add(FoundRow)
                        Else
                            ' Nodes is a string column, so "1" + 1 evaluates to 2 and is stored as
                            ' "2". Three rows of one route end at "3".
                            FoundRow("Nodes") = FoundRow("Nodes") + 1
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the list row for a route, creating dtRouteList with the same columns as
    ''' UpdateRouteList if it does not exist yet. A new route starts with Nodes 0, Color 0, Icon
    ''' "Default", Displayed True and null ids. It then adds one to Nodes for each live POI row in
    ''' dtFences whose Description equals the route name, and copies that row's Color and Type.
    ''' </summary>
    Public Function AddRouteToList(ByVal RouteName As String) As DataRow

        'encountered a new POI, if new route, add it to the dtRouteList list
        'The routes are in the dtFences datatable

        Dim dr, FoundRow As DataRow
        Dim PK(1) As DataColumn
        Dim Exists As Boolean
        Dim RouteIconGlobal As String
        Dim RouteColorGlobal As Color

        '-------

        'dtRouteList = New DataTable, it has these columns;
        'Nodes, RouteName, Description, Color, Icon, LineWidth, ShapeID, CaptionID, Displayed

        If dtRouteList Is Nothing Then
            dtRouteList = New DataTable
            dtRouteList.Columns.Add("Nodes")
            dtRouteList.Columns.Add("RouteName")
            dtRouteList.Columns.Add("Description")
            dtRouteList.Columns.Add("Color")
            dtRouteList.Columns.Add("Icon")
            dtRouteList.Columns.Add("LineWidth")
            dtRouteList.Columns.Add("ShapeID", System.Type.GetType("System.Int32"))
            dtRouteList.Columns.Add("CaptionID")
            dtRouteList.Columns.Add("Displayed")
            dtRouteList.Columns("Displayed").DataType = System.Type.GetType("System.Boolean")
            PK(0) = dtRouteList.Columns("RouteName")
            dtRouteList.PrimaryKey = PK

        End If

        FoundRow = dtRouteList.Rows.Find(RouteName)

        If FoundRow Is Nothing Then
            'NEW ROUTE
            FoundRow = dtRouteList.NewRow
            FoundRow("Nodes") = 0
            FoundRow("Description") = ""
            FoundRow("RouteName") = RouteName
            FoundRow("Color") = 0
            FoundRow("Icon") = "Default"
            FoundRow("Displayed") = True
            dtRouteList.Rows.Add(FoundRow)
        End If

        For Each dr In dtFences.Rows
            If Not dr.RowState = DataRowState.Deleted Then
                ' WayPoint must be non-null for a fence row to count, although its value is not
                ' used.
                If Not IsDBNull(dr("Shape")) And Not IsDBNull(dr("WayPoint")) And _
                Not IsDBNull(dr("Description")) Then
                    ' Both tests ignore case under Option Compare Text. Later matching rows
                    ' overwrite Color and Icon, so the last match decides them.
                    If dr("Shape") = "POI" And dr("Description") = RouteName Then
                        'part of this route
                        FoundRow("Nodes") = FoundRow("Nodes") + 1
                        FoundRow("Color") = dr("Color")
                        FoundRow("Icon") = dr("Type")
                    End If
                End If
            End If
        Next

        Return FoundRow

    End Function


#End Region

End Module
