Option Compare Text
Option Explicit On
Imports GpsToolsNET.Position
Imports GpsViewNET.MapShape
Imports GpsViewNET.Map
Imports GpsViewNET.Icon
Imports GpsViewNET.Label
Imports GpsToolsNET
Imports GpsViewNET.ObjectType
Imports GpsViewNET.Line
Imports System.Data
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

''' <summary>
''' Option Compare Text is set for this module, so every = and &lt;&gt; between strings here ignores
''' case, and layer, group, icon and POI names match whatever their capitalisation.
''' </summary>
Module MapRoutines
    Public Const ObjectIcons As String = "mIcons"
    Public Const ObjectLabels As String = "mLables"

    ''' <summary>
    ''' Last position and heading given to ShowTheDirectionArrow; the parameterless overload applies
    ''' them again to the existing arrow icon. ArrowPosition stays Nothing until the first call with
    ''' a position, and that overload checks for this.
    ''' </summary>
    Private ArrowPosition As Position
    Private ArrowDirection As Single
    ''' <summary>
    ''' The steps run in a fixed order: tracked-object slots, track data and fences are cleared
    ''' first, then every layer above index 0 goes, then CreateLayers makes fresh layers,
    ''' RedrawWholeMap restores fences and routes, PutObjectListonMAP places objects and
    ''' SetViewedLayers applies visibility. The two Try blocks are separate, so a failure while
    ''' clearing still lets the rebuild run.
    ''' </summary>
    Public Sub RebuildMap()
        ' Erases all tracking items and all map objects from the map and
        ' erases all layers, displays, calls the startup procedures
        ' Calls for repopulation of the object list

        Dim L As GpsViewNET.Layer
        Dim i As Integer = 0

        Try

            ClearAllTrackedObjects()
            Sub1.ClearTrackData()
            Sub1.ClearFences()
            With frmMain.Map1.Layers
                ' Walks downward because each Delete shifts the later layers down; walking upward
                ' would skip every other layer. With five layers it deletes indexes 4, 3, 2 and 1.
                For i = .Count - 1 To 1 Step -1 ' erases everything except for the first layer
                    L = .GetByIndex(i)
                    Dim StrDebug As String = L.Name
                    .Delete(L)
                Next i
            End With
            ' ShowLocation sets this flag and ClearShowing clears it when it removes the Locate
            ' layer; here it is cleared along with the other layers.
            Configuration.Layer_Locate_visible = False
        Catch Ex As Exception

        End Try
      
        Try

            With frmMain
                ' Runs before anything is drawn, so the named layers exist in the stacking order
                ' CreateLayers sets up before the redraw calls fill them.
                CreateLayers(.Map1) ' defines all the layers
            End With

            RedrawWholeMap()

            ' PutObjectListonMAP also ends with SetViewedLayers; the call below applies it once
            ' more after everything is placed.
            PutObjectListonMAP()
            SetViewedLayers()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Creates all the layers needed for the program in reverse order of their display
    ''' </summary>
    ''' <param name="Map1"></param>
    ''' <remarks></remarks>
    Public Sub CreateLayers(ByRef Map1 As GpsViewNET.Map)
        Dim L As GpsViewNET.Layer
        Dim Ls As GpsViewNET.Layers

        ' note: layers are created in reverse order of display
        ' 1st created are on top, etc.


        Try
            Map1.ActiveLayer("Fences") ' first created will be deeper than later in display
            Map1.ActiveLayer("MyGPS")
            Map1.ActiveLayer("Points")
            Map1.ActiveLayer("Home")
            Map1.ActiveLayer("Objects")
            Map1.ActiveLayer("Graphics")
            Map1.ActiveLayer("Measure")
            Map1.ActiveLayer("Range")
            Map1.ActiveLayer("Filter")
            Map1.ActiveLayer("Routes")



            ' After the creation pass, Fences and MyGPS are moved to index -1 in frmMain.Map1's
            ' layer list. The Map1 argument and frmMain.Map1 must be the same map for this to
            ' reorder the layers just made. The inner Try keeps a missing layer from undoing the
            ' creation above.
            Try
                With frmMain.Map1.Layers
                    L = .GetByName("Fences")
                    .SetIndex(L, -1)
                    L = .GetByName("MyGPS")
                    .SetIndex(L, -1)
                End With

            Catch ex As Exception

            End Try
         

        Catch ex As System.Exception

        End Try
       
    End Sub
    ''' <summary>
    ''' Creates a map line from P1 to P2 and sets Configuration.DrawState to 1, which is the same
    ''' state MeasuringDistance uses once a rubber-band line exists. Returns Nothing if any step
    ''' throws.
    ''' </summary>
    Public Function CreateUserline(ByVal LineWidth As Integer, ByVal LineColor As Color, _
                                   ByVal P1 As Position, ByVal P2 As Position) As GpsViewNET.Line
        Dim L As GpsViewNET.Line

        Try
            L = frmMain.Map1.NewLine
            Dim MyLinePen As New GpsViewNET.Pen
            L.Position1 = P1
            L.Position2 = P2
            Configuration.DrawState = 1
            ' ColorTranslator.ToOle packs red in the low byte, green in the next and blue in the
            ' third. Color.Blue gives &HFF0000, so the shifts and masks yield Red 0, Green 0 and
            ' Blue 255.
            MyLinePen.Red = CShort(System.Drawing.ColorTranslator.ToOle(Color.Blue) And &HFF)
            MyLinePen.Green = CShort((System.Drawing.ColorTranslator.ToOle(Color.Blue) \ 256) And &HFF)
            MyLinePen.Blue = CShort((System.Drawing.ColorTranslator.ToOle(Color.Blue) \ 65536) And &HFF)
            MyLinePen.Width = 1
            L.Pen = MyLinePen
            MyLinePen = Nothing
        Catch ex As Exception
            L = Nothing
        End Try

        Return L
    End Function

    ''' <summary>
    ''' Returns the first undeleted fence row whose map shape contains ClickPos, or Nothing. Each
    ''' row's ID column is the map object ID and is looked up with GetByID. Only MapShape objects
    ''' are tested here, so ellipse and rectangle fences never match; CheckBoundary handles those.
    ''' </summary>
    Public Function FenceShapeIsHere(ByVal ClickPos As Position) As DataRow
        Dim dr As DataRow
        Dim r As DataRow = Nothing
        Try
            For Each dr In DataBases.dtFences.Rows
                If dr.RowState <> DataRowState.Deleted Then
                    ' A row is tested only when neither Enabled nor ID is DBNull; the value of
                    ' Enabled itself is not read. And evaluates both sides here.
                    Dim bEnabled As Boolean = Not IsDBNull(dr.Item("Enabled")) And Not IsDBNull(dr.Item("ID"))

                    If bEnabled Then
                        Dim ID As Integer = CInt(dr.Item("ID")) ' tagged value
                        Dim DO1 As GpsViewNET.IDrawObject = frmMain.Map1.GetByID(ID)
                        If DO1 IsNot Nothing Then
                            Select Case DO1.ObjectType
                                Case GpsViewNET.ObjectType.EllipseObject, GpsViewNET.ObjectType.RectangleObject
                                    ' all circular objects have a center point defined so fence is inverted
                                Case GpsViewNET.ObjectType.MapShapeObject
                                    ' need to test within bounds or on perimeter
                                    Dim DO2 As GpsViewNET.MapShape = CType(DO1, GpsViewNET.MapShape)
                                    ' The shape passes through Configuration.objShape, the same
                                    ' field create_new_shape fills for polygon drawing, so a hit
                                    ' test made during drawing replaces that reference.
                                    Configuration.objShape = DO2.Shape
                                    If Configuration.objShape.IsInside(ClickPos) = True Then
                                        r = dr
                                        Exit For
                                    End If
                            End Select ' do1 object type
                        End If ' do1 exists

                    Else ' fence not enabled

                    End If ' enabled

                End If ' not deletes

            Next
        Catch ex As Exception
            ' On any exception the function returns Nothing.
            r = Nothing
        End Try
ExitThisRoutine:
        Return r
    End Function

    ''' <summary>
    ''' Removes the rows of each ID that follow the last kept row of that ID
    ''' by less than mt seconds in the given time field
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TimeFilterTable(ByRef dt As DataTable, ByVal mt As Integer, ByVal Field As String)
        Dim dr As DataRow
        Dim drn As DataRow
        Dim dtNew As DataTable
        Dim ID As Integer
        Dim TestPosition As GpsToolsNET.Position
        Dim FilterTime As Date ' time to compare to
        Dim OldTime As DateTime
        Dim NewTime As DateTime
        Dim ts As TimeSpan
        Dim j As Long = 0


        ' Clone copies the columns only, with no rows. dtNew is local and serves only as the
        ' lookup of last kept times per ID.
        dtNew = dt.Clone

        ' ADD A PRIMARY KEY TO THE NEW DATA TABLE
        Dim aPrimaryKeyColumns(1) As DataColumn
        aPrimaryKeyColumns(0) = dtNew.Columns("ID")
        dtNew.PrimaryKey = aPrimaryKeyColumns


        Try
            For Each dr In dt.Rows
                drn = Nothing


                ' see if position matches desired position
                Try
                    ID = Sub1.GetThisInt(dr.Item("ID"))
                    ' If the ID or the time column can't be converted, ID is forced to 0 and the
                    ' row is left in dt untouched.
                    FilterTime = CDate(dr.Item(Field))

                    ' j counts only rows whose ID and time converted, and it drives the progress
                    ' updates every 500 rows.
                    j += 1
                Catch ex As Exception
                    ID = 0
                End Try
                If ID > 0 Then
                    ' only update the old row if it exists
                    drn = dtNew.Rows.Find(ID)
                    If drn IsNot Nothing Then
                        OldTime = CDate(drn.Item(Field))
                        ts = FilterTime.Subtract(OldTime)
                        If ts.TotalSeconds < mt Then
                            dr.Delete()
                        Else
                            ' Only the time column of the recorded row moves forward; its other
                            ' columns keep the values of the first kept row.
                            drn.Item(Field) = dr.Item(Field)
                        End If

                    Else

                        drn = Nothing
                        ' The first row seen for each positive ID is always kept and copied whole
                        ' into dtNew, so the primary-key Find above succeeds for every later row
                        ' with that ID.
                        drn = dtNew.NewRow
                        drn.ItemArray = dr.ItemArray
                        dtNew.Rows.Add(drn)

                    End If
                End If


                ' Progress goes to whichever of ProgressForm and ReportBuilder is visible, and the
                ' bar's maximum is recomputed from the row count each time.
                If ((j Mod 500) = 0) And ProgressForm.Visible Then
                    ProgressForm.ProgressText.Text = "Time Filtered " & j.ToString & " out of " & dt.Rows.Count.ToString & " records"
                    ProgressForm.ProgressBar.Maximum = dt.Rows.Count + 10
                    ProgressForm.ProgressBar.Value = CInt(j)
                    ProgressForm.ProgressBar.Minimum = 0
                    ProgressForm.Refresh()
                End If ' progress form
                If ((j Mod 500) = 0) And ReportBuilder.Visible Then
                    ReportBuilder.ProgressText.Text = "Time Filtered " & dt.Rows.Count.ToString & " records"
                    ReportBuilder.ProgressBar1.Minimum = 0
                    ReportBuilder.ProgressBar1.Maximum = dt.Rows.Count + 1
                    ReportBuilder.ProgressBar1.Value = CInt(j)
                    ReportBuilder.Refresh()
                End If ' report builder form
            Next

        Catch ex As Exception

        End Try

        ' AcceptChanges removes the rows marked deleted above from dt; until then they stay in
        ' Rows with RowState Deleted. It runs even when the loop stopped on an exception, so
        ' deletions made before the failure are committed.
        dt.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Deletes rows of dt whose tracked object is not in a group matching Fname; the name Everyone,
    ''' in any case, keeps every row. Each row's ID is looked up with Sub1.FindDtObjectByID, and
    ''' when a match comes back, its UserGroup must contain Fname as a substring, ignoring case. For
    ''' example, Fname North keeps a row whose object is in NorthEast and deletes one in South. Rows
    ''' whose object isn't found are kept.
    ''' </summary>
    Public Sub GroupFilterTable(ByRef dt As DataTable, ByVal Fname As String)
        Dim dr As DataRow
        Dim drn As DataRow
        Dim ID As Integer
        Dim g As Long = 0

        If Fname.ToUpperInvariant = "Everyone".ToUpperInvariant Then
            Exit Sub
        End If

        Try
            For Each dr In dt.Rows
                drn = Nothing


                ' see if position matches desired position
                Try
                    ID = Sub1.GetThisInt(dr.Item("ID"))

                    If Sub1.FindDtObjectByID(CStr(ID), drn) Then

                        If InStr(Sub1.GetThisString(drn.Item("UserGroup")), Fname, CompareMethod.Text) = 0 Then
                            dr.Delete()
                        End If
                    End If

                    ' g counts rows that passed the lookup without an exception and drives the
                    ' progress updates every 500 rows.
                    g += 1
                Catch ex As Exception

                End Try

                If ((g Mod 500) = 0) And ProgressForm.Visible Then
                    ProgressForm.ProgressText.Text = "Groupfiltered " & g.ToString & " out of " & dt.Rows.Count.ToString & " records"
                    ProgressForm.ProgressBar.Maximum = dt.Rows.Count + 10
                    ProgressForm.ProgressBar.Value = CInt(g)
                    ProgressForm.ProgressBar.Minimum = 0
                    ProgressForm.Refresh()
                End If

                If ((g Mod 500) = 0) And ReportBuilder.Visible Then
                    ReportBuilder.ProgressText.Text = "Groupfiltering" & dt.Rows.Count.ToString & " records"
                    ReportBuilder.ProgressBar1.Minimum = 0
                    ReportBuilder.ProgressBar1.Maximum = dt.Rows.Count + 1
                    ReportBuilder.ProgressBar1.Value = CInt(g)

                End If
            Next

        Catch ex As Exception

        End Try

        ' As in TimeFilterTable, the deletions only leave dt at this point.
        dt.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Keeps only rows whose Latitude and Longitude lie inside the fence named Fname and deletes
    ''' the rest, including rows where either coordinate is DBNull. Sub1.FindThingID turns the fence
    ''' name into a map object ID; when that gives 0 or less, no row is deleted. Each test goes
    ''' through CheckBoundary, which handles ellipse, rectangle and shape fences.
    ''' </summary>
    Public Sub FenceFilterTable(ByRef dt As DataTable, ByVal Fname As String)

        Dim dr As DataRow
        Dim FenceID As Integer
        Dim i As Position
        Dim g As Long = 0

        Try

            FenceID = Sub1.FindThingID(Fname, "Fences")
            If FenceID > 0 Then
                For Each dr In dt.Rows
                    Try
                        i = New Position()
                        If IsDBNull(dr.Item("Latitude")) Or IsDBNull(dr.Item("Longitude")) Then
                            dr.Delete()
                        Else
                            i.Latitude = CDbl(dr.Item("Latitude"))
                            i.Longitude = CDbl(dr.Item("Longitude"))
                            ' CheckBoundary returns False when the fence ID no longer names a map
                            ' object or when an exception occurs inside it, and that also deletes
                            ' the row.
                            If CheckBoundary(FenceID, i) Then
                            Else
                                dr.Delete()
                            End If
                        End If
                        
                        g += 1
                    Catch ex As Exception

                    End Try

                    If ((g Mod 500) = 0) And ProgressForm.Visible Then
                        ProgressForm.ProgressText.Text = "Geofiltered " & g.ToString & " out of " & dt.Rows.Count.ToString & " records"
                        ProgressForm.ProgressBar.Maximum = dt.Rows.Count + 10
                        ProgressForm.ProgressBar.Value = CInt(g)
                        ProgressForm.ProgressBar.Minimum = 0
                        ProgressForm.Refresh()
                    End If
                    If ((g Mod 500) = 0) And ReportBuilder.Visible Then
                        ReportBuilder.ProgressText.Text = "Geofiltering" & dt.Rows.Count.ToString & " records"
                        ReportBuilder.ProgressBar1.Minimum = 0
                        ReportBuilder.ProgressBar1.Maximum = dt.Rows.Count + 1
                        ReportBuilder.ProgressBar1.Value = CInt(g)
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
        ' Commits the deletions even if the loop ended on an exception, so rows deleted before the
        ' failure are gone.
        dt.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Moves an icon, ellipse, rectangle or line to index -1 in the map's object order; any other
    ''' type, such as shapes and labels, stays where it is. CheckBoundary calls this before
    ''' ObjectIsHere, whose search walks the objects found at a position, and ShowTheDirectionArrow
    ''' calls it each time the arrow moves.
    ''' </summary>
    Public Sub PutObjectOnTop(ByRef obj As GpsViewNET.IDrawObject)
        Dim i As Integer
        Try
            Select Case obj.ObjectType

                Case GpsViewNET.ObjectType.IconObject
                    Dim o As GpsViewNET.Icon = CType(obj, GpsViewNET.Icon)
                    ' set object to bottom layer so everything else goes below it
                    frmMain.Map1.SetIndex(o, -1)
                    i = frmMain.Map1.GetIndex(o)
                Case GpsViewNET.ObjectType.EllipseObject
                    Dim o As GpsViewNET.Ellipse = CType(obj, GpsViewNET.Ellipse)
                    ' set object to bottom layer so everything else goes below it
                    frmMain.Map1.SetIndex(o, -1)
                    i = frmMain.Map1.GetIndex(o)
                Case GpsViewNET.ObjectType.RectangleObject
                    Dim o As GpsViewNET.Rectangle = CType(obj, GpsViewNET.Rectangle)
                    ' set object to bottom layer so everything else goes below it
                    frmMain.Map1.SetIndex(o, -1)
                    i = frmMain.Map1.GetIndex(o)
                Case GpsViewNET.ObjectType.LineObject
                    Dim o As GpsViewNET.Line = CType(obj, GpsViewNET.Line)
                    ' set object to bottom layer so everything else goes below it
                    frmMain.Map1.SetIndex(o, -1)
                    i = frmMain.Map1.GetIndex(o)
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Tests whether ItsPos falls inside the map object whose ID is FenceID. Ellipses and
    ''' rectangles go through ObjectIsHere, which relies on the map's own hit test at that position;
    ''' shapes use the shape's IsInside. Any other type, a missing object or an exception gives
    ''' False.
    ''' </summary>
    Public Function CheckBoundary(ByRef FenceID As Integer, ByRef ItsPos As Position) As Boolean
        ' will  tell you if the position is within either an object or shape marked with
        ' the designate fence ID value

        Dim Result As Boolean = False
        Try
            Dim thisObject As GpsViewNET.IDrawObject = frmMain.Map1.GetByID(FenceID)
            If Not IsDBNull(thisObject) Then
                If thisObject IsNot Nothing Then
                    Select Case thisObject.ObjectType
                        Case GpsViewNET.ObjectType.EllipseObject, GpsViewNET.ObjectType.RectangleObject
                            ' put on top of all other layers
                            PutObjectOnTop(thisObject)
                            Result = ObjectIsHere(thisObject, ItsPos)
                        Case GpsViewNET.ObjectType.MapShapeObject
                            Try
                                Dim dummy As GpsViewNET.MapShape = CType(thisObject, GpsViewNET.MapShape)
                                ' Like FenceShapeIsHere, this routes the shape through the shared
                                ' Configuration.objShape field and replaces whatever it held.
                                Configuration.objShape = dummy.Shape
                                Result = Configuration.objShape.IsInside(ItsPos)
                            Catch ex As Exception
                                Result = False
                            End Try
                        Case Else
                            Result = False
                    End Select
                End If
            End If
            If Not Result Then
                Result = False
            End If


        Catch ex As Exception

        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Decides containment by asking the map which objects lie at ItsPos, not by geometry. It
    ''' records the ID of Dobj and then calls GetByPosition repeatedly. It stops with True when an
    ''' ellipse or rectangle with that ID comes back, and with False when the call returns Nothing
    ''' or after 201 calls without a match. Any type other than ellipse or rectangle starts with ID
    ''' 0.
    ''' </summary>
    Public Function ObjectIsHere(ByVal Dobj As GpsViewNET.IDrawObject, ByVal ItsPos As Position) As Boolean

        ' this returns true if the put coordinate is within the circle or eliptical object as specified by the dobj

        Dim TestCount As Integer = 0
        Dim dummy As GpsViewNET.IDrawObject
        Dim A As Position
        Dim StartObjectID As Integer
        Dim ID1 As Integer
        Dim ID2 As Integer
        Dim SigRow As DataRow
        Dim SigRow2 As DataRow
        Dim SigsFound As Boolean = False
        Dim Found As Boolean = False

        A = Nothing
        dummy = Nothing
        TestCount = 0
        SigRow2 = Nothing

        Dim Se As Boolean = False ' stop was selected

        Try
            Select Case Dobj.ObjectType
                Case GpsViewNET.ObjectType.EllipseObject
                    Dim m1 As GpsViewNET.Ellipse = CType(Dobj, GpsViewNET.Ellipse)
                    StartObjectID = CInt(m1.ID)
                Case GpsViewNET.ObjectType.RectangleObject
                    Dim m1 As GpsViewNET.Rectangle = CType(Dobj, GpsViewNET.Rectangle)
                    StartObjectID = CInt(m1.ID)
                Case Else
                    StartObjectID = 0
            End Select
        Catch ex As Exception
            StartObjectID = 0
        End Try

        Try
            Do While Not (Se) And Not (Found)

                ' The previous result is passed back in on each call; on the first call it is
                ' Nothing.
                dummy = frmMain.Map1.GetByPosition(ItsPos, dummy)

                If dummy IsNot Nothing Then
                    Select Case dummy.ObjectType
                        Case GpsViewNET.ObjectType.EllipseObject

                            ' objects that we are looking for are shown as rectangles because the
                            ' Tail shows first object at the intersection

                            Dim m1 As GpsViewNET.Ellipse = CType(dummy, GpsViewNET.Ellipse)
                            Found = (m1.ID = StartObjectID)

                        Case GpsViewNET.ObjectType.RectangleObject
                            Dim m1 As GpsViewNET.Rectangle = CType(dummy, GpsViewNET.Rectangle)
                            Found = (m1.ID = StartObjectID)
                        Case Else
                            Found = False
                    End Select
                Else
                    Found = False
                    Se = True

                End If

                If Found Then
                    Se = True
                End If
                TestCount += 1
                ' TestCount caps the walk, so a target not reached within 201 calls reports False.
                If TestCount > 200 Then
                    Se = True

                End If

            Loop

        Catch ex As Exception

            Found = False
        End Try

        Return Found
    End Function
    Public Sub AddShapeNode(ByVal TheLayer As String, ByVal Lat As Double, ByVal Lon As Double, _
              ByVal LableText As String, ByVal IconType As String, ByVal Angle As Short, ByVal Ccolor As Object)

    End Sub

    ''' <summary>
    ''' Starts a new polygon. A fresh GpsShapeNET.Shape with a WGS84 datum template goes into
    ''' Configuration.objShape, and a map shape wrapping it, bordered with a pen of dotcolor's R, G
    ''' and B at LineWidth, goes into Configuration.objMapShape. AddNewNode then adds points, and
    ''' DoneWithPolygonDraw or StopDrawingPloygon ends the drawing and clears both fields.
    ''' </summary>
    Public Sub create_new_shape(ByVal dotcolor As Color, ByVal LineWidth As Integer)

        Try
            Dim MyLinePen As New GpsViewNET.Pen

            MyLinePen.Red = dotcolor.R
            MyLinePen.Green = dotcolor.G
            MyLinePen.Blue = dotcolor.B
            ' CShort throws for a LineWidth above 32767, and the catch then leaves objShape and
            ' objMapShape as they were, because neither has been assigned yet.
            MyLinePen.Width = CShort(LineWidth)

            Configuration.objShape = New GpsShapeNET.Shape

            Dim pos As GpsToolsNET.Position = New Position
            pos.Datum = GpsToolsNET.Datum.dtWGS84
            Configuration.objShape.DatumGridTemplate = pos
            Configuration.objMapShape = frmMain.Map1.NewMapShape(Configuration.objShape)
            Configuration.objMapShape.Border = MyLinePen
            Configuration.MapHasShapes = True
            MyLinePen = Nothing
        Catch ex As Exception

        End Try
       
    End Sub
    Public Function AddNewNode(ByVal I As Integer, ByVal pos As GpsToolsNET.Position) As Integer

        Const NoBoundarySetFilter As String = "Shape files (*.shp)|*.shp|"

        Configuration.objMapShape.Shape.NewNode(I)
        Configuration.objMapShape.Shape.Position = pos

        Return Configuration.objMapShape.Shape.NodeCount
    End Function
    ''' <summary>
    ''' Saves the finished polygon with Sub1.SaveShapeToFences and then writes the fences table. The
    ''' name comes from Sub1.GetFenceName when drawing on the Fences layer; on any other layer the
    ''' name is empty. The shared drawing fields are cleared and UpdateMap is raised whether or not
    ''' the save threw.
    ''' </summary>
    Public Sub DoneWithPolygonDraw()
        Dim ThisFileName As String

        If Configuration.CurrentDrawLayer = "Fences" Then
            ThisFileName = Sub1.GetFenceName
        Else
            ThisFileName = ""
        End If

        Try
            Sub1.SaveShapeToFences(Configuration.objMapShape.Shape, ThisFileName, Configuration.objMapShape.ID)
            DataBases.SaveFencesTable()

        Catch ex As Exception

        End Try

        Configuration.objMapShape = Nothing
        Configuration.objShape = Nothing
        Configuration.UpdateMap = True
        Configuration.DrawingNow = False
    End Sub

    ''' <summary>
    ''' Abandons a polygon: the map shape is deleted from the map and the shared drawing fields are
    ''' cleared without saving. Unlike DoneWithPolygonDraw, this leaves Configuration.DrawingNow as
    ''' it is.
    ''' </summary>
    Public Sub StopDrawingPloygon()
        frmMain.Map1.Delete(Configuration.objMapShape)

        Configuration.objMapShape = Nothing
        Configuration.objShape = Nothing
        Configuration.UpdateMap = True
    End Sub
    ''' <summary>
    ''' Selects the entry matching Zval's text in frmMain.ZoomCombo through PositionCombo; any
    ''' failure is ignored.
    ''' </summary>
    Public Sub SetZoom(ByRef Zval As Single)
        Try
             PositionCombo(frmMain.ZoomCombo, Zval.ToString)

        Catch ex As Exception

        End Try
     
    End Sub
    ''' <summary>
    ''' Applies a zoom given in percent: Zval 250 sets Map1.Zoom to 2.5. When LicenseType is -1,
    ''' Zval is forced to 100 first, and because Zval is ByRef the caller's variable changes too.
    ''' Fences are then cleared and reloaded, and the range circles are redrawn when they are shown.
    ''' </summary>
    Public Sub NewZoomVal(ByRef Zval As Single)
        Dim temp As Object

        ' prevents running trial ware from zooming in more than 100%
        If Configuration.LicenseType = -1 Then
            Zval = 100.0#
        End If

        frmMain.Map1.Zoom = Zval / 100

        Sub1.ClearFences()
        Load_fences()


        If Configuration.ShowRangeCircles Then
            ' The color argument 1024 * 16 is 16384, which Draw_Range_Circles' shifts and masks
            ' split into Red 0, Green 64 and Blue 0.
            Draw_Range_Circles(Configuration.RangeCircleCenter, CObj(1024 * 16))
        End If


    End Sub


    ''' <summary>
    ''' Draws a dot on the Plots layer for each TrackData entry from First to Last and stores each
    ''' dot's map ID back in that entry's ICONID. Indexes at or beyond the array length are skipped.
    ''' A failing entry, such as a negative index, is caught by its own Try, so the rest still draw.
    ''' </summary>
    Public Sub DiplayPlotData(ByRef First As Integer, ByRef Last As Integer)
        ' run this after having dowloaded several files from tue tracked items
        ' already in memory
        ' First is the first record to plot,
        ' Last is the last plot record to plot

        Dim L As GpsViewNET.Layer
        Dim i As Integer
        Dim A As Position

        Try


            L = frmMain.Map1.ActiveLayer("Plots")
            L.Enabled = True ' make sure that the layer is visible


            For i = First To Last


                A = New Position()
                Try
                    If i < Configuration.TrackData.Length Then
                        A.Latitude = Configuration.TrackData(i).Lat
                        A.Longitude = Configuration.TrackData(i).Lon
                        ' The dot color passes through ToOle so that DrawDot can split it back
                        ' into red, green and blue bytes.
                        Configuration.TrackData(i).ICONID = DrawDot(A, CShort(Configuration.PlotDotSize), System.Drawing.ColorTranslator.ToOle(Configuration.CurrentDrawColor))
                    End If

                Catch ex As Exception

                End Try

            Next
            Configuration.PlotDataShown = True
            frmMain.Map1.UpdateAsync()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' For each waypoint from First to Last, a fence found by the waypoint's tag name is moved to
    ''' its position; otherwise a new POI is made with the default icon. One Position object is
    ''' refilled for every waypoint in turn. Nothing here catches exceptions, so a bad index stops
    ''' the loop and the exception reaches the caller.
    ''' </summary>
    Public Sub ConvertWaypointsToPOIs(ByRef First As Integer, ByRef Last As Integer)
        Dim i As Integer
        Dim FenceID As Integer
        Dim TP As New Position

        For i = First To Last
            FenceID = FindFenceID(Configuration.WptData(i).Tagname)
            TP.Latitude = Configuration.WptData(i).Lat
            TP.Longitude = Configuration.WptData(i).Lon

            If FenceID > 0 Then
                MovePoint(FenceID, TP)
            Else
                NewPOI(Configuration.WptData(i).Tagname, TP, Configuration.DefaultPOIicon)
            End If

        Next

    End Sub
    ''' <summary>
    ''' Puts an icon and a label for each waypoint from First to Last on the Plots layer through
    ''' PutWaypointOn and stores the returned icon ID in the waypoint's ID field. A single Try
    ''' surrounds the loop, so one failure ends all remaining waypoints.
    ''' </summary>
    Public Sub DiplayWaypointData(ByRef First As Integer, ByRef Last As Integer)
        ' run this after having dowloaded several files from tue tracked items
        ' already in memory
        ' First is the first record to plot,
        ' Last is the last plot record to plot

        Dim L As GpsViewNET.Layer
        Dim i As Integer
        Dim TP As New Position

        Try
            L = frmMain.Map1.ActiveLayer("Plots")
            L.Enabled = True ' make sure that the layer is visible
            ' SetIcon is called once before the loop, and every waypoint then uses
            ' Configuration.CurrentIcon as its icon index.
            SetIcon("plotdot")

            For i = First To Last
                TP.Latitude = Configuration.WptData(i).Lat
                TP.Longitude = Configuration.WptData(i).Lon
                Configuration.WptData(i).ID = PutWaypointOn(TP, Configuration.WptData(i).Tagname, Configuration.CurrentIcon)
            Next
            Configuration.PlotDataShown = True
            frmMain.Map1.UpdateAsync()

        Catch ex As Exception
        End Try
       
    End Sub
    ''' <summary>
    ''' Selects the named layer and clears it; unlike EraseLayer, the layer itself stays in the
    ''' layer list.
    ''' </summary>
    Public Sub ClearLayer(ByRef LayerName As String)
        Dim L As GpsViewNET.Layer
        Try
            L = frmMain.Map1.ActiveLayer(LayerName)
            L.Clear()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Disables the named layer; selecting it with ActiveLayer also changes the active layer for
    ''' later creation calls.
    ''' </summary>
    Public Sub HideLayer(ByRef LayerName As String)
        Dim L As GpsViewNET.Layer
        Try
            L = frmMain.Map1.ActiveLayer(LayerName)
            L.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Enables the named layer; like HideLayer, this also leaves it as the active layer.
    ''' </summary>
    Public Sub ShowLayer(ByRef LayerName As String)
        Dim L As GpsViewNET.Layer
        Try
            L = frmMain.Map1.ActiveLayer(LayerName)
            L.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the map object with OldShapeID when it is an icon, line, ellipse, rectangle or map
    ''' shape, and returns True. A missing ID, a label or any other type returns False and leaves
    ''' the map unchanged.
    ''' </summary>
    Public Function EraseAshape(ByVal OldShapeID As Integer) As Boolean
        ' used to erase a shape from the map
        ' if it isn't already defined to the currently selected layer
        ' return a true if it erased it, false if it couldn't

        Dim iDo As GpsViewNET.IDrawObject
        Dim TestRow As DataRow
        Dim Result As Boolean = False

        Try
            iDo = frmMain.Map1.GetByID(OldShapeID)
            If iDo IsNot Nothing Then

                Select Case iDo.ObjectType

                    Case GpsViewNET.ObjectType.IconObject
                        Dim i As GpsViewNET.Icon = CType(iDo, GpsViewNET.Icon)
                        frmMain.Map1.Delete(CType(i, GpsViewNET.IDrawObject))
                        Result = True
                    Case GpsViewNET.ObjectType.LineObject
                        Dim i As GpsViewNET.Line = CType(iDo, GpsViewNET.Line)
                        frmMain.Map1.Delete(CType(i, GpsViewNET.IDrawObject))
                        Result = True
                    Case GpsViewNET.ObjectType.EllipseObject
                        Dim i As GpsViewNET.Ellipse = CType(iDo, GpsViewNET.Ellipse)
                        frmMain.Map1.Delete(CType(i, GpsViewNET.IDrawObject))
                        Result = True
                    Case GpsViewNET.ObjectType.RectangleObject
                        Dim i As GpsViewNET.Rectangle = CType(iDo, GpsViewNET.Rectangle)
                        frmMain.Map1.Delete(CType(i, GpsViewNET.IDrawObject))
                        Result = True
                    Case GpsViewNET.ObjectType.MapShapeObject
                        Dim i As GpsViewNET.MapShape = CType(iDo, GpsViewNET.MapShape)
                        frmMain.Map1.Delete(CType(i, GpsViewNET.IDrawObject))
                        Result = True
                    Case Else

                End Select

            End If

        Catch ex As Exception

        End Try

        Return Result

    End Function
    ''' <summary>
    ''' Creates an ellipse of Size by Size at Apos with a width-3 pen and a transparent brush, both
    ''' colored from an OLE color integer, and returns its map ID. For example, dotcolor
    ''' &amp;H0000FF gives Red 255, Green 0 and Blue 0, while &amp;H00FF00 gives Green 255.
    ''' </summary>
    Public Function DrawDot(ByVal Apos As Position, ByVal Size As Short, ByVal dotcolor As Integer) As Integer
        ' draws a dot of the specified color
        ' returns the dot ID for future use

        ' need to set up the dot as a transparent circle
        Dim newBrush As New GpsViewNET.Brush
        Dim ID As Integer

        ' The OLE value keeps red in bits 0–7, green in 8–15 and blue in 16–23; \ 256 and \ 65536
        ' shift the wanted byte down, and And &HFF isolates it. The same split recurs throughout
        ' this module.
        newBrush.Red = dotcolor And &HFF
        newBrush.Green = (dotcolor \ 256) And &HFF
        newBrush.Blue = (dotcolor \ 65536) And &HFF
        newBrush.Transparent = True

        Dim ne As GpsViewNET.Ellipse
        Dim np As GpsViewNET.Pen = New GpsViewNET.Pen

        np.Red = dotcolor And &HFF
        np.Green = (dotcolor \ 256) And &HFF
        np.Blue = (dotcolor \ 65536) And &HFF
        np.Width = 3

        ne = frmMain.Map1.NewEllipse
        ne.Pen = np
        ne.Width = Size
        ne.Height = Size
        ne.Brush = newBrush
        ne.Position = Apos

        ID = ne.ID

        Apos = Nothing
        newBrush = Nothing

        Return ID
    End Function
    ''' <summary>
    ''' Restyles and moves an existing ellipse dot and returns its ID, or returns 0 if DotID names
    ''' nothing. If DotID names an object that is not an ellipse, the CType conversion throws and,
    ''' since there is no Try here, the exception reaches the caller.
    ''' </summary>
    Public Function MoveDot(ByRef DotID As Integer, ByRef Apos As Position, ByRef Size As Short, ByRef dotcolor As Integer) As Integer
        ' draws a dot of the specified color
        ' returns the dot ID for future use


        ' need to set up the dot as a transparent circle
        Dim newBrush As New GpsViewNET.Brush
        Dim ne As GpsViewNET.Ellipse

        ne = CType(frmMain.Map1.GetByID(DotID), GpsViewNET.Ellipse)


        If ne Is Nothing Then
            Return 0
        End If

        newBrush.Red = dotcolor And &HFF
        newBrush.Green = (dotcolor \ 256) And &HFF
        newBrush.Blue = (dotcolor \ 65536) And &HFF
        newBrush.Transparent = True

        Dim np As GpsViewNET.Pen = New GpsViewNET.Pen

        np.Red = dotcolor And &HFF
        np.Green = (dotcolor \ 256) And &HFF
        np.Blue = (dotcolor \ 65536) And &HFF
        np.Width = 3

        ne.Pen = np
        ne.Width = Size
        ne.Height = Size

        ne.Brush = newBrush
        ne.Position = Apos

        MoveDot = ne.ID

        ' Apos is ByRef, so this sets the caller's own variable to Nothing after the dot has been
        ' positioned.
        Apos = Nothing
        newBrush = Nothing


    End Function

    ''' <summary>
    ''' Places an object's icon and label afresh from its dtObjects row without deleting earlier
    ''' ones, which is why PutObjectListonMAP erases the Objects and Filter layers before calling it
    ''' for each row. A row whose displayed value is DBNull is skipped entirely. When displayed is
    ''' true, the group is shown, the coordinates pass ValidLatLon and the ID is at most 9999, an
    ''' icon and label go on Objects, plus a second pair on Filter if frmMain.ObjectView lists the
    ''' ID. Otherwise the four stored objects are removed from the map.
    ''' </summary>
    Public Function PlaceTrackedObject(ByVal dr As DataRow) As Boolean
        ' replaces the existing icon and its label with a new icon and label
        ' pass with the "dr" the latitude, longitude and direction of travel usually angle of the icon
        ' and the name for the label
        ' assumes that the correct layer has been already selected

        ' this performs the icon placements and removes existing icons from the map
        ' always recreate the icons so that the icon type can change on the fly

        Dim VLat As String
        Dim VLon As String
        Dim TG As String
        Dim LatVal As Single
        Dim Lat As Single
        Dim Lon As Single
        Dim LonVal As Single

        Dim L1 As String
        Dim ObjectID As Integer
        Dim Angl As Short
        Dim i As Integer
        Dim IC As Object
        Dim IName As String

        Dim dummy As GpsViewNET.IDrawObject
        Dim rr As Boolean = True

        Try

            If dr.RowState <> DataRowState.Deleted Then
                If IsDBNull(dr.Item("displayed")) Then
                    rr = True
                    ' Exit Function here also bypasses the Finish block below, so the external map
                    ' is not told about this row.
                    Exit Function ' This object has not been placed before as it has not been checked
                Else

                    VLat = Convert.ToString(dr.Item("Latitude"))
                    VLon = Convert.ToString(dr.Item("Longitude"))
                    TG = Sub1.GetThisString(dr.Item("UserGroup"))
                    ObjectID = CInt(dr.Item("ID"))
                    rr = True

                    L1 = "Default" ' set the icon default name

                    ' The slot is found or claimed before any drawing, so both branches below can
                    ' read or write it.
                    i = FindTrackedObjectArrayIndex(ObjectID)
                    If i < 0 Then
                        i = AddTrackedObjectToArray(ObjectID)
                    End If

                    If Not IsDBNull(dr.Item("IconName")) Then
                        L1 = CStr(dr.Item("IconName"))
                    End If

                    If dr.Item("displayed") = True And MyGroupDisplayed(TG) Then

                        ' it is in the range of a valid latitude and longitude and ID
                        LatVal = CSng(Val(VLat))
                        LonVal = CSng(Val(VLon))
                        If (ValidLatLon(LatVal, LonVal) And (ObjectID <= 9999)) Then

                            ' it has valid date to display put it on the map
                            Angl = CShort(Sub1.CheckDir(dr.Item("Direction")) * Sub1.IsTrue(dr.Item("Rotate")))
                            Lat = Sub1.GetThisSingle(dr.Item("Latitude"))
                            Lon = Sub1.GetThisSingle(dr.Item("Longitude"))
                            IName = Sub1.GetThisString(dr.Item("Name"))

                            If GetAlertCount(ObjectID) > 0 Then
                                IC = Configuration.ObjAlertColor
                            Else
                                IC = Configuration.ObjForeColor
                            End If

                            ' PutNewIconOn returns the icon ID and leaves the ID of the label it
                            ' made in Configuration.LastLabelID, so that field must be read right
                            ' after the call, before another PutNewIconOn overwrites it.
                            Configuration.ObjectMapInfo(i).IconID = PutNewIconOn("Objects", Lat, Lon, IName, L1, Angl, IC)
                            Configuration.ObjectMapInfo(i).LabelID = Configuration.LastLabelID

                            ' now do the filtered layer object

                            Dim RowIndex As Integer = 0 ' to prevent the same entry from appearing twice
                            Dim GpsRowFound As Boolean = False

                            ' Scans the grid rows one by one for this object's ID and stops at the
                            ' first hit, so an ID listed twice still gets only one Filter-layer
                            ' copy.
                            Do While (Not GpsRowFound) And (RowIndex < frmMain.ObjectView.Rows.Count)
                                If (frmMain.ObjectView.Rows(RowIndex).Cells("ID").Value = ObjectID) Then
                                    GpsRowFound = True

                                    Configuration.ObjectMapInfo(i).FilteredIconID = PutNewIconOn("Filter", Lat, Lon, IName, L1, Angl, IC)

                                    Configuration.ObjectMapInfo(i).FilteredLabelID = Configuration.LastLabelID
                                End If
                                RowIndex += 1
                            Loop

                            ' Objects absent from the grid record 0 for their Filter IDs;
                            ' MoveObjectPostion later passes these IDs to MoveIcon and
                            ' MoveIconLabel.
                            If Not GpsRowFound Then
                                Configuration.ObjectMapInfo(i).FilteredIconID = 0
                                Configuration.ObjectMapInfo(i).FilteredLabelID = 0
                            End If

                            Configuration.UpdateMap = True
                        End If

                        ' Sub1.CheckIfGroupsExists receives the group name only on the displayed
                        ' branch, including when the position check above failed.
                        Sub1.CheckIfGroupsExists(TG)

                    Else
                        ' it is turned off check to see if it is on the map and if it is, remove it 
                        Try
                            ' Each of the four stored IDs is looked up and deleted if still
                            ' present. The slot keeps the IDs, so a later placement overwrites
                            ' them.
                            dummy = frmMain.Map1.GetByID(Configuration.ObjectMapInfo(i).IconID)

                            If dummy IsNot Nothing Then
                                frmMain.Map1.Delete(dummy)
                                Configuration.UpdateMap = True
                            End If

                            dummy = frmMain.Map1.GetByID(Configuration.ObjectMapInfo(i).LabelID)

                            If dummy IsNot Nothing Then
                                frmMain.Map1.Delete(dummy)
                            End If

                            dummy = frmMain.Map1.GetByID(Configuration.ObjectMapInfo(i).FilteredIconID)

                            If dummy IsNot Nothing Then
                                frmMain.Map1.Delete(dummy)
                            End If

                            dummy = frmMain.Map1.GetByID(Configuration.ObjectMapInfo(i).FilteredLabelID)

                            If dummy IsNot Nothing Then
                                frmMain.Map1.Delete(dummy)
                            End If


                        Catch ex As Exception

                        End Try

                    End If ' displayed
                End If 'row displayable
            End If ' not deleted


        Catch ex As Exception

        End Try


