' Handles mouse work on the Map1 control: picking which map object was clicked, showing its info,
' dragging it, sizing a shape being drawn, and panning the map. Control runs from OnObjectDown to
' OnMouseMove to MouseUp. OnObjectDown picks one object from those stacked under the click, and
' for the right user and key combination stores it in SelectedThing, with the node fields for
' route shapes. OnMouseMove then moves that object to the mouse, or resizes the object being
' drawn, or pans. MouseUp saves a moved object, writes the fences and route tables, and clears the
' shared selection and pan state.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Data.SqlTypes
Imports GpsShapeNET
Imports GpsToolsNET
Imports GpsViewNET
Imports System.Drawing
Imports System.Runtime.InteropServices

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ctrl+click on a fence or point of interest whose info was shown: Edit Fence Data opens with its
    ''' row.
    ''' </summary>
    Private Sub EditFence(ByVal FenceID As Integer)
        ' FindDr is given the fence ID and the fences table and is expected to leave the matching
        ' row in dr, which the editor then loads before it is shown.
        Dim dr As DataRow = Nothing
        FindDr(FenceID, dr, dtFences)
        EditFenceData.SetupEditing(dr)
        EditFenceData.Show()
    End Sub

    Private Sub Map1_OnObjectDown(ByVal Button As System.Windows.Forms.MouseButtons, ByVal Shift As Short, ByVal objPosition As GpsToolsNET.Position, ByVal objPoint As GpsViewNET.Point, ByVal objDrawObject As GpsViewNET.IDrawObject) Handles Map1.OnObjectDown
        Dim SelectedThing2 As GpsViewNET.IDrawObject
        Dim fnd As Boolean
        Dim thisRow As System.Windows.Forms.DataGridViewRow
        Dim dr As DataRow
        Dim ID As Integer
        Dim el As GpsViewNET.Ellipse
        Dim ic As GpsViewNET.Icon
        Dim ln As GpsViewNET.Line
        Dim obPos As GpsToolsNET.Position
        Dim SelThingBeta As GpsViewNET.IDrawObject
        Dim OK As Boolean
        Dim Count As Integer

        obPos = Nothing
        SelThingBeta = Nothing
        dr = Nothing
        Dim rect As GpsViewNET.Rectangle
        Dim Shp As GpsViewNET.MapShape
        Dim Msg As String
        Dim OneOK As Boolean = False

        ObjectClickedOn = False

        ' Dragging is allowed only for a left click with Shift value 3 by an admin user. The
        ' ellipse, icon and rectangle cases below select the object for dragging only when this is
        ' true.
        OneOK = (Button = Windows.Forms.MouseButtons.Left And Shift = 3 And TheCurrentProgramUser.Admin)

        Try
            obPos = objPosition
            ' The normal mouse-down handling runs first, and the current selection ID is reset
            ' before a new object is chosen. Any failure here is ignored so that object picking
            ' still runs.
            Map1_OnMouseDown(Button, Shift, objPosition, objPoint)
            CurrentSelObjID = 0
        Catch ex As Exception

        End Try

        Try
            ' GetByPosition is called with the previously returned object to walk through every
            ' object stacked at the click point, starting from Nothing.
            SelectedThing2 = Map1.GetByPosition(objPosition, SelectedThing2)
            ' If nothing under the click qualifies, the object the event reported is used.
            SelThingBeta = objDrawObject             ' Default in case none at position

            Count = 0
            ' At most 20 stacked objects are examined. The first icon, route shape or track-dot
            ' ellipse ends the search at once. For example, with a rectangle, a plain ellipse and
            ' then an icon under the click, the icon is chosen.
            While Not (SelectedThing2 Is Nothing) And fnd = False And Count < 20
                If SelectedThing2.ObjectType = ObjectType.otIcon Then
                    fnd = True
                    SelThingBeta = SelectedThing2
                End If

                If SelectedThing2.ObjectType = ObjectType.otMapShape Then
                    fnd = True
                    SelThingBeta = SelectedThing2
                End If

                ' A track dot stops the search. Any other ellipse becomes the candidate but the
                ' walk continues, so a later icon, shape or track dot can still replace it.
                If SelectedThing2.ObjectType = ObjectType.otEllipse Then
                    ' Favour track dots over MediaObject
                    el = SelectedThing2
                    Dim ctrack As Configuration.GPStrack = FindTrackDot(el.ID)
                    If ctrack.ID > 0 Then
                        fnd = True
                        SelThingBeta = SelectedThing2 ' Favour track dots over media object
                    End If
                    If Not fnd Then
                        SelThingBeta = SelectedThing2
                    End If
                End If

                ' Any object that reaches this check has not stopped the search, so a rectangle
                ' always replaces the current candidate. With only a plain ellipse and then a
                ' rectangle under the click, the rectangle is chosen. Lines and other types never
                ' replace the default.
                If SelectedThing2.ObjectType = ObjectType.otRectangle Then
                    If Not fnd Then
                        ' Favour track dots over MediaObject
                        SelThingBeta = SelectedThing2
                    End If
                End If
                SelectedThing2 = Map1.GetByPosition(objPosition, SelectedThing2)
                Count = Count + 1
            End While

        Catch ex As Exception

        End Try

        Try
            ' Object info is shown in cursor mode 1, on a right click when no drawing mode is set,
            ' or on a left click in cursor mode 2 (the same mode that pans).
            If CursorMode = 1 Or _
            (Button = MouseButtons.Right And (DrawingMode = 0)) Or _
            (Button = MouseButtons.Left And CursorMode = 2) Then

                Msg = ""
                If SelThingBeta Is Nothing Then
                    Return
                End If

                Select Case SelThingBeta.ObjectType
                    Case ObjectType.otEllipse
                        el = SelThingBeta

                        ' An ellipse is tried as a fence first, then as a dot, then as a track
                        ' dot. The first lookup that reports success stops the chain. Shift value
                        ' 2 opens the fence editor only when the fence lookup succeeded.
                        OK = ShowFenceInfo(el.ID)
                        If Shift = 2 And OK Then EditFence(el.ID)
                        If Not OK Then
                            OK = ShowDotInfo(el.ID)
                            If Not OK Then
                                ShowTrackDotInfo(el.ID)
                            End If
                        End If

                        CurrentSelObjID = el.ID     ' Keep this info here in case more than one can be entered.

                        ' The grid selection is cleared so that it does not point at some other
                        ' object than the ellipse just clicked.
                        ObjectView.ClearSelection()
                        ObjectView.CurrentCell = Nothing
                        ObjectClickedOn = True


                        If OneOK Then
                            ' Selecting the ellipse for dragging resets the route-node fields so
                            ' that OnMouseMove moves the whole object through its ellipse case.
                            SelectedShape = Nothing
                            SelectedNode = 0
                            SelectedNodeIndex = 0
                            SelectedThing = SelThingBeta

                        End If

                    Case ObjectType.otIcon

                        ic = SelThingBeta
                        ' The map icon's own ID is translated to an objects-table ID. A value
                        ' above 0 means the icon is a listed object. Otherwise it is handled as a
                        ' label or fence icon.
                        ID = FindIDbyGPSToolsID(ic.ID)

                        CurrentSelObjID = ic.ID     ' Keep this info here in case more than one can be entered.
                        If ID > 0 Then
                            ' dr starts as a detached row built from a copy of the objects table,
                            ' and FindDr is then relied on to supply the matching row.
                            dr = dtObjects.Copy.NewRow
                            FindDr(ID, dr, dtObjects)
                            ShowObjInfo_dr(dr)

                            Try
                                ' Every grid row is scanned, and the row whose ID cell equals the
                                ' object ID becomes the only selected row. If the scan fails, the
                                ' selection is simply cleared.
                                For Each thisRow In ObjectView.Rows
                                    If thisRow.Cells("ID").Value = ID Then
                                        ObjectView.ClearSelection()
                                        ObjectView.Rows(thisRow.Index).Selected = True
                                    End If
                                Next
                            Catch ex As Exception
                                ObjectView.ClearSelection()
                            End Try

                        Else
                            ' The icon's label ID is stored so that OnMouseMove moves the label
                            ' along with a dragged icon.
                            SelectedLabelID = FindLabelID(ic.ID)  'Assume the label
                            Dim XX As Boolean = ShowFenceInfo(ic.ID)
                            Dim InfoFound As Boolean = XX

                            If Shift = 2 And InfoFound Then EditFence(ic.ID)

                            ' CurrentSelObjID holds the icon's map ID here, so this test matches
                            ' the direction-arrow icon.
                            If CurrentSelObjID = DirectionArrowIconID Then
                                ShowMyGPSInfo()
                            End If

                        End If
                        ObjectClickedOn = True

                        If OneOK Then
                            SelectedShape = Nothing
                            SelectedNode = 0
                            SelectedThing = SelThingBeta
                            SelectedNodeIndex = 0
                        End If


                    Case ObjectType.otLine
                        ln = SelThingBeta
                        Msg = "Line ID: " & CStr(ln.ID)
                        ShowFenceInfo(ln.ID)
                        CurrentSelObjID = ln.ID
                        ObjectClickedOn = True

                        ' Unlike the other cases, a line is selected for dragging on any left
                        ' click with a nonzero Shift value, with no admin check.
                        If Button = MouseButtons.Left And Shift > 0 Then
                            SelectedShape = Nothing
                            SelectedNode = 0
                            SelectedThing = SelThingBeta
                            SelectedNodeIndex = 0
                        End If

                    Case ObjectType.otRectangle
                        rect = SelThingBeta
                        Msg = "Rectangle ID: " & CStr(rect.ID)
                        If ShowFenceInfo(rect.ID) And Shift = 2 Then EditFence(rect.ID)
                        CurrentSelObjID = rect.ID

                        ObjectClickedOn = True

                        If OneOK Then
                            SelectedShape = Nothing
                            SelectedNode = 0
                            SelectedThing = SelThingBeta
                            SelectedNodeIndex = 0
                        End If

                    Case ObjectType.otMapShape
                        Shp = SelThingBeta
                        Msg = "Route ID: " & CStr(Shp.ID)
                        ' The shape's node closest to the click becomes its current node. NodeID
                        ' and NodeIndex are read from it below, and OnMouseMove moves that node.
                        Shp.Shape.FindClosestNode(obPos)
                        Dim ROK As Boolean = ShowWayPointInfo(Shp)
                        CurrentSelObjID = Shp.ID
                        ObjectClickedOn = True

                        ' A route node is only made draggable when its waypoint info was found and
                        ' the drag combination applies.
                        If ROK And OneOK Then
                            SelectedShape = Shp ' RouteWayPoint object
                            SelectedNode = Shp.Shape.NodeID
                            SelectedThing = Shp
                            SelectedNodeIndex = Shp.Shape.NodeIndex
                        End If

                    Case ObjectType.otLabel

                    Case ObjectType.otPolygon

                End Select
            End If

        Catch ex As Exception
            ' Any failure while showing info or selecting is reported only as this short code in
            ' the info box.
            ObjectInfo.Text = "E19 ?"
        End Try

        dr = Nothing

    End Sub

    Private Sub Map1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map1.MouseUp
        Dim OK As Boolean

        Try
            ' In cursor mode 2 with the drawing tools hidden, a button release ends panning. The
            ' range circles, which OnMouseMove hid during the pan, are centred again, and a map
            ' refresh is flagged.
            If Configuration.CursorMode = 2 And Not DrawingTools.Visible Then
                panPos = Nothing
                ClickCount% = 0
                CenterCircles(CircleType%)
                If ShowDirectionArrow Then ShowTheDirectionArrow()
                PanningNow = False
                UpdateMap = True
            End If

            ObjectClickedOn = False

            If SelectedThing IsNot Nothing Then
                ' A moved object is saved before the selection fields are cleared below.
                ' SaveChangedThing must return a positive count for the fences and route tables to
                ' be written.
                OK = (SaveChangedThing(SelectedThing) > 0)
                If OK Then
                    SaveFencesTable()
                    SaveRouteTable()
                End If
            End If

            ' All drag state is cleared, so the next mouse move no longer moves anything.
            SelectedShape = Nothing     ' RouteWayPoint object
            SelectedNode = 0
            SelectedNodeIndex = 0
            SelectedLabelID = 0
            SelectedThing = Nothing


        Catch ex As Exception

        End Try



    End Sub

    Private Sub Map1_OnMouseMove(ByVal Button As System.Windows.Forms.MouseButtons, ByVal Shift As Short, ByVal objPosition As GpsToolsNET.Position, ByVal objPoint As GpsViewNET.Point) Handles Map1.OnMouseMove

        Dim o As GpsViewNET.IDrawObject
        Dim P1 As GpsViewNET.Point
        Dim P2 As GpsViewNET.Point
        Dim EL As GpsViewNET.Ellipse
        Dim IC As GpsViewNET.Icon
        Dim LL As GpsViewNET.Label
        Dim LN As GpsViewNET.Line
        Dim PS As GpsToolsNET.Position
        Dim RE As GpsViewNET.Rectangle


        Try
            ' Mouse moves are throttled using the seconds-since-midnight timer. For example, if
            ' the last handled move was at 100.00 and this one is at 100.03, the event is dropped.
            ' PanTimer only advances on handled events.
            If Abs(PanTimer - DateAndTime.Timer) < 0.05 Then
                Return
            Else
                PanTimer = DateAndTime.Timer
            End If
        Catch ex As Exception

        End Try

        Try
            PS = objPosition

            ' A position of Nothing means the mouse is off the map. Exit Sub leaves the whole
            ' handler, so no drag, draw or pan step runs.
            If PS Is Nothing Then
                stMousePosition.Text = "Mouse position. Invalid"
                stObjectDistance.Text = ""
                OnMap = False
                Exit Sub
            Else
                stMousePosition.Text = "Mouse position: " & PosToString(PS)
                stObjectDistance.Text = MakeDistance(DXfromHome(PS))
                OnMap = True
            End If

            ' While an object is selected, it follows the mouse and panning is suppressed.
            ' Clearing panPos stops the pan branch below from using an old anchor.
            If SelectedThing IsNot Nothing Then
                PanningNow = False
                Select Case SelectedThing.ObjectType
                    Case ObjectType.otIcon
                        IC = SelectedThing
                        IC.Position = PS
                        PanningNow = False
                        panPos = Nothing

                    Case ObjectType.otEllipse
                        EL = SelectedThing
                        EL.Position = PS
                        PanningNow = False
                        panPos = Nothing

                    Case ObjectType.otRectangle
                        RE = SelectedThing
                        RE.Position = PS
                        PanningNow = False
                        panPos = Nothing

                    Case ObjectType.otLabel
                        LL = SelectedThing
                        LL.Position = PS
                        PanningNow = False
                        panPos = Nothing

                    Case ObjectType.otMapShape

                        If SelectedShape IsNot Nothing Then
                            Try
                                ' For a route shape, the shape position is set to the mouse, and
                                ' the caption follows the node index stored at mouse-down.
                                ' Failures are ignored so that the drag continues.
                                SelectedShape.Shape.Position = PS
                                PanningNow = False
                                MoveCaptionToNode(SelectedShape.ID, SelectedNodeIndex)
                            Catch ex As Exception

                            End Try
                        End If
                End Select


                ' An icon's label, recorded at mouse-down, is moved to the same position.
                If SelectedLabelID > 0 Then
                    MoveLabel(SelectedLabelID, PS)
                End If

                ' Any pending redraw is cancelled before a new asynchronous one starts, so fast
                ' drags do not queue stale repaints.
                Map1.CancelUpdate()
                Map1.UpdateAsync()
            End If

        Catch ex As Exception
            PS = Nothing
        End Try

        Try

            If Button = MouseButtons.None Then
                PanningNow = False
            End If

            ' Cursor mode 3 measures distance; PS may be Nothing here if the drag step above
            ' failed.
            If CursorMode = 3 And Not DrawingTools.Visible Then
                MeasuringDistance(PS)
                PanningNow = False
            End If

        Catch ex As Exception

        End Try

        Try

            If DrawingTools.Visible Then
                PanningNow = False
                SetMousePointer()

                Select Case DrawingMode
                    Case 5

                    Case 1

                        ' ClickCount 1 means the first point has been placed and CurrentEditID
                        ' names the object being drawn. In mode 1 only a line reacts: its end
                        ' point follows the mouse. ShowDistance runs on every move, showing the
                        ' last DrawDistance.
                        If ClickCount% = 1 Then
                            o = Map1.GetByID(CurrentEditID)
                            Select Case o.ObjectType
                                Case ObjectType.otIcon
                                    IC = o
                                Case ObjectType.otLine
                                    LN = o
                                    DrawDistance = FirstClick.Distance(PS, 1)
                                    LN.Position2 = PS
                                Case ObjectType.otEllipse
                                    EL = o
                                Case ObjectType.otRectangle
                                    RE = o
                            End Select

                            Call Map1.UpdateAsync()
                        End If
                        ShowDistance(DrawDistance)

                    Case 3
                        ' Mode 3 draws a circle sized from the first click. Width is twice the
                        ' horizontal pixel gap and height equals width. For example, a click at
                        ' x=100 with the mouse at x=130 gives 60 by 60.
                        If ClickCount% = 1 Then
                            o = Map1.GetByID(CurrentEditID)
                            If o.ObjectType > 0 Then
                                Select Case o.ObjectType
                                    Case ObjectType.otEllipse
                                        EL = o
                                        DrawDistance = FirstClick.Distance(PS, 1)
                                        P1 = Map1.Position2Point(FirstClick)
                                        P2 = Map1.Position2Point(PS)  'position of mouse
                                        EL.Width = Abs(P1.X - P2.X) * 2
                                        EL.Height = EL.Width
                                    Case Else
                                End Select
                            End If
                            Call Map1.UpdateAsync()

                        End If
                    Case 2

                        If ClickCount% = 1 Then
                            o = Map1.GetByID(CurrentEditID)
                            If o.ObjectType > 0 Then
                                Select Case o.ObjectType
                                    Case ObjectType.otIcon
                                        IC = o
                                    Case ObjectType.otLine
                                        LN = o
                                    Case ObjectType.otEllipse
                                        EL = o
                                        ' Mode 2 sizes the ellipse around its own centre. For
                                        ' example, a centre at (200,150) with the mouse at
                                        ' (230,170) gives a width of 60 and a height of 40.
                                        DrawDistance = FirstClick.Distance(PS, 1)

                                        ' Draw ellipse
                                        P1 = Map1.Position2Point(EL.Position)
                                        P2 = Map1.Position2Point(PS)  'position of mouse

                                        EL.Width = Abs(P1.X - P2.X) * 2
                                        EL.Height = Abs(P1.Y - P2.Y) * 2
                                    Case ObjectType.otRectangle
                                        RE = o

                                    Case Else
                                End Select
                            End If

                            Call Map1.UpdateAsync()

                        End If

                    Case 4
                        ' Mode 4 sizes a rectangle from the first click using the same doubling.
                        ' The mouse position is kept in SecondPos.
                        If ClickCount% = 1 Then
                            o = Map1.GetByID(CurrentEditID)
                            Select Case o.ObjectType
                                Case ObjectType.otRectangle
                                    RE = o
                                    DrawDistance = FirstClick.Distance(PS, 1)

                                    P1 = Map1.Position2Point(FirstClick)
                                    P2 = Map1.Position2Point(PS) 'position of mouse
                                    SecondPos = PS
                                    RE.Width = Abs(P1.X - P2.X) * 2

                                    RE.Height = Abs(P1.Y - P2.Y) * 2
                                Case Else
                            End Select
                            Map1.CancelUpdate()
                            Call Map1.UpdateAsync()
                        End If

                    Case 7    ' Draw route
                        ' Mode 7 draws a route. The rubber-band line's free end follows the mouse
                        ' until the next click.
                        If CurrentRouteShape IsNot Nothing Then

                            Try
                                If Not UserLine Is Nothing Then UserLine.Position2 = PS

                                PanningNow = False
                                Call Map1.UpdateAsync()
                            Catch ex As Exception

                            End Try
                        End If

                End Select
            ElseIf SelectedThing Is Nothing And CursorMode = 2 And panPos IsNot Nothing And DrawingNow = False Then

                ' Panning code
                PanningNow = True
                ' Panning needs the left button. Any other button state drops the anchor and
                ' resets the click count.
                If Button = Windows.Forms.MouseButtons.Left Then
                    MoveCount = MoveCount + 1
                    Dim MapCtr As GpsToolsNET.Position
                    Dim Dx As Double
                    Dim Dy As Double

                    Try
                        MapCtr = Map1.Position
                    Catch ex As Exception
                        MapCtr = Nothing
                    End Try

                    If PS IsNot Nothing And MapCtr IsNot Nothing Then
                        ' The range layer is hidden while panning. MouseUp centres the circles
                        ' again when the pan ends.
                        HideLayer("Range")

                        ShowRangeCircles = False

                        Dx = PS.Longitude - panPos.Longitude
                        Dy = PS.Latitude - panPos.Latitude
                        Try
                            ' The map centre moves opposite to the mouse, measured in degrees, and
                            ' only while the new centre stays within 180 of longitude and 90 of
                            ' latitude.
                            If Abs(MapCtr.Longitude - Dx) < 180 And Abs(MapCtr.Latitude - Dy) < 90 Then
                                MapCtr.Longitude = MapCtr.Longitude - Dx
                                MapCtr.Latitude = MapCtr.Latitude - Dy
                                Map1.Position = MapCtr

                                ' These lines leave panPos at its previous value, PS minus (PS
                                ' minus panPos), so the first grabbed point stays the anchor. For
                                ' example, with panPos at longitude 10.0 and the mouse at 10.2, Dx
                                ' is 0.2, a centre of 12.0 becomes 11.8, and panPos stays 10.0.
                                panPos.Latitude = PS.Latitude - Dy
                                panPos.Longitude = PS.Longitude - Dx
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                Else
                    panPos = Nothing
                    ClickCount% = 0     'Reset
                End If

                Map1.CancelUpdate()
                Map1.UpdateAsync()
            End If


        Catch ex As Exception
        End Try


    End Sub

End Class
