Option Compare Text

Imports GpsToolsNET

''' <summary>
''' The information pane's members that the map, the grid and the hot keys call, and the handlers
''' of the grid's and the status bar's events.
''' </summary>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Information pane"
    ''' <summary>
    ''' Shows an object's details. MyTOinfo builds the text in the background and Timer1 puts it
    ''' into ClickedObject, and RadioCommunications shows each new report of the object kept in
    ''' CurrentObjectShown.
    ''' </summary>
    Public Sub ShowObjInfo_dr(ByVal dr As DataRow)
        Dim P As New Position
        Try
            CurrentObjectShown = CInt(dr("ID"))
            MyTOinfo.ShowThisObjectsInfo(dr)
            MyTOinfo.BuildAlertListForMe(CurrentObjectShown, AlerListForObj)
            InfoTabs.TabPages("AlertTab").Show()
            If ValidatePosition(dr("Latitude"), dr("Longitude"), 1) Then
                P.Latitude = CDbl(dr("Latitude"))
                P.Longitude = CDbl(dr("Longitude"))
                NearbyObjects.FindNearbyVehicles(CurrentObjectShown, P, 20)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selects the grid row of the object, as a click on its icon does.
    ''' </summary>
    Public Sub SelectObjectByID(ByVal ID As Integer)
        Try
            ObjectView.ClearSelection()
            For Each thisRow As DataGridViewRow In ObjectView.Rows
                If thisRow.Cells("ID").Value = ID Then
                    thisRow.Selected = True
                    ObjectView.FirstDisplayedScrollingRowIndex = thisRow.Index
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Puts text about something that is not a tracked object into the pane, as ShowMyGPSInfo does:
    ''' no object stays selected and the alert tab is hidden. Timer1 copies the title to ObjectInfo.
    ''' </summary>
    Private Sub ShowInfoText(ByVal Title As String, ByVal TXT As String)
        CurrentObjectShown = 0
        MyTOinfo.ObjectTitle = Title
        ' The lines end in Chr(13), which Mono's box does not break on as Windows' does.
        ClickedObject.Text = TXT.Replace(Chr(13), vbLf)
        InfoTabs.TabPages("AlertTab").Hide()
    End Sub

    ''' <summary>
    ''' Shows the fence, point of interest or graphic whose map ID is FenceID, and returns False when
    ''' dtFences has none.
    ''' </summary>
    Public Function ShowFenceInfo(ByVal FenceID As Integer) As Boolean
        Dim P As New Position
        Dim TXT As String
        For Each dr As DataRow In dtFences.Rows
            Try
                If dr.RowState <> DataRowState.Deleted AndAlso GetThisInt(dr("ID")) = FenceID Then
                    TXT = "Name: " & GetThisString(dr("Name")) & vbCr
                    TXT &= "Type: " & GetThisString(dr("Layer")) & " " & GetThisString(dr("Type")) & vbCr
                    If GetThisString(dr("Description")).Length > 0 Then TXT &= "Description: " & GetThisString(dr("Description")) & vbCr
                    P.Latitude = GetThisSingle(dr("Position1Lat"))
                    P.Longitude = GetThisSingle(dr("Position1Lon"))
                    TXT &= "Position: " & PosToString(P) & vbCr
                    TXT &= "Distance: " & MakeDistance(DXfromHome(P))
                    ShowInfoText(GetThisString(dr("Layer")) & " Info: " & GetThisString(dr("Name")), TXT)
                    Return True
                End If
            Catch ex As Exception
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shows a point loaded from a file (FileLoad). Such points carry no object ID, so a dot of a
    ''' tracked object gives False and is left to ShowTrackDotInfo.
    ''' </summary>
    Public Function ShowDotInfo(ByVal DotID As Integer) As Boolean
        Dim Dot As GPStrack = FindTrackDot(DotID)
        Dim P As New Position
        If Dot.ICONID <> DotID Or Dot.ID > 0 Then Return False
        P.Latitude = Dot.Lat
        P.Longitude = Dot.Lon
        ShowInfoText("Imported Point", "Position: " & PosToString(P) & vbCr & "Time: " & Dot.Time & vbCr & "Alt: " & Dot.Altitude.ToString & MorFt())
        Return True
    End Function

    ''' <summary>
    ''' Shows the report that a track dot of a tracked object stands for.
    ''' </summary>
    Public Sub ShowTrackDotInfo(ByVal DotID As Integer)
        Dim Dot As GPStrack = FindTrackDot(DotID)
        Dim P As New Position
        Dim TXT As String
        If Dot.ID <= 0 Then Exit Sub
        P.Latitude = Dot.Lat
        P.Longitude = Dot.Lon
        TXT = "ID: " & Dot.ID.ToString & "   Name: " & Dot.Name & vbCr
        TXT &= "Reported at  : " & Dot.Time & vbCr
        TXT &= "Speed: " & Dot.Speed.ToString & "  Heading: " & Dot.Direction.ToString & "  Alt: " & Dot.Altitude.ToString & MorFt() & vbCr
        TXT &= "Position: " & PosToString(P) & vbCr
        If Len(Dot.Location) > 0 Then TXT &= "Located : " & Dot.Location & vbCr
        TXT &= "Temp: " & Dot.Temperature.ToString & CorF() & "  Voltage: " & Dot.Voltage.ToString & "  RSSI: " & Dot.RSSI.ToString
        ShowInfoText("Track Dot: " & Dot.Name, TXT)
    End Sub

    ''' <summary>
    ''' Shows the route node nearest the click; the caller has made it the shape's current node.
    ''' Returns False when the shape is no route or the node no waypoint of it. A route's captions
    ''' lie over its nodes and are drawn after it, so a press there finds the caption shape first:
    ''' Shp then becomes the route's own shape, at the same node.
    ''' </summary>
    Public Function ShowWayPointInfo(ByRef Shp As GpsViewNET.MapShape) As Boolean
        Dim Route, Wpt As DataRow
        Dim P As New Position
        Dim TXT As String
        Dim Node As Integer
        Try
            Route = FindRoute(Shp.ID)
            If Route Is Nothing Then
                For Each dr As DataRow In dtRouteList.Rows
                    If GetThisInt(dr("CaptionID")) = Shp.ID Then Route = dr
                Next
                If Route Is Nothing Then Return False
                Node = Shp.Shape.NodeIndex
                Shp = Map1.GetByID(Route("ShapeID"))
                Shp.Shape.NodeIndex = Node
            End If
            Wpt = FindWayPoint(GetThisString(Route("RouteName")), Shp.Shape.NodeID)
            If Wpt Is Nothing Then Return False
            P.Latitude = GetThisSingle(Wpt("Latitude"))
            P.Longitude = GetThisSingle(Wpt("Longitude"))
            TXT = "Route: " & GetThisString(Wpt("RouteName")) & vbCr
            TXT &= "Waypoint: " & GetThisString(Wpt("NodeName")) & vbCr
            If GetThisString(Wpt("Description")).Length > 0 Then TXT &= "Description: " & GetThisString(Wpt("Description")) & vbCr
            TXT &= "Position: " & PosToString(P) & vbCr
            TXT &= "Distance: " & MakeDistance(DXfromHome(P))
            ShowInfoText("Route Info: " & GetThisString(Wpt("RouteName")), TXT)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' F6: the point of interest nearest the shown object, as FindNearestPOI left it in
    ''' CurrentPoiName, DXtoPOI and HeadingtoPOI.
    ''' </summary>
    Public Sub ShowClosePOI()
        ' The values go in brackets, by value, so the Integer and ByRef parameters leave them as
        ' they are.
        ClickedObject.Text = "Nearest POI: " & CurrentPoiName & vbLf & _
            "Distance: " & MakeDistance((DXtoPOI)) & "  Bearing: " & MakeBearing((HeadingtoPOI))
    End Sub

    ''' <summary>
    ''' F7: the tracked object nearest the one named CurrentObjName, as FindNearestOBJ left it.
    ''' </summary>
    Public Sub ShowCloseObj(ByVal dr As DataRow)
        ClickedObject.Text = "Nearest to " & CurrentObjName & ": " & GetThisString(dr("Name")) & " (ID " & GetThisString(dr("ID")) & ")" & vbLf & _
            "Distance: " & MakeDistance((DXtoPOI)) & "  Bearing: " & MakeBearing((HeadingtoPOI))
    End Sub

    ''' <summary>
    ''' Empties one column of every tracked object, as Ctrl+F9 does to Alerts.
    ''' </summary>
    Public Sub ClearField(ByVal FieldName As String)
        Try
            For Each dr As DataRow In dtObjects.Rows
                If dr.RowState <> DataRowState.Deleted Then dr(FieldName) = ""
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Object grid"
    ''' <summary>
    ''' A click shows the object's details; with Shift, its active alerts. A right press builds the
    ''' row's menu, as Mono's grid never asks for it (RowContextMenuStripNeeded).
    ''' </summary>
    Private Sub ObjectView_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles ObjectView.CellMouseDown
        Dim dr As DataRow = Nothing
        If e.Button = MouseButtons.Right Then ObjectView_RowContextMenuStripNeeded(sender, New DataGridViewRowContextMenuStripNeededEventArgs(e.RowIndex))
        Try
            If e.RowIndex >= 0 And e.Button = MouseButtons.Left Then
                If FindDtObjectByID(CStr(ObjectView.Rows(e.RowIndex).DataBoundItem("ID")), dr) Then
                    If Control.ModifierKeys = Keys.Shift Then
                        ShowAlertInfo(dr)
                    Else
                        ShowObjInfo_dr(dr)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A double-click opens the object in the editor, as the grid menu's Edit does.
    ''' </summary>
    Private Sub ObjectView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ObjectView.CellDoubleClick
        Dim dr As DataRow = Nothing
        Try
            If e.RowIndex >= 0 And (TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects) Then
                If FindDtObjectByID(CStr(ObjectView.Rows(e.RowIndex).DataBoundItem("ID")), dr) Then
                    EditObjectData.Show()
                    EditObjectData.BuildEditScreen()
                    EditObjectData.FillObjectForm(dr)
                    EditObjectData.Activate()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the columns that InitializeObjectView adds without data: the hours since the object
    ''' last moved and the street and city the geocoder found for it.
    ''' </summary>
    Private Sub ObjectView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles ObjectView.CellFormatting
        Dim Loc As ObjectLocation
        Try
            Select Case ObjectView.Columns(e.ColumnIndex).Name
                Case "IdleTime"
                    e.Value = ComputeDeltaTime(ObjectView.Rows(e.RowIndex).DataBoundItem("LastMovement"), "H").ToString("N1")
                Case "Street"
                    Loc = ThisObjectsLocation(ObjectView.Rows(e.RowIndex).DataBoundItem("ID"))
                    e.Value = Loc.Street
                Case "City"
                    Loc = ThisObjectsLocation(ObjectView.Rows(e.RowIndex).DataBoundItem("ID"))
                    e.Value = Loc.City
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With HighlightAlerts on, the ID of an object that has active alerts is shown in the alarm
    ''' colours.
    ''' </summary>
    Private Sub ObjectView_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles ObjectView.RowPrePaint
        Try
            With ObjectView.Rows(e.RowIndex).Cells("ID").Style
                If HighlightAlerts AndAlso GetAlertCount(ObjectView.Rows(e.RowIndex).DataBoundItem("ID")) > 0 Then
                    .BackColor = AlarmBackColor
                    .ForeColor = AlarmForeColor
                Else
                    .BackColor = ObjBackColor
                    .ForeColor = System.Drawing.Color.Empty
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Delete key deletes the object as the grid menu's Delete does; the grid itself removes
    ''' nothing.
    ''' </summary>
    Private Sub ObjectView_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles ObjectView.UserDeletingRow
        e.Cancel = True
        Try
            If TheCurrentProgramUser.EditBasic Or TheCurrentProgramUser.Admin Then
                If MsgBox("Do you wish to delete this item?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    DeleteObject(CInt(e.Row.DataBoundItem("ID")))
                    PutObjectListonMAP()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Menus and window"
    Private Sub LoadESRIFIleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadESRIFIleToolStripMenuItem.Click
        LoadShapeFile()
    End Sub

    Private Sub RemoveESRIShapeFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveESRIShapeFilesToolStripMenuItem.Click
        UnloadShapeFile()
    End Sub

    ''' <summary>
    ''' Closing the window goes the way of File > Exit: that ends the program, or keeps it running
    ''' for a user without the right to exit.
    ''' </summary>
    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ExitSelection_Click(sender, e)
        e.Cancel = True
    End Sub
#End Region

End Class
