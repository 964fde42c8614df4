' Handles the main form's grid clicks, the shared right-click menu, menu permission gating,
' printing, help setup and a few toolbar and menu actions. A grid's RowContextMenuStripNeeded
' handler records the row in ContextRowClicked and refills ContextMenuStrip1 with the items the
' current user may use. ContextMenuHandler then reads the clicked item's text and the grid that
' opened the menu, looks the row's ID up with FindDtObjectByID, and edits, moves, shows, hides or
' deletes the object. Layout changes only raise the shared UpdateINI flag, and display changes
' raise UpdateMap, so the actual saving and redrawing happen elsewhere. Option Compare Text makes
' every string comparison in this file case-insensitive, including the Select Case on menu text.
Option Compare Text

Imports System.IO.Ports
Imports System.Data
Imports System.Data.OleDb

Imports GpsToolsNET
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Partial Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each call builds a fresh PrintDocument. Assigning it to the WithEvents field re-attaches any
    ''' Handles PrintDocument1 handlers to the new instance. Cancelling either dialog ends without
    ''' printing, and a printing error is shown to the user in a message box.
    ''' </summary>
    Private Sub PrintTheCapture()
        PrintDocument1 = New PrintDocument()
        Dim thisPageSettings As New PageSettings


        Try

            'Setting for the page margins
            thisPageSettings.Margins.Bottom = 50
            thisPageSettings.Margins.Top = 50
            thisPageSettings.Margins.Left = 50
            thisPageSettings.Margins.Right = 50
            ' Landscape and 50-unit margins are only the starting values; the page setup dialog
            ' below may replace them.
            thisPageSettings.Landscape = True


            PrintDocument1.DefaultPageSettings = thisPageSettings
            PrintDocument1.OriginAtMargins = True

            ' The dialog is handed the document's own settings object, so the user's choices are
            ' read back from PageSettings and assigned again once OK is pressed.
            PageSetupDialog1.PageSettings = PrintDocument1.DefaultPageSettings
            PageSetupDialog1.AllowOrientation = True
            PageSetupDialog1.AllowMargins = True
            PageSetupDialog1.AllowPrinter = True
            'calling ShowDialog method.
            If PageSetupDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
                ' Binding the print dialog to the document means the printer picked there is the
                ' one Print uses.
                PrintDialog1.Document = PrintDocument1
                Try
                    If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                        PrintDocument1.Print()


                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If

            'This Focus() always helps the program return control from printing mode to the current window
            Me.Focus()
            ' The outer Try swallows any error from the page setup step, so a failure there ends
            ' silently, unlike a print error, which is reported.
            Me.Refresh()
        Catch ex As Exception
        End Try

    End Sub


#Region "Menu Handlers"

    Private Sub CurrentAlertsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentAlertsToolStripMenuItem.Click
        Try
            ' Show on a form that is already open just leaves it open, and Focus then brings it
            ' forward, so repeated clicks are harmless.
            ActiveAlerts.Show()
            ActiveAlerts.Focus()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "GridView"


    Private Sub ObjectView_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectView.ClientSizeChanged
        ' The three layout handlers only raise UpdateINI; nothing is written here, and a resize, a
        ' column width change or a column reorder all mark the grid layout as changed in the same
        ' way.
        UpdateINI = True
    End Sub

    Private Sub ObjectView_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles ObjectView.ColumnWidthChanged
        UpdateINI = True
    End Sub

    Private Sub ObjectView_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles ObjectView.ColumnDisplayIndexChanged
        UpdateINI = True
    End Sub
#End Region

#Region "Top ToolBar"

    Private Sub MagicButton1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MagicButton1.MouseHover
    End Sub


    Private Sub MagicButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagicButton3.Click
        Try
            ' Show(Me) makes the main form the owner, and it is used only while the window is
            ' hidden, because passing an owner to an already visible form raises an error; the
            ' plain Show covers the visible case.
            If Not ActiveAlerts.Visible Then
                ActiveAlerts.Show(Me)
            Else
                ActiveAlerts.Show()
            End If
            ActiveAlerts.Focus()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Error Handling"

    Private Sub ObjectView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ObjectView.DataError
        Try

            ' Handling DataError at all keeps the grid from showing its default error dialog; the
            ' row index is read but not acted on.
            Dim theRowIndex As Integer = e.RowIndex


        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Alert Tool Tip"
    Private Sub MagicButton2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MagicButton2.MouseHover
    End Sub

    Private Sub MagicButton3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MagicButton3.MouseHover
        Try
            MainMenu1.ShowItemToolTips = True
            ' With 5 alerts in total and 2 of them active, the tooltip reads "Alerts: 5  Active:
            ' 2"; the text is rebuilt on every hover, so it follows the current counts.
            MagicButton3.ToolTipText = "Alerts: " + MyTotalAlerts.ToString + "  Active: " + MyActiveAlerts.ToString
            ' Turning AutoToolTip off keeps this custom text instead of the button's own text.
            MagicButton3.AutoToolTip = False
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Splitters"

    Private Sub SplitContainer1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.Resize
        Try
            ' The panel width is recorded and the layout marked changed only after start-up, so
            ' resizes during initialization don't flag the settings.
            If ProgramInitialized Then
                Continer2Width = SplitContainer2.Panel1.Width
                UpdateINI = True
            End If
            ' The splitter is put back to 54 on every resize, so the first panel keeps a fixed
            ' size whatever the window does.
            SplitContainer1.SplitterDistance = 54
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmMain_MaximizedBoundsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximizedBoundsChanged

    End Sub

#End Region

#Region "Give Me A Clean Screen"
    Private Sub ClearImportedPointsFromMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearImportedPointsFromMapToolStripMenuItem.Click
        Try
            ' The map is redrawn through Load_fences; no other state is reset here.
            Load_fences()
        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "Save Config"
    Private Sub _save_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileMenu.Click

    End Sub
#End Region


#Region "Main Menu Clicked"
    Private Sub MainMenu1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked
    Try
        ' Menu items are enabled again on every main menu click, so a change of user or rights
        ' takes effect the next time a menu opens. Admin turns on every item, and otherwise each
        ' item needs its own right, e.g. an Importer gets the ESRI, log and track loaders and the
        ' clear command but not the configuration or database tools.
        ERSIFIlesToolStripMenuItem.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.Importer
        LodLog.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.Importer
        LoadTrack.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.Importer
        LogFile.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.ManageLog
        configIO.Enabled = TheCurrentProgramUser.Admin
        DBAdminTool.Enabled = TheCurrentProgramUser.Admin
        MenuReport.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.ReportPrint
        ClearImportedPointsFromMapToolStripMenuItem.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.Importer
        ClearAllAlerts.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.AckAlerts
        EditTrackedObjects.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
    Catch ex As Exception
    End Try
End Sub
#End Region

#Region "Tools for grids"
#End Region

#Region "Mouse commands on grid"
    Private Sub ObjectView_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles ObjectView.CellMouseClick
        ' A negative row index is a header click and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        Dim facilityCount As Integer
        Dim Displayed As Boolean
        Dim ColName As String
        Dim theTrackedObjectRow As DataRow = Nothing
        Try

            ' A click toggles the object only for Admin or EditBasic users and only while
            ' LicenseType is not -1; all other users get no change.
            If (TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditBasic) And LicenseType <> -1 Then
                ColName = ObjectView.Columns(e.ColumnIndex).Name.ToUpperInvariant
                ' Only the Displayed column reacts. A row whose Displayed is True becomes False in
                ' the tracked object table, is stamped with the current time, and is placed again
                ' so the map follows.
                If ObjectView.Columns(e.ColumnIndex).Name.ToUpperInvariant = "DISPLAYED" Then
                    Displayed = CBool(ObjectView.Rows(e.RowIndex).DataBoundItem("Displayed"))
                    facilityCount = CInt(ObjectView.Rows(e.RowIndex).DataBoundItem("ID"))
                    If FindDtObjectByID(CStr(facilityCount), theTrackedObjectRow) Then

                        theTrackedObjectRow("LastModifyTime") = Now
                        theTrackedObjectRow("Displayed") = Not Displayed
                        PlaceTrackedObject(theTrackedObjectRow)
                    End If
                End If
            End If


        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "Objects Grid Right Clock Context menu"

    Private Sub ContextMenuHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim theDataGrid As DataGridView
        Try
            ' Both grids share ContextMenuStrip1, so SourceControl says which grid opened it; if
            ' it can't be read, the handler leaves before acting.
            Dim theSourceName As String = ContextMenuStrip1.SourceControl.Name.ToUpperInvariant
            Select Case theSourceName
                Case "NEARBYVEHICLES"
                    theDataGrid = NearbyVehicles
                Case "OBJECTVIEW"
                    theDataGrid = ObjectView
            End Select
        Catch ex As Exception
            Exit Sub
        End Try


        Dim ID As Integer
        Dim thePos As Position
        Dim theFacityRow As DataRow = Nothing
        Dim theObjRow As DataRow
        Try

            ' ContextRowClicked is set by the RowContextMenuStripNeeded handlers, so a negative
            ' value means the menu was not opened on a data row and nothing is done.
            If ContextRowClicked >= 0 Then
                ' The text is upper-cased, but under Option Compare Text the mixed-case labels
                ' still match, e.g. "DISPLAY ON MAP" matches "Display on map".
                Select Case e.ClickedItem.Text.ToString.ToUpperInvariant

                    Case "EDIT"

                        If TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects Then
                            ' Edit always reads from ObjectView; only the ObjectView menu offers
                            ' Edit, so the row index belongs to that grid.
                            ID = CInt(ObjectView.Rows(ContextRowClicked).DataBoundItem("ID"))
                            If FindDtObjectByID(CStr(ID), theFacityRow) Then
                                ' The edit form is shown before BuildEditScreen and filled
                                ' afterwards; if filling the form throws, it is hidden again and
                                ' focus returns here, so no half-filled form stays open.
                                EditObjectData.Show()
                                EditObjectData.BuildEditScreen()
                                Try
                                    EditObjectData.FillObjectForm(theFacityRow)
                                    EditObjectData.Show()
                                    EditObjectData.Activate()
                                Catch ex As Exception
                                    EditObjectData.Hide()
                                    Me.Focus()
                                End Try
                            End If

                        End If

                    Case "CENTER"
                        ' Center and Locate read from whichever grid opened the menu, so they work
                        ' on both the object list and the nearby vehicle list.
                        ID = CInt(theDataGrid.Rows(ContextRowClicked).DataBoundItem("ID"))

                        If FindDtObjectByID(CStr(ID), theFacityRow) Then
                            Try
                                thePos = New Position
                                thePos.Latitude = CDbl(theFacityRow("Latitude"))
                                thePos.Longitude = CDbl(theFacityRow("Longitude"))
                                ' Whatever is currently shown is cleared before the map is
                                ' centered on the object's stored latitude and longitude.
                                ClearShowing()
                                CenterMapOnPosition(thePos)
                            Catch ex As Exception
                            End Try
                        End If

                    Case "Display on map"
                        If TheCurrentProgramUser.EditBasic Or TheCurrentProgramUser.Admin Then

                            ' Display and Hide act on every selected row, not just the clicked
                            ' one; a row that fails is skipped without stopping the rest.
                            For Each theRow As DataGridViewRow In ObjectView.SelectedRows
                                ID = CInt(theRow.DataBoundItem("ID"))
                                If FindDtObjectByID(CStr(ID), theObjRow) Then
                                    Try
                                        theObjRow("Displayed") = True
                                        theObjRow("LastModifyTime") = Now
                                        PlaceTrackedObject(theObjRow)
                                        ' Each change only raises UpdateMap; the redraw itself
                                        ' happens where that flag is read.
                                        UpdateMap = True
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next

                        End If
                    Case "Hide on map"
                        If TheCurrentProgramUser.EditBasic Or TheCurrentProgramUser.Admin Then

                            For Each theRow As DataGridViewRow In ObjectView.SelectedRows
                                ID = CInt(theRow.DataBoundItem("ID"))
                                If FindDtObjectByID(CStr(ID), theFacityRow) Then
                                    Try
                                        theFacityRow("Displayed") = False
                                        theFacityRow("LastModifyTime") = Now
                                        PlaceTrackedObject(theFacityRow)
                                        UpdateMap = True
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next

                        End If

                    Case "Delete"
                        If TheCurrentProgramUser.EditObjects Or TheCurrentProgramUser.Admin Then
                            If ObjectView.SelectedRows.Count > 0 Then
                                ' With three rows selected, the prompt asks about "these 3 items";
                                ' Cancel leaves every row in place.
                                If MsgBox("Do you wish to delete these " & CStr(ObjectView.SelectedRows.Count) & " items?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                    For Each theRow As DataGridViewRow In ObjectView.SelectedRows
                                        ID = CInt(theRow.DataBoundItem("ID"))
                                        DeleteObject(ID)
                                        ' The object list is put back on the map after each single
                                        ' deletion, so the map is refreshed once per deleted row.
                                        PutObjectListonMAP()
                                    Next
                                End If
                            End If
                        End If

                    Case "LOCATE"

                        ' Locate is ignored while the locate layer is already showing.
                        If Not Layer_Locate_visible Then
                            ID = CInt(theDataGrid.Rows(ContextRowClicked).DataBoundItem("ID"))

                            If FindDtObjectByID(CStr(ID), theFacityRow) Then
                                Try

                                    ' A missing coordinate gives an empty string (DBNull's
                                    ' ToString is empty), so rows without a position are skipped
                                    ' instead of failing in CDbl.
                                    If Len(theFacityRow("Latitude").ToString) > 0 And Len(theFacityRow("Longitude").ToString) > 0 Then
                                        thePos = New Position
                                        thePos.Latitude = CDbl(theFacityRow("Latitude"))
                                        thePos.Longitude = CDbl(theFacityRow("Longitude"))
                                        ClearShowing()
                                        ShowLocation(thePos)
                                    End If

                                Catch ex As Exception
                                End Try
                            End If
                        End If

                End Select

            End If


        Catch ex As Exception
        End Try

    End Sub

    Private Sub ObjectView_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles ObjectView.RowContextMenuStripNeeded
        Try
            ' The row is recorded for ContextMenuHandler, and the items are rebuilt each time so
            ' they follow the current user's rights. Each item's text must match a Case label in
            ' ContextMenuHandler.
            ContextRowClicked = e.RowIndex

            ContextMenuStrip1.Items.Clear()
            ContextMenuStrip1.Items.Add("Center")
            ContextMenuStrip1.Items.Add("Locate")
            ' Center and Locate are always offered; Display and Hide need EditBasic or Admin, and
            ' Edit and Delete need EditObjects or Admin, which are the same checks the handler
            ' repeats.
            If TheCurrentProgramUser.EditBasic Or TheCurrentProgramUser.Admin Then
                ContextMenuStrip1.Items.Add("Display on map")
                ContextMenuStrip1.Items.Add("Hide on map")
            End If
            If TheCurrentProgramUser.EditObjects Or TheCurrentProgramUser.Admin Then
                ContextMenuStrip1.Items.Add("Edit")
                ContextMenuStrip1.Items.Add("Delete")
            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "NearBy Vehicles Mouse"
    Private Sub NearbyVehicles_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles NearbyVehicles.CellMouseDown
        Dim theModKey As Long = Control.ModifierKeys
        Dim theColumn As Short
        Dim theRowNum As Short
        Dim theRow As DataRow
        Dim ID As Long
        Try
            theColumn = CShort(e.ColumnIndex)
            ' The row and column indexes are narrowed to Short; the row check below drops header
            ' clicks (-1) and any index past the last row.
            theRowNum = CShort(e.RowIndex)

            If theRowNum >= 0 And theRowNum < NearbyVehicles.Rows.Count Then

                Try
                    Select Case e.Button
                        Case Windows.Forms.MouseButtons.Left
                            Try
                                ' If the row has no readable ID, -1 is used instead of letting the
                                ' error through.
                                ID = CLng(NearbyVehicles.Rows(theRowNum).DataBoundItem("ID"))
                            Catch ex As Exception
                                ID = -1

                            End Try
                        Case Windows.Forms.MouseButtons.Right
                            ' Mono's grid never asks for the row's menu, so the right press builds it.
                            NearbyVehicles_RowContextMenuStripNeeded(sender, New DataGridViewRowContextMenuStripNeededEventArgs(theRowNum))

                    End Select
                Catch ex As Exception
                End Try

            End If

        Catch ex As Exception

        End Try
        theRow = Nothing
    End Sub
    Private Sub NearbyVehicles_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles NearbyVehicles.DataError
        ' Cancel marks the grid's data error as handled, and handling the event keeps the default
        ' error dialog from appearing.
        e.Cancel = True

    End Sub

    Private Sub NearbyVehicles_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles NearbyVehicles.RowContextMenuStripNeeded
        Try
            ContextRowClicked = e.RowIndex
            ' The nearby vehicle menu only gets Center and Locate, which are the cases that use
            ' the grid that opened the menu.
            ContextMenuStrip1.Items.Clear()
            ContextMenuStrip1.Items.Add("Center")
            ContextMenuStrip1.Items.Add("Locate")

        Catch ex As Exception

        End Try
    End Sub

#End Region

    Private Sub ChangePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePasswordToolStripMenuItem.Click
        Try
            TryToChangePassword()
            ' UpdateINI is raised after every attempt, whether or not the password was changed.
            UpdateINI = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NearbyVehicles_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles NearbyVehicles.CellContentClick

    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Try
            ' This depends on InitializeHelpProvider having set HelpNamespace; any error opening
            ' the help file is swallowed.
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub InitializeHelpProvider(ByVal HelpDir As String)

        Try
            '  Create the help provider and set the HelpNamespace property.
            HelpProvider1 = New HelpProvider
            ' The help file is expected as help.chm inside the given folder, e.g. a folder "Docs"
            ' gives "Docs\help.chm".
            HelpProvider1.HelpNamespace = HelpDir & "\help.chm"
            '  Set help to display index topics.
            HelpProvider1.SetHelpNavigator(MouseModeList, HelpNavigator.Index)

            '  Set help to display communications topic.
            HelpProvider1.SetHelpNavigator(Communications, HelpNavigator.Topic)
            HelpProvider1.SetHelpString(Communications, "Communications")

            '  Set help to display main screen topic.
            HelpProvider1.SetHelpNavigator(ZoomCombo, HelpNavigator.KeywordIndex)
            HelpProvider1.SetHelpKeyword(ZoomCombo, "Main Screen")

            '  Set help to display welcome topic.
            HelpProvider1.SetHelpNavigator(ViewList, HelpNavigator.KeywordIndex)
            HelpProvider1.SetHelpKeyword(ViewList, "Welcome")

            '  Set help to display Objectinfowindow topic.
            HelpProvider1.SetHelpNavigator(ClickedObject, HelpNavigator.KeywordIndex)
            HelpProvider1.SetHelpKeyword(ClickedObject, "Objectinfowindow")

            '  Set help to display Communication Channels topic.
            HelpProvider1.SetHelpNavigator(Communications.ComTabs, HelpNavigator.KeywordIndex)
            HelpProvider1.SetHelpKeyword(Communications.ComTabs, "Communication Channels")
        Catch ex As Exception

        End Try

    End Sub




    Private Sub RouteListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RouteListToolStripMenuItem.Click
        Try
            RouteForm.Show()
            ' The form is shown first and then loaded with the current route table, so each click
            ' shows fresh route data.
            RouteForm.LoadView(dtRouteData)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ExternalMap_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExternalMap.Click
        Try
            ' The external map object is created once and kept, but InitializeMap runs on every
            ' click before the object list is sent to it.
            If MapPointMapApp Is Nothing Then
                MapPointMapApp = New ExternalMapPoint2010
            End If
            MapPointMapApp.InitializeMap()

            PutObjectListonMAP()
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    Private Sub MapListCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapListCombo.SelectedIndexChanged
        Try
            ' The combo index counts from 0 and map numbers from 1, so the first entry selects map
            ' 1; with nothing selected, -1 becomes map 0.
            Dim MapNumber As Integer = MapListCombo.SelectedIndex + 1
            ChangeMap(MapNumber)
            ' Any update still running for the old map is cancelled before a new asynchronous
            ' update is started for the chosen one.
            Map1.CancelUpdate()
            Map1.UpdateAsync()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub DBAdminToolMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DBAdminTool.Click
        Try
            DBAdminForm.Show()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub JumpToList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpToList.Click
        ' The jump list is rebuilt on every click, so it reflects the current data.
        BuildJumpToList(JumpToList)
    End Sub

End Class
