' Handles the main form's menu, list and button events for moving the map, showing or hiding
' layers and user groups, filtering the tracked object list and a few utility actions. Jump list
' choices move the map to home, to the followed object or to a point of interest, then set
' UpdateMap. Layer and group menus are refilled each time they open, and clicks toggle each
' entry's Displayed flag. Filter choices rebuild today's date filter before picking a filter
' string by index, and objects are redrawn on the map only when the filtered map view is selected.
' Option Compare Text makes the string comparisons and Select Case matches here case-insensitive.
Option Compare Text

Imports System.Runtime.CompilerServices
Imports System.Data.OleDb
Imports GpsToolsNET
Imports GpsShapeNET
Imports GpsViewNET

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each choice also sets MapFollowSelected, so the map keeps following the selected object only
    ''' after the follow entry is picked. Any exception skips the UpdateMap flag at the end.
    ''' </summary>
    Private Sub JumpToList_SelectionChangeCommitted( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles JumpToList.SelectionChangeCommitted
        Try
            'This event code is triggered when I change the selected item in the list
            Select Case JumpToList.SelectedItem.ToString.ToUpperInvariant
                Case "HOME"
                    CenterMapOnHome()
                    MapFollowSelected = False
                ' Following only centers the map at once when CurrentObjectShown is above zero.
                ' The row is read through GetRowSyncLocked, and the map is not moved if no row
                ' comes back.
                Case txtFollowSelected.ToUpperInvariant
                    MapFollowSelected = True
                    If CurrentObjectShown > 0 Then
                        Dim SrcRow As DataRow
                        Dim TableTask As New SyncLockedTasks
                        SrcRow = dtObjects.NewRow
                        SrcRow = TableTask.GetRowSyncLocked(dtObjects, CurrentObjectShown)
                        If Not (SrcRow Is Nothing) Then CenterMapOnObject(SrcRow)
                    End If
                ' Any other entry is treated as a point-of-interest name. If GetPOIposition
                ' returns Nothing, the map stays where it is, but follow mode is still switched
                ' off.
                Case Else
                    'Now looking for a POI
                    Dim Pos As Position = GetPOIposition(JumpToList.SelectedItem)
                    MapFollowSelected = False
                    If Not (Pos Is Nothing) Then
                        CenterMapOnPosition(Pos)
                    End If
            End Select
            ' This flag is set after every branch.
            UpdateMap = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmMain_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens the table of contents of the help file named by HelpProvider1.HelpNamespace,
            ' whatever control raised the request.
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TableOfContents, "")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DisplayMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayMenu.Click


    End Sub


    ''' <summary>
    ''' The clicked item's Name is the layer name passed to FindLayer. A layer with no name does
    ''' nothing, and an empty name falls to the last branch. Otherwise the layer's flag is flipped,
    ''' its check image is updated and its visibility is set.
    ''' </summary>
    Private Sub DisplayMenu_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles DisplayMenu.DropDownItemClicked
        Try
            Dim SubMenuText As String = e.ClickedItem.Name
            Dim DisplayLayer As DisplayLayer = FindLayer(SubMenuText)
            If DisplayLayer.LayerName Is Nothing Then
            ElseIf DisplayLayer.LayerName.Length > 0 Then
                'Display or Hide the named Layer
                DisplayLayer.Displayed = Not DisplayLayer.Displayed
                SetDropDownItemCheckimage(DisplayMenu.DropDown, DisplayLayer.LayerName, DisplayLayer.Displayed, False)
                ' Here we have to check if it is a tracked object and POI and adjust accordingly.
                SetLayerVisablity(DisplayLayer.LayerName, DisplayLayer.Displayed)
                ' The Objects and Filter layers cannot both be shown. Showing one sets the other's
                ' Displayed to Not True, which is False, then updates that layer's check image and
                ' visibility. Hiding either one leaves the other as it is.
                If DisplayLayer.LayerName = "Objects" And DisplayLayer.Displayed = True Then
                    Dim MakesureFilterIsHidden As DisplayLayer = FindLayer("Filter")
                    MakesureFilterIsHidden.Displayed = Not DisplayLayer.Displayed
                    SetDropDownItemCheckimage(DisplayMenu.DropDown, MakesureFilterIsHidden.LayerName, MakesureFilterIsHidden.Displayed, False)
                    SetLayerVisablity(MakesureFilterIsHidden.LayerName, MakesureFilterIsHidden.Displayed)
                End If
                If DisplayLayer.LayerName = "Filter" And DisplayLayer.Displayed = True Then
                    Dim MakesureFilterIsHidden As DisplayLayer = FindLayer("Objects")
                    MakesureFilterIsHidden.Displayed = Not DisplayLayer.Displayed
                    SetDropDownItemCheckimage(DisplayMenu.DropDown, MakesureFilterIsHidden.LayerName, MakesureFilterIsHidden.Displayed, False)
                    SetLayerVisablity(MakesureFilterIsHidden.LayerName, MakesureFilterIsHidden.Displayed)
                End If

                ' Redraws the map once, after all layer changes are made.
                Map1.UpdateAsync()
            Else
                ' Definately should not get here
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DisplayMenu_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayMenu.DropDownOpened
        Try
            ' The layer entries are rebuilt each time the menu opens, so their check images follow
            ' the current layer state.
            BuildLayerList(DisplayMenu.DropDown)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each named group whose name matches the clicked item is toggled. Entries with no name are
    ''' skipped.
    ''' </summary>
    Private Sub GroupMenu_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles GroupMenu.DropDownItemClicked

        Dim EveryoneIsDisplayed As Boolean = False
        Dim SubMenuText As String
        Dim Rebuild As Boolean = False
        Dim i As Integer

        Try
            SubMenuText = e.ClickedItem.Name
            For i = 0 To TheUserGroups.GetLength(0) - 1
                If Not (TheUserGroups(i).GroupName Is Nothing) Then
                    If TheUserGroups(i).GroupName = SubMenuText Then
                        TheUserGroups(i).Displayed = Not TheUserGroups(i).Displayed
                        SetDropDownItemCheckimage(GroupMenu.DropDown, TheUserGroups(i).GroupName, TheUserGroups(i).Displayed, True)
                        ' Need to deal with the Everyone group specially.
                        ' It affects every single group.
                        'If this everone group is being hidden then just clear everything
                        If SubMenuText <> "Everyone" And TheUserGroups(i).Displayed = False Then
                            SetDropDownItemCheckimage(GroupMenu.DropDown, "Everyone", False, True)
                            SetUserGroupDisplay("Everyone", False)
                            Rebuild = True
                        End If
                        If SubMenuText = "Everyone" Then
                            EveryoneIsDisplayed = TheUserGroups(i).Displayed
                        End If

                    End If
                End If
            Next i
            ' Redraws the objects on the map after the loop, even if no group matched.
            PutObjectListonMAP()
        Catch ex As Exception


        End Try
    End Sub

    Private Sub GroupMenu_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupMenu.DropDownOpened

        Try
            BuildGroupList(GroupMenu.DropDown)
        Catch ex As Exception

        End Try


    End Sub


    Private Sub DisplaySystemEventLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplaySystemEventLogFileToolStripMenuItem.Click
        Try
            ' Points the shared log viewer at the current log file, then brings it forward.
            FileViewer.FileName = FullLogFileName
            FileViewer.Show()
            FileViewer.Focus()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached to an unhandled-exception event.
    ''' Only exceptions that end the process are written to the log.
    ''' </summary>
    Public Sub UnhandledExceptionEventRaised(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Try
            If e.IsTerminating Then
                Dim ErrorPacket As Object
                ErrorPacket = e.ExceptionObject
                EventLogger.WriteLogEntry("Unhandled Exception. Program terminated: " & ErrorPacket.ToString)
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The first block turns off ShowAll and restores the normal look of the filter box. The second
    ''' block applies the chosen filter, and the third redraws the map. Each block has its own Try,
    ''' so a failure in one does not stop the others.
    ''' </summary>
    Private Sub ObjecListFilter_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObjecListFilter.SelectionChangeCommitted
        'The ShowAll will have already been handled here
        Try
            ShowAll.Checked = False
            ObjecListFilter.ForeColor = Color.Black
            ObjecListFilter.BackColor = Color.White
            ObjecListFilter.Enabled = True
        Catch ex As Exception

        End Try

        Try
            If ObjecListFilter.SelectedIndex >= 0 Then
                ' The date filter is refreshed before indexing, so the last-update filter always
                ' uses today's date, even after midnight.
                DefineTodaysFilters()

                CurrentObjectFilter = ObjectFilters(ObjecListFilter.SelectedIndex)
                RefreshObjectlist(ObjectFilters(ObjecListFilter.SelectedIndex))
            End If
        Catch ex As Exception
            ' A failed lookup or refresh leaves no filter recorded.
            CurrentObjectFilter = ""
        End Try

        Try
            ' Objects are drawn on the map only when the view list shows the filtered map view.
            If TheFilteredMapView = ViewList.SelectedIndex Then
                PutObjectListonMAP()
            End If
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Overwrites the entry at LastUpdateFilterIndex with a row filter for enabled objects updated
    ''' since midnight today. The date is turned into text by concatenation, so its format follows
    ''' the current culture.
    ''' </summary>
    Sub DefineTodaysFilters()
        ObjectFilters(LastUpdateFilterIndex) = "LastUpdateTime >= ' 0:00:00 " & Today.Date.Date & _
        "' AND Enabled = True"
    End Sub


    Private Sub ListOfUserGroupsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ListOfUserGroupsToolStripMenuItem.Click
        ' The viewer's settings are reset here before SetUpTableViewer, so settings from an
        ' earlier use of the same viewer do not carry over. Only admins get the save and delete
        ' buttons, and cell editing is off.
        TableViewer.RowFilter = ""
        TableViewer.tvTable = dtGroups
        TableViewer.Text = "List of All User Groups used throughout the system"
        TableViewer.ShowSaveExitButton = TheCurrentProgramUser.Admin
        TableViewer.ShowDeleteButton = TheCurrentProgramUser.Admin
        TableViewer.UserCanEdit = False
        TableViewer.FormWidth = 500
        TableViewer.HiddenColumns = Nothing
        TableViewer.SetUpTableViewer()
        TableViewer.Show()

    End Sub

    Private Sub ListOfTrackedObjectsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListOfTrackedObjectsToolStripMenuItem.Click
        Try
            ' Any open list window is closed and replaced with a new one owned by this form, so
            ' only one copy is kept in MainObjectList.
            If Not (MainObjectList Is Nothing) Then MainObjectList.Close()
            MainObjectList = New ObjectListForm
            MainObjectList.Show(Me)
        Catch ex As Exception

        End Try


    End Sub
    Private Sub SelectedObjectInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedObjectInformationToolStripMenuItem.Click
        Try
            ' Works the same way as the object list: the old info window is closed before a new
            ' owned one is shown.
            If Not (MainObjectInfo Is Nothing) Then MainObjectInfo.Close()
            MainObjectInfo = New ObjectInfoForm
            MainObjectInfo.Show(Me)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub ObjecListFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObjecListFilter.SelectedIndexChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    ''' <summary>
    ''' Repeats the filter-selection steps in a single Try. An exception anywhere, including in the
    ''' map redraw, clears CurrentObjectFilter.
    ''' </summary>
    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Try
            ShowAll.Checked = False
            ObjecListFilter.ForeColor = Color.Black
            ObjecListFilter.BackColor = Color.White
            ObjecListFilter.Enabled = True
            If ObjecListFilter.SelectedIndex >= 0 Then
                DefineTodaysFilters()
                CurrentObjectFilter = ObjectFilters(ObjecListFilter.SelectedIndex)
                RefreshObjectlist(ObjectFilters(ObjecListFilter.SelectedIndex))
            End If

            If TheFilteredMapView = ViewList.SelectedIndex Then
                PutObjectListonMAP()
            End If
        Catch ex As Exception
            CurrentObjectFilter = ""
        End Try
    End Sub

    Private Sub ObjectView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ObjectView.CellContentClick

    End Sub

    Private Sub ObjectView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ObjectView.CellValidating
    End Sub

    Private Sub JumpToList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpToList.SelectedIndexChanged

    End Sub

    Private Sub HideMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideMe.Click
        ' A splitter distance above 10 pixels counts as open. It is saved and then collapsed to 1.
        If SplitContainer2.SplitterDistance > 10 Then
            OldSplitDistance = SplitContainer2.SplitterDistance
            SplitContainer2.SplitterDistance = 1
            HideMe.Text = ">>"
        Else
            ' Restores the saved distance. If nothing usable was saved, it uses a sixth of the
            ' form width: a 1000-pixel form gives 166.67, which rounds to 167 when assigned, and
            ' that value is saved.
            If OldSplitDistance > 1 Then
                SplitContainer2.SplitterDistance = OldSplitDistance
            Else
                SplitContainer2.SplitterDistance = Me.Width / 6
                OldSplitDistance = SplitContainer2.SplitterDistance
            End If
            HideMe.Text = "<<"
        End If
    End Sub

    Private Sub CopyScreenSnapshotToAFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyScreenSnapshotToAFileToolStripMenuItem.Click
        Dim SFD As New SaveFileDialog
        SFD.Filter = "JPEG Graphics(*.jpg)|*.jpg"

        If SFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim FName As String = SFD.FileName
            SFD.Dispose()
            While Not SFD Is Nothing
                SFD = Nothing
            End While
            ' Repaints the form after the dialog closes, so the area the dialog covered is redrawn
            ' before the capture.
            Me.Refresh()

            If Not bmpScreenshot Is Nothing Then bmpScreenshot.Dispose()
            ' The previous capture bitmap is disposed and replaced with one the size of the
            ' primary screen.
            bmpScreenshot = New Bitmap(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            gfxScreenshot = Graphics.FromImage(bmpScreenshot)

            ' Copies the primary screen from its top-left corner into the bitmap. The graphics
            ' object is disposed before saving. The file is written with ImageFormat.Png under the
            ' chosen name.
            gfxScreenshot.CopyFromScreen(System.Windows.Forms.Screen.PrimaryScreen.Bounds.X, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Y, 0, 0, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size, CopyPixelOperation.SourceCopy)
            gfxScreenshot.Dispose()
            bmpScreenshot.Save(FName, System.Drawing.Imaging.ImageFormat.Png)

        Else
            SFD.Dispose()
        End If

    End Sub

    Private Sub ClearMapAndRedrawToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearMapAndRedrawToolStripMenuItem.Click
        ' Rebuilds the whole map from the menu.
        RebuildMap()
    End Sub

    Private Sub TrackedObjectTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackedObjectTableToolStripMenuItem.Click
        Dim TheProcess As XMLprocessor = New XMLprocessor
        ' Exports the tracked object table through XMLprocessor.
        TheProcess.StoreTabletoXMLFile(dtObjects)
    End Sub
End Class
