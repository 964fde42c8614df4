' Shared helpers for the tracking application that move data between the global DataTables
' (dtObjects, dtFences, dtGroups, dtAlerts), the map control on frmMain, the TrackData ring of
' track dots and the global LastMessage record. Incoming object rows pass through ObjectReported
' or MakePosMessage and NewMessageFromObject into LastMessage and back into dtObjects.
' PlaceTrackDot, PlotTrackNode and UpdatePreviousDot keep TrackData and its map ellipses in step
' through the shared LastDotNum cursor. Fences, points of interest and shapes live as dtFences
' rows whose ID column holds the current map object ID, which Load_fences reassigns on every
' redraw. A BackgroundWorker fills open ObjectViewer forms from a copy of dtObjects once a second,
' and UpdateObjectForms shows those values; Option Compare Text makes every string =, <>, Select
' Case and default InStr comparison here ignore case.
Option Compare Text

Imports System.IO
Imports System.ComponentModel


''' <summary>
''' All members are module-level and reachable from any form without qualification; only the worker
''' field, its DoWork handler and the two CRC helpers are private.
''' </summary>
Module Sub1

    ''' <summary>
    ''' WithEvents lets the Handles clause on ObjectView_DoWork attach to whichever worker
    ''' StartObjectViewerThread stores here.
    ''' </summary>
    Private WithEvents BackgroundViewUpdate As BackgroundWorker
    ''' <summary>
    ''' Declares the ANSI entry point of the Windows multimedia sound call; it returns nonzero when
    ''' the sound was played.
    ''' </summary>
    Public Declare Function sndPlaySound32 Lib "winmm.dll" Alias "sndPlaySoundA" _
  (ByVal lpszSoundName As String, ByVal uFlags As Int32) As Int32


    ''' <summary>
    ''' Reads the windir environment variable, the Windows folder that GetMyDotNet builds its
    ''' Framework path from.
    ''' </summary>
    Public Function GetMyWinDir() As String
        Return Environ("windir")
    End Function
    ''' <summary>
    ''' Returns the highest version number found among the folder names under
    ''' Microsoft.NET\Framework in the Windows folder, or 0 when the folder is missing or holds no
    ''' version folders.
    ''' </summary>
    Public Function GetMyDotNet() As Single
        Dim g As String
        Dim vers As ArrayList
        Dim s As String
        Dim Indir As DirectoryInfo
        Dim outdir As Single = 0
        vers = New ArrayList
        s = GetMyWinDir()
        s = s & "\Microsoft.NET\Framework\"
        Dim d As DirectoryInfo = New DirectoryInfo(s)
        ' GetDirectories throws when the folder does not exist; the outer catch then returns
        ' whatever maximum was reached, 0 if none.
        Try
            For Each Indir In d.GetDirectories()
                g = Indir.Name
                ' Only names starting with V (any case) and longer than three characters count.
                ' Mid takes the four characters after the V and Val reads the leading number, so
                ' "v4.0.30319" gives "4.0." and 4, while "v1.1.4322" gives 1.1.
                If Left(g, 1).ToUpper = "V" And g.Length > 3 Then
                    Try
                        vers.Add(Val(Mid(g, 2, 4)))
                        ' outdir keeps the running maximum across all folders, so the order
                        ' GetDirectories returns them in does not matter.
                        If Val(Mid(g, 2, 4)) > outdir Then
                            outdir = Val(Mid(g, 2, 4))
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        Catch ex As Exception

        End Try
        Return outdir
    End Function

    ''' <summary>
    ''' Deletes each row of dt whose ID has no row in dtObjects and returns how many went; a null dt
    ''' returns 0.
    ''' </summary>
    Public Function RemoveForeignObjects(ByRef dt As DataTable) As Integer  ' Remove entries from the objectInfo table which are no longer in DT
        If dt Is Nothing Then Exit Function
        Dim n As Integer = 0
        Try
            For Each dr As DataRow In dt.Rows
                Try
                    ' Rows.Find looks up by dtObjects' primary key; a row whose lookup throws is
                    ' skipped by the inner catch and kept.
                    If dtObjects.Rows.Find(dr("ID")) Is Nothing Then
                        dr.Delete()
                        n += 1
                    End If
                Catch ex As Exception
                End Try

            Next
            ' AcceptChanges removes the rows marked Deleted from dt for good, so the removals are
            ' not left as pending changes for a later database update.
            dt.AcceptChanges()
        Catch ex As Exception

        End Try
        Return n
    End Function

    ' Make the map layers droplist
    Public Sub BuildLayerList(ByRef DropList As ToolStripDropDown)

        Dim ltemp1 As DisplayLayer
        Try
            ' The list is rebuilt from scratch; the second argument of each call becomes the item
            ' Name that SetDropDownItemCheckimage searches for, and the same text is passed to
            ' FindLayer below.
            DropList.Items.Clear()
            AddToolDropDownItem(DropList, "Tracked Objects", "Objects")
            AddToolDropDownItem(DropList, "Filtered Tracked Objects", "Filter")
            AddToolDropDownItem(DropList, "Geo Fences", "Fences")
            AddToolDropDownItem(DropList, "Points of Interest", "Points")
            AddToolDropDownItem(DropList, "Tracks", "Plots")
            ' The key "ERSI" is used as written both here and in the FindLayer call below, so the
            ' two must stay identical.
            AddToolDropDownItem(DropList, "ESRI Shapes", "ERSI")
            AddToolDropDownItem(DropList, "Routes", "Routes")
            AddToolDropDownItem(DropList, "Home Location", "Home")
            AddToolDropDownItem(DropList, "Graphics", "Graphics")
            AddToolDropDownItem(DropList, "My GPS ", "MyGPS")
            ' Each layer's Displayed flag chooses the check image or none, and IsGroup False
            ' bypasses the restricted-group rule. If FindLayer returns Nothing for a layer,
            ' reading Displayed throws and the catch leaves every later item without its image.
            ltemp1 = FindLayer("Objects")
            SetDropDownItemCheckimage(DropList, "Objects", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Filter")
            SetDropDownItemCheckimage(DropList, "Filter", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Plots")
            SetDropDownItemCheckimage(DropList, "Plots", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Fences")
            SetDropDownItemCheckimage(DropList, "Fences", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Points")
            SetDropDownItemCheckimage(DropList, "Points", ltemp1.Displayed, False)
            ltemp1 = FindLayer("ERSI")
            SetDropDownItemCheckimage(DropList, "ERSI", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Routes")
            SetDropDownItemCheckimage(DropList, "Routes", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Home")
            SetDropDownItemCheckimage(DropList, "Home", ltemp1.Displayed, False)
            ltemp1 = FindLayer("Graphics")
            SetDropDownItemCheckimage(DropList, "Graphics", ltemp1.Displayed, False)
            ltemp1 = FindLayer("MyGPS")
            SetDropDownItemCheckimage(DropList, "MyGPS", ltemp1.Displayed, False)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Adds a dtGroups row for each named group in TheUserGroups that the table lacks, logs each
    ''' addition and saves the table once at the end, only when something was added.
    ''' </summary>
    Public Sub UpdateTheGroupTable()
        Dim r As DataRow
        Dim changes As Boolean = False
        Dim Ug As UserGroup
        Try
            If dtGroups Is Nothing Then Exit Sub
            For Each Ug In TheUserGroups
                If Not Ug.GroupName Is Nothing Then
                    If Ug.GroupName.Length > 0 Then
                        ' Find looks up by dtGroups' primary key, which this lookup treats as the
                        ' group name; a null result means the group is new.
                        r = dtGroups.Rows.Find(Ug.GroupName)
                        If r Is Nothing Then  ' Add the Group Name
                            r = dtGroups.NewRow
                            r.Item("GroupName") = Ug.GroupName
                            dtGroups.Rows.Add(r)
                            changes = True
                            EventLogger.WriteLogEntry("Group Added: " & Ug.GroupName)
                        End If
                    End If
                End If
            Next
            ' A single save after the loop covers all additions, and a pass where every group
            ' already exists writes nothing.
            If changes Then SaveGroupTable()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists one item per non-empty group name, using the name as both text and key; IsGroup True
    ''' lets SetDropDownItemCheckimage show blocked groups.
    ''' </summary>
    Public Sub BuildGroupList(ByRef DropList As ToolStripDropDown)

        Dim tug As UserGroup

        Try
            DropList.Items.Clear()
            For Each tug In TheUserGroups
                If Not tug.GroupName Is Nothing Then
                    If tug.GroupName.Length > 0 Then
                        AddToolDropDownItem(DropList, tug.GroupName, tug.GroupName)
                        SetDropDownItemCheckimage(DropList, tug.GroupName, tug.Displayed, True)
                    End If
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Sets Displayed on the first group whose name matches, ignoring case under Option Compare
    ''' Text; an unknown name changes nothing.
    ''' </summary>
    Public Sub SetUserGroupDisplay(ByVal GroupName As String, ByVal Displayed As Boolean)

        Dim n As Integer
        For n = 0 To TheUserGroups.GetLength(0) - 1
            If TheUserGroups(n).GroupName = GroupName Then
                TheUserGroups(n).Displayed = Displayed
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds Ug to the fixed TheUserGroups array: a name already present (ignoring case) is left
    ''' alone, otherwise Ug goes into the first slot with a null or empty name. When every slot is
    ''' taken nothing is stored and no error is raised.
    ''' </summary>
    Public Sub AddUserGroup(ByRef Ug As UserGroup)

        Dim n As Integer
        Try
            For n = 0 To TheUserGroups.GetLength(0) - 1
                If TheUserGroups(n).GroupName = Ug.GroupName Then Exit Sub
            Next
            For n = 0 To TheUserGroups.GetLength(0) - 1
                If TheUserGroups(n).GroupName = Nothing Then
                    TheUserGroups(n) = Ug
                    Exit For
                ElseIf TheUserGroups(n).GroupName.Length = 0 Then
                    TheUserGroups(n) = Ug
                    Exit For
                Else
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends an item with ItemText, then gives the name ItemKey to every item whose text equals
    ''' ItemText ignoring case and clears its image, so an earlier item with the same text is
    ''' renamed as well.
    ''' </summary>
    Public Sub AddToolDropDownItem(ByRef DropList As ToolStripDropDown, ByRef ItemText As String, ByRef ItemKey As String)

        DropList.Items.Add(ItemText)
        Dim obj1 As ToolStripDropDownItem
        Dim index1 As Integer
        For Each obj1 In DropList.Items

            If Not (obj1 Is Nothing) Then
                If obj1.Text = ItemText Then
                    obj1.Image = Nothing
                    obj1.Name = ItemKey
                    index1 = DropList.Items.IndexOf(obj1)

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the check image on every item named ItemKey, nested items included; an empty key is
    ''' ignored. The images come from ImageListSmall under the keys CHECKED and BLOCKED.
    ''' </summary>
    Public Sub SetDropDownItemCheckimage(ByRef DropList As ToolStripDropDown, ByRef ItemKey As String, ByRef CheckState As Boolean, ByVal IsGroup As Boolean)
        If ItemKey.Length = 0 Then Exit Sub

        Try
            Dim itemx() As ToolStripItem = DropList.Items.Find(ItemKey, True)
            Dim x As ToolStripItem
            For Each x In itemx
                ' For group items while RestrictData is on and RestrictedGroupList has entries, a
                ' group missing from that list shows BLOCKED whatever CheckState says. The group
                ' Everyone is exempt, and under Option Compare Text the comparison with "Everyone"
                ' ignores case.
                If RestrictData And RestrictedGroupList.Count > 0 And IsGroup Then
                    Try
                        If RestrictedGroupList.IndexOf(ItemKey) < 0 And Not ItemKey.ToUpperInvariant() = "Everyone" Then
                            x.Image = ImageListSmall.Images(ImageListSmall.Images.IndexOfKey("BLOCKED"))
                        ElseIf CheckState Then
                            x.Image = ImageListSmall.Images(ImageListSmall.Images.IndexOfKey("CHECKED"))
                        Else ' leave the image = blank
                            x.Image = Nothing
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    ' Layer items and groups outside the restricted case show CHECKED when
                    ' CheckState is True and no image otherwise.
                    If CheckState Then
                        x.Image = ImageListSmall.Images(ImageListSmall.Images.IndexOfKey("CHECKED"))
                    Else ' leave the image = blank
                        x.Image = Nothing
                    End If
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    ' Save something to the database that has been changed or moved.
    Public Function SaveChangedThing(ByRef iDraw As GpsViewNET.IDrawObject) As Integer

        Dim cir As GpsViewNET.Ellipse
        Dim ic As GpsViewNET.Icon
        Dim LB As GpsViewNET.Label
        Dim LN As GpsViewNET.Line
        Dim W As GpsToolsNET.Position = Nothing
        Dim W2 As GpsToolsNET.Position = Nothing
        Dim r As GpsViewNET.Rectangle
        Dim tempshape As GpsViewNET.MapShape = Nothing
        Dim DrawID As Integer = 0
        Dim DataRow As DataRow = Nothing

        ' Get the position an the Draw ID

        Try
            ' Takes the ID and anchor position from the six supported draw types, and a Line also
            ' supplies its second end in W2. Any other type leaves DrawID at 0 and both positions
            ' Nothing.
            Select Case iDraw.ObjectType

                Case GpsViewNET.ObjectType.Ellipse
                    cir = CType(iDraw, GpsViewNET.Ellipse)
                    DrawID = cir.ID
                    W = cir.Position

                Case GpsViewNET.ObjectType.Icon
                    ic = CType(iDraw, GpsViewNET.Icon)
                    DrawID = ic.ID
                    W = ic.Position

                Case GpsViewNET.ObjectType.Line
                    LN = CType(iDraw, GpsViewNET.Line)
                    DrawID = LN.ID
                    W = LN.Position1
                    W2 = LN.Position2
                Case GpsViewNET.ObjectType.Label
                    LB = CType(iDraw, GpsViewNET.Label)
                    DrawID = LB.ID
                    W = LB.Position
                Case GpsViewNET.ObjectType.Rectangle
                    r = CType(iDraw, GpsViewNET.Rectangle)
                    DrawID = r.ID
                    W = r.Position
                Case GpsViewNET.ObjectType.MapShape
                    tempshape = CType(iDraw, GpsViewNET.MapShape)
                    DrawID = tempshape.ID
                    W = tempshape.Position

            End Select
        Catch ex As Exception

        End Try
        Dim saved As Boolean = False

        ' check if a fence object

        Try
            ' Every live fence row with this ID gets the new positions; the loop does not stop at
            ' the first match, and only the DataRow changes, nothing is written to the database
            ' here.
            For Each dr As DataRow In dtFences.Rows
                If Not dr.RowState = DataRowState.Deleted Then
                    If dr("ID") = DrawID Then
                        If Not W Is Nothing Then
                            dr.Item("Position1Lat") = W.Latitude
                            dr.Item("Position1Lon") = W.Longitude
                        End If
                        If Not W2 Is Nothing Then
                            dr.Item("Position2Lat") = W2.Latitude
                            dr.Item("Position2Lon") = W2.Longitude
                        End If
                        saved = True

                    End If
                End If

            Next

            ' When no fence row matched, a moved MapShape may be a route node: FindRoute maps the
            ' shape ID to a route row, FindWayPoint finds that route's waypoint row for the
            ' shape's node ID, and the waypoint takes the node's new Latitude and Longitude.
            If Not saved Then
                DataRow = Nothing
                ' Maybe its a waypoint route that has been moved?
                If Not tempshape Is Nothing Then
                    Dim tid As Integer = tempshape.ID
                    Dim routeRow As DataRow = FindRoute(tid)
                    tempshape.ID = tid
                    Dim icx As DataRow = routeRow
                    If Not icx Is Nothing And Not tempshape Is Nothing Then
                        ' get the new waypoint
                        Dim routename As String

                        routename = CStr(icx.Item("RouteName"))

                        Dim x As Integer = tempshape.Shape.NodeID

                        Dim xy As DataRow = FindWayPoint(routename, x)

                        icx.Item("RouteName") = routename
                        DataRow = xy

                    End If
                    If Not DataRow Is Nothing Then

                        Dim TSP As GpsToolsNET.Position = tempshape.Shape.Position

                        If Not TSP Is Nothing Then

                            DataRow.Item("Latitude") = TSP.Latitude
                            DataRow.Item("Longitude") = TSP.Longitude


                        End If
                        ' saved becomes True once a waypoint row is found, even when the node
                        ' position was Nothing and no coordinate was written.
                        saved = True
                    End If
                End If

            End If
        Catch ex As Exception
            DrawID = 0
        End Try
        ' The result is the draw ID when a fence or waypoint row was updated and 0 otherwise,
        ' including when any step above threw.
        If Not saved Then
            DrawID = 0
        End If
        SaveChangedThing = DrawID

    End Function

    ' Start the object viewer form
    Public Function StartObjectViewerThread() As Boolean

        Try
            ' Each call makes a new worker and starts ObjectView_DoWork on a thread-pool thread,
            ' where it loops for good; the WithEvents field then refers to the newest worker.
            BackgroundViewUpdate = New System.ComponentModel.BackgroundWorker
            BackgroundViewUpdate.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Opens an ObjectViewer for object LongID unless one with that ID is already open, filling it
    ''' from a copy of dtObjects.
    ''' </summary>
    Public Sub MakeViewer(ByVal LongID As Integer)
        Dim DR As DataRow = Nothing
        Dim found As Boolean = False

        ' make a data copy thread safe

        Dim dt = dtObjects.Copy
        ' Viewers are recognised by comparing type names; any open viewer with the same ID
        ' prevents a second one.
        For Each item As Form In Application.OpenForms
            If item.GetType.ToString = My.Forms.ObjectViewer.GetType.ToString Then
                Dim FiD As ObjectViewer = CType(item, ObjectViewer)
                If FiD.ID = LongID Then
                    found = True
                End If
            End If
        Next
        If Not found Then
            Dim OV2 As ObjectViewer = New ObjectViewer
            OV2.Activate()
            OV2.ID = LongID
            Try
                ' FindDr locates the row by ID in the copy; if that or DataToForm throws, the new
                ' viewer gets the name "-" and is still shown.
                FindDr(LongID.ToString, DR, dt)
                DataToForm(DR, OV2)
            Catch ex As Exception
                OV2.Name = "-"
            End Try
            OV2.Show()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and copies the values DataToForm stored on each open viewer into its
    ''' controls, then colours the ID box by speed.
    ''' </summary>
    Public Sub UpdateObjectForms()
        Dim x As Integer = -1
        For Each item As Form In Application.OpenForms
            ' A failure on one viewer is swallowed so the remaining viewers are still updated.
            Try
                If item.GetType.ToString = My.Forms.ObjectViewer.GetType.ToString Then
                    Dim FiD As ObjectViewer = CType(item, ObjectViewer)
                    FiD.NameText.Text = FiD.Name
                    FiD.NameLabeltext.ForeColor = FiD.FormColor
                    FiD.NameText.ForeColor = FiD.FormColor
                    ' The ID line joins ObjectTypeText with the viewer's ID, e.g. text "Unit" and
                    ' ID 12 give "Unit ID: 12".
                    FiD.NameBoxText.Text = ObjectTypeText & " ID: " & FiD.ID.ToString
                    FiD.SpeedText.ForeColor = FiD.FormColor

                    FiD.SpeedText.Text = FiD.Speed.ToString
                    FiD.AltitudeText.Text = FiD.Altitude.ToString
                    FiD.NearestPOItext.Text = FiD.NearestPOI
                    FiD.Age.Text = FiD.UpdateAge

                    ' Moving objects are green below SpeedLimitFilter and salmon at or above it;
                    ' with a limit of 50, Speed 40 is green and Speed 50 salmon. A speed of 0 or
                    ' less takes the form's own back colour.
                    If FiD.Speed > 0 Then   ' a moving object
                        If FiD.Speed < SpeedLimitFilter Then  ' Not speeding
                            FiD.NameBoxText.BackColor = Color.LightGreen          ' Moving below speed limit
                        Else
                            FiD.NameBoxText.BackColor = Color.LightSalmon         ' Moving above speed limit
                        End If

                    Else
                        FiD.NameBoxText.BackColor = FiD.BackColor      ' Stopped
                    End If
                    FiD.Refresh()
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Fills name, ID, speed, altitude, nearest point and age from the row, then sets FormColor red
    ''' when an unacknowledged active alert exists for the object; a failure part way keeps the
    ''' fields already set.
    ''' </summary>
    Public Sub DataToForm(ByRef dr As DataRow, ByRef CurrentForm As ObjectViewer)
        Dim ts As TimeSpan

        ' Get the basic data from the objects Global to the current form.

        Try
            Dim objID As Integer = dr("ID")
            CurrentForm.Name = dr("Name")
            CurrentForm.ID = dr("ID")
            CurrentForm.Speed = dr("Speed")
            CurrentForm.Altitude = dr("Altitude")
            ' A null ClosestPOIname means no known point: the name becomes "?" and the distance
            ' -1.
            If Not IsDBNull(dr("ClosestPOIname")) Then
                CurrentForm.NearestPOI = dr("ClosestPOIname")
                CurrentForm.NearestPOIdx = dr("ClosestPOIdistance")
            Else
                CurrentForm.NearestPOI = "?"
                CurrentForm.NearestPOIdx = -1
            End If


            ts = TimeSpan.MinValue

            Try
                ' Age is now minus LastUpdateTime; a null or unreadable time falls back to
                ' TimeSpan.MinValue.
                ts = Now().Subtract(dr("LastUpdateTime"))
            Catch ex As Exception
                ts = TimeSpan.MinValue
            End Try

            ' Only the hours, minutes and seconds parts are used, unpadded, so 1 day 2 h 5 min 7 s
            ' shows as "2:5:7".
            CurrentForm.UpdateAge = ts.Hours.ToString & ":" & ts.Minutes.ToString & ":" & ts.Seconds.ToString

            CurrentForm.FormColor = Color.Black   ' Default font color
            ' Find the alerts status
            If dtAlerts.Rows.Count > 0 Then
                For Each item As DataRow In dtAlerts.Rows
                    If Not item.RowState = DataRowState.Deleted Then
                        If item("ActiveAlert") = True And item("Acknowledged") = False And item("ID") = objID Then  ' color the obj Frame red
                            CurrentForm.FormColor = Color.Red
                            Exit For
                        End If
                    End If

                Next
            End If
        Catch ex As Exception

        End Try

        Return

    End Sub
    ''' <summary>
    ''' Formats ts with its default text and cuts everything from the first dot, e.g.
    ''' "01:02:03.4560000" gives "01:02:03"; a failure gives "".
    ''' </summary>
    Public Function TimeSpanToText(ByVal ts As TimeSpan) As String
        Try
            Dim s As String = ts.ToString

            If s.Contains(".") Then
                s = Left(s, InStr(s, ".", CompareMethod.Text) - 1)
            End If
            Return s
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Runs on the worker thread and never returns. It reads Application.OpenForms and writes
    ''' viewer properties, not controls, through DataToForm; UpdateObjectForms copies those
    ''' properties into the controls. It names the viewer's type with GetType: on this thread
    ''' My.Forms.ObjectViewer would make another viewer form.
    ''' </summary>
    Private Sub ObjectView_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundViewUpdate.DoWork
        Dim ID As Integer = -1
        Dim UpdatedOK As Boolean = False
        Dim dr As DataRow = Nothing

        ' Each pass checks for at least one open viewer and only then copies dtObjects and
        ' refreshes every viewer from the copy, so no copy is made while no viewer is open.
        While True  ' Read the database imideately after events are triggered in bkThread, then wait for another thread interupt.
            Dim dt As DataTable = Nothing
            Try
                Dim ObjViewer As ObjectViewer = Nothing
                UpdatedOK = False
                For Each item As Form In Application.OpenForms
                    If item.GetType.ToString = GetType(ObjectViewer).ToString Then
                        UpdatedOK = True
                    End If
                Next

                If UpdatedOK Then
                    Try
                        If Not dtObjects Is Nothing Then
                            ' The lookups below run on this private copy; if copying throws, dt
                            ' stays Nothing and the pass is skipped until the next second.
                            dt = dtObjects.Copy
                        End If
                    Catch ex As Exception
                        dt = Nothing
                    End Try
                    If Not dt Is Nothing Then  'Get the latest ID and form data 
                        For Each item As Form In Application.OpenForms

                            ' Update the screen text

                            If item.GetType.ToString = GetType(ObjectViewer).ToString Then
                                ObjViewer = CType(item, ObjectViewer)
                                ID = ObjViewer.ID
                                Try

                                    ' A lookup that throws leaves that viewer unchanged; the other
                                    ' viewers are still refreshed in the same pass.
                                    FindDr(ID.ToString, dr, dt)
                                Catch ex As Exception
                                    dr = Nothing
                                End Try
                                Try
                                    If Not dr Is Nothing Then
                                        DataToForm(dr, ObjViewer)

                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                ' Sleeping one second between passes sets the refresh rate and limits the work to
                ' one copy of dtObjects per second.
                Threading.Thread.Sleep(1000)
            Catch ex As Exception
            End Try
        End While

    End Sub

    ''' <summary>
    ''' Builds one top-level node per digital input, keyed "IN1" up to "IN" &amp; MaxDigitalInputs
    ''' and tagged with the input number; each holds the low-state text as child 0 with Tag 0 and
    ''' the high-state text as child 1 with Tag 1.
    ''' </summary>
    Public Sub LoadInputTree(ByRef TV As TreeView)

        TV.Nodes.Clear()
        Dim ChildNode As TreeNode
        ' Parent node n-1 stands for input n, the bit 2^(n-1) that InputTreeCheckBoxes,
        ' GetTreeCheckBoxes and ListInputs use.
        For Inx As Short = 1 To MaxDigitalInputs
            Try
                ' Str puts a leading space before positive numbers, so Trim is needed for keys
                ' like "IN3"; the children are added by finding the parent again by that key.
                ChildNode = TV.Nodes.Add("IN" & Trim(Str(Inx)), InputFunction(Inx))
                ChildNode.Expand()
                ChildNode.BackColor = Color.LightSkyBlue
                ChildNode.Tag = Inx
                ChildNode.Checked = False

                ChildNode = TV.Nodes.Find("IN" & Trim(Str(Inx)), True)(0).Nodes.Add(InputTagLow(Inx))
                ChildNode.Tag = 0
                ChildNode.Expand()

                ChildNode = TV.Nodes.Find("IN" & Trim(Str(Inx)), True)(0).Nodes.Add(InputTagHigh(Inx))
                ChildNode.Tag = 1
                ChildNode.Expand()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Sets the tree from two masks where bit k belongs to the parent at index k: a parent is
    ''' checked and expanded when its bit is set in either mask, and its children follow BitsLow and
    ''' BitsHigh. E.g. BitsLow 5 and BitsHigh 2 check parents 0, 1 and 2, the low child under 0 and
    ''' 2, and the high child under 1.
    ''' </summary>
    Public Sub InputTreeCheckBoxes(ByVal BitsLow As Integer, ByVal BitsHigh As Integer, ByRef TV As TreeView)

        Dim ParentNode As TreeNode
        Dim ChildNode As TreeNode
        Dim bitploc As Integer = 0

        For Each ParentNode In TV.Nodes


            ' ^ binds tighter than And, so each test is (2^k) And mask, with the Double power
            ' converted for the bitwise And.
            If ((2 ^ bitploc And BitsHigh) Or (2 ^ bitploc And BitsLow)) <> 0 Then
                ParentNode.Checked = True
                ParentNode.Expand()
            Else
                ParentNode.Checked = False
                ParentNode.Collapse()
            End If

            ' Children of an unchecked parent keep whatever check state they had before.
            If ParentNode.Checked = True Then
                For Each ChildNode In ParentNode.Nodes
                    If ChildNode.Index = 0 Then
                        If (2 ^ bitploc And BitsLow) <> 0 Then
                            ChildNode.Checked = True
                        Else
                            ChildNode.Checked = False
                        End If
                    Else
                        If (2 ^ bitploc And BitsHigh) <> 0 Then
                            ChildNode.Checked = True
                        Else
                            ChildNode.Checked = False
                        End If
                    End If
                Next
            End If

            bitploc += 1
        Next

    End Sub
    ''' <summary>
    ''' Inverse of InputTreeCheckBoxes: a checked child 0 sets bit 2^index of its parent in BitsLow
    ''' and a checked child 1 sets it in BitsHigh. Children under unchecked parents add nothing, so
    ''' the tree set from BitsLow 5 and BitsHigh 2 reads back as 5 and 2.
    ''' </summary>
    Public Sub GetTreeCheckBoxes(ByRef BitsLow As Integer, ByRef BitsHigh As Integer, ByVal TV As TreeView)
        Dim ParentNode As TreeNode
        Dim ChildNode As TreeNode
        Dim bitploc As Integer = 0
        BitsLow = 0
        BitsHigh = 0
        For Each ParentNode In TV.Nodes
            If ParentNode.Checked = True Then
                For Each ChildNode In ParentNode.Nodes
                    If ChildNode.Index = 0 And ChildNode.Checked = True Then
                        BitsLow = BitsLow Or (2 ^ ParentNode.Index)
                    End If
                    If ChildNode.Index = 1 And ChildNode.Checked = True Then
                        BitsHigh = BitsHigh Or (2 ^ ParentNode.Index)
                    End If
                Next

            End If

            bitploc += 1
        Next
    End Sub

    Public Function ParseEmailAddresses(S As String) As ArrayList

        Try
            Dim k As Integer
            Dim h As Integer = 0
            Dim adlist As New ArrayList
            While S.Length > 0 And h < 50  ' Dont fall into a loop...
                k = InStr(S, ";")
                If k > 0 Then
                    Dim y As String = Left(S, k - 1)
                    S = Right(S, S.Length - k)
                    If y.Contains("@") Then
                        adlist.Add(y)
                    End If
                Else
                    Dim y As String = S
                    S = ""
                    If y.Contains("@") Then
                        adlist.Add(y)
                    End If
                End If
                h += 1
            End While
            Return adlist
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns every type in this assembly that derives from Form, keyed and sorted by its name.
    ''' </summary>
    Public Function GetForms() As SortedList(Of String, Type)
        Dim Ftype As Type = GetType(Form)
        Dim FormList As New SortedList(Of String, Type)

        Dim types() As Type = Reflection.Assembly.GetExecutingAssembly().GetTypes()
        Try
            For Each t As Type In types
                Dim IsForm As Boolean = t.IsSubclassOf(Ftype)
                If IsForm Then
                    Dim Fname As String = t.UnderlyingSystemType.Name
                    ' A repeated name is reported in a message box, then SortedList.Add throws on
                    ' the duplicate key and the exception is rethrown to the caller.
                    If (FormList.ContainsKey(Fname)) Then
                        MessageBox.Show(String.Format("Duplicate form {0} found, please check", Fname))
                    End If

                    FormList.Add(Fname, t)
                End If

            Next
            Return FormList
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Registers TheGroup in TheUserGroups unless a slot among the first 255 already holds it: the
    ''' scan stops at a matching name or at the first empty slot, which takes the new name. Blank
    ''' names are ignored and names match ignoring case.
    ''' </summary>
    Public Sub CheckIfGroupsExists(ByVal TheGroup As String)
        Dim Gfound As Boolean = False

        Dim I As Integer = 0
        If Not IsDBNull(TheGroup) Then
            If Len(Trim(TheGroup)) > 0 Then
                While I < 255 And Not Gfound
                    If TheUserGroups(I).GroupName = TheGroup Then Gfound = True
                    ' A null name compares equal to "" in Visual Basic, so it counts as an empty
                    ' slot too.
                    If TheUserGroups(I).GroupName = "" Then
                        Gfound = True
                        TheUserGroups(I).GroupName = TheGroup
                    End If
                    I = I + 1
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps t in an opening and closing tag without escaping, e.g. MakeHTML("Hi", "b") gives
    ''' "&lt;b&gt;Hi&lt;/b&gt;".
    ''' </summary>
    Public Function MakeHTML(ByVal t As String, ByVal Fmt As String) As String
        MakeHTML = "<" & Fmt & ">" & t & "</" & Fmt & ">"
    End Function


    ''' <summary>
    ''' Turns each character of S into its text from FlagText by character code and joins them with
    ''' ", "; a null S gives "".
    ''' </summary>
    Public Function GetStatusText(ByVal S As String) As String
        Dim c As Char
        GetStatusText = ""
        Try
            If Not S Is Nothing Then
                For Each c In S
                    If GetStatusText.Length > 0 Then
                        GetStatusText = GetStatusText & ", "
                    End If
                    GetStatusText = GetStatusText & FlagText(Asc(c))

                Next


            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Resets the shared LastMessage before another report is read; PortNumber -1 marks no port,
    ''' while Direction and UTCDate keep their previous values.
    ''' </summary>
    Public Sub EraseLastMessage()

        LastMessage.Name = ""
        LastMessage.Altitude = 0
        LastMessage.Lat = 0
        LastMessage.Lon = 0
        LastMessage.Quality = 0
        LastMessage.Sats = 0
        LastMessage.Speed = 0
        LastMessage.InputBits = 0
        LastMessage.MessageIn = ""
        LastMessage.NewMessage = False
        LastMessage.ID = ""
        LastMessage.Temperature = 0
        LastMessage.Time = ""
        LastMessage.UTCTime = 0
        LastMessage.Voltage = 0
        LastMessage.Waypoint = 0
        LastMessage.Proximity = False
        LastMessage.RSSI = 0
        LastMessage.DXmoved = 0
        LastMessage.ReportInterval = 0
        LastMessage.PortNumber = -1
        LastMessage.OKtoForward = False
        LastMessage.Status = ""
    End Sub

    ''' <summary>
    ''' Returns True and fills LastMessage from ObjRow when the ID is new to dtObjects or its
    ''' UTCtime differs from the stored row; an unchanged UTCtime, a null row or an ID of 0 or less
    ''' returns False and leaves LastMessage alone.
    ''' </summary>
    Public Function ObjectReported(ByVal ObjRow As DataRow) As Boolean
        Dim DR As DataRow
        Dim PrevSpeed As Single
        ObjectReported = False
        Dim pid As Long
        Dim lat, lon As Double
        Dim newmessage As Boolean = False
        lat = 0
        lon = 0
        PrevSpeed = 0
        Dim PosChange As Boolean = False
        DR = Nothing
        Try
            ' ObjRow("ID") is read before the null test; a null row or unconvertible ID throws
            ' here, and pid 0 then skips everything below.
            pid = CLng(ObjRow("ID"))
            newmessage = False
        Catch ex As Exception
            pid = 0
        End Try

        If Not ObjRow Is Nothing And pid > 0 Then
            Try
                FindDr(pid.ToString, DR, dtObjects)
                If DR Is Nothing Then
                    ' added object
                    PosChange = True
                Else
                    ' When either UTCtime is null the row counts as unchanged.
                    If Not IsDBNull(DR("UTCtime")) And Not IsDBNull(ObjRow("UTCtime")) Then
                        If DR("UTCtime") <> ObjRow("UTCtime") Then
                            PosChange = True
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                ' newmessage is set before the numeric conversions, so a conversion that throws
                ' still returns True with LastMessage only partly filled.
                If PosChange Then
                    LastMessage.ID = pid
                    If Not IsDBNull(ObjRow("LastUpdateTime")) Then
                        LastMessage.Time = ObjRow("LastUpdateTime")
                    Else
                        LastMessage.Time = Now()
                    End If

                    If Not IsDBNull(ObjRow("Name")) Then
                        LastMessage.Name = ObjRow("Name").ToString
                    Else
                        LastMessage.Name = "?"
                    End If
                    LastMessage.NewMessage = True
                    newmessage = True

                    LastMessage.Altitude = CDbl(ObjRow("Altitude"))
                    LastMessage.Lat = CDbl(ObjRow("Latitude"))
                    LastMessage.Lon = CDbl(ObjRow("Longitude"))
                    LastMessage.Quality = CSng(ObjRow("SatPrecision"))
                    LastMessage.Sats = CShort(ObjRow("Sattelites"))
                    LastMessage.Speed = CSng(ObjRow("Speed"))
                    LastMessage.Temperature = CSng(ObjRow("Temperature"))
                    LastMessage.RSSI = CSng(ObjRow("RSSI"))
                    LastMessage.Voltage = CSng(ObjRow("Voltage"))
                    LastMessage.InputBits = CSng(ObjRow("inputs"))
                    LastMessage.Direction = CSng(ObjRow("Direction"))
                    LastMessage.Status = CStr(ObjRow("Status"))
                    LastMessage.UTCTime = CDbl(ObjRow("UTCtime"))
                    LastMessage.UTCDate = 0
                    LastMessage.Waypoint = 0
                    LastMessage.MessageIn = ""
                    LastMessage.DXmoved = CSng(ObjRow("DistanceMoved"))
                    LastMessage.PortNumber = 0
                    LastMessage.ReportInterval = 0
                End If
            Catch ex As Exception
            End Try
        End If
        Return newmessage
    End Function

    ''' <summary>
    ''' Builds a POS_MESSAGE from an object row the way ObjectReported fills LastMessage, without
    ''' comparing against dtObjects; a missing or non-positive ID gives a message with ID 0.
    ''' </summary>
    Public Function MakePosMessage(ByVal ObjRow As DataRow) As POS_MESSAGE
        Dim DR As DataRow
        Dim PrevSpeed As Single
        Dim pid As Long
        Dim PosChange As Boolean
        Dim lat, lon As Double
        Dim PosMessage As POS_MESSAGE
        lat = 0
        lon = 0
        PrevSpeed = 0
        PosChange = False
        DR = Nothing
        PosMessage = Nothing

        Try
            ' GetThisInt turns null or non-numeric IDs into 0, which selects the ID 0 branch
            ' below.
            pid = GetThisInt(ObjRow("ID"))
        Catch ex As Exception
            pid = 0
        End Try

        If Not ObjRow Is Nothing And pid > 0 Then

            PosMessage.ID = pid
            If Not IsDBNull(ObjRow("LastUpdateTime")) Then
                PosMessage.Time = ObjRow("LastUpdateTime")
            Else
                PosMessage.Time = Now()
            End If

            PosMessage.Name = GetThisString(ObjRow("Name"))
            PosMessage.NewMessage = True

            ' These conversions sit outside any Try, so a null in one of these columns throws to
            ' the caller.
            PosMessage.Altitude = CDbl(ObjRow("Altitude"))
            PosMessage.Lat = CDbl(ObjRow("Latitude"))
            PosMessage.Lon = CDbl(ObjRow("Longitude"))
            PosMessage.Quality = CSng(ObjRow("SatPrecision"))
            PosMessage.Sats = CShort(ObjRow("Sattelites"))
            PosMessage.Speed = CSng(ObjRow("Speed"))
            PosMessage.Temperature = CSng(ObjRow("Temperature"))
            PosMessage.RSSI = CSng(ObjRow("RSSI"))
            PosMessage.Voltage = CSng(ObjRow("Voltage"))
            PosMessage.InputBits = CSng(ObjRow("inputs"))
            PosMessage.Direction = CSng(ObjRow("Direction"))
            PosMessage.Status = CStr(ObjRow("Status"))
            PosMessage.UTCTime = CDbl(ObjRow("UTCtime"))
            PosMessage.UTCDate = 0
            PosMessage.Waypoint = 0
            PosMessage.MessageIn = ""
            PosMessage.DXmoved = CSng(ObjRow("DistanceMoved"))
            PosMessage.PortNumber = 0
            PosMessage.ReportInterval = 0
        Else
            PosMessage.ID = 0
        End If
        MakePosMessage = PosMessage
    End Function


    ''' <summary>
    ''' Merges the report held in LastMessage into the object's row. With Pnum 0 only DistanceMoved
    ''' is copied back into LastMessage; otherwise readings, port and times go into ObjRow, and a
    ''' fix with Quality above 0 also updates position, distance, ignition hours, last movement and
    ''' nearest point of interest.
    ''' </summary>
    Public Sub NewMessageFromObject(ByRef ObjRow As DataRow, ByVal Pnum As Integer)
        Dim LastLat, LastLon As Double
        LastLat = 0
        LastLon = 0

        Dim DX As Single = 0
        Dim TI As TimeSpan
        Dim bitmask As Integer
        Dim TNow As DateTime
        Dim TPrev As DateTime
        Dim PID As Long

        PID = ObjRow("ID")
        If PID > 0 Then

            Try
                LastMessage.Name = ObjRow("Name").ToString

                ' The previous position is read before it is overwritten below, so the distance
                ' step measures from the old fix to the new one.
                LastLat = CDbl(ObjRow("Latitude"))
                LastLon = CDbl(ObjRow("Longitude"))


                If Pnum = 0 Then
                    LastMessage.DXmoved = CSng(ObjRow("DistanceMoved"))
                    LastMessage.ReportInterval = 0
                Else
                    ObjRow("SatPrecision") = LastMessage.Quality
                    ObjRow("Speed") = LastMessage.Speed
                    ObjRow("Temperature") = LastMessage.Temperature
                    ObjRow("RSSI") = LastMessage.RSSI
                    ObjRow("Voltage") = LastMessage.Voltage
                    ObjRow("Inputs") = Convert.ToInt32(LastMessage.InputBits)
                    ObjRow("Status") = LastMessage.Status
                    ObjRow("UTCtime") = LastMessage.UTCTime
                    ObjRow("PortNum") = Pnum
                    LastMessage.PortNumber = Pnum

                    Try
                        ' The interval uses the stored LastUpdateTime before it is replaced at the
                        ' next step; 10:00:00 to 10:01:30 gives ReportInterval 90. If either time
                        ' fails to parse, the interval is 0 and TI stays a zero span.
                        TPrev = DateTime.Parse(CStr(ObjRow("LastUpdateTime")))
                        TNow = DateTime.Parse(LastMessage.Time.ToString)
                        TI = TNow.Subtract(TPrev)
                        LastMessage.ReportInterval = CInt(TI.TotalSeconds)
                    Catch ex As Exception
                        LastMessage.ReportInterval = 0
                    End Try
                    ObjRow("LastUpdateTime") = LastMessage.Time.ToString


                    If LastMessage.Quality > 0 Then  ' Probably Valid
                        ' Update the database


                        ObjRow("LastPositionTime") = LastMessage.Time.ToString
                        ObjRow("Latitude") = LastMessage.Lat
                        ObjRow("Longitude") = LastMessage.Lon
                        ObjRow("Sattelites") = Convert.ToInt32(LastMessage.Sats)
                        ObjRow("Direction") = LastMessage.Direction
                        ObjRow("Altitude") = Convert.ToInt32(LastMessage.Altitude)

                        ' Accumulate distance

                        DX = Distance(LastLat, LastLon, LastMessage.Lat, LastMessage.Lon, "K")

                        ' The Distance result is scaled by 1000, and when Metric is off divided by
                        ' 0.30480061, the length of a foot in metres; 0.5 becomes 500 and then
                        ' about 1640.
                        LastMessage.DXmoved = (DX * 1000)
                        If Metric = False Then
                            LastMessage.DXmoved = LastMessage.DXmoved / 0.30480061
                        End If
                        ObjRow("DistanceMoved") = GetThisInt(LastMessage.DXmoved)

                        ' TotalDxMoved adds the rounded per-report distance, so it is in the same
                        ' units as DistanceMoved.
                        ObjRow("TotalDxMoved") = GetThisInt(LastMessage.DXmoved) + GetThisSingle(ObjRow("TotalDxMoved"))

                        If Not IgnitionInput <= 0 Then

                            ' Input n is the bit 2^(n-1), so IgnitionInput 2 tests the bit worth
                            ' 2. That bit must be set in both the inputs and BitsUsed columns
                            ' before the interval's hours are added.
                            bitmask = CInt(2 ^ (IgnitionInput - 1))

                            ' An interval that failed to parse leaves TI at zero, so that report
                            ' adds no ignition hours.
                            If bitmask And ObjRow("inputs") And ObjRow("BitsUsed") Then
                                ObjRow("IgnitionHours") = ObjRow("IgnitionHours") + TI.TotalHours
                            Else
                            End If
                        End If

                        ' A report counts as movement when Speed exceeds 1 or the raw Distance
                        ' result exceeds 0.05, before any unit scaling.
                        If LastMessage.Speed > 1 Or DX > 0.05 Then
                            ObjRow("LastMovement") = LastMessage.Time.ToString
                        End If

                        ' Now Get the closest Point of Interest and distance to it.

                        Try
                            Dim closestName As String = ""
                            Dim closestDX As Single = 0
                            ' If the nearest-point search throws, the row gets an empty name and
                            ' distance 0.
                            FindNearestPOI(ObjRow, closestName, closestDX)
                            ObjRow("ClosestPOIname") = closestName
                            ObjRow("ClosestPOIdistance") = closestDX
                        Catch ex As Exception
                            ObjRow("ClosestPOIname") = ""
                            ObjRow("ClosestPOIdistance") = 0
                        End Try

                    End If
                End If

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Flags 0 make the call wait until the sound ends; the result is True when the call reports
    ''' success.
    ''' </summary>
    Public Function PlayASound(ByRef SoundFile As String) As Boolean
        PlayASound = (sndPlaySound32(SoundFile, 0) <> 0)
    End Function


    ''' <summary>
    ''' Reads HexValue as hexadecimal; the trailing &amp; makes Val treat it as a Long, so "FFFF"
    ''' gives 65535 rather than -1. A value beyond Integer range gives -1, and the caller's string
    ''' is trimmed in place.
    ''' </summary>
    Public Function HexToDec(ByRef HexValue As String) As Integer
        Try
            HexValue = Trim(HexValue)
            HexToDec = Val("&H" & HexValue & "&")

        Catch ex As Exception
            HexToDec = -1
        End Try
    End Function
    ''' <summary>
    ''' Recolours every track dot of object ObjID among slots 1 to 8000 and returns True unless the
    ''' outer block fails.
    ''' </summary>
    Public Function ChangeDotColor(ByVal ObjID As Integer, ByVal DotColor As Int32) As Boolean
        Dim IconID As Integer
        Try
            Dim tlay As GpsViewNET.Layer = frmMain.Map1.ActiveLayer("Plots")
            Dim e As GpsViewNET.Ellipse
            For I As Integer = 1 To 8000
                Try
                    If ObjID = TrackData(I).ID Then
                        IconID = TrackData(I).ICONID
                        e = frmMain.Map1.GetByID(IconID)
                        If Not e Is Nothing Then
                            ' DotColor is read as an OLE colour with red in the low byte, green in
                            ' the second and blue in the third, so &H80FF gives red 255, green
                            ' 128, blue 0.
                            e.Pen.Red = DotColor And &HFF&
                            e.Pen.Blue = (DotColor \ 65536) And &HFF&
                            e.Pen.Green = (DotColor \ 256) And &HFF&
                        End If
                    End If

                Catch ex As Exception
                End Try
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ' Update the form coordinates and color of the last dot that was placed for this object.

    Public Function UpdatePreviousDot(ByRef PosMessage As POS_MESSAGE, ByRef LogEntry As Long) As Boolean
        Dim ObjID As Integer = 0
        Dim FoundDot As Boolean

        Dim DotNum As Integer = 0
        FoundDot = False
        Dim b As Integer
        Dim TimeToday As Date = Now()
        Dim Dmove As Single = 0
        Dim P1 As New GpsToolsNET.Position
        Dim P2 As New GpsToolsNET.Position
        Dim FoundTheObject As Boolean
        Dim DistanceTime As TimeSpan

        ' The new position is compared in single precision because both coordinates pass through
        ' GetThisSingle.
        P1.Latitude = GetThisSingle(PosMessage.Lat)
        P1.Longitude = GetThisSingle(PosMessage.Lon)

        ' The search starts at the newest dot and walks backwards through the TrackData ring,
        ' wrapping from slot 0 to slot 8000.
        DotNum = LastDotNum
        FoundTheObject = False
        b = 10
        Dim CycleCount As Integer = 0
        ' The walk ends at the first empty slot (ID 0), after 8000 steps, after 11 dots of this
        ' object have been checked, or at the first dot of this object within b = 10 of the new
        ' position, which then takes the report's time, readings and log entry.
        Do Until FoundDot

            CycleCount += 1
            If CycleCount > 8000 Then
                FoundDot = True
                DistanceTime = Now.Subtract(TimeToday)
            End If

            If TrackData(DotNum).ID > 0 Then
                If TrackData(DotNum).ID = GetThisInt(PosMessage.ID) Then
                    ObjID += 1
                    Try    ' calculate distance the dot was apart
                        P2.Latitude = GetThisSingle(TrackData(DotNum).Lat)
                        P2.Longitude = GetThisSingle(TrackData(DotNum).Lon)
                        Dmove = Math.Abs(P1.Distance(P2, GpsToolsNET.DistanceMethod.Euclidean))  ' Return distance in meters                      
                    Catch ex As Exception
                        Dmove = 0
                    End Try
                    ' If the newest dot of the object is 4 m from the new fix, that dot is updated
                    ' and True returned; if none of its last 11 dots is closer than 10 m, nothing
                    ' changes and the result is False.
                    If Dmove < b Then
                        FoundDot = True
                        FoundTheObject = True

                        TrackData(DotNum).LogEntry = LogEntry
                        TrackData(DotNum).Time = PosMessage.Time
                        TrackData(DotNum).Speed = PosMessage.Speed
                        TrackData(DotNum).Inputs = CInt(PosMessage.InputBits)
                        TrackData(DotNum).Altitude = CSng(PosMessage.Altitude)
                        TrackData(DotNum).RSSI = CInt(PosMessage.RSSI)
                        TrackData(DotNum).Voltage = PosMessage.Voltage

                        TrackData(DotNum).Temperature = CInt(PosMessage.Temperature)
                        TrackData(DotNum).Direction = CInt(PosMessage.Direction)

                        TrackData(DotNum).Location = ""

                    End If

                End If

                If ObjID > 10 Then
                    FoundDot = True
                End If

                If DotNum > 0 Then
                    DotNum -= 1
                Else
                    DotNum = 8000
                End If
            Else
                FoundDot = True

            End If
        Loop
        Try
            P1 = Nothing
            P2 = Nothing
        Catch ex As Exception
        End Try
        DistanceTime = Now.Subtract(TimeToday)
        Return FoundTheObject

    End Function
    ' Place a trackdot for the last position.
    Public Function PlaceTrackDot(ByRef DotTag As Long) As Integer

        Dim iconid As Integer
        Dim dotsize As Short
        Dim tlay As GpsViewNET.Layer
        Dim pos As GpsToolsNET.Position = New GpsToolsNET.Position

        Dim dotcolor As Integer
        Dim MY_ICON As GpsViewNET.Ellipse
        Dim RSSIcolor As Short

        Try
            PlotDataShown = True
            dotsize = PlotDotSize
            pos.Latitude = TheLastPos.Lat
            pos.Longitude = TheLastPos.Lon
            dotcolor = TheLastPos.TrackColor


            ' With RSSI_dots on, |RSSI| / 10 is rounded to a whole Short to choose the colour, so
            ' -73 gives 7 and light blue. Halves round to even, so -45 gives 4, which matches no
            ' case and keeps TheLastPos.TrackColor.
            RSSIcolor = Math.Abs(TheLastPos.RSSI)
            RSSIcolor = RSSIcolor / 10
            If RSSI_dots Then

                dotsize = 8
                Select Case RSSIcolor
                    Case Is < 4
                        dotcolor = &HFF00FF   ' Purple
                    Case 5
                        dotcolor = &HFF80FF   ' Pink
                    Case 6
                        dotcolor = Drawing.ColorTranslator.ToOle(Color.Blue)
                    Case 7
                        dotcolor = &HFFFF80   ' LIGHT BLUE
                    Case 8
                        dotcolor = &H80FF80   ' GREEN
                    Case 9
                        dotcolor = &HFFFF      ' Yellow
                    Case 10
                        dotcolor = &H80FF      ' Orange
                    Case 11
                        dotcolor = &HFF&       ' Red
                    Case Is >= 12
                        dotcolor = &H80        ' Dark Red

                End Select

            End If


        Catch ex As Exception

        End Try
        Try
            tlay = frmMain.Map1.ActiveLayer("Plots")
            ' LastDotNum advances first; the slot's existing map ellipse is moved when it still
            ' exists, otherwise a new dot is drawn, so the ring reuses up to 8000 map objects
            ' instead of adding one per report.
            LastDotNum += 1

            If TrackData(LastDotNum).ICONID = 0 Then
                iconid = MapRoutines.DrawDot(pos, dotsize, dotcolor)
            Else
                iconid = TrackData(LastDotNum).ICONID
                MY_ICON = frmMain.Map1.GetByID(iconid)
                If MY_ICON Is Nothing Then
                    iconid = MapRoutines.DrawDot(pos, dotsize, dotcolor)
                Else
                    iconid = MapRoutines.MoveDot(iconid, pos, dotsize, dotcolor)
                End If

            End If

            If LastDotNum >= 8000 Then LastDotNum = 1

            ' The slot records the dot's map ID with position and readings, which FindTrackDot,
            ' ChangeDotColor and UpdatePreviousDot read later.
            TrackData(LastDotNum).ID = TheLastPos.ID
            TrackData(LastDotNum).Name = TheLastPos.Name
            TrackData(LastDotNum).ICONID = iconid
            TrackData(LastDotNum).LogEntry = DotTag
            TrackData(LastDotNum).Time = TheLastPos.Time
            TrackData(LastDotNum).Speed = TheLastPos.Speed
            TrackData(LastDotNum).Lat = TheLastPos.Lat
            TrackData(LastDotNum).Lon = TheLastPos.Lon
            TrackData(LastDotNum).Inputs = CInt(TheLastPos.InputBits)
            TrackData(LastDotNum).Altitude = CSng(TheLastPos.Altitude)
            TrackData(LastDotNum).RSSI = CInt(TheLastPos.RSSI)
            TrackData(LastDotNum).Voltage = TheLastPos.Voltage

            TrackData(LastDotNum).Temperature = CInt(TheLastPos.Temperature)
            TrackData(LastDotNum).Direction = CInt(TheLastPos.Direction)

            TrackData(LastDotNum).Location = ""
            ' UpdateMap is set after every placed dot; the result is the dot's map ID, or 0 when
            ' drawing failed.
            UpdateMap = True

            Return iconid
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Draws a stored track point gt as a dot, reusing the next ring slot as PlaceTrackDot does,
    ''' and stores gt with its new ICONID in that slot. The colour is the object's TrackColor from
    ''' dtObjects unless RSSI_dots colours it by signal.
    ''' </summary>
    Public Function PlotTrackNode(ByRef gt As Configuration.GPStrack) As Integer
        Dim iconid As Integer
        Dim dotsize As Short
        Dim tlay As GpsViewNET.Layer
        Dim pos As New GpsToolsNET.Position
        Dim dotcolor As Integer
        Dim MY_ICON As GpsViewNET.Ellipse
        Dim RSSIcolor As Short
        Dim dr As DataRow
        Try
            ' An object missing from dtObjects leaves dotcolor at 0.
            dr = dtObjects.Rows.Find(gt.ID)
            If Not dr Is Nothing Then
                dotcolor = dr("TrackColor")
            End If

            PlotDataShown = True
            If RSSI_dots Then
                dotsize = 8
            Else
                dotsize = PlotDotSize
            End If

            Try
                pos.Latitude = gt.Lat
                pos.Longitude = gt.Lon
            Catch ex As Exception
            End Try

            RSSIcolor = Math.Abs(gt.RSSI)
            RSSIcolor = RSSIcolor / 10

            If RSSI_dots Then
                Select Case RSSIcolor
                    Case Is < 4
                        dotcolor = &HFF00FF   ' Purple
                    Case 5
                        dotcolor = &HFF80FF   ' Pink
                    Case 6
                        dotcolor = Drawing.ColorTranslator.ToOle(Color.Blue)
                    Case 7
                        dotcolor = &HFFFF80   ' LIGHT BLUE
                    Case 8
                        dotcolor = &H80FF80   ' GREEN
                    Case 9
                        dotcolor = &HFFFF      ' Yellow
                    Case 10
                        dotcolor = &H80FF      ' Orange
                    Case 11
                        dotcolor = &HFF&       ' Red
                    Case Is >= 12
                        dotcolor = &H80        ' Dark Red
                End Select
            End If

        Catch ex As Exception

        End Try
        Try
            tlay = frmMain.Map1.ActiveLayer("Plots")
            LastDotNum += 1
            ' Here the wrap happens before the slot is used, so this path fills slots 1 to 7999.
            If LastDotNum >= 8000 Then LastDotNum = 1
            If TrackData(LastDotNum).ICONID = 0 Then
                iconid = MapRoutines.DrawDot(pos, dotsize, dotcolor)
            Else
                iconid = TrackData(LastDotNum).ICONID
                MY_ICON = frmMain.Map1.GetByID(iconid)
                If MY_ICON Is Nothing Then
                    iconid = MapRoutines.DrawDot(pos, dotsize, dotcolor)
                Else
                    iconid = MapRoutines.MoveDot(iconid, pos, dotsize, dotcolor)
                End If

            End If
            gt.ICONID = iconid
            TrackData(LastDotNum) = gt
            UpdateMap = True

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Looks up a track dot by its map ID across slots 1 to 8000; with no match it returns an empty
    ''' record with ID and ICONID 0.
    ''' </summary>
    Public Function FindTrackDot(ByRef ToolsID As Integer) As GPStrack
        Dim Tk As New GPStrack
        Tk.ICONID = 0
        Tk.ID = 0
        Tk.Name = ""

        Try
            For I As Integer = 1 To 8000

                If ToolsID = TrackData(I).ICONID Then
                    Return TrackData(I)
                End If

            Next
        Catch ex As Exception
        End Try
        Return Tk
    End Function


    ''' <summary>
    ''' Forgets all 8000 slots by zeroing their IDs and map IDs; map ellipses are not deleted here,
    ''' and with ICONID 0 the next placement draws a new dot. LastDotNum 0 makes the next dot go to
    ''' slot 1.
    ''' </summary>
    Public Sub ClearTrackData()

        For I As Integer = 1 To 8000
            TrackData(I).ID = 0
            TrackData(I).ICONID = 0
            TrackData(I).LogEntry = 0
            TrackData(I).Location = ""

        Next I

        LastDotNum = 0

    End Sub


    ''' <summary>
    ''' Day of the year: 1 February is 31 days after 1 January, plus 1, formatted "032" and returned
    ''' as 32. Day and month 1 make the date text read the same under either date order.
    ''' </summary>
    Public Function Date2Julian(ByVal vDate As Date) As Integer
        Try
            Date2Julian = Compatibility.VB6.Support.Format(DateDiff(DateInterval.Day, CDate("01/01/" & Compatibility.VB6.Support.Format(Year(vDate), "0000")), vDate) + 1, "000")
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Whole calendar days from vDate to today, negative for future dates; a failure gives 0.
    ''' </summary>
    Public Function CalculateDaysAgo(ByVal vDate As Date) As Integer
        Try
            Return Compatibility.VB6.Support.Format(DateDiff(DateInterval.Day, vDate, Today), "")
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Dir returns the first file matching fn or "" when none, so wildcards match patterns; a null
    ''' fn returns False.
    ''' </summary>
    Public Function FileExists(ByRef fn As String) As Boolean

        If Not fn Is Nothing Then
            Dim x As String
            x = Dir(fn)
            If x = "" Then ' FILE DOESN'T EXIST
                FileExists = False
            Else
                FileExists = True
            End If
        End If


    End Function

    ''' <summary>
    ''' Shows the SimpleInput dialog modally and reads the entered text from SimpleText, cut to 20
    ''' characters; appending a space before Trim turns a null SimpleText into "".
    ''' </summary>
    Public Function GetPOIName() As String
        Try
            SimpleInputSize = 0
            SimpleInput.Text = "POI Name?"
            SimpleInput.InputPrompt.Text = "Enter a name for the POI you just drew."
            SimpleInput.ShowDialog()
            If Len(SimpleText) > 20 Then
                SimpleText = Left(SimpleText, 20)
            End If
            GetPOIName = Trim(SimpleText & " ")

            SimpleInput.Hide()
        Catch ex As Exception
            GetPOIName = ""
        End Try
    End Function

    ''' <summary>
    ''' Same steps as GetPOIName with the fence prompt; a failure gives "".
    ''' </summary>
    Public Function GetFenceName() As String
        Try
            SimpleInputSize = 0
            SimpleInput.Text = "Fence Name?"
            SimpleInput.InputPrompt.Text = "Enter a name for the Fence you just drew."
            SimpleInput.ShowDialog()
            If Len(SimpleText) > 20 Then
                SimpleText = Left(SimpleText, 20)
            End If
            GetFenceName = Trim(SimpleText & " ")

            SimpleInput.Hide()

        Catch ex As Exception
            GetFenceName = ""
        End Try
    End Function


    ''' <summary>
    ''' Adds a point-of-interest row to dtFences keyed by EdID with the given position, layer and
    ''' icon type; an ID of 0 is ignored, and the row is only added to the table, not saved.
    ''' </summary>
    Public Sub SavePOI(ByRef EdID As Integer, ByRef ObjName As String, ByVal IconName As String, ByVal lat As Double, ByVal lon As Double, ByVal TheLayer As String, ByVal Description As String, ByVal Waypoint As Integer)


        Try
            If EdID = 0 Then Exit Sub
            ' Rows.Add with one value puts EdID in the first column; the ID column is then set
            ' explicitly.
            Dim dr As DataRow = dtFences.Rows.Add(EdID)
            With dr
                .Item("ID") = EdID
                .Item("Name") = ObjName
                .Item("Enabled") = True
                .Item("Color") = System.Drawing.ColorTranslator.ToOle(CurrentDrawColor)
                .Item("Position1Lat") = lat
                .Item("Position1Lon") = lon
                .Item("Layer") = TheLayer
                .Item("filled") = False
                .Item("Rotation") = 0
                .Item("Shape") = "POI"
                .Item("LineWidth") = 1
                .Item("Type") = IconName
                .Item("Description") = Description
                .Item("WayPoint") = Waypoint

            End With


        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Adds a dtFences row for map object EdID and saves the table. End points come from
    ''' frmMain.FirstPos and SecondPos, while ellipses and rectangles take their anchor from the
    ''' object and their size from FenceWidth and FenceHeight.
    ''' </summary>
    Public Sub SaveFenceRow(ByRef EdID As Integer, ByRef ObjName As String)
        Dim l As GpsViewNET.Line
        Dim c As GpsViewNET.Ellipse
        Dim r As GpsViewNET.Rectangle
        Dim dr As DataRow
        Dim DrawObject As GpsViewNET.IDrawObject
        ' Str adds a leading space to positive numbers; the ID column is overwritten with the
        ' integer right away.
        Dim IDstringZ As String = Str(EdID)

        If EdID > 0 Then
            ' There is no Try here: if GetByID finds nothing or a column write fails, the
            ' exception reaches the caller, and a row already added stays in dtFences.
            DrawObject = frmMain.Map1.GetByID(EdID)

            dr = dtFences.Rows.Add(IDstringZ)
            With dr
                .Item("ID") = EdID
                .Item("Name") = ObjName
                .Item("Enabled") = True
                .Item("Color") = System.Drawing.ColorTranslator.ToOle(CurrentDrawColor)
                .Item("Position1Lat") = frmMain.FirstPos.Latitude
                .Item("Position1Lon") = frmMain.FirstPos.Longitude
                .Item("Layer") = CurrentDrawLayer
                .Item("filled") = False
                .Item("Rotation") = 0
                .Item("Description") = ""
                .Item("WayPoint") = 0

                Select Case DrawObject.ObjectType
                    Case GpsViewNET.ObjectType.Icon
                        .Item("Position2Lat") = frmMain.SecondPos.Latitude
                        .Item("Position2Lon") = frmMain.SecondPos.Longitude
                        .Item("Shape") = "POI"
                        .Item("Type") = CurrentIconType
                        .Item("LineWidth") = 0
                    Case GpsViewNET.ObjectType.Line
                        l = CType(DrawObject, GpsViewNET.Line)
                        .Item("Position2Lat") = frmMain.SecondPos.Latitude
                        .Item("Position2Lon") = frmMain.SecondPos.Longitude
                        .Item("Shape") = "LINE"
                        .Item("LineWidth") = l.Pen.Width

                    Case GpsViewNET.ObjectType.Ellipse
                        c = CType(DrawObject, GpsViewNET.Ellipse)
                        .Item("Position1Lat") = c.Position.Latitude
                        .Item("Position1Lon") = c.Position.Longitude
                        .Item("Width") = FenceWidth
                        .Item("Height") = FenceHeight
                        .Item("Shape") = "ELLIPSE"
                        .Item("LineWidth") = c.Pen.Width

                    Case GpsViewNET.ObjectType.Rectangle
                        r = CType(DrawObject, GpsViewNET.Rectangle)
                        .Item("Position1Lat") = r.Position.Latitude
                        .Item("Position1Lon") = r.Position.Longitude
                        .Item("Width") = FenceWidth
                        .Item("Height") = FenceHeight
                        ' The shape text "RECTANGE" is matched as written by Load_fences, so both
                        ' places must change together.
                        .Item("Shape") = "RECTANGE"
                        .Item("LineWidth") = r.Pen.Width
                End Select
            End With
            SaveFencesTable()
        End If
    End Sub
    ''' <summary>
    ''' Empties the three layers that hold drawn fences and points; a failure stops the remaining
    ''' clears.
    ''' </summary>
    Public Sub ClearFences()
        Try
            ClearLayer("Graphics")
            ClearLayer("Fences")
            ClearLayer("Points")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores a polygon shape as one dtFences row of up to 16 nodes: nodes 0 and 1 in the Position1
    ''' and Position2 columns, nodes 2 to 15 in PolyPoint3 to PolyPoint16. Nodes beyond 16 are not
    ''' stored.
    ''' </summary>
    Public Sub SaveShapeToFences(ByVal MyShape As GpsShapeNET.Shape, ByVal PolyName As String, ByRef ItsID As Integer)

        Dim idA As Integer = 0
        Dim Dr As DataRow
        Dim NodeNum As Integer
        Dim PosOne As GpsToolsNET.Position

        idA = ItsID
        Try
            ' The new ID is one above the highest existing ID and never below ItsID: ItsID 5 with
            ' IDs 3 and 9 gives 10. A deleted row throws when read, and the fallback uses the
            ' current millisecond, also written back to ItsID.
            For Each Dr In dtFences.Rows
                If idA <= Dr.Item("ID") Then idA = Dr.Item("ID") + 1
            Next

        Catch ex As Exception   ' Random last-ditch number..
            idA = Now.Millisecond
            ItsID = idA
        End Try
        Try
            Dr = dtFences.NewRow
            For NodeNum = 0 To MyShape.NodeCount - 1

                ' Setting NodeIndex selects the node whose coordinates Position then returns.
                MyShape.NodeIndex = NodeNum
                PosOne = MyShape.Position

                Select Case NodeNum
                    Case 0
                        Dr.Item("Position1Lat") = PosOne.Latitude
                        Dr.Item("Position1Lon") = PosOne.Longitude
                    Case 1
                        Dr.Item("Position2Lat") = PosOne.Latitude
                        Dr.Item("Position2Lon") = PosOne.Longitude
                    Case 2
                        Dr.Item("PolyPoint3Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint3Lon") = PosOne.Longitude
                    Case 3
                        Dr.Item("PolyPoint4Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint4Lon") = PosOne.Longitude
                    Case 4
                        Dr.Item("PolyPoint5Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint5Lon") = PosOne.Longitude
                    Case 5
                        Dr.Item("PolyPoint6Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint6Lon") = PosOne.Longitude
                    Case 6
                        Dr.Item("PolyPoint7Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint7Lon") = PosOne.Longitude
                    Case 7
                        Dr.Item("PolyPoint8Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint8Lon") = PosOne.Longitude
                    Case 8
                        Dr.Item("PolyPoint9Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint9Lon") = PosOne.Longitude
                    Case 9
                        Dr.Item("PolyPoint10Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint10Lon") = PosOne.Longitude
                    Case 10
                        Dr.Item("PolyPoint11Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint11Lon") = PosOne.Longitude
                    Case 11
                        Dr.Item("PolyPoint12Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint12Lon") = PosOne.Longitude
                    Case 12
                        Dr.Item("PolyPoint13Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint13Lon") = PosOne.Longitude
                    Case 13
                        Dr.Item("PolyPoint14Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint14Lon") = PosOne.Longitude
                    Case 14
                        Dr.Item("PolyPoint15Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint15Lon") = PosOne.Longitude
                    Case 15
                        Dr.Item("PolyPoint16Lat") = PosOne.Latitude
                        Dr.Item("PolyPoint16Lon") = PosOne.Longitude

                End Select
            Next
            Dr.Item("Layer") = CurrentDrawLayer
            Dr.Item("Shape") = "POLYGON"
            Dr.Item("ID") = idA

            Dr.Item("Enabled") = True
            Dr.Item("Name") = PolyName
            Dr.Item("Description") = ""
            Dr.Item("Type") = "PolyShape"    '  Need this to be unique for delete
            Dr.Item("Color") = System.Drawing.ColorTranslator.ToOle(CurrentDrawColor)
            ' The line width comes from the drawing tools when their window is visible, else 2.
            If DrawingTools.Visible Then
                Dr.Item("LineWidth") = DrawingTools.LineWidthBox.Value
            Else
                Dr.Item("LineWidth") = 2
            End If
            dtFences.Rows.Add(Dr)
        Catch ex As Exception
        End Try
    End Sub

    ' Load fences from dtfences
    Sub Load_fences()

        Dim Dr As DataRow
        Dim s As String
        Dim i As String
        Dim idA As Integer = -1
        Dim J As Integer = 1

        Try
            ' The drawn layers are cleared first so every enabled row is drawn again from scratch.
            ClearFences()
        Catch ex As Exception

        End Try
        ' remove the old IDs

        For Each Dr In dtFences.Rows
            ' Every live row first gets a distinct negative placeholder ID (-1, -2 and on, counted
            ' over all rows including deleted ones), so a new map ID written in the second pass
            ' cannot match an old ID still held by a row not yet redrawn. Disabled rows keep their
            ' placeholder.
            Try
                If Not Dr.RowState = DataRowState.Deleted Then
                    Dr.Item("ID") = idA
                End If
                idA -= 1
            Catch ex As Exception

            End Try
        Next

        ' Add the data 
        For Each Dr In dtFences.Rows
            Try
                If Not Dr.RowState = DataRowState.Deleted Then
                    J += 1
                    If Not Dr.Item("Enabled") Is Nothing Then
                        If Not IsDBNull(Dr.Item("Enabled")) Then
                            If Dr.Item("Enabled") = True Then
                                ' The row's Layer picks the active map layer and CurrentDrawLayer;
                                ' the match ignores case, and an unknown layer goes to Graphics.
                                Select Case Dr.Item("Layer")
                                    Case "Graphics"
                                        frmMain.Map1.ActiveLayer("Graphics")
                                        CurrentDrawLayer = "Graphics"
                                    Case "Fences"
                                        frmMain.Map1.ActiveLayer("Fences")
                                        CurrentDrawLayer = "Fences"
                                    Case "Points"
                                        frmMain.Map1.ActiveLayer("Points")
                                        CurrentDrawLayer = "Points"
                                    Case "Routes"
                                        frmMain.Map1.ActiveLayer("Routes")
                                        CurrentDrawLayer = "Routes"
                                    Case Else
                                        frmMain.Map1.ActiveLayer("Graphics")
                                        CurrentDrawLayer = "Graphics"
                                End Select

                                ' Shape is upper-cased, so stored text of any case selects the
                                ' branch below.
                                s = UCase(Dr.Item("Shape").ToString)

                                ' For polygons idA is reused as the pen width from LineWidth (2
                                ' when null); the new shape's map ID then replaces the row's ID.
                                If s = "POLYGON" Then    ' 5 or more-sided object
                                    If Not IsDBNull(Dr.Item("LineWidth")) Then
                                        idA = CInt(Dr.Item("LineWidth"))
                                    Else
                                        idA = 2
                                    End If


                                    CurrentDrawColor = System.Drawing.ColorTranslator.FromOle(Dr.Item("Color"))
                                    create_new_shape(CurrentDrawColor, idA)
                                    BuildFencePolygon(Dr)
                                    Dr.Item("ID") = objMapShape.ID

                                ElseIf s = "ELLIPSE" Then
                                    Dim pos As New GpsToolsNET.Position
                                    Dim pos2 As New GpsToolsNET.Position
                                    Dim circle1 As GpsViewNET.Ellipse
                                    Dim p1, p2 As GpsViewNET.Point
                                    Dim pp As New GpsViewNET.Pen
                                    Try
                                        pos.Latitude = CDbl(Dr.Item("Position1Lat"))
                                        pos.Longitude = CDbl(Dr.Item("Position1Lon"))
                                        ' Only a position that passes ValidatePosition is drawn;
                                        ' otherwise the row keeps its placeholder ID.
                                        If ValidatePosition(pos.Latitude, pos.Longitude, 1) Then

                                            circle1 = frmMain.Map1.NewEllipse
                                            circle1.Position = pos
                                            circle1.Pen = New GpsViewNET.Pen
                                            CurrentDrawColor = System.Drawing.ColorTranslator.FromOle(CInt(Dr.Item("Color")))
                                            pp.Red = CurrentDrawColor.R
                                            pp.Green = CurrentDrawColor.G
                                            pp.Blue = CurrentDrawColor.B
                                            ' The pen width is fixed at 2 for ellipses, rectangles
                                            ' and lines; their stored LineWidth is not applied.
                                            pp.Width = 2
                                            circle1.Pen = pp
                                            p1 = frmMain.Map1.Position2Point(pos)
                                            ' Width and Height are passed to MovePosition with 90
                                            ' and 0, and the pixel gap between the two points
                                            ' becomes the ellipse's width and height at the map
                                            ' scale shown at load time.
                                            pos2 = MovePosition(pos, CDbl(Dr.Item("Width")), 90)
                                            p2 = frmMain.Map1.Position2Point(pos2)
                                            If Not p1 Is Nothing And Not p2 Is Nothing Then
                                                circle1.Width = System.Math.Abs(p1.X - p2.X)
                                                p1 = frmMain.Map1.Position2Point(pos)
                                                pos2 = MovePosition(pos, CDbl(Dr.Item("Height")), 0)
                                                p2 = frmMain.Map1.Position2Point(pos2)
                                                circle1.Height = System.Math.Abs(p1.Y - p2.Y)
                                                pos = Nothing
                                                pos2 = Nothing
                                                pp = Nothing
                                                Dr.Item("ID") = circle1.ID
                                            End If

                                        End If
                                        circle1 = Nothing
                                        pp = Nothing
                                    Catch ex As Exception
                                    End Try

                                ElseIf s = "RECTANGE" Then
                                    Dim maprectangle As GpsViewNET.Rectangle

                                    Try
                                        Dim pos As New GpsToolsNET.Position
                                        Dim pos2 As New GpsToolsNET.Position
                                        Dim p1 As GpsViewNET.Point
                                        Dim p2 As GpsViewNET.Point
                                        Dim pp As New GpsViewNET.Pen

                                        ' Sized like the ellipse above, but without the position
                                        ' check and with the position assigned after sizing.
                                        pos.Latitude = Dr.Item("Position1Lat")
                                        pos.Longitude = Dr.Item("Position1Lon")

                                        maprectangle = frmMain.Map1.NewRectangle
                                        maprectangle.Pen = New GpsViewNET.Pen
                                        CurrentDrawColor = System.Drawing.ColorTranslator.FromOle(Dr.Item("Color"))
                                        pp.Red = CurrentDrawColor.R
                                        pp.Green = CurrentDrawColor.G
                                        pp.Blue = CurrentDrawColor.B
                                        pp.Width = 2
                                        maprectangle.Pen = pp
                                        p1 = frmMain.Map1.Position2Point(pos)
                                        pos2 = MovePosition(pos, Dr.Item("Width"), 90)
                                        p2 = frmMain.Map1.Position2Point(pos2)
                                        maprectangle.Width = System.Math.Abs(p1.X - p2.X)
                                        p1 = frmMain.Map1.Position2Point(pos)
                                        pos2 = MovePosition(pos, Dr.Item("Height"), 0)
                                        p2 = frmMain.Map1.Position2Point(pos2)
                                        maprectangle.Height = System.Math.Abs(p1.Y - p2.Y)
                                        maprectangle.Position = pos
                                        Dr.Item("ID") = maprectangle.ID

                                    Catch ex As Exception
                                    End Try
                                ElseIf s = "LINE" Then
                                    Try
                                        Dim MyLineObject As GpsViewNET.Line
                                        Dim pp As New GpsViewNET.Pen
                                        Dim pstart As New GpsToolsNET.Position
                                        Dim pend As New GpsToolsNET.Position

                                        ' A line takes both stored end points; its new map ID
                                        ' replaces the row's ID.
                                        pstart.Latitude = CDbl(Dr.Item("Position1Lat"))
                                        pstart.Longitude = CDbl(Dr.Item("Position1Lon"))

                                        pend.Latitude = CDbl(Dr.Item("Position2Lat"))
                                        pend.Longitude = CDbl(Dr.Item("Position2Lon"))


                                        MyLineObject = frmMain.Map1.NewLine

                                        MyLineObject.Pen = New GpsViewNET.Pen

                                        ' Object Attributes

                                        CurrentDrawColor = System.Drawing.ColorTranslator.FromOle(CInt(Dr.Item("Color")))
                                        pp.Red = CurrentDrawColor.R
                                        pp.Green = CurrentDrawColor.G
                                        pp.Blue = CurrentDrawColor.B
                                        pp.Width = 2
                                        MyLineObject.Pen = pp
                                        MyLineObject.Position1 = pstart
                                        MyLineObject.Position2 = pend
                                        Dr.Item("ID") = MyLineObject.ID
                                        MyLineObject = Nothing
                                        pp = Nothing
                                    Catch ex As Exception
                                    End Try
                                ElseIf s = "POI" Then
                                    Dim P1 As New GpsToolsNET.Position
                                    Dim P1a As New GpsToolsNET.Position

                                    ' Draw a Point of interest type.
                                    i = CStr(Dr.Item("Name"))

                                    Try
                                        ' PutPOIon draws the point; a positive result becomes the
                                        ' row ID, and LastLabelID, read right after, becomes its
                                        ' LabelID.
                                        idA = PutPOIon(Dr.Item("Position1Lat"), Dr.Item("Position1Lon"), CStr(Dr.Item("Name")), CStr(Dr.Item("Type")))

                                        If idA > 0 Then
                                            Dr.Item("ID") = idA   ' give it same the same ID as the other fence stuff.
                                            Dr.Item("LabelID") = LastLabelID
                                        Else
                                            Try
                                                ' When drawing fails the row gets a random ID from 0
                                                ' to 10000 from Rnd instead.
                                                idA = Convert.ToInt16(Rnd(J) * 10000) ' Increment the number of fences
                                                Dr.Item("ID") = idA
                                            Catch ex As Exception
                                                idA = Convert.ToInt16(Rnd(J + 1) * 10000) ' Increment the number of fences
                                                Dr.Item("ID") = idA
                                            End Try
                                        End If
                                    Catch ex As Exception
                                        ' Increment the number of fences
                                        idA = Convert.ToInt16(Rnd(J + 1) * 10000)
                                        Dr.Item("ID") = idA
                                    End Try

                                End If
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
            End Try
        Next
        Try

        Catch ex As Exception
        End Try
        ' Update the Jumpto list

        Call BuildJumpToList(frmMain.JumpToList)
        ' The map is redrawn asynchronously after any pending update is cancelled.
        frmMain.Map1.CancelUpdate()
        frmMain.Map1.UpdateAsync()

    End Sub

    ''' <summary>
    ''' Fills the jump list with "Home", the follow-selected entry and the name of each enabled POI
    ''' row on the Points layer, leaving "Home" selected.
    ''' </summary>
    Public Sub BuildJumpToList(ByRef DDlist As ComboBox)
        Dim Dr As DataRow
        Dim idA As Integer = -1
        Dim J As Integer = 1
        Try
            DDlist.Items.Clear()
            DDlist.Items.Add("Home")
            DDlist.Items.Add(txtFollowSelected)
            DDlist.SelectedIndex = 0
        Catch ex As Exception
        End Try
        For Each Dr In dtFences.Rows
            Try
                If Not Dr.RowState = DataRowState.Deleted Then
                    If Not Dr.Item("Enabled") Is Nothing And Not Dr.Item("Enabled") Is Nothing And Not Dr.Item("Shape") Is Nothing Then
                        If Not IsDBNull(Dr.Item("Enabled")) Then
                            ' Shape and Layer comparisons ignore case under Option Compare Text.
                            If Dr.Item("Enabled") = True And Dr.Item("Shape") = "POI" And Dr.Item("Layer") = "Points" Then

                                DDlist.Items.Add(Dr.Item("Name"))

                            Else
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''---------------------------------------------- SubsMap


    Public Sub ReDrawTheRoutes()
    End Sub

    ''' <summary>
    ''' Finds the map-library icon whose name contains IconName, ignoring case, and selects it in
    ''' the drawing tools. Library indexes start at 1 and the drop-down's at 0, hence ii - 1; with
    ''' several matches the last wins, and none leaves index 0 and type "Default".
    ''' </summary>
    Public Sub SetIcon(ByRef IconName As String)
        Dim ii As Integer
        Dim tMapLib As GpsViewNET.MapLib = frmMain.Map1.MapLib
        Dim Iinfo As GpsViewNET.IconData
        CurrentIcon = 0
        CurrentIconType = "Default"
        Try
            For ii = 1 To tMapLib.IconDataCount
                Iinfo = tMapLib.GetIconDataByIndex(ii)
                If InStr(1, Iinfo.Name, IconName, CompareMethod.Text) > 0 Then
                    CurrentIcon = ii - 1
                    CurrentIconType = Iinfo.Name
                End If
            Next
            DrawingTools.ddIcons.SelectedIndex = CurrentIcon
        Catch ex As Exception
            DrawingTools.ddIcons.SelectedIndex = 0
        End Try

    End Sub

    Public Sub DisplayPOI(ByVal Pid As Integer)
        Dim sname As String
        sname = FindObjectName(Pid)
    End Sub
    ''' <summary>
    ''' Applies filter as the binding source's row filter only while the SQL database is connected;
    ''' a filter that fails to parse is ignored.
    ''' </summary>
    Public Sub RefreshObjectlist(ByRef filter As String)

        If SQLdatabase.ConnectedOK = False Then
            Exit Sub
        End If
        Try

            Bindingsource2.Filter = filter
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Null or DBNull gives 0; otherwise Val reads the leading number, so "12.5 km" gives 12.5 and
    ''' "abc" gives 0.
    ''' </summary>
    Public Function GetThisSingle(ByVal V As Object) As Single
        Try
            If IsDBNull(V) Or V Is Nothing Then
                GetThisSingle = 0
            Else
                GetThisSingle = Val(V)
            End If
        Catch ex As Exception
            GetThisSingle = 0
        End Try
    End Function

    ''' <summary>
    ''' DefVal is returned for null, DBNull or anything Convert.ToBoolean rejects, such as "yes";
    ''' "True" in any case and nonzero numbers give True.
    ''' </summary>
    Public Function GetThisBoolean(ByVal V As Object, ByVal DefVal As Boolean) As Boolean
        Try
            GetThisBoolean = DefVal
            If IsDBNull(V) Or V Is Nothing Then
                GetThisBoolean = DefVal
            Else
                GetThisBoolean = Convert.ToBoolean(V)
            End If
        Catch ex As Exception
            GetThisBoolean = DefVal
        End Try
    End Function


    ''' <summary>
    ''' Null and DBNull become ""; anything else uses ToString.
    ''' </summary>
    Public Function GetThisString(ByVal V As Object) As String
        Try
            If IsDBNull(V) Or V Is Nothing Then
                GetThisString = ""
            Else
                GetThisString = V.ToString
            End If
        Catch ex As Exception
            GetThisString = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for DBNull, "NaN", non-numeric text and values at or beyond the Int32 limits;
    ''' other numbers go through Convert.ToInt32, which rounds halves to even, so 2.5 gives 2 and
    ''' 3.5 gives 4. A null V throws at V.ToString, outside the Try.
    ''' </summary>
    Public Function GetThisInt(ByVal V As Object) As Integer
        If IsDBNull(V) Or V.ToString = "NaN" Or Not IsNumeric(V) Then
            V = 0
        Else
            Try
                If IsDBNull(V) Or V Is Nothing Or V <= Int32.MinValue Or V >= Int32.MaxValue Then

                    GetThisInt = 0

                Else
                    Select Case V
                        Case Is <= Int32.MinValue
                            GetThisInt = Int32.MinValue
                        Case Is >= Int32.MaxValue
                            GetThisInt = Int32.MaxValue
                        Case Else
                            GetThisInt = Convert.ToInt32(V)
                    End Select
                End If
            Catch ex As Exception
                GetThisInt = 0
            End Try
        End If

    End Function
    ''' <summary>
    ''' Shows the current operator's name, marked (Admin) for administrators, who alone get
    ''' multi-selection in the object list.
    ''' </summary>
    Public Sub ShowUserMode()
        If TheUser(TheCurrentUserIndex).Admin Then
            frmMain.UserModeText.Text = "Operator: " & TheUser(TheCurrentUserIndex).UserName & "(Admin)"
            frmMain.ObjectView.MultiSelect = True
        Else
            frmMain.UserModeText.Text = "Operator: " & TheUser(TheCurrentUserIndex).UserName
            frmMain.ObjectView.MultiSelect = False
        End If

    End Sub

    ''' <summary>
    ''' DX in metres shows as km, or as miles at 1609.34721869 metres per mile: 2500 gives "2.50km
    ''' " or "1.55mi". Zero or negative shows nothing, and a failure shows "?".
    ''' </summary>
    Public Sub ShowDistance(ByRef DX As Integer)
        Dim S As String
        Dim A As Double
        Try
            If Metric Then
                If DX > 0 Then
                    A = DX / 1000
                    S = A.ToString("N2") & "km  "
                Else
                    S = ""
                End If
            Else
                If DX > 0 Then
                    A = DX / 1609.34721869
                    S = A.ToString("N2") & "mi"
                Else
                    S = ""
                End If
            End If

            frmMain.stObjectDistance.Text = S
        Catch ex As Exception
            frmMain.stObjectDistance.Text = "?"
        End Try
    End Sub
    ''' <summary>
    ''' Shows the total DX and segment LS the same way, without the positive check, plus SegBearing
    ''' rounded to whole degrees.
    ''' </summary>
    Public Sub ShowMeasuredDistance(ByRef DX As Integer, ByRef LS As Integer)
        Dim S As String
        Dim T As String
        If Metric Then
            S = (DX / 1000).ToString("N2") & "km  "
            T = (LS / 1000).ToString("N2") & "km  "
        Else
            S = (DX / 1609.34721869).ToString("N2") & "mi"
            T = (LS / 1609.34721869).ToString("N2") & "mi"
        End If

        DXForm.Tdistance.Text = S
        DXForm.SegmentLength.Text = T
        DXForm.SegDirection.Text = (SegBearing).ToString("N0") & "deg."
    End Sub

    ''' <summary>
    ''' Length suffix for the current Metric setting, matching the metre or foot values
    ''' DistanceString prints.
    ''' </summary>
    Public Function MorFt() As String
        If Metric Then
            Return "m"
        Else
            Return "ft"
        End If

    End Function

    ''' <summary>
    ''' Speed suffix for the current Metric setting.
    ''' </summary>
    Public Function SpeedUnits() As String
        If Metric Then
            Return "km/h"
        Else
            Return "mph"
        End If
    End Function
    ''' <summary>
    ''' Long-distance unit name for the current Metric setting.
    ''' </summary>
    Public Function DXunits() As String
        If Metric = False Then
            DXunits = "miles"
        Else
            DXunits = "km"
        End If
    End Function

    ' Create a DX string. Display with nice format. (like 2 but not 2.00000)
    Public Function DistanceString(ByRef DX As Integer, ByRef N As Short) As String
        Dim fs As String = "###0"
        Dim idx As Short


        ' N decimals give "###0." followed by N zeros, so N 2 gives "###0.00" and 15 prints as
        ' "15.00m"; N of 8 or more adds no zeros. DX is an Integer, so the decimals are always
        ' zeros, and it is printed without unit conversion.
        If N > 0 Then
            fs = "###0."
        Else
            fs = "###0"
        End If
        If N < 8 Then
            For idx = 1 To N
                fs = fs & "0"
            Next
        End If

        If Metric Then
            If DX > 0 Then
                Return Compatibility.VB6.Support.Format(DX, fs) & "m"   ' Allows a little more resolution
            Else
                Return ""
            End If
        Else
            If DX > 0 Then
                Return Compatibility.VB6.Support.Format(DX, fs) & "ft"   ' Allows a little more resolution
            Else
                Return ""
            End If
        End If
    End Function


    ''' <summary>
    ''' Like ShowDistance but returns the text, using 1609.3472 metres per mile: 804 gives "0.80km
    ''' " or "0.50mi".
    ''' </summary>
    Public Function MakeDistance(ByRef DX As Integer) As String
        Dim S As String
        Try


            If Metric Then
                If DX > 0 Then
                    S = Format(DX / 1000, "###0.00") & "km  "
                Else
                    S = ""
                End If
            Else
                If DX > 0 Then
                    S = Format(DX / 1609.3472, "###0.00") & "mi"
                Else
                    S = ""

                End If

            End If
            Return S

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Numeric form of MakeDistance: kilometres or miles, and 0 for zero or negative DX.
    ''' </summary>
    Public Function MakeCorrectDistance(ByRef DX As Integer) As Single
        Dim A As Double
        Try


            If Metric Then
                If DX > 0 Then
                    A = (DX / 1000)
                Else

                    A = 0

                End If

            Else

                If DX > 0 Then
                    A = (DX / 1609.3472)

                Else

                    A = 0
                End If
            End If
            Return A

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Reduces the caller's bearing below 360 by whole turns, so 725 becomes 5, and shows it
    ''' rounded; 0 or a negative bearing shows "?".
    ''' </summary>
    Public Function MakeBearing(ByRef TheBear As Double) As String


        Do While TheBear >= 360
            TheBear = TheBear - 360
        Loop


        If TheBear > 0 Then
            Return TheBear.ToString("N0")
        Else
            Return "?"
        End If


    End Function
    ''' <summary>
    ''' TheSpeed is divided by 1000 or 1609.34721869, so it is taken in metres per hour: 36000 gives
    ''' "36.00km/hr  " or "22.37mi/hr", and 0 or less gives "?".
    ''' </summary>
    Public Function MakeSpeed(ByRef TheSpeed As Double) As String

        Dim s As Double
        If Metric Then
            If TheSpeed > 0 Then
                s = TheSpeed / 1000
                Return s.ToString("N2") & "km/hr  "
            Else
                Return "?"
            End If
        Else
            If TheSpeed > 0 Then
                s = TheSpeed / 1609.34721869
                Return s.ToString("N2") & "mi/hr"
            Else
                Return "?"
            End If
        End If
    End Function
    ''' <summary>
    ''' Draws a new point with PutPOIon and stores it as a POI row on the Points layer, taking the
    ''' label ID from LastLabelID right after the draw. The map point uses the icon name "default",
    ''' while the row's Type keeps the trimmed IconName.
    ''' </summary>
    Public Sub NewPOI(ByRef POIname As String, ByRef NewPos As GpsToolsNET.Position, ByRef IconName As String)
        Try
            Dim dr As DataRow
            dr = dtFences.Rows.Add()
            dr("ID") = PutPOIon(NewPos.Latitude, NewPos.Longitude, POIname, "default")
            dr("LabelID") = LastLabelID
            dr("Position1Lat") = NewPos.Latitude
            dr("Position1Lon") = NewPos.Longitude

            dr("Name") = POIname
            dr("Layer") = "Points"

            dr("Enabled") = True
            dr("Rotation") = 0
            dr("Shape") = "POI"
            dr("Width") = 0
            dr("Height") = 1
            dr("filled") = False
            dr("Type") = Trim(IconName)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves SID to objpos only when it is a Label; other object types and unknown IDs are left as
    ''' they are.
    ''' </summary>
    Public Function MoveLabel(ByVal SID As Integer, objpos As GpsToolsNET.Position) As Boolean
        Dim Shp As GpsViewNET.IDrawObject
        Dim LabelObject As GpsViewNET.Label
        Dim Result As Boolean
        Result = False
        Try
            Shp = frmMain.Map1.GetByID(SID)
            If Not Shp Is Nothing Then
                Select Case Shp.ObjectType
                    Case GpsViewNET.ObjectType.Label
                        LabelObject = CType(Shp, GpsViewNET.Label)
                        LabelObject.Position = objpos
                    Case Else
                End Select

            End If

        Catch ex As Exception

        End Try
        Return Result
    End Function


    ''' <summary>
    ''' Updates the stored position of fence row PointID and saves the table; the map object itself
    ''' is not moved here.
    ''' </summary>
    Public Sub MovePoint(ByRef PointID As Integer, ByRef NewPos As GpsToolsNET.Position)

        Try
            Dim dr As DataRow
            dr = dtFences.Rows.Find(PointID)
            If Not dr Is Nothing Then
                dr("Position1Lat") = NewPos.Latitude
                dr("Position1Lon") = NewPos.Longitude
                SaveFencesTable()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ' Delete a fence or a route...
    Public Function DeleteItemByID(ByRef I As Integer) As Boolean
        Dim S As String

        ' FindRouteID gives text for route IDs; a null or empty result, both equal to Nothing for
        ' strings, means a plain fence item.
        S = FindRouteID(I)
        If S = Nothing Then
            DeleteItem(I)   ' delete an item not related to a route 
        Else
            DeleteRoute(I)
        End If
    End Function

    Public Sub DeleteItem(ByRef I As Integer)
        Dim dr As DataRow
        Dim z As GpsViewNET.IDrawObject
        Dim c As GpsViewNET.Ellipse
        Dim ic As GpsViewNET.Icon
        Dim l As GpsViewNET.Line
        Dim r As GpsViewNET.Rectangle
        Dim LabeldID As Integer
        Try
            dr = dtFences.Rows.Find(I.ToString)
            If dr Is Nothing Then
                ValidObject = False
                CurrentObjectShown = 0
                DeleteRoute(I)

            Else
                If Not IsDBNull(dr("LabelID")) Then
                    LabeldID = CInt(dr("LabelID"))
                End If
                dr.Delete()
                SaveFencesTable()
            End If
            z = frmMain.Map1.GetByID(I)
            If Not z Is Nothing Then

                ' Only icons, lines, ellipses and rectangles are deleted through this switch;
                ' other object types stay on the map.
                Select Case z.ObjectType
                    Case GpsViewNET.ObjectType.Icon
                        ic = CType(z, GpsViewNET.Icon)
                        frmMain.Map1.Delete(ic)
                    Case GpsViewNET.ObjectType.Line
                        l = CType(z, GpsViewNET.Line)
                        frmMain.Map1.Delete(l)
                    Case GpsViewNET.ObjectType.Ellipse
                        c = CType(z, GpsViewNET.Ellipse)
                        frmMain.Map1.Delete(c)
                    Case GpsViewNET.ObjectType.Rectangle
                        r = CType(z, GpsViewNET.Rectangle)
                        frmMain.Map1.Delete(r)
                End Select
            End If

            ' Remove the Labelname object.
            z = frmMain.Map1.GetByID(LabeldID)
            ' With no LabelID the lookup uses ID 0.
            If Not z Is Nothing Then

                Select Case z.ObjectType
                    Case GpsViewNET.ObjectType.Icon
                        ic = CType(z, GpsViewNET.Icon)
                        frmMain.Map1.Delete(ic)
                    Case GpsViewNET.ObjectType.Line
                        l = CType(z, GpsViewNET.Line)
                        frmMain.Map1.Delete(l)
                    Case GpsViewNET.ObjectType.Ellipse
                        c = CType(z, GpsViewNET.Ellipse)
                        frmMain.Map1.Delete(c)
                    Case GpsViewNET.ObjectType.Rectangle
                        r = CType(z, GpsViewNET.Rectangle)
                        frmMain.Map1.Delete(r)
                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Makes a new detached row of the same table holding the same column values; the row is not
    ''' added to the table, and a null input gives Nothing.
    ''' </summary>
    Public Function CopyDataRow(ByRef drow As DataRow) As DataRow
        Dim Idx As Integer
        Try
            If drow Is Nothing Then
                CopyDataRow = Nothing
                Exit Function
            End If

            CopyDataRow = drow.Table.NewRow()
            For Idx = 0 To drow.Table.Columns.Count - 1
                CopyDataRow.Item(Idx) = drow.Item(Idx)
            Next
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ' Some database programs will not acept a boolean true/false, so rather than 
    ' enforce a short format, convert the boolean.

    Public Function IsTrue(ByRef T As Boolean) As Short
        If T Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Any nonzero Short counts as True, matching the 1 or 0 that IsTrue writes.
    ''' </summary>
    Public Function IsAone(ByRef I As Short) As Boolean
        If I = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ' See if the Boolean string has "True" or "Yes"
    Public Function StringTrue(ByRef S As String) As Boolean
        Dim sa As Boolean
        ' The caller's string is upper-cased in place, and any text containing TRUE or YES counts,
        ' so "untrue" and "yesterday" both return True.
        S = UCase(S)
        sa = False

        If InStr(S, "TRUE", vbTextCompare) > 0 Then
            sa = True
        End If
        If InStr(S, "YES", vbTextCompare) > 0 Then
            sa = True
        End If
        Return sa
    End Function


    ''' <summary>
    ''' Returns the Name of fence row Fid or, failing that, the RouteName of route Fid; "" when
    ''' neither has one.
    ''' </summary>
    Public Function FindObjectName(ByRef Fid As Integer) As String
        Dim dr As DataRow
        Dim fnd As Boolean
        fnd = False
        Try
            dr = dtFences.Rows.Find(Fid.ToString)

            FindObjectName = ""

            If Not dr Is Nothing Then
                If Not IsDBNull(dr.Item("Name")) Then
                    FindObjectName = CStr(dr.Item("Name"))

                    fnd = True
                End If

            End If
        Catch ex As Exception
            FindObjectName = ""
        End Try

        Try
            If Not fnd Then
                dr = FindRoute(Fid)
                If Not dr Is Nothing Then
                    FindObjectName = CStr(dr.Item("RouteName"))
                    fnd = True
                End If

            End If
        Catch ex As Exception
            FindObjectName = ""
        End Try


    End Function
    ''' <summary>
    ''' Returns the ID of the first live fence row whose name matches the trimmed Fname ignoring
    ''' case, or 0.
    ''' </summary>
    Public Function FindFenceID(Fname As String) As Integer
        Try
            FindFenceID = 0
            Fname = Trim(UCase(Fname))
            For Each ddr As DataRow In dtFences.Rows
                Try
                    If Not ddr.RowState = DataRowState.Deleted Then
                        If Not IsDBNull(ddr("Name")) Then
                            If UCase(ddr("Name")) = Fname Then
                                Return CInt(ddr("ID"))
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Like FindFenceID, but the row's Layer must also equal ThingType, ignoring case.
    ''' </summary>
    Public Function FindThingID(Fname As String, ThingType As String) As Integer
        Try
            FindThingID = 0
            Fname = Trim(UCase(Fname))
            For Each ddr As DataRow In dtFences.Rows
                Try
                    If Not ddr.RowState = DataRowState.Deleted Then
                        If Not IsDBNull(ddr("Name")) And Not IsDBNull(ddr("Layer")) Then
                            If UCase(ddr("Name")) = Fname.ToUpper And ThingType = ddr("Layer") Then
                                Return CInt(ddr("ID"))
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the LabelID of the live fence row with ID FID; a matching row with a null LabelID
    ''' throws, is skipped, and the result is 0 unless another row matches.
    ''' </summary>
    Public Function FindLabelID(ByRef FID As Integer) As Integer
        Try
            FindLabelID = 0
            For Each ddr As DataRow In dtFences.Rows
                Try
                    If Not ddr.RowState = DataRowState.Deleted Then
                        If Not IsDBNull(ddr("ID")) Then
                            If ddr("ID") = FID Then
                                Return CInt(ddr("LabelID"))
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Finds the dtObjects row for ObjID by the ID key; a null or empty table or a non-positive ID
    ''' returns False without touching dr. Val reads the leading number, so "12x" looks up 12.
    ''' </summary>
    Public Function FindDtObjectByID(ByVal ObjID As String, ByRef dr As DataRow) As Boolean
        Dim IntId As Integer

        Dim s As String
        Dim cols(1) As DataColumn

        If dtObjects Is Nothing Then Exit Function
        If dtObjects.Rows.Count = 0 Then Exit Function


        Try
            s = Str(Val(ObjID))
            IntId = Val(s)
        Catch ex As Exception
            s = ""
        End Try


        Try
            If Len(ObjID) > 0 And IntId > 0 Then
                Dim t As DataTable = dtObjects
                cols(0) = t.Columns.Item("ID")
                ' Each call sets dtObjects' primary key to ID, which also restores it after
                ' FindDtObjectByName's temporary Name key.
                t.PrimaryKey = cols
                Try
                    dr = t.Rows.Find(IntId)
                    If dr Is Nothing Then
                        FindDtObjectByID = False
                    Else
                        FindDtObjectByID = True
                    End If
                Catch ex As Exception
                    FindDtObjectByID = False
                End Try
                t = Nothing
            Else
                FindDtObjectByID = False
            End If
        Catch ex As Exception
            FindDtObjectByID = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when dtObjects holds a row with the same ID as dr, setting the ID key on the
    ''' way; a null or non-positive ID returns False.
    ''' </summary>
    Public Function UpdateDataRow(ByRef dr As DataRow) As Boolean

        Dim s As String
        Dim ID As Integer
        Dim t As DataTable
        Dim x As DataRow
        Dim cols(1) As DataColumn

        Try
            s = Trim(CStr(dr.Item("ID")))
            ID = Val(s)
        Catch ex As Exception
            s = ""
            ID = -1
        End Try
        Try
            If Len(s) > 0 And ID > 0 Then
                t = dtObjects
                cols(0) = t.Columns.Item("ID")
                t.PrimaryKey = cols
                Try

                    x = t.Rows.Find(s)
                    If x Is Nothing Then
                        UpdateDataRow = False
                    Else
                        UpdateDataRow = True
                        x = dr
                    End If
                Catch ex As Exception
                    UpdateDataRow = False
                End Try
                t = Nothing
            Else
                UpdateDataRow = False
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Deletes the dtObjects row for ID and the dtLocation row with the same key; Delete marks
    ''' existing rows Deleted until changes are accepted or sent.
    ''' </summary>
    Public Function DeleteObject(ID As Integer) As Boolean
        Dim dr As DataRow = Nothing
        Dim dr2 As DataRow
        DeleteObject = False
        Try
            If FindDtObjectByID(CStr(ID), dr) Then
                dr.Delete()
                dr2 = dtLocation.Rows.Find(ID)
                If Not dr2 Is Nothing Then
                    dr2.Delete()
                End If
                Return True
            End If

        Catch ex As Exception

        End Try
    End Function


    ' Find the unique object of a certain name
    Public Function FindDtObjectByName(ByRef ObName As String, ByRef dr As DataRow) As Boolean
        ' Find the object row and check the unique name.
        Dim cols(1) As DataColumn

        ' Switches dtObjects' primary key to Name for the lookup and back to ID afterwards;
        ' setting the Name key throws when names repeat or are null, and the catch then returns
        ' False.
        Dim t As DataTable = dtObjects

        Try
            cols(0) = t.Columns.Item("Name")
            t.PrimaryKey = cols
            t.Rows.Find(ObName)
            dr = t.Rows.Find(ObName)
            If dr Is Nothing Then
                FindDtObjectByName = False
            Else
                FindDtObjectByName = True
            End If
            cols(0) = t.Columns.Item("ID")
            t.PrimaryKey = cols

        Catch ex As Exception
            FindDtObjectByName = False
        End Try

        t = Nothing

    End Function

    ''' <summary>
    ''' Maps a map icon ID back to its object ID, matching either the normal or the filtered icon of
    ''' an entry with a positive ID; 0 when none matches.
    ''' </summary>
    Public Function FindIDbyGPSToolsID(ByRef gpstoolsID As Integer) As Integer

        FindIDbyGPSToolsID = 0

        Try
            For I As Integer = 0 To ObjectMapInfo.Count - 1
                Try
                    If gpstoolsID = ObjectMapInfo(I).IconID And ObjectMapInfo(I).ID > 0 Then
                        FindIDbyGPSToolsID = ObjectMapInfo(I).ID
                        Exit Function
                    End If
                    If gpstoolsID = ObjectMapInfo(I).FilteredIconID And ObjectMapInfo(I).ID > 0 Then
                        FindIDbyGPSToolsID = ObjectMapInfo(I).ID
                        Exit Function
                    End If

                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
            FindIDbyGPSToolsID = 0
        End Try
    End Function

    ''' <summary>
    ''' Counts comma-separated fields as commas plus one, so "a,b,,c" gives 4; non-string or empty
    ''' input gives 0.
    ''' </summary>
    Public Function CountCSWords(ByVal S As Object) As Short

        If VarType(S) <> VariantType.String Or Len(S) = 0 Then
            Return 0
        End If

        CountCSWords = 1
        Dim k As Short
        k = InStr(S, ",", CompareMethod.Text)
        Do While k > 0

            CountCSWords = CountCSWords + 1
            k = InStr(k + 1, S, ",", CompareMethod.Text)


        Loop

    End Function

    ''' <summary>
    ''' Returns field Indx, counted from 1 and trimmed: "a, b ,c" with Indx 2 gives "b". The last
    ''' field runs to the end, and an index out of range gives "".
    ''' </summary>
    Public Function GetCSWord(ByVal S As Object, ByRef Indx As Short) As Object
        Dim Scnt As Short
        Dim strt As Short
        Dim ending As Short
        Dim cnt As Short

        Scnt = CountCSWords(S)
        If Indx < 1 Or Indx > Scnt Then Return ""
        cnt = 1
        strt = 1
        For cnt = 2 To Indx
            ' Each pass moves strt just past the next comma.
            strt = InStr(strt, S, ",", CompareMethod.Text) + 1
        Next


        ending = InStr(strt, S, ",", CompareMethod.Text) - 1
        If ending <= 0 Then
            ending = Len(S)
        End If
        Return Trim(Mid(S, strt, (ending - strt) + 1))
    End Function

    ''' <summary>
    ''' Like GetCSWord, but the last field also stops before a "*", and the field must be numeric
    ''' and at most 9 characters, one fewer than Int32.MaxValue's digits: "12,34*5A" field 2 gives
    ''' 34. Anything else, or any error, gives 0.
    ''' </summary>
    Public Function GetCSInt(ByVal S As Object, ByRef Indx As Short) As Integer
        On Error GoTo L0
        Dim Scnt As Short
        Dim strt As Short
        Dim ending As Short
        Dim cnt As Short
        Dim chk As String

        Scnt = CountCSWords(S)
        If Indx < 1 Or Indx > Scnt Then Return 0
        cnt = 1
        strt = 1
        For cnt = 2 To Indx
            strt = InStr(strt, S, ",", CompareMethod.Text) + 1
        Next


        ending = InStr(strt, S, ",", CompareMethod.Text) - 1
        If ending < 0 Then
            ending = InStr(strt, S, "*", CompareMethod.Text) - 1
        End If
        If Not ending > 0 Then
            ending = Len(S)
        End If

        chk = Trim(Mid(S, strt, (ending - strt) + 1))
        If chk.Length <= Len(Int32.MaxValue.ToString) - 1 And chk.Length > 0 And IsNumeric(chk) Then

            Return Val(chk)
        End If
        Return 0
