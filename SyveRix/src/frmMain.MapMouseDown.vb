' Handles presses on the map control and a few toolbar, menu and combo events of the main form.
' Map1_OnMouseDown runs a fixed series of separate Try blocks that share state in Configuration,
' above all ClickCount. The first press of a shape sees 1, the second sees 2, and the drawing
' blocks reset the counter to 0 when a shape is done. Earlier blocks change what later ones see: a
' right click zeroes the counter before the click recording and the drawing blocks read it. Errors
' in a block are caught and shown as a short code in ObjectInfo, so the later blocks still run.
' The handler ends by resetting the cursor and starting one asynchronous map redraw.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports GpsToolsNET
Imports GpsViewNET
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility


Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	
    ''' <summary>
    ''' Each block below reads the click counter after it has been raised by one at the start, so a
    ''' press that starts a shape is seen as click 1. The blocks run in order, and each drawing mode
    ''' block acts only when DrawingTools is visible and DrawingMode matches its own number.
    ''' </summary>
    Private Sub Map1_OnMouseDown(ByVal Button As System.Windows.Forms.MouseButtons, ByVal Shift As Short, ByVal objPosition As GpsToolsNET.Position, ByVal objPoint As GpsViewNET.Point) Handles Map1.OnMouseDown

        Dim CenterPoint As New GpsViewNET.Point
        Dim NearPoint As GpsViewNET.Point
        Dim NearPos As GpsToolsNET.Position
        Dim x        As Position
		Dim vRow As DataRow
		Dim FenceName As String
        Dim myLayer As GpsViewNET.Layer
        Dim Layers As System.Globalization.CultureInfo
        Dim MyLayerName As String
        Dim mapLayers As Object
		Dim AClick As Integer
		Dim myBrush As GpsViewNET.Brush
		Dim MyCircle As GpsViewNET.Ellipse
		Dim myPen As GpsViewNET.Pen
		Dim MyPoint As GpsToolsNET.Position
		Dim MyRect As GpsViewNET.Rectangle
        Dim NewIcon As GpsViewNET.Icon
        Dim NewShape As GpsViewNET.IDrawObject
        Dim LngColor As Integer
		
		
		' Any exception here, or a click with no map position, ends the whole handler before the
		' counter is raised. A press outside the map area therefore never advances a shape.
		Try
			
            x = objPosition
			
            If x Is Nothing Then
                Exit Sub
            End If

            If Configuration.Layer_Locate_visible Then
                ClearShowing()
            End If

        Catch ex As Exception
            Exit Sub
        End Try

		
		Try
            ' Every press that gets past the guard is counted here, including right clicks, which
            ' the next block then sets back to zero.
            Configuration.ClickCount = Configuration.ClickCount + 1

            If Button = System.Windows.Forms.MouseButtons.Right And ObjectClickedOn = False Then
                Try
                    Try
                        ' A failing fence lookup is treated the same as finding no fence, so the
                        ' nearest-object branch runs instead.
                        vRow = MapRoutines.FenceShapeIsHere(x)
                    Catch ex As Exception
                        vRow = Nothing
                    End Try

                    ' Zeroing the counter here means the later blocks see ClickCount 0 on a right
                    ' click. No first or second click is recorded, and each drawing block takes
                    ' its Case 0 branch, so the next left click starts a new shape at count 1.
                    Configuration.ClickCount = 0
                    Configuration.CurrentSelObjID = 0
                    Configuration.CurrentObjectShown = 0

                    ObjectView.ClearSelection()
                    ObjectView.CurrentCell = Nothing

                    If Not vRow Is Nothing Then
                        ' Reading the ID is wrapped separately, so a row without a usable ID still
                        ' leaves CurrentSelObjID at the 0 set above.
                        Try
                            Dim lID As Integer = vRow("ID")
                            ShowFenceInfo(lID)
                            Try
                                Configuration.CurrentSelObjID = vRow("ID")
                            Catch ex As Exception
                            End Try
                        Catch ex As Exception
                        End Try
                    Else
                        ' With no fence under the cursor, the info panel switches to "Nothing
                        ' Selected" and the nearest object's ID is looked up. vRow is tested again
                        ' after FindDtObjectByID, so the label shows an ID and name only when that
                        ' lookup leaves a row in it, and is blank otherwise.
                        ClickedObject.Visible = True
                        MyTOinfo.ObjectTitle = "Nothing Selected"
                        InfoTabs.TabPages.Item("AlertTab").Hide()
                        Dim objID As Integer
                        objID = FindNearestID(x)
                        FindDtObjectByID(objID.ToString, vRow)
                        NearbyObjects.FindNearbyVehicles(0, x, 20)
                        If Not vRow Is Nothing Then
                            ClosestIDtext.Text = "ID: " & objID.ToString & "(" & vRow("Name") & ")"
                        Else
                            ClosestIDtext.Text = ""
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure in the right-click handling is reported as E1, and the rest of
                    ' the handler still runs.
                    ObjectInfo.Text = "E1"
                End Try

            End If

		Catch ex As Exception
		End Try

		
		Try
            ' For example, in rectangle mode the first press stores FirstClick and the second
            ' stores SecondClick. The drawing blocks later measure sizes from FirstClick.
            ' LastClickPos is updated on every press, whatever the count.
            If Configuration.ClickCount = 1 Then
                Configuration.FirstClick = objPosition
            End If
            If Configuration.ClickCount = 2 Then
                Configuration.SecondClick = objPosition
            End If
            Configuration.LastClickPos = objPosition
			
            ' While the drawing tools are open, the current draw layer is made active and enabled
            ' and any pan is cancelled. Cursor modes are then ignored.
            If DrawingTools.Visible Then
                panPos = Nothing
                Map1.ActiveLayer(Configuration.CurrentDrawLayer)
                myLayer = Map1.ActiveLayer(Configuration.CurrentDrawLayer)
                myLayer.Enabled = True
                Configuration.PanningNow = False
            Else
                Select Case Configuration.CursorMode
                    Case 2
                        ' Panning starts only on a press that brings the counter to 1. The anchor
                        ' is set in panPos, PanningNow is raised and MoveCount is reset to 0.
                        If Configuration.ClickCount = 1 Then
                            panPos = x
                            Configuration.PanningNow = True
                            MoveCount = 0
                        End If
                        'pan now !!!
                    Case 0
                        ' In cursor mode 0, a left click, or a press with Shift equal to 2,
                        ' recenters the map and the circles on the clicked position.
                        If Button = System.Windows.Forms.MouseButtons.Left Or Shift = 2 Then
                            CenterMapOnPosition(x)
                            CenterCircles(Configuration.CircleType)
                            FirstPos = Nothing
                        End If
                End Select
            End If

        Catch ex As Exception
            ObjectInfo.Text = "E2"
        End Try
		
		Try
            ' Distance measuring takes each press as a point, but only while the drawing tools are
            ' closed.
            If Configuration.CursorMode = 3 And DrawingTools.Visible = False Then
                MeasuringDistance(x)
            End If

        Catch ex As Exception
            ObjectInfo.Text = "E3"
        End Try

		
		Try
            ' In polygon mode 6, the first press creates the shape and its first node. Each press
            ' from 2 to MAXNODES adds a node and shows the segment number that AddNewNode returns.
            ' Past MAXNODES no case matches, so further presses add nothing.
            If (DrawingTools.Visible = True) And (Configuration.DrawingMode = 6) Then
                Select Case Configuration.ClickCount
                    Case 0
                        DrawingTools.SegmentNumber.Text = "0"
                    Case 1
                        Configuration.DrawingNow = True
                        Configuration.CurrentShape = "POLYGON"
                        create_new_shape((Configuration.CurrentDrawColor), Convert.ToInt32(DrawingTools.LineWidthBox.Value))
                        AddNewNode(-1, x)
                        DrawingTools.SegmentNumber.Text = "Seg 1 of " & MAXNODES.ToString
                    Case 2 To MAXNODES
                        AClick = AddNewNode(-1, x)
                        DrawingTools.SegmentNumber.Text = "Seg " & AClick.ToString & " of " & MAXNODES.ToString
                End Select
            Else
                DrawingTools.SegmentNumber.Text = ""
            End If
        Catch ex As Exception
            ' The counter value is included in the message so the press that failed can be
            ' identified.
            DrawingTools.SegmentNumber.Text = "E4. CL=" & Configuration.ClickCount.ToString
            ObjectInfo.Text = "E4"
        End Try


		Try
            ' In route mode 7, the first press starts a route. A positive return from
            ' StartDrawingRoute is used as the new route's map object ID. A value of zero or less
            ' resets the counter, so the next press starts over.
            If DrawingTools.Visible And Configuration.DrawingMode = 7 Then
                Select Case Configuration.ClickCount
                    Case 0
                        DrawingTools.SegmentNumber.Text = "Click on Map"
                    Case 1
                        Configuration.DrawingNow = True
                        Configuration.CurrentShape = "POLYGON"
                        Configuration.MapHasShapes = True
                        Map1.ActiveLayer("Routes")
                        CurrentRouteName = ""
                        AClick = StartDrawingRoute((Configuration.CurrentDrawColor), Convert.ToInt32(DrawingTools.LineWidthBox.Value), CType(DrawingTools.ddIcons.SelectedItem, String), x, CurrentRouteName)
                        If AClick > 0 Then
                            Try
                                CurrentRouteShape = Map1.GetByID(AClick)
                            Catch ex As Exception
                                SelectedShape = Nothing
                            End Try
                            DrawingTools.SegmentNumber.Text = "Seg 1 of " & MAXNODES.ToString
                            DrawingTools.SegmentNumber.Visible = True
                            ' The line is created with both ends at the clicked point. Later
                            ' waypoint presses move Position1 to each new point.
                            UserLine = CreateUserline(2, System.Drawing.Color.Blue, x, x)
                        Else
                            Configuration.ClickCount = 0
                            CurrentRouteShape = Nothing
                            DrawingTools.SegmentNumber.Text = "Start Over"
                            DrawingTools.SegmentNumber.Visible = True
                            UserLine = Nothing
                        End If
                    ' Each waypoint is named with the route's current node count plus one. For
                    ' example, a route shape holding 3 nodes gets waypoint "4".
                    Case 2 To 1001
                        AClick = AddNewRouteWPT(CurrentRouteName, CStr(CurrentRouteShape.Shape.NodeCount + 1), x)
                        DrawingTools.SegmentNumber.Text = "Seg " & AClick.ToString
                        If Not (UserLine Is Nothing) Then
                            UserLine.Position1 = x
                        End If
                End Select
            Else
                DrawingTools.SegmentNumber.Text = ""
            End If
        Catch ex As Exception
            DrawingTools.SegmentNumber.Text = "E4. CL=" & Configuration.ClickCount.ToString
            ObjectInfo.Text = "E4"
        End Try

		
		Try
            ' In line mode 1, the first press creates a line with both ends at the click, gives it
            ' a pen built from the current colour and width, and keeps its ID in CurrentEditID.
            ' The second press saves that ID under the name "Line" and resets the counter. Any
            ' later count also resets the counter without saving.
            If (DrawingTools.Visible = True) And (Configuration.DrawingMode = 1) Then
                Select Case Configuration.ClickCount
                    Case 0
                        Configuration.CurrentShape = "NONE"
                    Case 1
                        Configuration.CurrentShape = "LINE"
                        FirstPos = x
                        Dim nLine As GpsViewNET.Line = Map1.NewLine
                        myPen = New GpsViewNET.Pen
                        nLine.Position1 = FirstPos
                        nLine.Position2 = x
                        myPen.Red = CType(Configuration.CurrentDrawColor.R, Int16)
                        myPen.Green = CType(Configuration.CurrentDrawColor.G, Int16)
                        myPen.Blue = CType(Configuration.CurrentDrawColor.B, Int16)
                        myPen.Width = Convert.ToInt16(DrawingTools.LineWidthBox.Value)
                        nLine.Pen = myPen
                        Configuration.CurrentEditID = nLine.ID
                        Configuration.DrawingNow = True
                    Case 2
                        SecondPos = x
                        SaveFenceRow(Configuration.CurrentEditID, "Line")
                        Configuration.ClickCount = 0
                        FirstPos = Nothing
                        Configuration.DrawingNow = False
                    Case Else
                        Configuration.DrawingNow = False
                        FirstPos = Nothing
                        Configuration.ClickCount = 0
                End Select
            End If
        Catch ex As Exception
            ObjectInfo.Text = "E5"
        End Try

		
		Try
            ' In rectangle mode 4, the first press places the rectangle at the click and keeps its
            ' ID. The second press turns its pixel size into ground distances and then saves or
            ' discards it.
            If DrawingTools.Visible And Configuration.DrawingMode = 4 Then

                Select Case Configuration.ClickCount
                    Case 0
                        Configuration.CurrentShape = "NONE"
                    Case 1
                        FirstPos = x
                        Configuration.CurrentShape = "RECTANGE"
                        MyRect = Map1.NewRectangle
                        myPen = New GpsViewNET.Pen
                        MyRect.Position = FirstPos
                        myPen.Red = CType(Configuration.CurrentDrawColor.R, Int16)
                        myPen.Green = CType(Configuration.CurrentDrawColor.G, Int16)
                        myPen.Blue = CType(Configuration.CurrentDrawColor.B, Int16)
                        myPen.Width = Convert.ToInt16(DrawingTools.LineWidthBox.Value)
                        MyRect.Pen = myPen
                        Configuration.CurrentEditID = MyRect.ID
                        Configuration.DrawingNow = True
                    Case 2
                        NewShape = Map1.GetByID(Configuration.CurrentEditID)
                        If NewShape.ObjectType = GpsViewNET.ObjectType.otRectangle Then
                            MyRect = CType(NewShape, GpsViewNET.Rectangle)
                            ' The width is found by moving the corner point right by the
                            ' rectangle's pixel width, converting that point back to a map
                            ' position, and measuring from FirstClick. For example, a
                            ' 120-pixel-wide rectangle gives the distance to the point 120 pixels
                            ' right of the corner. FirstClick was stored on the same press that
                            ' set MyRect.Position, so both refer to the same corner.
                            NearPoint = Map1.Position2Point(MyRect.Position)
                            NearPoint.X = NearPoint.X + MyRect.Width
                            NearPos = Map1.Point2Position(NearPoint)
                            Configuration.FenceWidth = Configuration.FirstClick.Distance(NearPos)
                            NearPoint = Map1.Position2Point(MyRect.Position)
                            NearPoint.Y = NearPoint.Y + MyRect.Height
                            NearPos = Map1.Point2Position(NearPoint)
                            Configuration.FenceHeight = Configuration.FirstClick.Distance(NearPos)
                            ' On the Fences layer the user is asked for a name, and an empty name
                            ' deletes the shape. Shapes on other layers are always saved under
                            ' "System".
                            If Configuration.CurrentDrawLayer = "Fences" Then
                                FenceName = GetFenceName()
                                If Len(FenceName) > 0 Then
                                    SaveFenceRow(Configuration.CurrentEditID, FenceName)
                                Else
                                    MyRect = Map1.GetByID(Configuration.CurrentEditID)
                                    Map1.Delete(MyRect)
                                End If
                            Else
                                FenceName = "System"
                                SaveFenceRow(Configuration.CurrentEditID, FenceName)
                            End If
                        End If
                        Configuration.ClickCount = 0
                        FirstPos = Nothing
                        Configuration.DrawingNow = False
                    Case Else
                        Configuration.DrawingNow = False
                        FirstPos = Nothing
                        Configuration.ClickCount = 0
                End Select

            End If
        Catch ex As Exception
            ObjectInfo.Text = "E6"
        End Try


		
		Try
            
			' In ellipse mode 2, the shape starts at 10 by 10 with a transparent fill. FenceWidth
			' and FenceHeight hold those pixel sizes until the second press replaces them with
			' distances measured the same way as for the rectangle.
			If DrawingTools.Visible And Configuration.DrawingMode = 2 Then

				Select Case Configuration.ClickCount
					Case 0
                        Configuration.CurrentShape = "NONE"
                    Case 1
                        FirstPos = x
                        Configuration.CurrentShape = "ELLIPSE"
						MyCircle = Map1.NewEllipse
						MyCircle.Position = x
						MyCircle.Width = 10
						MyCircle.Height = 10
						Configuration.FenceWidth = MyCircle.Width
						Configuration.FenceHeight = MyCircle.Height
						myBrush = New GpsViewNET.Brush
						myPen = New GpsViewNET.Pen
						myPen.Red = CType(Configuration.CurrentDrawColor.R, Int16)
						myPen.Green = CType(Configuration.CurrentDrawColor.G, Int16)
						myPen.Blue = CType(Configuration.CurrentDrawColor.B, Int16)
						myPen.Width = Convert.ToInt16(DrawingTools.LineWidthBox.Value)
						myBrush.Transparent = True
						MyCircle.Brush = myBrush
						MyCircle.Pen = myPen
						Configuration.CurrentEditID = MyCircle.ID
						Configuration.DrawingNow = True

                    Case 2
                        NewShape = Map1.GetByID(Configuration.CurrentEditID)
                        If NewShape.ObjectType = GpsViewNET.ObjectType.otEllipse Then
                            MyCircle = CType(NewShape, GpsViewNET.Ellipse)
                            NearPoint = Map1.Position2Point(MyCircle.Position)
                            NearPoint.X = NearPoint.X + MyCircle.Width
                            NearPos = Map1.Point2Position(NearPoint)
                            Configuration.FenceWidth = Configuration.FirstClick.Distance(NearPos)
                            NearPoint = Map1.Position2Point(MyCircle.Position)
                            NearPoint.Y = NearPoint.Y + MyCircle.Height
                            NearPos = Map1.Point2Position(NearPoint)
                            Configuration.FenceHeight = Configuration.FirstClick.Distance(NearPos)
                            If Configuration.CurrentDrawLayer = "Fences" Then
                                FenceName = GetFenceName()
                                If Len(FenceName) > 0 Then
                                    SaveFenceRow(Configuration.CurrentEditID, FenceName)
                                Else
                                    MyCircle = Map1.GetByID(Configuration.CurrentEditID)
                                    Map1.Delete(MyCircle)
                                End If
                            Else
                                FenceName = "System"
                                SaveFenceRow(Configuration.CurrentEditID, FenceName)
                            End If
                        End If
                        FirstPos = Nothing
                        Configuration.ClickCount = 0
                        Configuration.DrawingNow = False
                    Case Else
                        FirstPos = Nothing
                        Configuration.ClickCount = 0
                        Configuration.DrawingNow = False
                End Select
            End If

        Catch ex As Exception
            ObjectInfo.Text = "E7"
        End Try


		Try
			
			' Circle mode 3 creates the same starting ellipse as mode 2. It differs only on the
			' second press, where just the horizontal size is measured.
			If DrawingTools.Visible And Configuration.DrawingMode = 3 Then

                Select Case Configuration.ClickCount
                    Case 0
                        Configuration.CurrentShape = "NONE"
                    Case 1
                        FirstPos = x
                        Configuration.CurrentShape = "ELLIPSE"
                        MyCircle = Map1.NewEllipse
                        MyCircle.Position = x
                        MyCircle.Width = 10
                        MyCircle.Height = 10
                        Configuration.FenceWidth = MyCircle.Width
                        Configuration.FenceHeight = MyCircle.Height
                        myBrush = New GpsViewNET.Brush
                        myPen = New GpsViewNET.Pen
                        myPen.Red = CType(Configuration.CurrentDrawColor.R, Int16)
                        myPen.Green = CType(Configuration.CurrentDrawColor.G, Int16)
                        myPen.Blue = CType(Configuration.CurrentDrawColor.B, Int16)
                        myPen.Width = Convert.ToInt16(DrawingTools.LineWidthBox.Value)
                        myBrush.Transparent = True
                        MyCircle.Brush = myBrush
                        MyCircle.Pen = myPen
                        Configuration.CurrentEditID = MyCircle.ID

                        Configuration.DrawingNow = True

                    Case 2

                        NewShape = Map1.GetByID(Configuration.CurrentEditID)
                        If NewShape.ObjectType = GpsViewNET.ObjectType.otEllipse Then
                            MyCircle = CType(NewShape, GpsViewNET.Ellipse)
                            NearPoint = Map1.Position2Point(MyCircle.Position)
                            NearPoint.X = NearPoint.X + MyCircle.Width
                            NearPos = Map1.Point2Position(NearPoint)
                            Configuration.FenceWidth = Configuration.FirstClick.Distance(NearPos)
                            ' Only the horizontal offset is measured, and the height is set equal
                            ' to it, so a circle fence always gets equal width and height.
                            Configuration.FenceHeight = Configuration.FenceWidth
                            If Configuration.CurrentDrawLayer = "Fences" Then
                                FenceName = GetFenceName()
                                If Len(FenceName) > 0 Then
                                    SaveFenceRow(Configuration.CurrentEditID, FenceName)
                                Else
                                    MyCircle = Map1.GetByID(Configuration.CurrentEditID)
                                    Map1.Delete(MyCircle)
                                End If
                            Else
                                FenceName = "System"
                                SaveFenceRow(Configuration.CurrentEditID, FenceName)
                            End If
                        End If

                        Configuration.ClickCount = 0
                        FirstPos = Nothing
                        Configuration.DrawingNow = False
                    Case Else
                        FirstPos = Nothing
                        Configuration.ClickCount = 0
                        Configuration.DrawingNow = False
                End Select
            End If

        Catch ex As Exception
            ObjectInfo.Text = "E8"
        End Try


		Try
			

			' In icon mode 5, a single left press completes the icon. The icon is created from the
			' name of the selected drop-down item, so no second press is needed.
			If (DrawingTools.Visible = True) And (Configuration.DrawingMode = 5) And Button = System.Windows.Forms.MouseButtons.Left Then
				
                NewIcon = Map1.NewIcon(VB6.GetItemString(DrawingTools.ddIcons, DrawingTools.ddIcons.SelectedIndex))

                ' The legacy Err object is checked here. A non-zero number shows its number and
                ' description and places no icon.
                If Not Err.Number = 0 Then
                    MsgBox(Err.Number & ": " & Err.Description)
                Else
                    'Add object to fence
                    NewIcon.Position = x
                    ' LngColor holds the new icon's map ID. That ID is passed to SaveFenceRow
                    ' below.
                    LngColor = NewIcon.ID
                    FirstPos = x
                    SecondPos = x
                    NewIcon.Rotation = Configuration.MapRotationAngle
                    Me.Refresh()
                    FenceName = GetPOIName()
                    DrawingTools.Focus()
                    ' After the name prompt, SimpleButton equal to 1 saves the icon and reloads
                    ' the fences. Any other value removes the icon from the map.
                    If Configuration.SimpleButton = 1 Then
                        SaveFenceRow(LngColor, FenceName)
                        Load_fences()
                    Else
                        Map1.Delete(NewIcon)
                    End If
                End If
                FirstPos = Nothing
                Configuration.DrawingNow = False
                Configuration.ClickCount = 0
            End If
		Catch ex As Exception
            ' A failure clears the half-finished drawing state, so the next press starts a fresh
            ' shape at count 1.
            FirstPos = Nothing
            Configuration.DrawingNow = False
            Configuration.ClickCount = 0
            ObjectInfo.Text = "E9"
        End Try

		Try
            ' Pending updates are cancelled before one asynchronous update starts, so every change
            ' made above is drawn in a single pass.
            SetMousePointer()
            Map1.CancelUpdate()

            Me.Map1.UpdateAsync()

		Catch ex As Exception
            ObjectInfo.Text = "E9"
        End Try
		
	End Sub

    

    Private Sub HomButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
       
    End Sub

    ''' <summary>
    ''' With a fixed home position, Home is first overwritten from the configured latitude and
    ''' longitude strings, which StrToRad converts. If that conversion throws, the map is not
    ''' recentered.
    ''' </summary>
    Private Sub HomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HomeToolStripMenuItem.Click

        Try
            If Configuration.FixedHomePos Then
                Configuration.Home.Latitude = LatLonCalculations.StrToRad(Configuration.FixedHomeLat, "lat")
                Configuration.Home.Longitude = LatLonCalculations.StrToRad(Configuration.FixedHomeLon, "lon")
            End If
            CenterMapOnHome()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' In measuring mode 3 the button starts a new measurement. In any other cursor mode it clears
    ''' its text and hides itself.
    ''' </summary>
    Private Sub MagicButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MagicButton1.Click
        Try
            Select Case Configuration.CursorMode

                Case 3
                    NewMeasurement()

                Case Else
                    MagicButton1.Text = ""
                    MagicButton1.Visible = False
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The plot layer and the track data are cleared, the plots are marked as not shown, and layer
    ''' visibility is refreshed. The LoadLog window is brought forward only if it is already open.
    ''' </summary>
    Private Sub MagicButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagicButton2.Click
        Try
            ClearLayer("Plots")
            ClearTrackData()
            Configuration.PlotDataShown = False
            SetViewedLayers()
            If LoadLog.Visible Then
                LoadLog.Activate()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The colour swatch is synced with the current draw colour before the tool window is shown,
    ''' owned by this form.
    ''' </summary>
    Private Sub DwgToolsSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DwgToolsSelection.Click
        Try
            DrawingTools.SelectedColor.BackColor = Configuration.CurrentDrawColor
            DrawingTools.SelectedColor.Enabled = True

            DrawingTools.Refresh()
            DrawingTools.Show(Me)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The filter box is greyed out, the object list is refreshed with an empty filter, and the
    ''' stored filter is also set to empty before the list is put on the map.
    ''' </summary>
    Private Sub ShowAll_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ShowAll.MouseDown
        Try
            ShowAll.Checked = True
            ObjecListFilter.ForeColor = System.Drawing.Color.Gray
            ObjecListFilter.BackColor = System.Drawing.Color.LightBlue
            RefreshObjectlist("")
            Configuration.CurrentObjectFilter = ""
            PutObjectListonMAP()
        Catch ex As Exception

        End Try

    End Sub


    Private Sub ZoomCombo_SelectedIndexChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomCombo.SelectedIndexChanged

        ' Selection changes that arrive before the program is initialized are ignored.
        If Not Configuration.ProgramInitialized Then
           
            Exit Sub
        End If

       
        Dim nVal As Single
        Try

           
            ' ZommingNow is raised for the duration of the zoom change. It is cleared after the
            ' Try, so it also drops when an error occurs.
            ZommingNow = True
            Map1.CancelUpdate()

            ' Val takes the leading number of the text, and the result is clamped to the range 1
            ' to 100000 and then truncated. For example, "2.5x" gives 2.5 and then 2, while text
            ' with no leading number gives 0 and is raised to 1.
            nVal = Val(ZoomCombo.Text)
            If nVal < 1 Then
                nVal = 1
            End If
            If nVal > 100000 Then
                nVal = 100000
            End If
            Configuration.CurrentZoomValue = Int(nVal)
            NewZoomVal(Configuration.CurrentZoomValue)
            ' When the map has shapes, the redraw is only flagged through UpdateMap. Otherwise an
            ' asynchronous update starts at once.
            If Configuration.MapHasShapes Then
                Configuration.UpdateMap = True
            Else
                Map1.UpdateAsync()
            End If
            Configuration.UpdateINI = True
        Catch ex As Exception
            MsgBox(Err.Number & ", " & Err.Description)
        End Try
        ZommingNow = False


    End Sub

    

End Class
