' Drives a tool window for the map editor. It picks the target layer (graphics, fences, points or
' routes), enables the shape buttons that layer allows, and records the chosen shape, icon and pen
' colour in shared drawing state that the main form reads. Changing the layer list runs
' SetupDrawingTools, which activates the layer and may force a drawing mode. Checking a shape
' button then stores its mode code and resets the click count and edit id, so a half-finished
' shape is dropped. Closing through Command1 clears the shared drawing state and saves the fence
' table, and the route table too when route mode was active.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class DrawingTools
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Records which colour the dialog last set. It starts at 0, which equals CHOOSE_PEN, so the
	''' GotFocus handler copies the dialog colour even before the pen button is used.
	''' </summary>
	Private ColorChoice As Short
	Const CHOOSE_PEN As Short = 0
	Const CHOOSE_FILL As Short = 1
	
	''' <summary>
	''' Fills the icon list with the name of each icon in the map library, indexing from 1 through
	''' IconDataCount. Any exception is swallowed: with no icons, setting SelectedIndex to 0 throws,
	''' so the list stays unselected and unsorted.
	''' </summary>
	Public Sub icon_dd()
		Try
            With frmMain.Map1.MapLib
                ddIcons.Items.Clear()
                Dim j As Integer
                For j = 1 To .IconDataCount
                    Dim iconNo As GpsViewNET.IconData = .GetIconDataByIndex(j)
                    ddIcons.Items.Add(iconNo.Name)
                    Dim icSize As GpsViewNET.Point = iconNo.Size
                Next
            End With
            ' Selecting the first entry raises SelectedIndexChanged, which stores the index and
            ' text in CurrentIcon and CurrentIconType. The list is sorted only afterwards.
            ddIcons.SelectedIndex = 0
            ddIcons.Sorted = True
        Catch ex As Exception

        End Try
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' The route flag has to be captured before DrawingMode is reset to 0 below, otherwise the
		' route table would never be saved.
		Dim wasRouteMode As Boolean = (DrawingMode = 7)
		
		Me.Hide()
        frmMain.Show()
        frmMain.Cursor = System.Windows.Forms.Cursors.Default
		' Clears the shape in progress and the distance readout, so the main form no longer treats
		' later clicks as drawing.
		CurrentEditID = 0
		ClickCount = 0
		DrawDistance = 0
        ShowDistance(DrawDistance)
		
		DrawingNow = False
        DrawingMode = 0
		FirstClick = Nothing
		SecondClick = Nothing
		LastClickPos = Nothing
		
        If wasRouteMode Then
            SaveRouteTable()
        End If
		
		' Fences are saved on every close, routes only when route mode was active.
		SaveFencesTable()
		
    End Sub
	
	Private Sub ddIcons_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ddIcons.SelectedIndexChanged
		CurrentIcon = ddIcons.SelectedIndex
		CurrentIconType = ddIcons.Text
	End Sub
	
	Private Sub DrawTypes_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DrawTypes.SelectedIndexChanged
		SetupDrawingTools()
	End Sub
	
	Private Sub DrawingTools_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		Try
			' Re-syncs the radio buttons with the mode the main form may have changed. Checking a
			' button runs its CheckedChanged handler, which resets ClickCount and CurrentEditID
			' and rewrites DrawingMode; for mode 7 that handler writes 6. An unknown mode, such as
			' 0 after closing, falls back to ellipse.
			Select Case DrawingMode
				Case 3
					rbDrawCircle.Checked = True
				Case 4
					rbDrawRectangle.Checked = True
				Case 2
					rbDrawEllipse.Checked = True
				Case 1
					rbDrawLine.Checked = True
				Case 5
					rbDrawPOI.Checked = True
				Case 6
					rbDrawPolygon.Checked = True
				Case 7
					rbDrawRoute.Checked = True
				Case Else
					DrawingMode = 2
                    rbDrawEllipse.Checked = True
			End Select
			' Runs last so the layer's rules win. For example, on the Points layer the mode
			' becomes 5 whatever button was checked above.
			SetupDrawingTools()
		Catch e As Exception
			
		End Try
	End Sub
	
	Private Sub DrawingTools_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate

	End Sub
	
	Private Sub DrawingTools_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
		
	End Sub
	
	Private Sub DrawingTools_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Mode 6 is set by both the polygon and route buttons, so the shared shape object is
        ' released in either case.
        If DrawingMode = 6 Then
            objMapShape = Nothing
        End If
		
	End Sub
	
	Private Sub DrawingTools_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.GotFocus
		' Picks up the dialog colour each time the form gets focus and shows it in the swatch.
		If ColorChoice = CHOOSE_PEN Then
			CurrentDrawColor = CDialogColor.Color
			Me.SelectedColor.BackColor = CurrentDrawColor
		End If
	End Sub
	
	Private Sub DrawingTools_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave
		
	End Sub
	
	Private Sub DrawingTools_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Starts in ellipse mode. Because the fence layer allows ellipses, the SetupDrawingTools
        ' runs below leave it unchanged.
        DrawingMode = 2
		CDialogColor.Color = CurrentDrawColor
		SelectedColor.BackColor = CurrentDrawColor
		
		DrawTypes.Items.Add(dt_graphic)
		DrawTypes.Items.Add(dt_fence)
		DrawTypes.Items.Add(dt_point)
		DrawTypes.Items.Add(dt_route)
		' Selecting index 1 raises SelectedIndexChanged, so SetupDrawingTools already runs here
		' and activates the Fences layer.
		DrawTypes.SelectedIndex = 1
		
        ' Stores each item's own index as its item data, 0 to 3, matching the Select Case in
        ' SetupDrawingTools.
        Microsoft.VisualBasic.Compatibility.VB6.SetItemData(DrawTypes, 0, 0)
        Microsoft.VisualBasic.Compatibility.VB6.SetItemData(DrawTypes, 1, 1)
        Microsoft.VisualBasic.Compatibility.VB6.SetItemData(DrawTypes, 2, 2)
        Microsoft.VisualBasic.Compatibility.VB6.SetItemData(DrawTypes, 3, 3)
		LineWidthBox.Value = 2
		
		SetupDrawingTools()
		
		SegmentNumber.Text = ""
		
	End Sub
	
	Private Sub Form_Terminate()
		DrawingMode = 0
	End Sub
	

	Private Sub PenColorButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PenColorButton.Click

		' Seeds the dialog with the current colour, which is then read back into CurrentDrawColor
		' and the swatch.
		CDialogColor.Color = CurrentDrawColor
        CDialogColor.ShowDialog()

        ColorChoice = CHOOSE_PEN
        CurrentDrawColor = CDialogColor.Color
        SelectedColor.BackColor = CurrentDrawColor

    End Sub
	
	Private Sub PointerOption_Click()
        DrawingMode = 0
		CurrentEditID = 0
		ClickCount = 0
	End Sub

	''' <summary>
	''' Maps the layer list index to a map layer: 0 Graphics, 1 Fences, 2 Points, 3 Routes. For
	''' each, it enables that layer, stores its name in CurrentDrawLayer and enables only the shape
	''' buttons the layer supports. Where the current mode is not allowed, it switches to one that
	''' is.
	''' </summary>
	Public Sub SetupDrawingTools()
		Dim LType As Short
		Dim player As GpsViewNET.Layer

		LType = DrawTypes.SelectedIndex
        ' With nothing selected, selecting item 0 raises SelectedIndexChanged, which re-enters
        ' this method and sets up the Graphics layer.
        If LType < 0 Then
            DrawTypes.SelectedIndex = 0
            LType = 0

        Else

            Select Case LType
                Case 0
                    frmMain.Map1.ActiveLayer("Graphics")
                    player = frmMain.Map1.ActiveLayer("Graphics")
                    player.Enabled = True
                    CurrentDrawLayer = "Graphics"
                    rbDrawEllipse.Enabled = True
                    rbDrawCircle.Enabled = True
                    rbDrawLine.Enabled = True
                    rbDrawRectangle.Enabled = True
                    rbDrawPolygon.Enabled = True
                    rbDrawPOI.Enabled = True
                    rbDrawRoute.Enabled = False
                    ddIcons.Enabled = True
                    ' Route drawing is disabled on this layer, so a leftover route mode 7 falls
                    ' back to ellipse.
                    If DrawingMode = 7 Then
                        DrawingMode = 2
                        rbDrawEllipse.Checked = True
                    End If
                Case 1
                    frmMain.Map1.ActiveLayer("Fences")
                    player = frmMain.Map1.ActiveLayer("Fences")
                    player.Enabled = True
                    CurrentDrawLayer = "Fences"

                    rbDrawEllipse.Enabled = True
                    rbDrawCircle.Enabled = True
                    rbDrawLine.Enabled = False
                    rbDrawRectangle.Enabled = True
                    rbDrawPOI.Enabled = False
                    rbDrawRoute.Enabled = False
                    rbDrawPolygon.Enabled = True
                    ddIcons.Enabled = False
                    ' Line, POI and route are disabled on the fence layer, so a mode left over from
                    ' another layer is switched to ellipse.
                    If DrawingMode = 5 Or DrawingMode = 1 Or DrawingMode = 7 Then
                        DrawingMode = 2
                        rbDrawEllipse.Checked = True ' fixed ghost problem
                    End If
                Case 2
                    frmMain.Map1.ActiveLayer("Points")
                    player = frmMain.Map1.ActiveLayer("Points")
                    player.Enabled = True
                    CurrentDrawLayer = "Points"

                    rbDrawEllipse.Enabled = False
                    rbDrawCircle.Enabled = False
                    rbDrawLine.Enabled = False
                    rbDrawRectangle.Enabled = False
                    rbDrawPOI.Enabled = True

                    rbDrawRoute.Enabled = False
                    rbDrawPolygon.Enabled = False
                    ddIcons.Enabled = True
                    ' The Points layer enables only the POI button, so mode 5 is forced.
                    DrawingMode = 5
                    rbDrawPOI.Checked = True
                Case 3
                    frmMain.Map1.ActiveLayer("Routes")
                    player = frmMain.Map1.ActiveLayer("Routes")
                    player.Enabled = True
                    CurrentDrawLayer = "Routes"

                    rbDrawEllipse.Enabled = False
                    rbDrawCircle.Enabled = False
                    rbDrawLine.Enabled = False
                    rbDrawRectangle.Enabled = False
                    rbDrawPOI.Enabled = False

                    rbDrawRoute.Enabled = True
                    rbDrawPolygon.Enabled = False

                    ddIcons.Enabled = True
                    ' Checking the route button runs its handler, which sets mode 6. DrawingMode
                    ' is set to 7 afterwards, so that value is overwritten.
                    rbDrawRoute.Checked = True
                    DrawingMode = 7
                Case Else
                    frmMain.Map1.ActiveLayer("Graphics")
                    player = frmMain.Map1.ActiveLayer("Graphics")
                    player.Enabled = True
                    CurrentDrawLayer = "Graphics"
                    CurrentDrawLayer = "Graphics"

                    rbDrawEllipse.Enabled = True
                    rbDrawCircle.Enabled = True
                    rbDrawLine.Enabled = True
                    rbDrawRectangle.Enabled = True
                    rbDrawPolygon.Enabled = True
                    rbDrawPOI.Enabled = True
                    rbDrawRoute.Enabled = False
                    ddIcons.Enabled = True
            End Select
        End If

	End Sub
	
	''' <summary>
	''' Like the other button handlers, it acts only when the button becomes checked. It zeros
	''' ClickCount and CurrentEditID so the next click starts a new shape. It writes mode 6, the
	''' same code as the polygon button, while SetupDrawingTools and Command1_Click use 7 for
	''' routes.
	''' </summary>
	Private Sub rbDrawRoute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawRoute.CheckedChanged
		If rbDrawRoute.Checked = True Then
			DrawingMode = 6
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
	
	Private Sub rbDrawEllipse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawEllipse.CheckedChanged
		If rbDrawEllipse.Checked = True Then
			DrawingMode = 2
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
	
	Private Sub rbDrawLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawLine.CheckedChanged
		If rbDrawLine.Checked = True Then
			DrawingMode = 1
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
	
	Private Sub rbDrawCircle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawCircle.CheckedChanged
		If rbDrawCircle.Checked = True Then
			DrawingMode = 3
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
	
	Private Sub rbDrawRectangle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawRectangle.CheckedChanged
		If rbDrawRectangle.Checked = True Then
			DrawingMode = 4
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
	
	Private Sub rbDrawPolygon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawPolygon.CheckedChanged
		If rbDrawPolygon.Checked = True Then
			DrawingMode = 6
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
	
	Private Sub rbDrawPOI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDrawPOI.CheckedChanged
		If rbDrawPOI.Checked = True Then
			DrawingMode = 5
			ClickCount = 0
			CurrentEditID = 0
		End If
	End Sub
End Class