L0:     Return 0
    End Function

    ''' <summary>
    ''' Selects the first item whose text equals T, ignoring case, and returns its index; with no
    ''' match the selection is unchanged and 0 is returned, as for a match at index 0.
    ''' </summary>
    Public Function PositionCombo(ByRef Comb As ComboBox, ByRef T As String) As Short
        Dim cnt As Short

        Try
            If Comb.Items.Count > 0 Then
                PositionCombo = 0
                For cnt = 0 To Comb.Items.Count - 1

                    If Comb.Items(cnt).ToString = T Then
                        Comb.SelectedIndex = cnt
                        PositionCombo = cnt
                        Comb.SelectedIndex = cnt
                        Exit Function
                    End If
                Next

            End If
        Catch ex As Exception
        End Try
    End Function

    Public Sub Delay(ByRef D As Single)

        Dim TimeLeave As Integer
        TimeLeave = CInt(DateAndTime.Timer)
        Do While (DateAndTime.Timer - TimeLeave) < D
            If DateAndTime.Timer > TimeLeave Then   ' handle roll-over
                Exit Sub
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Val reads decimal text and also the &amp;H and &amp;O prefixes, so "&amp;hff" upper-cased to
    ''' "&amp;HFF" gives 255; CInt rounds halves to even.
    ''' </summary>
    Public Function MakeDecimal(ByRef Hin As String) As Integer
        Try
            Return CInt(Val(Hin.ToUpper))

        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function CorF() As String
        If Metric = False Then Return "F" Else Return "C"
    End Function

    ''' <summary>
    ''' Switches to library map MapIndex, counted from 1; an index beyond the count is reset to 1 in
    ''' the caller's variable, and an empty library does nothing.
    ''' </summary>
    Public Sub ChangeMap(ByRef MapIndex As Integer)

        Try
            If frmMain.Map1.MapLib.MapDataCount < 1 Then Exit Sub
            If frmMain.Map1.MapLib.MapDataCount < MapIndex Then
                MapIndex = 1 ' The 1st one
            End If
            Dim M As GpsViewNET.MapData = frmMain.Map1.MapLib.GetMapDataByIndex(MapIndex)
            If Not M Is Nothing Then
                frmMain.Map1.ActiveMapData(M.Name)
                frmMain.Map1.Refresh()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current map, opens MapDir &amp; Fname and merges standardicons.MapLib into it,
    ''' then refills MapListCombo with the library's maps or "None". The list is rebuilt even when
    ''' the file is missing or Fname is empty; the result is True only when Open succeeded.
    ''' </summary>
    Public Function OpenMapFile(ByRef Fname As String) As Boolean
        Dim S As String
        Dim cnt As Integer
        Dim tot As Integer

        Try
            If Fname.Length > 0 Then

                S = MapDir + Fname

                If FileExists(S) Then

                    Try
                        frmMain.Map1.Close()
                        frmMain.Map1.Open(S)
                        OpenMapFile = True

                    Catch ex As Exception

                    End Try
                    'merge libraries
                    Try
                        frmMain.Map1.Merge(MapDir & "standardicons.MapLib")
                        DrawingTools.icon_dd()
                    Catch ex As Exception

                    End Try

                Else
                    OpenMapFile = False
                End If

            End If

            frmMain.MapListCombo.Items.Clear()
            frmMain.MapListCombo.Visible = True  ' a map exists
            ' Fill the mapstrip control
            tot = frmMain.Map1.MapLib.MapDataCount
            If frmMain.Map1.MapLib.MapDataCount > 0 Then
                For cnt = 1 To frmMain.Map1.MapLib.MapDataCount
                    frmMain.MapListCombo.Items.Add(frmMain.Map1.MapLib.GetMapDataByIndex(cnt).Name)
                Next
                frmMain.Map1.MapLib.GetMapDataByIndex(1)

            Else
                frmMain.MapListCombo.Items.Add("None")
            End If
            frmMain.MapListCombo.SelectedIndex = 0
        Catch ex As Exception
            OpenMapFile = False

        End Try
    End Function

    Public Function ValidateLong(ByRef I As Object) As Integer
        Dim ID As Integer
        Try
            ID = 0
            If VarType(I) = VariantType.String Then
                ID = Val(I)
            End If

            If VarType(I) = VariantType.Short Then
                ID = I
            End If
            If VarType(I) = VariantType.Integer Then
                ID = I
            End If
            If VarType(I) = VariantType.Double Then
                ID = Int(I)
            End If
            If VarType(I) = VariantType.Single Then
                ID = Int(I)
            End If
            If VarType(I) = VariantType.Single Then
                ID = CInt(I)
            End If

            Return ID
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ' Hash a ID to a long number to create a unique index primary key. Try to run at least a few years with this concept.

    Public Function IxHashDate(ByVal d As Date) As String
        ' ToBinary packs the ticks and the DateTime kind into one Int64, whose text serves as the
        ' key; IxUnHash turns such a number back into a date.
        Return d.ToBinary.ToString

    End Function

    Public Function IxUnHash(ByVal d As Long) As Date
        Return Date.FromBinary(d)
    End Function

    ''' <summary>
    ''' Directions from -180 to 360 pass through unchanged; anything else becomes 0.
    ''' </summary>
    Public Function CheckDir(ByRef DirIn As Single) As Single
        Try
            If Not IsDBNull(DirIn) Then
                If DirIn >= -180 And DirIn <= 360 Then
                    Return DirIn
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Removes every occurrence of CH after trimming both strings in the caller's variables: "-"
    ''' from " 12-34 " gives "1234". A CH longer than one character never equals a single character,
    ''' so nothing is removed.
    ''' </summary>
    Public Function RemoveAchar(ByRef CH As String, ByRef StringIn As String) As String
        Dim cnt As Short
        Dim C As String
        Dim N As String
        Try
            N = ""
            cnt = 1

            StringIn = Trim(StringIn)
            CH = Trim(CH)
            Do While cnt <= Len(StringIn)
                C = Mid(StringIn, cnt, 1)
                If C <> Trim(CH) Then N = N & C
                cnt = cnt + 1
            Loop
            Return N

        Catch ex As Exception
            Return StringIn
        End Try
    End Function


    ''' <summary>
    ''' Nudges each demo offset from index 2 up by a random step in [-0.05, 0.05), since Rnd(1)
    ''' returns the next value in [0, 1).
    ''' </summary>
    Public Sub NewDemoPosition()
        Dim cnt As Short

        For cnt = 2 To UBound(DemoOffsetLat)
            DemoOffsetLat(cnt) = DemoOffsetLat(cnt) + (Rnd(1) / 10) - 0.05
            DemoOffsetLon(cnt) = DemoOffsetLon(cnt) + (Rnd(1) / 10) - 0.05
        Next
    End Sub

    ' Pass the alert called back a list of codes, report the alert descriptions.
    Public Function AlertList(ByRef Acodes As String) As String
        Dim cnt As Short
        Dim T As String
        Dim description As String = ""
        Acodes = Trim(Acodes)


        ' Each character is read as one digit code and described on its own line: "15" gives "1:
        ' Speed Alert" and "5: Digital Input Trigger". A non-digit reads as 0, the geo-fence code.
        For cnt = 1 To Len(Acodes)


            T = Val(Mid(Acodes, cnt, 1))
            Select Case T
                Case 0
                    description = description & T & ": Geo-Fence Alert " & vbCr
                Case 1
                    description = description & T & ": Speed Alert " & vbCr
                Case 2
                    description = description & T & ": Idling Alert " & vbCr
                Case 3
                    description = description & T & ": Distance From Home Alert " & vbCr
                Case 4
                    description = description & T & ": Distance From Object Alert " & vbCr
                Case 5
                    description = description & T & ": Digital Input Trigger " & vbCr
                Case 6
                    description = description & T & ": Distance From POI Alert " & vbCr
                Case 7
                    description = description & T & ": DC Voltage Alert " & vbCr
                Case 8
                    description = description & T & ": Missing Reports Alert " & vbCr
                Case Else
                    description = description & T & ": Unknown Alert Code " & vbCr
            End Select
        Next cnt


        Return description
    End Function

    ' Put together a list of recieved objectMessage status flags in english.
    Public Function ListFlags(ByVal TheFlags As String) As String
        Dim c As Char
        Dim AddSeparator As Boolean = False
        Dim T As String = ""

        ' One line per flag character, each prefixed "Status: " and separated by carriage returns.
        For Each c In TheFlags

            If AddSeparator Then T = T & vbCr
            T = T & "Status: " & FlagText(Asc(c))
            AddSeparator = True
        Next

        Return T
    End Function
    ' Provided the current input bits and a bitmask of valid inputs bits, return a string of English.
    Public Function ListInputs(ByRef Inbits As Short, BitMask As Short) As String
        Dim b As Short
        Dim T As String = ""
        Dim I As Short
        Dim AddSeparator As Boolean

        Try
            AddSeparator = False
            For I = 1 To MaxDigitalInputs
                b = 2 ^ (I - 1)
                ' Check if the bit is something we use.
                If (b And BitMask) > 0 Then
                    ' If (It decreased (the bit changed form 1 to 0) Then note a low input.
                    If ((b Xor Inbits) And b) > 0 Then
                        If AddSeparator Then T = T & ", "
                        T = T & InputTagLow(I)
                        AddSeparator = True
                    End If
                    ' If the bit is greater than -- Then Note a high input.
                    If (b And Inbits) > 0 Then
                        If (AddSeparator) Then T = T & ", "
                        T = T & InputTagHigh(I)
                        AddSeparator = True
                    End If
                End If
            Next
        Catch ex As Exception
            Return ""
        End Try

        Return T
    End Function


    Public Sub PlayAlertWav(ByRef PlayNow As Boolean, ByRef SoundFileName As String)

        Dim Sfile As String

        ' The name DEFAULT, in any case, selects RuleViolationWAV; every file is looked up under
        ' WavDir.
        If SoundFileName = "DEFAULT" Then
            Sfile = WavDir + RuleViolationWAV
        Else
            Sfile = WavDir + SoundFileName
        End If

        ' Sounds are spaced at least 5 s apart unless PlayNow forces one, and Timer <
        ' LastSound catches the reset of Timer at midnight. LastSound is updated even when the
        ' file is absent or the player is busy, so a skipped sound still starts a new 5 s window.
        If DateAndTime.Timer > (LastSound + 5) Or DateAndTime.Timer < (LastSound) Or PlayNow Then
            If FileExists(Sfile) And frmMain.MySounds.Busy = False Then
                frmMain.MySounds.PlayThisSound(Sfile)
            End If
            LastSound = DateAndTime.Timer
        End If

    End Sub

    ''' <summary>
    ''' Shows the named column with the given width and read-only state; an empty header falls back
    ''' to the column name, and an unknown column is ignored.
    ''' </summary>
    Public Sub SetColumn(ByVal View As DataGridView, ByVal ColName As String, ByVal ColWidth As Integer, ByVal ReadOnlyVal As Boolean, ByRef HeaderText As String)

        Try
            View.Columns(ColName).Width = ColWidth
            View.Columns(ColName).Visible = True
            View.Columns(ColName).ReadOnly = ReadOnlyVal
            If Len(HeaderText) > 0 Then
                View.Columns(ColName).HeaderText = HeaderText
            Else
                View.Columns(ColName).HeaderText = ColName
            End If

        Catch ex As Exception
        End Try
    End Sub

    ' Initialize a datarow to some nontrivial values.

    Public Sub InitializeToDefaults(ByRef dr As DataRow)
        Dim x As String
        Dim cnt As Integer
        Try
            If Not dr Is Nothing Then
                ' Everyone is the group name SetDropDownItemCheckimage never blocks.
                dr.Item("UserGroup") = "Everyone"
                dr.Item("Status") = ""
                ' The date columns get fixed text in 2000. Day and month are both 1, so the text
                ' parses the same under either date order. TrackColor is an OLE colour, as DrawDot reads it.
                dr.Item("lastupdatetime") = "00:00:00 1/1/2000"
                dr.Item("Longitude") = 0
                dr.Item("Latitude") = 0
                dr.Item("Alerts") = ""
                dr.Item("LastMovement") = "12:00:00 1/1/2000"
                dr.Item("LastPositionTime") = "00:00:00 1/1/2000"
                dr.Item("Speed") = 0
                dr.Item("Altitude") = 0
                dr.Item("Direction") = 0
                dr.Item("Displayed") = True
                dr.Item("Enabled") = True
                dr.Item("Logged") = True
                dr.Item("Tracked") = True
                dr.Item("Rotate") = False
                dr.Item("Sattelites") = 0
                dr.Item("UTCtime") = 0
                dr.Item("UTCdate") = 0
                dr.Item("SatPrecision") = 0
                dr.Item("IconName") = "Default"
                dr.Item("Voltage") = 0
                dr.Item("Temperature") = 0
                dr.Item("RSSI") = 0
                dr.Item("Inputs") = 0
                dr.Item("BitsUsed") = 0
                dr.Item("Outputs") = 0
                dr.Item("MDT") = ""
                dr.Item("PortNum") = 0
                dr.Item("TrackColor") = ColorTranslator.ToOle(Color.Blue)
                dr.Item("LastModifyTime") = Now()
                dr.Item("DistanceMoved") = 0
                dr.Item("TotalDxMoved") = 0
                dr.Item("IgnitionHours") = 0
                dr.Item("ClosestPOIname") = ""
                dr.Item("ClosestPOIdistance") = 0

                For cnt = 0 To dr.ItemArray.Count - 1
                    If IsDBNull(dr.ItemArray(cnt)) Then
                        x = dr.Table.Columns(cnt).DataType.ToString
                        dr.ItemArray(cnt) = dr.Table.Columns(cnt).DefaultValue
                    End If
                Next
            End If


        Catch ex As Exception
        End Try
    End Sub

    Public Sub TryToChangePassword()
        Try
            ' Opens the login form modally (style 1) in password-change mode.
            UserLoginForm1.ChangePasswordMode = True
            UserLoginForm1.Text = "Enter User Name and Password"
            UserLoginForm1.MustBeValid = True
            UserLoginForm1.IsNewUser = False
            Compatibility.VB6.Support.ShowForm(UserLoginForm1, 1, Nothing)

        Catch ex As Exception
        End Try
    End Sub


    Public Sub TryToLogin()

        Try
            UserLoginForm1.ChangePasswordMode = False
            UserLoginForm1.Text = "Enter User Name and Password"
            UserLoginForm1.MustBeValid = True
            UserLoginForm1.IsNewUser = False
            ' The modal form closes before its results are read; only a valid login changes the
            ' current user index, name and record.
            Compatibility.VB6.Support.ShowForm(UserLoginForm1, 1, Nothing)

            If UserLoginForm1.ValidCurrentUser Then
                TheCurrentUserIndex = UserLoginForm1.ValidatedUserIndex
                TheCurrentUserName = UserLoginForm1.ValidatedUsername
                TheCurrentProgramUser = TheUser(TheCurrentUserIndex)
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Looks through the 20 user slots for a trimmed name matching Uname ignoring case; 0 is
    ''' returned both for the first slot and for no match.
    ''' </summary>
    Public Function FindAUserNameIndex(ByVal Uname As String) As Integer
        For I As Integer = 0 To 19
            If Trim(TheUser(I).UserName).Length > 0 Then
                If Trim(TheUser(I).UserName).ToUpperInvariant = Uname.Trim.ToUpperInvariant Then
                    Return I
                End If
            End If
        Next
        Return 0
    End Function


    ' Calculate the 16 or 32 bit polynimial form of a sring
    ' Pass true for 32 bit, false for the 16 bit

    Public Function LCRC(ByVal S As String, ByVal IsCRC32 As Boolean) As Long
        Dim crc32 As Long
        Dim crc16 As Integer
        Dim a As String
        Dim c As Long
        Dim ii As Long
        ' Do the one with the most bits first.
        If IsCRC32 Then
            crc32 = &HFFFFFFFF
            ' Each character code is folded in with CRCUpdate, starting from all bits set, and the
            ' result is inverted at the end, as in the usual CRC-32 form.
            For ii = 1 To Len(S)
                CRCUpdate(crc32, Asc(Mid(S, ii)))
            Next

            crc32 = Not crc32

            a = Hex$(crc32)

            Do Until Len(a) >= 8
                a = "0" & a
            Loop
        Else   ' Crc 16 bits
            crc16 = &HFFFF
            For ii = 1 To Len(S)
                c = crc16
                CRCUpdate(c, Asc(Mid(S, ii)))
                crc16 = c

            Next

            a = Hex$(crc16)
            Do Until Len(a) >= 4
                a = "0" & a
            Loop
        End If
        Return crc32

    End Function

    ''' <summary>
    ''' Folds one byte into CRC: it is XORed into the low bits, then the value is shifted right one
    ''' bit eight times, XORing in the polynomial whenever the bit shifted out was 1. &amp;HEDB88320
    ''' is the reflected CRC-32 polynomial and &amp;HA001 the reflected CRC-16 one.
    ''' </summary>
    Private Sub CRCUpdate(ByRef CRC As Long, ByVal b As Byte)
        Dim i As Byte
        Dim v As Long
        Dim vtype As VariantType

        CRC = CRC Xor b
        For i = 0 To 7
            v = CRC And &H1

            If v = 0 Then
                CRC = rightShift(CRC)
            Else
                vtype = VarType(CRC)
                If vtype = VariantType.Long Then
                    CRC = rightShift(CRC) Xor &HEDB88320
                Else
                    CRC = rightShift(CRC) Xor &HA001
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Logical right shift by one: bit 0 is cleared, the value halved and the top bit masked off,
    ''' so -1 as a Long becomes &amp;H7FFFFFFF and &amp;H3 becomes 1. The other branch does the same
    ''' within 16 bits.
    ''' </summary>
    Private Function rightShift(ByVal V) As Long
        Dim LCRC As Long
        Dim T As VariantType = VarType(V)

        If T = VariantType.Long Then
            LCRC = V And (Not 1)
            LCRC = LCRC \ 2
            LCRC = LCRC And &H7FFFFFFF
        Else
            LCRC = V And &HFFFE
            LCRC = LCRC \ 2
            LCRC = LCRC And &H7FFF&
        End If
        Return LCRC

    End Function

    ' Pass an array list filled with rows values
    ' Remove the rows which correspond to the table id's of the list.
    ' The starting point is an interim step so that old items can be removed
    ' Only one specific row each time.
    Public Function RemoveSomeRows(ByRef RowList As ArrayList, ByRef dt As DataTable) As Integer
        If dt Is Nothing Then
            Exit Function
        End If
        If dt.Rows.Count <= 0 Then

            Exit Function
        End If
        Dim ID As Integer
        Dim RowNum As Integer
        Dim Validrows As Integer = 0
        Try
            For Each ID In RowList
                Try
                    ' Find looks up by the table's primary key; an ID with no row gives IndexOf -1
                    ' and nothing is removed, yet Validrows still counts it, since only a throwing
                    ' lookup is left out.
                    RowNum = dt.Rows.IndexOf(dt.Rows.Find(ID))    ' get the row index of the object ID.
                    Validrows += 1
                Catch ex As Exception
                    RowNum = -1
                End Try
                If RowNum >= 0 Then   'Because we can remove rows just fine without using the return value 'rownum'
                    ' RemoveAt drops the row outright instead of marking it Deleted, so no delete
                    ' stays pending for a later database update.
                    dt.Rows.RemoveAt(RowNum)
                End If

            Next
        Catch ex As Exception
        End Try
        Return Validrows
    End Function

    ' Pass a list of single precision numbers, return the average.

    Public Function AverageArraylist(ByRef ArrList As ArrayList) As Single
        ' A null list returns 0; an empty list divides 0 by 0 and returns NaN as a Single.
        If ArrList Is Nothing Then

            Exit Function
        End If
        Dim Total As Single = 0
        Try
            For Each X As Object In ArrList
                Try
                    ' Each entry goes through GetThisSingle, so nulls and text without a leading
                    ' number count as 0 but still add to the count.
                    Total = Total + GetThisSingle(X)
                Catch ex As Exception
                End Try

            Next
            Return Total / ArrList.Count
        Catch ex As Exception
        End Try
        Return 0
    End Function

End Module