Finish:
        Try
            If frmMain.MapPointMapApp IsNot Nothing Then
                ' After either branch, a loaded external map window receives the same row;
                ' failures there are ignored.
                frmMain.MapPointMapApp.ExternalMapPutObjectOn(dr)
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Looks the ID up through dtObjects' primary key and passes the row to the DataRow overload;
    ''' an unknown ID does nothing.
    ''' </summary>
    Public Sub RepositionObject(ByVal TheID As Integer)
        Try
            Dim LE As DataRow = DataBases.dtObjects.Rows.Find(TheID)
            If LE IsNot Nothing Then
                RepositionObject(LE)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves an object that is displayed and in a shown group to its row's current position through
    ''' MoveObjectPostion; otherwise EraseObject removes it from the map and frees its slot.
    ''' UpdateMap is raised in both cases.
    ''' </summary>
    Public Sub RepositionObject(ByRef drow As DataRow)
        Dim ObjectID As Integer
        Dim G As String
        Dim alert As System.Collections.ArrayList
        Dim DummObject As GpsViewNET.IDrawObject

        Try
            If drow Is Nothing
                return
            End If

            Try

            Catch ex As Exception

            End Try

            ' erase tracking information on the map delete object from map
            G = Sub1.GetThisString(drow.Item("UserGroup"))

            If (drow.Item("displayed") = True) And MyGroupDisplayed(G) Then
                MoveObjectPostion(drow)

                ' else erase the movement line also
            Else

                EraseObject(drow)
            End If

            Configuration.UpdateMap = True

        Catch ex As Exception

        End Try
    End Sub
	Public Function EraseObject(ByVal dr As DataRow) As Boolean
        ' Frees the object's slot and deletes its Objects-layer and Filter-layer icons and labels.
        ' Returns True when the deletes did not throw, including when nothing was found.
        Dim Result As Boolean
        Dim dummy As GpsViewNET.IDrawObject
        Dim pos As New GpsToolsNET.Position
        Dim ID As Integer
        Dim i As Integer
        Dim LabelID As Long
        Dim IconID As Long
        Dim FilteredLabelID As Long
        Dim FilteredIconID As Long
        Result = False

        Try
            ' CInt(Int(...)) drops any fraction. An unreadable ID becomes -1, which matches no
            ' slot, so all four IDs stay 0 for the lookups below.
            ID = CInt(Int(dr.Item("ID")))
        Catch ex As Exception
            ID = -1
        End Try
        Try
            i = FindTrackedObjectArrayIndex(ID)

            If i >= 0 Then


                IconID = Configuration.ObjectMapInfo(i).IconID
                LabelID = Configuration.ObjectMapInfo(i).LabelID
                FilteredIconID = Configuration.ObjectMapInfo(i).FilteredIconID
                FilteredLabelID = Configuration.ObjectMapInfo(i).FilteredLabelID
                ' The IDs are copied out before EraseObjectMapInfo zeroes the slot's ID, IconID
                ' and LabelID; it leaves the two Filter IDs in place.
                EraseObjectMapInfo(i)
            End If
        Catch ex As Exception

        End Try

        Try
            dummy = frmMain.Map1.GetByID(CInt(IconID))
            If dummy IsNot Nothing Then
                ' Each delete checks the object type, so an ID that now names a different kind of
                ' object is left alone.
                If dummy.ObjectType = GpsViewNET.ObjectType.IconObject Then
                    frmMain.Map1.Delete(dummy)
                End If
            End If

            dummy = frmMain.Map1.GetByID(CInt(LabelID))
            If dummy IsNot Nothing Then
                If dummy.ObjectType = GpsViewNET.ObjectType.LabelObject Then
                    frmMain.Map1.Delete(dummy)
                End If
            End If

            dummy = frmMain.Map1.GetByID(CInt(FilteredIconID))
            If dummy IsNot Nothing Then
                If dummy.ObjectType = GpsViewNET.ObjectType.IconObject Then
                    frmMain.Map1.Delete(dummy)
                End If
            End If

            dummy = frmMain.Map1.GetByID(CInt(FilteredLabelID))
            If dummy IsNot Nothing Then
                If dummy.ObjectType = GpsViewNET.ObjectType.LabelObject Then
                    frmMain.Map1.Delete(dummy)
                End If
            End If
            Result = True
        Catch ex As Exception

        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Recolors the labels of every row in dtObjects through UpdateLabel.
    ''' </summary>
    Public Sub UpdateAllLabels()
        Dim LE As DataRow
        With DataBases.dtObjects
            For Each LE In DataBases.dtObjects.Rows
                UpdateLabel(LE)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Recolors an object's existing labels on the Objects and Filter layers: the alert color when
    ''' GetAlertCount reports alerts, the normal foreground color otherwise. It never creates labels
    ''' or changes their text or position. It returns 0 and changes nothing when the row is Nothing,
    ''' the ID is 0 or less, or the object has no slot.
    ''' </summary>
    Public Function UpdateLabel(ByRef dr As DataRow) As Integer
        Dim alert As String
        Dim G As String
        Dim Txt As String
        Dim ms As Object
        Dim MII As Long
        Dim LableID As Long
        Dim Lat As Double
        Dim ObjectID As Integer
        Dim objs As String

        Dim iconobj As GpsViewNET.IDrawObject

        Dim pos As New GpsToolsNET.Position
        Dim f As New GpsViewNET.TextFont
        alert = ""
        G = ""
        objs = ""
        Dim l As GpsViewNET.Label = Nothing
        Dim LID As Integer = 0
        Dim i As Integer

        Try
            UpdateLabel = 0
            iconobj = Nothing
            frmMain.Map1.ActiveLayer("Objects")

            If dr Is Nothing Then Exit Function
            ObjectID = Sub1.GetThisInt(dr.Item("ID"))
            If ObjectID <= 0 Then Exit Function
            i = FindTrackedObjectArrayIndex(ObjectID)
            If i < 0 Then
                Exit Function
            End If

            alert = Sub1.GetThisString(dr.Item("Alerts"))
            If GetAlertCount(ObjectID) > 0 Then

                ms = Configuration.ObjAlertColor

            Else

                ms = Configuration.ObjForeColor
            End If

            objs = Sub1.GetThisString(dr.Item("Name"))
        Catch ex As Exception
            ms = 0
            Exit Function
        End Try
        Try
            MII = Configuration.ObjectMapInfo(i).IconID
            LableID = Configuration.ObjectMapInfo(i).LabelID

            Try

                iconobj = frmMain.Map1.GetByID(CInt(LableID))
                If iconobj IsNot Nothing Then


                    If iconobj.ObjectType = GpsViewNET.ObjectType.LabelObject Then
                        l = CType(iconobj, GpsViewNET.Label)
                    Else
                        ' A stored ID that now names something other than a label ends the whole
                        ' function, so the Filter-layer label is not recolored either.
                        Exit Function ' prevent rapping around on one label label on layer
                    End If
                End If

                If l Is Nothing Then
                    Exit Function
                End If

                Try
                    Dim newPen As New GpsViewNET.Pen

                    ' ms holds the color as an OLE integer, and And, \ and CShort act on it
                    ' through late binding because it is declared Object. Example: ms = &H00FFFF
                    ' gives Red 255, Green 255 and Blue 0.
                    newPen.Red = CShort(ms And &HFF)
                    newPen.Green = CShort((ms \ 256) And &HFF)
                    newPen.Blue = CShort((ms \ 65536) And &HFF)
                    newPen.Width = 2
                    ' The label's current font is fetched, given the new color and written back,
                    ' so its face and size stay as set elsewhere.
                    f = l.TextFont
                    f.Color = newPen
                    l.TextFont = f
                    newPen = Nothing

                Catch ex As Exception

                End Try

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        Try
            frmMain.Map1.ActiveLayer("Filter")

            LableID = Configuration.ObjectMapInfo(i).FilteredLabelID

            iconobj = frmMain.Map1.GetByID(CInt(LableID))
            If iconobj IsNot Nothing Then


                If iconobj.ObjectType = GpsViewNET.ObjectType.LabelObject Then
                    l = CType(iconobj, GpsViewNET.Label)
                Else
                    Exit Function ' prevent rapping around on one label label on layer
                End If
            End If
            Try
                Dim newPen As New GpsViewNET.Pen

                newPen.Red = CShort(ms And &HFF)
                newPen.Green = CShort((ms \ 256) And &HFF)
                newPen.Blue = CShort((ms \ 65536) And &HFF)
                newPen.Width = 2
                ' The Filter label reuses the font object f fetched from the Objects label above,
                ' when that fetch succeeded, so it takes that label's face and size along with the
                ' new color.
                f.Color = newPen
                l.TextFont = f
                newPen = Nothing
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Moves an object's icon and label on both the Objects and Filter layers to the row's position
    ''' and recreates any that no longer exist. It stores the resulting IDs in the object's slot and
    ''' copies the row's readings into Configuration.TheLastPos. The icon turns by the row's
    ''' Direction multiplied by Sub1.IsTrue of the Rotate flag, on top of the map rotation that
    ''' MoveIcon adds. An ID of 0 or less returns 0 with nothing moved.
    ''' </summary>
    Public Function MoveObjectPostion(ByRef dr As DataRow) As Integer
        Dim Ac As Object
        Dim ID As Integer
        Dim OBJECTPOS As Integer
        Dim A As Object
        Dim dr2 As Double
        Dim alert As String
        Dim G As String
        Dim Lat As Double
        Dim ObjectID As Integer
        Dim objs As String
        Dim myI As Integer
        Dim Angl As Single
        Dim LableID As Long
        Dim MII As Long
        Dim f As New GpsViewNET.TextFont
        Dim pos As New GpsToolsNET.Position

        alert = ""
        G = ""
        objs = ""
        MoveObjectPostion = 0
        Dim l As GpsViewNET.Label = Nothing

        Try

            frmMain.Map1.ActiveLayer("Objects")
            If dr Is Nothing Then Exit Function
            Try
                
            Catch ex As Exception

            End Try

            OBJECTPOS = 0
            ID = Sub1.GetThisInt(dr.Item("ID"))
            If ID <= 0 Then Exit Function  ' a Null ID causes a memory leak

            myI = FindTrackedObjectArrayIndex(ID)

            If myI < 0 Then
                ' An unknown ID gets a slot here, so the moves below have somewhere to store the
                ' IDs they return.
                myI = AddTrackedObjectToArray(ID)
            End If

            alert = Sub1.GetThisString(dr.Item("Alerts"))
            If GetAlertCount(ID) > 0 Then
                Ac = Configuration.ObjAlertColor
            Else

                Ac = Configuration.ObjForeColor
            End If

            ' Coordinates pass through GetThisSingle, so they are rounded to Single precision,
            ' about seven significant digits, before being drawn.
            A = Sub1.GetThisSingle(dr.Item("Latitude"))
            dr2 = Sub1.GetThisSingle(dr.Item("Longitude"))

            pos.Latitude = CDbl(A)
            pos.Longitude = dr2
            Angl = Sub1.GetThisSingle(dr.Item("Direction")) * Sub1.IsTrue(Sub1.GetThisBoolean(dr.Item("Rotate"), False))
            objs = Sub1.GetThisString(dr.Item("Name"))

        Catch ex As Exception

        End Try

        Try
            MII = Configuration.ObjectMapInfo(myI).IconID
            LableID = Configuration.ObjectMapInfo(myI).LabelID
            ' The layer is selected before each pair of moves because MoveIcon and MoveIconLabel
            ' create replacements on the layer last selected when a stored ID is gone.
            frmMain.Map1.ActiveLayer("Objects")
            Configuration.ObjectMapInfo(myI).IconID = MoveIcon(CInt(MII), pos, Sub1.GetThisString(dr.Item("IconName")), Angl)
            Configuration.ObjectMapInfo(myI).LabelID = MoveIconLabel(CInt(LableID), pos, Ac, objs)
        Catch ex As Exception

        End Try

        Try


            MII = Configuration.ObjectMapInfo(myI).FilteredIconID
            LableID = Configuration.ObjectMapInfo(myI).FilteredLabelID

            frmMain.Map1.ActiveLayer("Filter")

            ' If the stored Filter IDs name no objects, MoveIcon and MoveIconLabel make new ones,
            ' so after a move the Filter layer carries this object whether or not
            ' PlaceTrackedObject put it there.
            Configuration.ObjectMapInfo(myI).FilteredIconID = MoveIcon(CInt(MII), pos, Sub1.GetThisString(dr.Item("IconName")), Angl)
            Configuration.ObjectMapInfo(myI).FilteredLabelID = MoveIconLabel(CInt(LableID), pos, Ac, objs)
        Catch ex As Exception

        End Try

        Try

            Configuration.TheLastPos.Lat = pos.Latitude
            Configuration.TheLastPos.Lon = pos.Longitude
            Configuration.TheLastPos.ID = CStr(ID)
            ' RSSI and Speed are converted with CSng directly, so a DBNull in either throws and
            ' every assignment after it in this block is skipped, leaving older values in
            ' TheLastPos.
            Configuration.TheLastPos.RSSI = CSng(dr.Item("RSSI"))
            Configuration.TheLastPos.Speed = CSng(dr.Item("Speed"))
            Configuration.TheLastPos.Altitude = GetThisSingle(dr.Item("Altitude"))
            Configuration.TheLastPos.InputBits = GetThisInt(dr.Item("Inputs"))
            Configuration.TheLastPos.Temperature = GetThisSingle(dr.Item("Temperature"))
            Configuration.TheLastPos.Alerts = GetThisString(dr.Item("Alerts"))
            Configuration.TheLastPos.Direction = GetThisInt(dr.Item("Direction"))
            Configuration.TheLastPos.Voltage = GetThisSingle(dr.Item("Voltage"))
            Configuration.TheLastPos.Name = GetThisString(dr.Item("Name"))


            If Not IsDBNull(dr.Item("LastUpdateTime")) Then
                ' A missing update time is replaced by the current time.
                Configuration.TheLastPos.Time = CStr(dr.Item("LastUpdateTime"))
            Else
                Configuration.TheLastPos.Time = Now()
            End If

            Configuration.TheLastPos.Sats = CShort(GetThisInt(dr.Item("Sattelites")))

            If Not IsDBNull(dr.Item("TrackColor")) Then
                Configuration.TheLastPos.TrackColor = CInt(dr.Item("TrackColor"))
            Else
                Configuration.TheLastPos.TrackColor = 0

            End If

        Catch ex As Exception

        End Try

        Try
            If frmMain.MapPointMapApp IsNot Nothing Then
                frmMain.MapPointMapApp.ExternalMapPutObjectOn(dr)
            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Moves and rotates the icon with IconID, or creates one from IconName when that ID names no
    ''' icon, and returns the ID now in use (0 if none could be made). A failing name falls back to
    ''' Default when the icon combo has it past index 0, and otherwise to the combo's first item;
    ''' IconName is ByRef, so a variable the caller passed receives the fallback name. Rotation is
    ''' (map rotation + TravelDir) Mod 360: 350 + 20 gives 10, while -30 stays -30 because Mod keeps
    ''' the sign.
    ''' </summary>
    Public Function MoveIcon(ByVal IconID As Integer, ByVal ThePos As Position, ByRef IconName As String, ByVal TravelDir As Single) As Integer
        Dim ObjectIcon As GpsViewNET.IDrawObject
        MoveIcon = IconID
        Dim dummy As GpsViewNET.Icon = Nothing

        Try
            ObjectIcon = frmMain.Map1.GetByID(IconID)

            If ObjectIcon IsNot Nothing Then

                If ObjectIcon.ObjectType = GpsViewNET.ObjectType.IconObject Then
                    dummy = CType(ObjectIcon, GpsViewNET.Icon)
                End If

            End If

            If dummy Is Nothing Then
                Try
                    dummy = frmMain.Map1.NewIcon(IconName)
                Catch ex As Exception
                    dummy = Nothing
                End Try

                If dummy Is Nothing Then
                    Try
                        DrawingTools.ddIcons.Enabled = True
                        PositionCombo(DrawingTools.ddIcons, "Default")
                        If DrawingTools.ddIcons.SelectedIndex > 0 Then
                            IconName = "Default"
                        Else
                            DrawingTools.ddIcons.SelectedIndex = 0
                            IconName = CStr(DrawingTools.ddIcons.SelectedItem)
                        End If
                    Catch ex As Exception
                        IconName = "Default"
                    End Try
                    Try
                        dummy = frmMain.Map1.NewIcon(IconName)
                    Catch ex As Exception
                        dummy = Nothing
                    End Try

                End If

                If dummy IsNot Nothing Then
                    MoveIcon = dummy.ID
                Else
                    MoveIcon = 0
                End If
            End If

            If dummy IsNot Nothing Then
                dummy.Position = ThePos
                dummy.Rotation = (Configuration.MapRotationAngle + TravelDir) Mod 360
            End If

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Reuses the label with LabelID, or makes a new one when that ID names nothing or a non-label.
    ''' It then sets the font face and size from Configuration, the color from the OLE value
    ''' LabelColor, the offsets from ConfigForm, and the position and text. Returns the ID of the
    ''' label now in use.
    ''' </summary>
    Public Function MoveIconLabel(ByVal LabelID As Integer, ByVal ThePos As Position, ByRef LabelColor As Object, ByRef LabelText As String) As Integer

        Dim L As GpsViewNET.Label
        Dim ObjectIcon As GpsViewNET.IDrawObject
        Dim lfn As New GpsViewNET.TextFont


        Try

            MoveIconLabel = LabelID

            ' set the label text
            ObjectIcon = frmMain.Map1.GetByID(LabelID)

            If ObjectIcon Is Nothing Then
                L = frmMain.Map1.NewLabel
                MoveIconLabel = L.ID

            Else
                If ObjectIcon.ObjectType = GpsViewNET.ObjectType.LabelObject Then
                    L = CType(ObjectIcon, GpsViewNET.Label)

                Else
                    L = frmMain.Map1.NewLabel
                    MoveIconLabel = L.ID
                End If

            End If

            Try

                lfn.Face = Configuration.LabelFont
                lfn.Size = Configuration.LabelSize


                ' set the label text color.
                Dim newPen As New GpsViewNET.Pen

                newPen.Red = CShort(LabelColor And &HFF)
                newPen.Green = CShort((LabelColor \ 256) And &HFF)
                newPen.Blue = CShort((LabelColor \ 65536) And &HFF)
                newPen.Width = 2
                lfn.Color = newPen

                L.OffsetX = Convert.ToInt32(ConfigForm.IconXoffset.Value)
                L.OffsetY = Convert.ToInt32(ConfigForm.IconYoffset.Value)
                L.TextFont = lfn
                L.Position = ThePos
                L.Text = LabelText

                newPen = Nothing

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Redraws only fences and routes; tracked objects are placed separately by PutObjectListonMAP,
    ''' as RebuildMap does right after calling this.
    ''' </summary>
    Public Sub RedrawWholeMap()
        ' when it gets here incoming does not have the data yet
        Dim L As GpsViewNET.Layer

        Load_fences()
        frmMain.ClickedObject.Visible = False
        UpdateRouteList()
        DrawAllRoutes()

    End Sub

    ''' <summary>
    ''' Places an object's label and icon at Lat/Lon, reusing the slot's stored icon and label where
    ''' they still exist, and returns the label ID. It returns 0 when the ID is not in dtObjects or
    ''' the coordinates are out of range. Latitude must be strictly between -90 and 90 and longitude
    ''' within -180 to 180 inclusive, so 90 is rejected and 180 is accepted. The icon turns only by
    ''' the map rotation, not by a travel direction.
    ''' </summary>
    Public Function ObjectPostion(ByRef Lat As Object, ByRef Lon As Object, ByRef TheID As Integer) As Integer
        Dim dr As DataRow
        Dim GME As Boolean

        Dim PointAdded As Boolean

        Dim Result As Integer
        Dim ObjectIcon As GpsViewNET.IDrawObject
        Dim objs As String

        Dim MII As Integer
        Dim LII As Integer

        Dim l As GpsViewNET.Label
        Dim IC As GpsViewNET.Icon
        Dim lfn As New GpsViewNET.TextFont

        Dim ii As Object
        Dim pos As New GpsToolsNET.Position

        Dim myI As Integer
        Dim ico As String
        Dim TextColor As Object

        ' find the row associated with this ID number (ObjectID)
        dr = Nothing

        Try
            ' Rows.Find needs dtObjects to have a primary key; without one it throws, and the
            ' catch leaves dr as Nothing.
            dr = dtObjects.Rows.Find(TheID)
        Catch ex As Exception

        End Try

        If dr Is Nothing = False Then

            myI = FindTrackedObjectArrayIndex(TheID)
            If myI < 0 Then

                myI = AddTrackedObjectToArray(TheID)
            End If

            ii = Configuration.ObjectMapInfo(myI).IconID
            LII = Configuration.ObjectMapInfo(myI).LabelID

            objs = CStr(dr.Item("Name"))

            If Not IsDBNull(dr.Item("IconName")) Then
                ico = CStr(dr.Item("IconName"))
            Else
                ico = "default"
            End If

            ObjectIcon = frmMain.Map1.GetByID(CInt(ii))

            If ObjectIcon IsNot Nothing Then

                If ObjectIcon.ObjectType = GpsViewNET.ObjectType.IconObject Then
                    IC = CType(ObjectIcon, GpsViewNET.Icon)

                    ObjectIcon = frmMain.Map1.GetByID(CInt(LII))

                    If ObjectIcon IsNot Nothing AndAlso ObjectIcon.ObjectType = GpsViewNET.ObjectType.LabelObject Then
                        l = CType(ObjectIcon, GpsViewNET.Label)
                    Else
                        l = frmMain.Map1.NewLabel
                    End If

                Else
                    l = frmMain.Map1.NewLabel
                    IC = frmMain.Map1.NewIcon(ico)

                End If

            Else
                ' With no icon on record, a new label and icon are made on Objects and their IDs
                ' are stored in the slot. If NewIcon throws for the row's icon name, the icon
                ' falls back to default.
                frmMain.Map1.ActiveLayer("Objects")
                l = frmMain.Map1.NewLabel
                Try
                    IC = frmMain.Map1.NewIcon(ico)

                Catch ex As Exception

                    IC = frmMain.Map1.NewIcon("default")
                End Try

                Configuration.ObjectMapInfo(myI).IconID = IC.ID
                Configuration.ObjectMapInfo(myI).LabelID = l.ID

            End If

            lfn.Face = Configuration.LabelFont
            lfn.Size = Configuration.LabelSize

            Dim newPen As New GpsViewNET.Pen
            Try

                If GetAlertCount(TheID) > 0 Then
                    TextColor = Configuration.ObjAlertColor
                Else

                    TextColor = Configuration.ObjForeColor
                End If

                newPen.Red = CShort(TextColor And &HFF)
                newPen.Green = CShort((TextColor \ 256) And &HFF)
                newPen.Blue = CShort((TextColor \ 65536) And &HFF)
                newPen.Width = 2
                lfn.Color = newPen

            Catch ex As Exception
                lfn.Color.Blue = 0
                lfn.Color.Red = 0
                lfn.Color.Green = 0
            End Try

            If (Lat > -90) And (Lat < 90) Then
                pos.Latitude = CDbl(Lat)
            Else
                GME = True
            End If

            If (Lon >= -180) And (Lon <= 180) Then
                pos.Longitude = CDbl(Lon)
            Else
                GME = True
            End If

            If Not GME Then

                frmMain.Map1.ActiveLayer("Objects")
                l.OffsetX = Convert.ToInt32(ConfigForm.IconXoffset.Value)
                l.OffsetY = Convert.ToInt32(ConfigForm.IconYoffset.Value)

                l.TextFont = lfn
                l.Position = pos
                l.Text = objs

                IC.Position = pos

                IC.Rotation = Configuration.MapRotationAngle
                ObjectPostion = l.ID
                Configuration.UpdateMap = True
            End If

        End If

    End Function
    ''' <summary>
    ''' Resizes an existing ellipse dot to Size. When dotcolor is 0 or more, it also resets the pen
    ''' and transparent brush to that OLE color; a negative dotcolor keeps the colors. Nothing
    ''' happens when DotID names no object, and a non-ellipse makes the CType conversion throw to
    ''' the caller.
    ''' </summary>
    Function ResizeDot(ByRef DotID As Integer, ByRef Size As Short, ByRef dotcolor As Integer) As Integer
        ' this changes the size and color and a of a set size with dot
        ' ID that is passed back as the result

        ' pass the desired size as radius
        ' caller is responsible for the center, line width

        Dim ThisIcon As GpsViewNET.IDrawObject
        Dim newBrush As New GpsViewNET.Brush
        Dim ne As GpsViewNET.Ellipse
        Dim np As GpsViewNET.Pen


        ne = CType(frmMain.Map1.GetByID(DotID), GpsViewNET.Ellipse)

        If ne Is Nothing Then
            Exit Function
        Else
            If dotcolor >= 0 Then
                newBrush.Red = dotcolor And &HFF
                newBrush.Green = (dotcolor \ 256) And &HFF
                newBrush.Blue = (dotcolor \ 65536) And &HFF
                newBrush.Transparent = True

                ' The pen is used to draw the border of the ellipse
                ' The brush is used to fill in the ellipse
                np = New GpsViewNET.Pen
                np.Red = dotcolor And &HFF
                np.Green = (dotcolor \ 256) And &HFF
                np.Blue = (dotcolor \ 65536) And &HFF
                np.Width = 3
                ne.Pen = np
                ne.Brush = newBrush
            End If

            ne.Width = Size
            ne.Height = Size
        End If

        Try
            newBrush = Nothing
            np = Nothing

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Applies Configuration.MapRotationAngle to the map, redraws the center or home circles for
    ''' the current circle type, and requests a repaint.
    ''' </summary>
    Public Sub SetMapRotation()
        frmMain.Map1.Rotation = CDbl(Str(Configuration.MapRotationAngle))

        CenterCircles(Configuration.CircleType)

        frmMain.Map1.UpdateAsync()
    End Sub

    ''' <summary>
    ''' Centers the map on the row's coordinates only when LatLonCalculations.ValidatePosition
    ''' accepts them; invalid or missing coordinates leave the view unchanged.
    ''' </summary>
    Public Sub CenterMapOnObject(ByRef dr As DataRow)
        ' check that the wanted row has a valid lat and lon before continuing

        Try

            Dim TestPosition As New Position

            If LatLonCalculations.ValidatePosition(dr.Item("latitude"), dr.Item("Longitude"), 1) Then
                ' valid lat and lon, continue with centering 
                TestPosition.Longitude = CDbl(dr.Item("Longitude"))
                TestPosition.Latitude = CDbl(dr.Item("Latitude"))
                CenterMapOnPosition(TestPosition)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Redraws the circles as well as moving the map, because circle type 1 draws them around the
    ''' map position. It also recenters a loaded external map on the same position.
    ''' </summary>
    Public Sub CenterMapOnPosition(ByRef ObPos As GpsToolsNET.Position)
        ' center the map on the designates position

        Try
            frmMain.Map1.Position = ObPos
            UpdateMap = True
            CenterCircles(Configuration.CircleType)
            If frmMain.MapPointMapApp IsNot Nothing Then

                frmMain.MapPointMapApp.ExternalMapCenter(ObPos)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Type 0 empties the Home layer and draws nothing, type 1 draws the circles around the current
    ''' map center, type 2 draws them around Configuration.Home, and any other value leaves the map
    ''' as it is. Both drawing cases pass CENTER_COLOR to Draw_Circles as an OLE integer.
    ''' </summary>
    Public Sub CenterCircles(ByRef CT As Short)
        Dim Acolor As Object
        Dim M As String
        Dim homepos As Position

        Select Case CT

            Case 0 ' both
                M = "Home"
                ClearLayer(M)
            Case 2 ' home
                Acolor = System.Drawing.ColorTranslator.ToOle(Configuration.CENTER_COLOR)
                Draw_Circles(Configuration.Home, Acolor)
            Case 1 ' Center
                homepos = frmMain.Map1.Position
                Acolor = System.Drawing.ColorTranslator.ToOle(Configuration.CENTER_COLOR)
                Draw_Circles(homepos, Acolor)
        End Select


    End Sub
    ''' <summary>
    ''' Centers the map on a new Position built from Home's latitude and longitude rather than on
    ''' the Home object itself. Each step has its own Try, so a failure in one still lets the
    ''' circles and the external map update.
    ''' </summary>
    Public Sub CenterMapOnHome()
        Dim v As New Position

        v.Latitude = Configuration.Home.Latitude
        v.Longitude = Configuration.Home.Longitude

        Try
            frmMain.Map1.Position = v

            frmMain.Map1.UpdateAsync()
        Catch ex As Exception
        End Try
        Try
            CenterCircles(Configuration.CircleType)

        Catch ex As Exception

        End Try

        Try
            If frmMain.MapPointMapApp IsNot Nothing Then

                frmMain.MapPointMapApp.ExternalMapCenter(v)
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Recenters the map on the position under screen point (0, 0), so the spot that was at the
    ''' upper-left corner moves to the center. If Point2Position returns Nothing, the view stays as
    ''' it was.
    ''' </summary>
    Public Sub CenterOnMap()
        ' center the map on the upper left corner of display
        ' as a handle on bringing it back to view 

        Dim v As New Position
        Dim t As New GpsViewNET.Point

        v = frmMain.Map1.Position
        t.X = 0
        t.Y = 0

        ' set up the point
        Try
            v = frmMain.Map1.Point2Position(t)

            If v IsNot Nothing Then
                frmMain.Map1.Position = v
                frmMain.Map1.UpdateAsync()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates a label styled with the configured font, offsets and LabelColor, and sets it as the
    ''' node template of the shape being drawn. If no drawing is in progress, objMapShape is
    ''' Nothing, the template assignment throws, and the label is returned with no font, color or
    ''' text applied.
    ''' </summary>
    Public Function CreateAlable(ByVal LabelText As String, ByVal LabelColor As System.Drawing.Color) As GpsViewNET.Label
        ' uses the parameters for the first track points on the rave track page
        ' although it could be changed to use what ever object you wanted

        Dim lbl As GpsViewNET.Label
        Dim np As GpsViewNET.Pen
        Dim lfn As New GpsViewNET.TextFont

        CreateAlable = Nothing

        Dim ms As Integer

        lbl = Nothing

        Try

            lbl = frmMain.Map1.NewLabel
            Configuration.objMapShape.NodeTemplate = lbl

            lfn.Face = Configuration.LabelFont
            lfn.Size = Configuration.LabelSize
            lbl.TextFont = lfn

            lbl.OffsetX = Convert.ToInt32(ConfigForm.IconXoffset.Value)
            lbl.OffsetY = Convert.ToInt32(ConfigForm.IconYoffset.Value)

            np = New GpsViewNET.Pen
            np.Red = CShort((System.Drawing.ColorTranslator.ToOle(LabelColor)) And &HFF)
            np.Green = CShort(((System.Drawing.ColorTranslator.ToOle(LabelColor)) \ 256) And &HFF)
            np.Blue = CShort(((System.Drawing.ColorTranslator.ToOle(LabelColor)) \ 65536) And &HFF)

            np.Width = 2
            lfn.Color = np
            lbl.TextFont = lfn
            lbl.Text = LabelText

        Catch ex As Exception

        End Try

        np = Nothing

        lfn = Nothing

        Return lbl


    End Function
    ''' <summary>
    ''' Creates a label at pos with the given text, font, size and OLE color, plus the configured
    ''' offsets, and returns it. LabelColor is Object, so its bytes are split through late binding.
    ''' There is no Try, so failures reach the caller; PutNewIconOn catches them.
    ''' </summary>
    Public Function CreateLabel(ByVal LabelText As String, ByVal pos As GpsToolsNET.Position, ByVal LabelColor As Object, ByVal LabelFontName As String, ByVal LabelFontSize As Single) As GpsViewNET.Label
        ' Creates and object maplabel take parameters for LabelText, Postion1,2,Colour,FontName and Fontsize
        ' when the object has the ID set externaly, the object is updated there not replaced


        Dim lbl As GpsViewNET.Label
        Dim np As GpsViewNET.Pen
        Dim lfn As New GpsViewNET.TextFont

        lbl = frmMain.Map1.NewLabel

        Dim ai As Integer
        Dim Txtcolor As Object

        lfn.Face = LabelFontName
        lfn.Size = LabelFontSize
        lbl.TextFont = lfn

        lbl.OffsetX = Convert.ToInt32(ConfigForm.IconXoffset.Value)
        lbl.OffsetY = Convert.ToInt32(ConfigForm.IconYoffset.Value)

        np = New GpsViewNET.Pen
        np.Red = CShort(LabelColor And &HFF)
        np.Green = CShort((LabelColor \ 256) And &HFF)
        np.Blue = CShort((LabelColor \ 65536) And &HFF)

        np.Width = 2
        lfn.Color = np
        lbl.TextFont = lfn
        lbl.Text = LabelText
        lbl.Position = pos

        np = Nothing
        lfn = Nothing

        Return lbl


    End Function
    ''' <summary>
    ''' Deletes the direction arrow icon and sets DirectionArrowIconID to 0, so the next
    ''' ShowTheDirectionArrow call with a position creates a new arrow. Does nothing when
    ''' Configuration.Home is Nothing or no arrow is recorded.
    ''' </summary>
    Public Sub HideHomeArrow()


        Dim tempObject As GpsViewNET.IDrawObject
        Dim tempInt As Integer = 0

        If Configuration.Home Is Nothing Then Exit Sub

        Try
            frmMain.Map1.ActiveLayer("MyGPS")
            If Configuration.DirectionArrowIconID > 0 Then
                tempObject = frmMain.Map1.GetByID(Configuration.DirectionArrowIconID)
                frmMain.Map1.Delete(tempObject)
                Configuration.DirectionArrowIconID = 0
                Configuration.UpdateMap = True
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves the recorded arrow icon on MyGPS to Mpos and Direction and puts it on top. When no
    ''' arrow is recorded, it creates one from the first icon combo entry starting with Arrow-blue
    ''' (ComboBox.FindString matches by prefix and ignores case), falls back to the first entry, and
    ''' records the new ID. Position and direction are remembered for the parameterless overload.
    ''' </summary>
    Public Sub ShowTheDirectionArrow(ByVal Mpos As GpsToolsNET.Position, ByVal Direction As Single)
        Dim TheIcon As String = ""


        Dim tempObject As GpsViewNET.IDrawObject
        Dim tempInt As Integer = 0

        Try

            If Configuration.DirectionArrowIconID > 0 Then
                MoveAnIcon(Configuration.DirectionArrowIconID, "MyGPS", Mpos, Direction)

                tempObject = frmMain.Map1.GetByID(Configuration.DirectionArrowIconID)

                If tempObject IsNot Nothing Then
                    PutObjectOnTop(tempObject)
                End If

                ArrowPosition = Mpos
                ArrowDirection = Direction
            Else
                tempInt = DrawingTools.ddIcons.FindString("Arrow-blue") ' find the array element associated with this

                If tempInt < 0 Then
                    tempInt = DrawingTools.ddIcons.FindString("Arrow-blue") ' find the array element associated with this
                    If tempInt < 0 Then
                        If (DrawingTools.ddIcons.Items.Count > 0) Then
                            tempInt = 0
                        Else
                            tempInt = -1
                        End If
                    End If
                End If

                If tempInt >= 0 Then 'it is on the top menu list

                    TheIcon = CStr(DrawingTools.ddIcons.Items(tempInt))
                    ' PutNewIconOn adds the map rotation to Direction for this first placement,
                    ' whereas later moves through MoveAnIcon set Direction alone.
                    Configuration.DirectionArrowIconID = PutNewIconOn("MyGPS", Mpos.Latitude, Mpos.Longitude, "", TheIcon, CShort(Direction), 0)

                    Configuration.UpdateMap = True
                    ArrowPosition = Mpos
                    ArrowDirection = Direction
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies the remembered arrow position and direction again; does nothing until an arrow
    ''' exists and a position has been given.
    ''' </summary>
    Public Sub ShowTheDirectionArrow()

        Try

            If (Configuration.DirectionArrowIconID > 0) And (Not ArrowPosition Is Nothing) Then
                MoveAnIcon(Configuration.DirectionArrowIconID, "MyGPS", ArrowPosition, ArrowDirection)

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Moves and turns an existing icon on the named layer. Rotation is set to Direction as given,
    ''' without the map rotation that MoveIcon adds. A Nothing position, an ID of 0 or less, or a
    ''' missing object leaves everything as it is; an object of another type is not moved, but
    ''' UpdateMap is still raised.
    ''' </summary>
    Public Sub MoveAnIcon(ByVal IconID As Integer, ByVal LayerName As String, ByVal Mpos As GpsToolsNET.Position, ByVal Direction As Single)

        Dim tempObject As GpsViewNET.IDrawObject
        Dim EIcon As GpsViewNET.Icon

        If Mpos Is Nothing Then Exit Sub

        Try
            frmMain.Map1.ActiveLayer(LayerName)

            If IconID > 0 Then
                tempObject = frmMain.Map1.GetByID(IconID)

                If tempObject IsNot Nothing Then

                    If tempObject.ObjectType = GpsViewNET.ObjectType.IconObject Then

                        EIcon = CType(tempObject, GpsViewNET.Icon)
                        EIcon.Position = Mpos
                        EIcon.Rotation = Direction
                    End If

                    Configuration.UpdateMap = True

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Creates an icon and a label at Lat/Lon on TheLayer, returns the icon ID and leaves the label
    ''' ID in Configuration.LastLabelID. The icon name needs a prefix match in the icon combo
    ''' (CanMakeIcon); otherwise Default is tried. A position that fails ValidatePosition deletes
    ''' the icon and returns 0 with no label. The final rotation is (map rotation + Angle) Mod 360:
    ''' with 90 and 300 that is 390 Mod 360 = 30.
    ''' </summary>
    Public Function PutNewIconOn(ByVal TheLayer As String, ByVal Lat As Double, ByVal Lon As Double, _
                                    ByVal LableText As String, ByVal IconType As String, ByVal Angle As Short, ByVal Ccolor As Object) As Integer
        ' always and only uses the parameter Object, Lable, IconType
        Dim DummyIcon As Object

        Dim LableFlag As Boolean = False

        Dim i As New Position
        Dim LNA As New GpsViewNET.TextFont
        Dim GpsIcon As GpsViewNET.Icon

        Dim IconObj As GpsViewNET.Icon


        Try
            frmMain.Map1.ActiveLayer(TheLayer)

            If CanMakeIcon(IconType) Then

                GpsIcon = frmMain.Map1.NewIcon(IconType)
            Else
                If CanMakeIcon("Default") Then
                    GpsIcon = frmMain.Map1.NewIcon("Default")
                Else
                    GpsIcon = Nothing
                End If
            End If

            ' When neither name can be made, GpsIcon is Nothing, so a valid position makes the
            ' Position assignment throw into the catch, which also returns 0.
            If ValidatePosition(Lat, Lon, 1) Then
                i.Latitude = Lat
                i.Longitude = Lon
                GpsIcon.Position = i
            Else
                If GpsIcon IsNot Nothing Then frmMain.Map1.Delete(GpsIcon)
                GpsIcon = Nothing
            End If

            If GpsIcon IsNot Nothing Then
                Configuration.LastLabelID = CreateLabel(LableText, i, Ccolor, Configuration.LabelFont, Configuration.LabelSize).ID

                If (Angle >= -180) And (Angle <= 360) Then
                    GpsIcon.Rotation = Angle
                Else
                    GpsIcon.Rotation = 0
                End If
                GpsIcon.Rotation = (Configuration.MapRotationAngle + Angle) Mod 360

                PutNewIconOn = GpsIcon.ID

            End If

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Returns True when any icon combo entry starts with IconName, ignoring case, because
    ''' ComboBox.FindString matches prefixes rather than whole names.
    ''' </summary>
    Public Function CanMakeIcon(ByVal IconName As String) As Boolean
        Dim getI As Integer = DrawingTools.ddIcons.FindString(IconName)
        If getI < 0 Then
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' Creates a label and, when IconType has a prefix match in the icon combo, an icon at Lat/Lon
    ''' on the Points layer, and returns the icon ID. The label is always created, but it gets font,
    ''' position and text only when ShowPoiLabels is set; otherwise LastLabelID is 0. If dtFences
    ''' already has a row keyed by the new icon's ID, the icon is deleted again and 0 is returned.
    ''' </summary>
    Public Function PutPOIon(ByVal Lat As Object, ByVal Lon As Object, ByVal LableText As String, ByVal IconType As String) As Integer
        Dim dr As DataRow
        Dim ii As Boolean
        Dim PointAdded As Boolean
        Dim getI As Integer

        Dim Ac As GpsViewNET.Icon
        Dim L As GpsViewNET.Label
        Dim lfn As New GpsViewNET.TextFont

        Dim A As New Position
        Dim ID As Integer
        Dim GpsIcon As GpsViewNET.Icon

        Try

            getI = FindIcon(IconType)
            frmMain.Map1.ActiveLayer("Points")
            L = frmMain.Map1.NewLabel

            lfn.Face = Configuration.LabelFont
            lfn.Size = Configuration.LabelSize

            A.Latitude = CDbl(Lat)
            A.Longitude = CDbl(Lon)


            If Configuration.ShowPoiLabels Then
                L.TextFont = lfn
                L.Position = A
                L.OffsetX = Convert.ToInt32(ConfigForm.IconXoffset.Value)
                L.OffsetY = Convert.ToInt32(ConfigForm.IconYoffset.Value)
                L.Text = LableText
                Configuration.LastLabelID = L.ID
            Else
                Configuration.LastLabelID = 0
            End If
        Catch ex As Exception

        End Try

        Try
            If DrawingTools.ddIcons.FindString(IconType) >= 0 Then
                Ac = frmMain.Map1.NewIcon(IconType)

            Else

            End If
        Catch ex As Exception
            Try
                ' Default is tried only when NewIcon throws. A name with no combo match simply
                ' leaves Ac as Nothing, and the function returns 0.
                Ac = frmMain.Map1.NewIcon("Default")
            Catch ex2 As Exception

            End Try


        End Try

        Try

            If Ac IsNot Nothing Then

                Ac.Position = A
                Ac.Rotation = Configuration.MapRotationAngle
                ID = Ac.ID

                ' add this to the central data repository only if it does not already exist
                dr = DataBases.dtFences.Rows.Find(Ac.ID)

                If dr Is Nothing Then
                    PointAdded = True

                Else
                    frmMain.Map1.Delete(Ac)
                    Ac = Nothing
                    ID = 0
                End If
            End If
        Catch ex As Exception

        End Try
        Return ID ' Return the ID of the icon that was placed

    End Function
    ''' <summary>
    ''' Returns the zero-based index of the last map-library icon whose name equals Iname, ignoring
    ''' case, reading entries 1 to IconDataCount. No match also returns 0, the same result as a
    ''' match at library index 1.
    ''' </summary>
    Public Function FindIcon(ByVal Iname As String) As Integer
        Dim iii As Integer
        Dim TheIcon As GpsViewNET.IconData
        FindIcon = 0

        Dim TI As GpsViewNET.MapLib

        With frmMain.Map1.MapLib
            For iii = 1 To .IconDataCount

                TheIcon = CType(.GetIconDataByIndex(iii), GpsViewNET.IconData)

                If TheIcon.Name = Iname Then

                    FindIcon = iii - 1
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' Scans the undeleted Points-layer rows of dtFences for the one nearest the row's position
    ''' using DistaceBetween, and returns its ID. The name goes to POIname and the distance, through
    ''' MakeCorrectDistance, to POIdx. The best match is also written to Configuration.ClosestName,
    ''' DXtoPOI and HeadingtoPOI, with the heading taken from the row toward the point. A row with
    ''' no name returns -1; if no distance was computed, the result is 0 with POIname empty and
    ''' POIdx -1.
    ''' </summary>
    Public Function FindNearestPOI(ByVal mydr As DataRow, ByRef POIname As String, ByRef POIdx As Single) As Integer
        ' returns the ID of the nearest POI to the requested row and the dx (miles) in POI dx

        ' creates a row matching rave track database for Points
        ' unknown heading and speed and altitude

        Dim drf As DataRow
        Dim Dl As Double
        Dim j As Long = 1
        Dim bestI As Integer = 0
        Dim POI As GpsToolsNET.Position = New GpsToolsNET.Position
        Dim BestPOI As GpsToolsNET.Position = New GpsToolsNET.Position
        Dim D As Double = -1.0
        Dim BestD As Integer = -1
        Dim ss As String
        Dim PoIname1 As String
        Dim OBname As String

        If IsDBNull(mydr.Item("name")) Then Return BestD

        If Not mydr Is Nothing Then
            ' Populate mydr style rows into the object track on map list
            Try
                BestPOI.Latitude = CDbl(mydr.Item("Latitude"))
                BestPOI.Longitude = CDbl(mydr.Item("Longitude"))
            Catch ex As Exception
                BestPOI = Nothing
            End Try

            PoIname1 = Trim(CStr(mydr.Item("name")))
            Dl = Double.MaxValue
            Dim BFound As Boolean = False

            If POI IsNot Nothing Then
                Configuration.ClosestName = ""

                For Each drf In DataBases.dtFences.Rows
                    Try
                        If drf.RowState <> DataRowState.Deleted Then

                            POI.Latitude = CDbl(drf.Item("Position1Lat"))
                            POI.Longitude = CDbl(drf.Item("Position1Lon"))

                            ' Rows whose name equals the current best name are passed over, and
                            ' rows on other layers are ignored; both comparisons ignore case.
                            If (Configuration.ClosestName <> drf.Item("Name")) And (drf.Item("Layer") = "Points") Then


                                D = DistaceBetween(POI, BestPOI)

                                If D < Dl Then
                                    Dl = D
                                    bestI = CInt(drf.Item("ID"))

                                    Configuration.ClosestName = CStr(drf.Item("Name"))
                                    Configuration.DXtoPOI = D
                                    Configuration.HeadingtoPOI = BestPOI.Bearing(POI)

                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                Next
            Else
                BestD = 0
            End If
        Else
            BestD = 0
        End If

        If (D >= 0) And (D < Single.MaxValue) Then

            POIname = Configuration.ClosestName
            POIdx = MakeCorrectDistance(Dl)
            BestD = bestI

        Else
            BestD = 0
            POIname = ""
            POIdx = -1
        End If


        Return BestD
    End Function
    ''' <summary>
    ''' Returns a new Position from the first undeleted Points-layer row of dtFences named POIname,
    ''' ignoring case, or Nothing when none matches. A row whose coordinates won't convert is
    ''' skipped, and the search continues.
    ''' </summary>
    Public Function GetPOIposition(ByVal POIname As String) As GpsToolsNET.Position
        Dim drf As DataRow
        Dim bestI As Integer
        Dim POI As GpsToolsNET.Position
        Dim j As Long = 1
        Dim ll As Decimal
        bestI = 0

        GetPOIposition = Nothing

        For Each drf In DataBases.dtFences.Rows
            Try
                If drf.RowState <> DataRowState.Deleted Then
                    If Not IsDBNull(drf.Item("Name")) Then

                        If (POIname = drf.Item("Name")) And (drf.Item("Layer") = "Points") Then

                            Try
                                POI = New GpsToolsNET.Position
                                POI.Latitude = CDbl(drf.Item("Position1Lat"))
                                POI.Longitude = CDbl(drf.Item("Position1Lon"))
                                Return POI
                            Catch ex As Exception

                                POI = Nothing
                            End Try

                        End If
                    End If
                End If

            Catch ex As Exception

            End Try

        Next

    End Function
    ''' <summary>
    ''' Returns the ID of the dtObjects row nearest to dr's position. It skips every row named like
    ''' dr and rows with invalid coordinates, and it stores the winner's name, distance and heading
    ''' in ClosestName, DXtoPOI and HeadingtoPOI. An invalid position on dr, or an empty table,
    ''' returns 0. Deleted rows throw when their Item is read and are passed over by the catch.
    ''' </summary>
    Public Function FindNearestOBJ(ByVal dr As DataRow) As Integer
        ' returns the row that is the nearest OBJ to the requested row

        ' creates a row matching rave track database for Points
        ' unknown heading and speed and altitude

        Dim j As Long = 1
        Dim bestI As Integer = 0
        Dim D As Double = -1.0
        Dim POI As GpsToolsNET.Position = New GpsToolsNET.Position
        Dim BestPOI As GpsToolsNET.Position = New GpsToolsNET.Position

        Dim ss As String
        Dim PoIname1 As String
        Dim AL As Integer = 0
        Dim Dl As Double
        Dim BFound As Boolean

        Try

            FindNearestOBJ = 0

            If ValidatePosition(dr.Item("Latitude"), dr.Item("Longitude"), 1) Then
                BestPOI.Latitude = CDbl(dr.Item("Latitude"))
                BestPOI.Longitude = CDbl(dr.Item("Longitude"))
            Else
                FindNearestOBJ = 0
                Exit Function
            End If

            PoIname1 = Trim(CStr(dr.Item("name")))
            Dl = Double.MaxValue
            BFound = False

            frmMain.Map1.ActiveLayer("Objects")
            ClosestName = ""

        Catch ex As Exception

        End Try

        With DataBases.dtObjects

            If .Rows.Count = 0 Then BFound = True

            ClosestName = ""
            Do While Not BFound

                Try
                If ValidatePosition(.Rows(AL).Item("Latitude"), .Rows(AL).Item("Longitude"), 1) Then

                    Try
                        POI.Latitude = CDbl(.Rows(AL).Item("Latitude"))
                        POI.Longitude = CDbl(.Rows(AL).Item("Longitude"))
                        D = DistaceBetween(POI, BestPOI)
                    Catch ex As Exception
                        D = Double.MaxValue
                    End Try

                    If (D < Dl) And (PoIname1 <> .Rows(AL).Item("Name")) Then

                        Dl = D
                        bestI = CInt(.Rows(AL).Item("ID"))

                        ClosestName = CStr(.Rows(AL).Item("Name"))
                        DXtoPOI = D
                        HeadingtoPOI = BestPOI.Bearing(POI)

                    End If

                End If
                Catch ex As Exception

                End Try

                AL += 1

                If AL >= .Rows.Count Then
                    BFound = True
                End If

            Loop

            FindNearestOBJ = bestI


        End With

    End Function
    ''' <summary>
    ''' Works like FindNearestOBJ but measures from a given position. Deleted rows and rows without
    ''' a name are skipped. Rows with invalid coordinates get Double.MaxValue, which never beats the
    ''' starting best of Double.MaxValue. Returns 0 when dtObjects is Nothing or no row qualifies.
    ''' </summary>
    Public Function FindNearestID(ByVal Here As GpsToolsNET.Position) As Integer
        ' returns the row ID that is the nearest OBJ to the requested position

        ' creates a row matching rave track database for Points
        ' unknown heading and speed and altitude

        Dim j As Long = 1
        Dim bestI As Integer = 0
        Dim D As Double = -1.0
        Dim POI As GpsToolsNET.Position = New GpsToolsNET.Position
        Dim BestPOI As GpsToolsNET.Position = New GpsToolsNET.Position

        Dim PoIname1 As String = ""
        Dim AL As Integer = 0
        Dim Dl As Double
        Dim BFound As Boolean

        If DataBases.dtObjects Is Nothing Then Exit Function

        Try

            FindNearestID = 0
            Dl = Double.MaxValue
            BFound = False

            frmMain.Map1.ActiveLayer("Objects")
            ClosestName = ""

        Catch ex As Exception

        End Try

        With DataBases.dtObjects

            If .Rows.Count = 0 Then BFound = True

            ClosestName = ""
            Do While Not BFound

                Try
                    If .Rows(AL).RowState <> DataRowState.Deleted Then
                        If ValidatePosition(.Rows(AL).Item("Latitude"), .Rows(AL).Item("Longitude"), 1) Then

                            POI.Latitude = CDbl(.Rows(AL).Item("Latitude"))
                            POI.Longitude = CDbl(.Rows(AL).Item("Longitude"))
                            D = DistaceBetween(POI, Here)
                        Else
                            D = Double.MaxValue
                        End If


                        If Not IsDBNull(.Rows(AL).Item("Name")) Then

                            If (D < Dl) And (PoIname1 <> .Rows(AL).Item("Name")) Then

                                Dl = D
                                bestI = CInt(.Rows(AL).Item("ID"))

                                ClosestName = CStr(.Rows(AL).Item("Name"))
                                DXtoPOI = D
                                HeadingtoPOI = Here.Bearing(POI)

                            End If

                        End If
                    End If
                Catch ex As Exception
                    D = Double.MaxValue
                End Try

                AL += 1

                If AL >= .Rows.Count Then
                    BFound = True
                End If

            Loop

            FindNearestID = bestI


        End With

    End Function
    ''' <summary>
    ''' Creates a label and an icon at wptPOS and returns the icon ID; the icon is named by the icon
    ''' combo entry at index IconType. Both are created before the ActiveLayer call for Plots, so
    ''' DiplayWaypointData selects Plots before calling this.
    ''' </summary>
    Public Function PutWaypointOn(ByVal wptPOS As GpsToolsNET.Position, ByVal LableText As String, ByVal IconType As Short) As Integer
        Dim ac As GpsViewNET.Icon
        Dim L As GpsViewNET.Label
        Dim lfn As New GpsViewNET.TextFont
        Dim pos As New GpsToolsNET.Position


        Try
            L = frmMain.Map1.NewLabel

            ac = frmMain.Map1.NewIcon(GetItemString(DrawingTools.ddIcons, CInt(IconType)))
            lfn.Face = Configuration.LabelFont
            lfn.Size = Configuration.LabelSize

            frmMain.Map1.ActiveLayer("Plots")

            L.TextFont = lfn
            L.Position = wptPOS
            ac.Position = wptPOS
            L.OffsetX = Convert.ToInt32(ConfigForm.IconXoffset.Value)
            L.OffsetY = Convert.ToInt32(ConfigForm.IconYoffset.Value)
            PutWaypointOn = ac.ID
            ac.Rotation = Configuration.MapRotationAngle ' rotate it so it points in the direction it is traveling
            L.Text = LableText
            wptPOS = Nothing
            frmMain.Map1.UpdateAsync()

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Splits each value at the hundreds: Fix of value / 100 is kept, and the remainder is divided
    ''' by 60 and added. Lat 4530 gives 45 + 30/60 = 45.5. B is an Integer, so the remainder is
    ''' rounded first: 4530.6 gives 45 + 31/60. The label goes on Objects without offsets.
    ''' </summary>
    Public Sub LabelMapLatLon(ByRef Lat As Object, ByRef Lon As Object, ByRef LableText As String)
        Dim lfn As New GpsViewNET.TextFont
        frmMain.Map1.ActiveLayer("Objects")
        Dim L As GpsViewNET.Label = frmMain.Map1.NewLabel
        Dim pos As New GpsToolsNET.Position()
        Dim A As Object
        Dim B As Integer

        Try
            lfn.Face = Configuration.LabelFont
            lfn.Size = Configuration.LabelSize

            A = Fix(Lat / 100)
            B = Lat - (A * 100)
            pos.Latitude = A + (B / 60)

            A = Fix(Lon / 100)
            B = Lon - (A * 100)
            pos.Longitude = A + (B / 60)

            frmMain.Map1.ActiveLayer("Objects")
            L.TextFont = lfn
            L.Position = pos
            L.Text = LableText

            frmMain.Map1.UpdateAsync()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks only the ranges -9000 to 9000 for Lat and -18000 to 18000 for Lon, both inclusive; a
    ''' Single is never DBNull, so the first test always passes. PlaceTrackedObject passes it Val of
    ''' the row's text: 4530 passes and 9500 fails.
    ''' </summary>
    Public Function ValidLatLon(ByRef Lat As Single, ByRef Lon As Single) As Boolean
        Try
            If Not IsDBNull(Lat) And Not IsDBNull(Lon) Then
                If Lat >= -9000 And Lat <= 9000 And _
                    Lon >= -18000 And Lon <= 18000.0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub PositionObjectList()
        Dim fields As String
        Dim i As Integer
        Dim j As Integer

    End Sub

    ''' <summary>
    ''' Maps the index chosen in frmMain.ViewList to a fixed on/off set for ten named layers and
    ''' stores the index in CurrentViewMode. Filter is shown only in views 2 and 6, and both of
    ''' those hide Objects, so those views show the filtered copies instead of the full set. Home is
    ''' on in every view from 0 to 8; with no match, only Graphics is hidden. Measure then follows
    ''' the cursor mode in every case.
    ''' </summary>
    Public Sub SetViewedLayers()

        'sets the layers needed for displaying
        'takes last saved screen and resets it.
        Try

            Select Case frmMain.ViewList.SelectedIndex
                Case 0
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex) ' display everything
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", True)
                    SetLayerVisablity("Fences", True)
                    SetLayerVisablity("Points", True)
                    SetLayerVisablity("Objects", True)
                    SetLayerVisablity("Plots", True)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", True)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", True)

                Case 1
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", True)
                    SetLayerVisablity("Fences", False)
                    SetLayerVisablity("Points", True)
                    SetLayerVisablity("Objects", True)
                    SetLayerVisablity("Plots", True)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", True)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", True)

                Case 2
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", True)
                    SetLayerVisablity("Points", False)
                    SetLayerVisablity("Objects", False)
                    SetLayerVisablity("Plots", False)
                    SetLayerVisablity("Filter", True)
                    SetLayerVisablity("Routes", True)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", True)

                Case 3
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", True)
                    SetLayerVisablity("Points", False)
                    SetLayerVisablity("Objects", True)
                    SetLayerVisablity("Plots", False)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", False)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", False)

                Case 5
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", False)
                    SetLayerVisablity("Points", False)
                    SetLayerVisablity("Objects", True)
                    SetLayerVisablity("Plots", True)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", False)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", False)

                Case 4
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", False)
                    SetLayerVisablity("Points", True)
                    SetLayerVisablity("Objects", False)
                    SetLayerVisablity("Plots", False)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", False)
                    SetLayerVisablity("ERSI", False)
                    SetLayerVisablity("MyGPS", False)

                Case 6
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", True)
                    SetLayerVisablity("Points", False)
                    SetLayerVisablity("Objects", False)
                    SetLayerVisablity("Plots", False)
                    SetLayerVisablity("Filter", True)
                    SetLayerVisablity("Routes", False)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", True)

                Case 7
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", False)
                    SetLayerVisablity("Points", True)
                    SetLayerVisablity("Objects", False)
                    SetLayerVisablity("Plots", False)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", True)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", True)

                Case 8
                    Configuration.CurrentViewMode = CShort(frmMain.ViewList.SelectedIndex)
                    SetLayerVisablity("Home", True)
                    SetLayerVisablity("Graphics", False)
                    SetLayerVisablity("Fences", False)
                    SetLayerVisablity("Points", False)
                    SetLayerVisablity("Objects", False)
                    SetLayerVisablity("Plots", True)
                    SetLayerVisablity("Filter", False)
                    SetLayerVisablity("Routes", True)
                    SetLayerVisablity("ERSI", True)
                    SetLayerVisablity("MyGPS", True)

                Case Else
                    SetLayerVisablity("Graphics", False)

            End Select


            SetLayerVisablity("Measure", Configuration.CursorMode = MeasureTypes.ctDistance)

            ' Show active layers

            frmMain.Map1.UpdateAsync()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first DisplayLayers entry named S, ignoring case, or the type's default when
    ''' none matches.
    ''' </summary>
    Public Function FindLayer(ByVal S As String) As DisplayLayer

        For Each DL As DisplayLayer In DisplayLayers

            If DL.LayerName = S Then
                Return DL
            End If

        Next
    End Function

    ''' <summary>
    ''' Replaces the DisplayLayers entry that has L's name with L itself and stops at the first
    ''' match.
    ''' </summary>
    Public Sub SaveLayerInformation(ByVal L As DisplayLayer)
        Dim i As Integer

        For i = 0 To DisplayLayers.GetUpperBound(0) - 1

            Try
                If DisplayLayers(i).LayerName = L.LayerName Then
                    DisplayLayers(i) = L
                    Exit Sub
                End If
            Catch ex As Exception

            End Try


        Next


    End Sub

    ''' <summary>
    ''' Acts only on names listed in DisplayLayers. It enables or disables the map layer and records
    ''' the same state in that entry's Displayed flag, or records False when ActiveLayer returns
    ''' Nothing. Names not listed are left alone, and each call leaves the named layer as the active
    ''' one.
    ''' </summary>
    Public Sub SetLayerVisablity(ByVal Layer As String, ByVal Visible As Boolean)

        'this shows a layer by name.
        Dim sLayerName As String
        Dim lLayer As GpsViewNET.Layer = Nothing

        For i As Integer = 0 To DisplayLayers.GetUpperBound(0) - 1

            Try
                If DisplayLayers(i).LayerName = Layer Then
                    lLayer = frmMain.Map1.ActiveLayer(Layer)
                    If lLayer IsNot Nothing Then
                        lLayer.Enabled = Visible
                        DisplayLayers(i).Displayed = Visible
                    Else
                        DisplayLayers(i).Displayed = False
                    End If
                    Exit Sub
                End If
            Catch ex As Exception

            End Try


        Next i
    End Sub

    ''' <summary>
    ''' Driven by ClickCount and DrawState. ClickCount 1 with DrawState 0 starts a zero-length blue
    ''' line at the cursor and sets DrawState 1; later calls with ClickCount 1 stretch its end to
    ''' the cursor and compute DrawDistance and SegBearing from FirstClick. ClickCount 2 fixes the
    ''' end, adds DrawDistance to TotalMeasured, makes this point the new FirstClick, returns to
    ''' ClickCount 1 and starts the next line. Any other count ends measuring. Example: legs of 120
    ''' and 80 with 45 in progress show 245 total and 45 current.
    ''' </summary>
    Public Sub MeasuringDistance(ByRef objPos As GpsToolsNET.Position)
        ' when measuring distance the first leg that has rubber band from the 1st mouse click
        ' to the current cursor position. if clickcount=0 do not even go into measure distance
        ' the next and all other legs will follow from last mouse click to current cursor.

        ' does not draw the rubberband leg for first click
        ' if the mouse is clicked more the once draws line from previous point to current

        Dim LI As GpsViewNET.IDrawObject
        Dim ml As GpsViewNET.Layer
        Dim ap As GpsViewNET.Pen
        Dim L As GpsViewNET.Line

        Try
            ml = frmMain.Map1.ActiveLayer("Measure")
            ml.Enabled = True
            frmMain.MagicButton1.Visible = True

            frmMain.MagicButton1.Text = "Clear"

            Select Case Configuration.ClickCount

                Case 0   ' do nothing
                Case 1

                    ' FirstClick is not set in this starting branch, but the stretch branch
                    ' measures from it, so the caller must set it at the first click.
                    If Configuration.DrawState = 0 Then
                        Configuration.LineSegNumber += 1S

                        L = frmMain.Map1.NewLine  ' draw line from first click to current cursor
                        ap = New GpsViewNET.Pen
                        L.Position1 = objPos
                        L.Position2 = objPos
                        Configuration.DrawState = 1

                        ap.Red = CShort(System.Drawing.ColorTranslator.ToOle(Color.Blue) And &HFF)
                        ap.Green = CShort((System.Drawing.ColorTranslator.ToOle(Color.Blue) \ 256) And &HFF)
                        ap.Blue = CShort((System.Drawing.ColorTranslator.ToOle(Color.Blue) \ 65536) And &HFF)
                        ap.Width = 1
                        L.Pen = ap
                        Configuration.LineSegID = L.ID
                        Configuration.SegBearing = -1
                    Else

                        LI = frmMain.Map1.GetByID(Configuration.LineSegID)
                        ' If GetByID returns Nothing, reading ObjectType throws, and the catch
                        ' then skips the distance display and the repaint.
                        If LI.ObjectType = GpsViewNET.ObjectType.LineObject Then
                            L = CType(LI, GpsViewNET.Line)
                            Configuration.DrawDistance = CInt(Configuration.FirstClick.Distance(objPos))
                            L.Position2 = objPos
                            Configuration.SegBearing = CShort(Configuration.FirstClick.Bearing(objPos))
                        End If
                    End If
                    Configuration.DrawingNow = True

                Case 2
                    LI = frmMain.Map1.GetByID(Configuration.LineSegID)
                    If LI.ObjectType = GpsViewNET.ObjectType.LineObject Then
                        L = CType(LI, GpsViewNET.Line)
                        Configuration.DrawDistance = CInt(Configuration.FirstClick.Distance(objPos))
                        L.Position2 = objPos
                        ' this draws the next leg of the measurement
                    End If
                    Configuration.TotalMeasured += Configuration.DrawDistance
                    Configuration.FirstClick = objPos
                    Configuration.DrawDistance = 0
                    Configuration.ClickCount = 1

                    Configuration.DrawingNow = True

                    Configuration.LineSegNumber += 1S
                    L = frmMain.Map1.NewLine
                    ' From the second leg on, each line takes LineSegNumber as its ID, and
                    ' LineSegID holds that ID for the stretch calls; the first leg keeps the ID
                    ' the map assigned.
                    L.ID = Configuration.LineSegNumber
                    ap = New GpsViewNET.Pen
                    L.Position1 = objPos
                    L.Position2 = objPos
                    Configuration.DrawState = 1

                    ap.Red = CShort(System.Drawing.ColorTranslator.ToOle(Color.Blue) And &HFF)
                    ap.Green = CShort((System.Drawing.ColorTranslator.ToOle(Color.Blue) \ 256) And &HFF)
                    ap.Blue = CShort((System.Drawing.ColorTranslator.ToOle(Color.Blue) \ 65536) And &HFF)
                    ap.Width = 1
                    L.Pen = ap

                    Configuration.LineSegID = L.ID
                Case Else
                    Configuration.DrawingNow = False
                    frmMain.FirstPos = Nothing
                    Configuration.ClickCount = 0
                    Configuration.LineSegNumber = 0
                    Configuration.DrawState = 0
            End Select
            Sub1.ShowMeasuredDistance(Configuration.TotalMeasured + Configuration.DrawDistance, Configuration.DrawDistance)
            frmMain.Map1.UpdateAsync()

            LI = Nothing
            ap = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Marks a position with eight concentric transparent ellipses, sized from 50 to 5000, on the
    ''' Locate layer, all sharing one pen in LocateColor. ClearShowing removes them by deleting the
    ''' whole Locate layer.
    ''' </summary>
    Public Sub ShowLocation(ByRef MyLocation As GpsToolsNET.Position)
        Dim ge As GpsViewNET.Ellipse
        Dim newBrush As GpsViewNET.Brush
        Dim np As GpsViewNET.Pen

        Try
            Configuration.Layer_Locate_visible = True
            frmMain.Map1.ActiveLayer("Locate")

            newBrush = New GpsViewNET.Brush
            np = New GpsViewNET.Pen()
            np.Red = CShort(ColorTranslator.ToOle(Configuration.LocateColor) And &HFF)
            np.Green = CShort((ColorTranslator.ToOle(Configuration.LocateColor) \ 256) And &HFF)
            np.Blue = CShort((ColorTranslator.ToOle(Configuration.LocateColor) \ 65536) And &HFF)
            np.Width = 1
            newBrush.Transparent = True

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 50
            ge.Height = 50
            ge.Brush = newBrush
            ge.Pen = np



            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 150
            ge.Height = 150
            ge.Brush = newBrush
            ge.Pen = np

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 500
            ge.Height = 500
            ge.Brush = newBrush
            ge.Pen = np

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 1000
            ge.Height = 1000
            ge.Brush = newBrush
            ge.Pen = np

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 2000
            ge.Height = 2000
            ge.Brush = newBrush
            ge.Pen = np

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 3000
            ge.Height = 3000
            ge.Brush = newBrush
            ge.Pen = np

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 4000
            ge.Height = 4000
            ge.Brush = newBrush
            ge.Pen = np

            ge = frmMain.Map1.NewEllipse
            ge.Position = MyLocation
            ge.Width = 5000
            ge.Height = 5000
            ge.Brush = newBrush
            ge.Pen = np

            frmMain.Map1.UpdateAsync()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the Locate layer outright and clears its visible flag; ShowLocation selects the
    ''' layer again on its next call.
    ''' </summary>
    Public Sub ClearShowing()

        Try
            frmMain.Map1.ActiveLayer("Locate")
            Dim L As GpsViewNET.Layer
            With frmMain.Map1.Layers
                L = .GetByName("Locate")
                .Delete(L)
            End With
            frmMain.Map1.UpdateAsync()
            Configuration.Layer_Locate_visible = False

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ends measuring. It resets the click state, deletes the Measure layer and selects Measure
    ''' again so that an empty layer of that name is in place, hides the clear button and the
    ''' distance form, and restores the cursor and the previous mouse mode. TotalMeasured is not
    ''' reset here; NewMeasurement does that.
    ''' </summary>
    Public Sub DoneMeasuring()

        Try
            Configuration.LineSegNumber = 0
            Configuration.DrawState = 0
            Configuration.ClickCount = 0
            Configuration.DrawingNow = False
            Configuration.SegBearing = -1
            Dim L As GpsViewNET.Layer
            With frmMain.Map1.Layers
                L = .GetByName("Measure")
                .Delete(L)
            End With
            frmMain.Map1.ActiveLayer("Measure")
            frmMain.Map1.UpdateAsync()

            frmMain.MagicButton1.Visible = False
            frmMain.MagicButton1.Text = ""
            DXForm.Hide()
            frmMain.Cursor = Cursors.Default
            Configuration.DrawingNow = False

            frmMain.MouseModeList.SelectedIndex = Configuration.LastCursorMode
            frmMain.ObjectView.Focus()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts over within measuring mode: resets the click state and totals and replaces the
    ''' Measure layer, but leaves the button, the form and the cursor as they are.
    ''' </summary>
    Public Sub NewMeasurement()

        Try


            Configuration.ClickCount = 0
            Configuration.DrawState = 0
            Configuration.LineSegNumber = 0
            Configuration.TotalMeasured = 0
            Configuration.DrawDistance = 0
            Configuration.SegBearing = -1
            Dim L As GpsViewNET.Layer
            With frmMain.Map1.Layers
                L = .GetByName("Measure")
                .Delete(L)
            End With
            frmMain.Map1.ActiveLayer("Measure")
            frmMain.Map1.UpdateAsync()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the Objects and Filter layers with empty ones and places every dtObjects row
    ''' through PlaceTrackedObject, which draws without deleting first, then applies the current
    ''' view's layer visibility. ObjectMapInfo slots keep their old IDs until PlaceTrackedObject
    ''' overwrites them.
    ''' </summary>
    Public Sub PutObjectListonMAP()
        Dim dr As DataRow
        Try
            If dtObjects Is Nothing Then Exit Sub

            EraseLayer("Objects")
            frmMain.Map1.ActiveLayer("Objects")
            EraseLayer("Filter")
            frmMain.Map1.ActiveLayer("Filter")

            With dtObjects
                For Each dr In dtObjects.Rows
                    PlaceTrackedObject(dr)
                Next
            End With

            SetViewedLayers()

            frmMain.Map1.UpdateAsync()
            Configuration.UpdateMap = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Walks TheUserGroups in order. A displayed Everyone group returns True at once; otherwise the
    ''' first group named G, ignoring case, returns its Displayed flag. Order matters: with group A
    ''' hidden followed by Everyone displayed, G = A gives False because A is met first. No match
    ''' returns False.
    ''' </summary>
    Public Function MyGroupDisplayed(ByVal G As String) As Boolean
        Dim L As UserGroup
        For Each L In TheUserGroups
            If ((L.GroupName = "Everyone") And (L.Displayed)) Then
                Return True
            End If
            If L.GroupName IsNot Nothing Then
                If L.GroupName = G Then
                    Return L.Displayed
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Clears the Objects layer and replaces ObjectMapInfo with a new array indexed 0 to 9999,
    ''' dropping every slot; the Filter layer is not touched.
    ''' </summary>
    Public Sub ClearAllTrackedObjects()
        Try
            Dim S As String = "Objects"
            ClearLayer(S)

            ReDim ObjectMapInfo(9999)
        Catch ex As Exception

        End Try


    End Sub

	''' <summary>
	''' Zeroes IconID, ID and LabelID of slot X, which frees the slot for AddTrackedObjectToArray
	''' because it reuses slots whose ID is 0 or less. An out-of-range X is ignored.
	''' </summary>
	Public Sub EraseObjectMapInfo(ByVal X As Integer)
        If (X <= (ObjectMapInfo.Length - 1)) And (X >= 0) Then
            ObjectMapInfo(X).IconID = 0
            ObjectMapInfo(X).ID = 0
            ObjectMapInfo(X).LabelID = 0
        End If
    End Sub
    ''' <summary>
    ''' Linear search that returns the first slot whose ID equals ID, or -1 when the array is
    ''' Nothing or has no match. Searching for 0 returns the first free slot; callers such as
    ''' MoveObjectPostion and UpdateLabel stop on IDs of 0 or less before calling.
    ''' </summary>
    Public Function FindTrackedObjectArrayIndex(ByVal ID As Integer) As Integer
        Dim i As Integer = -1

        Try
            FindTrackedObjectArrayIndex = -1

            If ObjectMapInfo Is Nothing Then Exit Function

            For i = 0 To ObjectMapInfo.Length - 1
                If ObjectMapInfo(i).ID = ID Then
                    Return i
                End If

            Next
        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Claims the first slot that already holds ID or has an ID of 0 or less, whichever comes
    ''' first, writes ID into it and returns its index. When no slot qualifies, the loop leaves i at
    ''' the array length, the write throws into the empty catch, and -1 is returned.
    ''' </summary>
    Public Function AddTrackedObjectToArray(ByVal ID As Integer) As Integer
        Dim i As Integer = -1
        Dim PLace As Integer = -1

        Try
            AddTrackedObjectToArray = -1

            If Not ObjectMapInfo Is Nothing Then

                For i = 0 To ObjectMapInfo.Length - 1
                    If ObjectMapInfo(i).ID = ID Then
                        PLace = i
                        Exit For
                    End If

                    If ObjectMapInfo(i).ID <= 0 Then
                        PLace = i
                        Exit For
                    End If

                Next
            End If

        Catch ex As Exception

        End Try

        Try
            ObjectMapInfo(i).ID = ID
        Catch ex As Exception

        End Try

        Return PLace

    End Function
    Public Sub RefreshLabels()

    End Sub

    ''' <summary>
    ''' Deletes the named layer and everything on it, if the layer exists, then selects the name
    ''' again so that later calls find a layer of that name.
    ''' </summary>
    Public Sub EraseLayer(ByVal TheLayer As String)
        Try
            Dim L As GpsViewNET.Layer

            With frmMain.Map1.Layers
                L = .GetByName(TheLayer)

                If (L IsNot Nothing) Then
                    .Delete(L)
                End If
            End With

            frmMain.Map1.ActiveLayer(TheLayer)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Draws or updates two circles, sized 20 and 40, at CirPos on the Home layer under the fixed
    ''' IDs 990000 and 990001, which GetByID finds again on later calls. If the first circle exists,
    ''' both are moved and recolored; otherwise both are created and given those IDs.
    ''' </summary>
    Public Sub Draw_Circles(ByRef CirPos As GpsToolsNET.Position, ByRef Ccolor As Object)
        Dim GE As GpsViewNET.Ellipse
        Dim np As GpsViewNET.Pen
        Try


            frmMain.Map1.ActiveLayer("Home")

            GE = frmMain.Map1.GetByID(990000)
            If GE Is Nothing Then
                GE = frmMain.Map1.NewEllipse
                GE.Width = 20
                GE.Height = 20

                np = New GpsViewNET.Pen
                np.Red = (Ccolor And &HFF)
                np.Green = ((Ccolor \ 256) And &HFF)
                np.Blue = ((Ccolor \ 65536) And &HFF)
                np.Width = 1
                GE.Pen = np

                GE.ID = 990000
                GE.Position = CirPos

                GE = frmMain.Map1.NewEllipse
                GE.Width = 40
                GE.Height = 40

                GE.ID = 990001
                GE.Position = CirPos
            Else
                GE.Position = CirPos
                GE.Width = 20
                GE.Height = 20
                np = New GpsViewNET.Pen
                np.Red = (Ccolor And &HFF)
                np.Green = ((Ccolor \ 256) And &HFF)
                np.Blue = ((Ccolor \ 65536) And &HFF)
                np.Width = 1
                GE.Pen = np

                GE = frmMain.Map1.GetByID(990001)
                If GE Is Nothing Then
                    GE = frmMain.Map1.NewEllipse
                    GE.ID = 990001
                End If
                GE.Position = CirPos
                GE.Width = 40
                GE.Height = 40
                np = New GpsViewNET.Pen
                np.Red = (Ccolor And &HFF)
                np.Green = ((Ccolor \ 256) And &HFF)
                np.Blue = ((Ccolor \ 65536) And &HFF)
                np.Width = 1

                GE.Pen = np
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Keeps two ellipses, sized 300 and 150, and two distance labels on the Range layer. They are
    ''' reused through RangeID1, RangeID2, RangeTextID1 and RangeTextID2, and any whose ID is 0 or
    ''' no longer found is recreated. A Nothing center hides the layer instead.
    ''' </summary>
    Public Sub Draw_Range_Circles(ByRef CirPos As GpsToolsNET.Position, ByRef Ccolor As Object)
        Dim GE As GpsViewNET.Ellipse
        Dim LE As GpsViewNET.Label
        Dim np As GpsViewNET.Pen
        Dim HPoint As New GpsViewNET.Point
        Dim CPoint As New GpsViewNET.Point
        Dim MPoint As New GpsToolsNET.Position
        Dim LT As New GpsViewNET.TextFont
        Dim nb As New GpsViewNET.Brush
        Dim SDx As String

        Try

            frmMain.Map1.ActiveLayer("Range")

            If CirPos Is Nothing Then
                HideLayer("Range")
                Exit Sub
            End If

            If RangeID1 = 0 Then
                GE = frmMain.Map1.NewEllipse
                RangeID1 = GE.ID
            Else
                GE = frmMain.Map1.GetByID(RangeID1)
                If GE Is Nothing Then
                    GE = frmMain.Map1.NewEllipse
                    RangeID1 = GE.ID
                End If

            End If

            GE.Position = CirPos
            GE.Width = 300
            GE.Height = 300

            np = New GpsViewNET.Pen
            np.Red = (Ccolor And &HFF)
            np.Green = ((Ccolor \ 256) And &HFF)
            np.Blue = ((Ccolor \ 65536) And &HFF)
            np.Width = 2

            GE.Pen = np

            If RangeID2 = 0 Then
                GE = frmMain.Map1.NewEllipse
                RangeID2 = GE.ID
            Else
                GE = frmMain.Map1.GetByID(RangeID2)
                If GE Is Nothing Then
                    GE = frmMain.Map1.NewEllipse
                    RangeID2 = GE.ID
                End If

            End If

            GE.Position = CirPos
            GE.Width = 150
            GE.Height = 150

            np = New GpsViewNET.Pen
            np.Red = (Ccolor And &HFF)
            np.Green = ((Ccolor \ 256) And &HFF)
            np.Blue = ((Ccolor \ 65536) And &HFF)
            np.Width = 1
            GE.Pen = np

            ' The label distance comes from the map: the point 150 screen units above the center
            ' (half the 300 width) is turned back into a position, and its distance from CirPos
            ' becomes RangeDistance. The label is placed at that point with a Y offset of -8.
            HPoint = frmMain.Map1.Position2Point(CirPos)
            CPoint.X = HPoint.X
            CPoint.Y = HPoint.Y - 150
            MPoint = frmMain.Map1.Point2Position(CPoint)
            RangeDistance = CInt(MPoint.Distance(CirPos))

            ' Below 1000, the value is divided by the constant when the display is not metric and
            ' is then formatted by DistanceString; from 1000 up, MakeDistance formats it
            ' unchanged.
            If RangeDistance < 1000 Then
                If Not Configuration.Metric Then
                    RangeDistance = CInt(RangeDistance / 0.30480061)
                End If
                SDx = Sub1.DistanceString(RangeDistance, 0)

            Else
                SDx = MakeDistance(RangeDistance)

            End If

            If RangeTextID1 = 0 Then
                LE = frmMain.Map1.NewLabel
                RangeTextID1 = LE.ID
            Else
                LE = frmMain.Map1.GetByID(RangeTextID1)
                If LE Is Nothing Then
                    LE = frmMain.Map1.NewLabel
                    RangeTextID1 = LE.ID
                End If
            End If
            LT.Face = LabelFont
            LT.Size = LabelSize
            ' Both labels take their color from np, which at this point is the width-1 pen of the
            ' inner circle.
            LT.Color = np
            LE.TextFont = LT
            LE.Position = MPoint
            LE.OffsetX = 0
            LE.OffsetY = -8
            LE.Text = SDx

            HPoint = frmMain.Map1.Position2Point(CirPos)
            CPoint.X = HPoint.X
            ' The inner label repeats the measurement 75 units above the center, half the 150
            ' width.
            CPoint.Y = HPoint.Y - 75
            MPoint = frmMain.Map1.Point2Position(CPoint)
            RangeDistance = CInt(MPoint.Distance(CirPos))

            If RangeDistance < 1000 Then
                If Not Configuration.Metric Then
                    RangeDistance = CInt(RangeDistance / 0.30480061)

                End If

                SDx = Sub1.DistanceString(RangeDistance, 0)
            Else
                SDx = Sub1.MakeDistance(RangeDistance)
            End If

            If RangeTextID2 = 0 Then
                LE = frmMain.Map1.NewLabel
                RangeTextID2 = LE.ID
            Else
                LE = frmMain.Map1.GetByID(RangeTextID2)
                If LE Is Nothing Then
                    LE = frmMain.Map1.NewLabel
                    RangeTextID2 = LE.ID
                End If
            End If
            LT.Face = LabelFont
            LT.Size = LabelSize
            LT.Color = np
            LE.TextFont = LT
            LE.Position = MPoint
            LE.OffsetX = 0
            LE.OffsetY = -8
            LE.Text = SDx

            frmMain.Map1.UpdateAsync()
        Catch ex As Exception

        End Try

    End Sub

End Module
