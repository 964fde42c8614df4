' Edits map routes. A grid is bound, through a filterable BindingSource, to the shared route-point
' table, and a picker is filled from the route list table. For the picked route the user can
' change its color, line width, icon and visibility. Each change is written to the route's list
' row, copied to every matching point row by UpdateRouteInfo, and then the route is redrawn.
' LoadView must run first, because it creates the binding that the picker's handler filters.
' Option Compare Text makes the string = tests here, such as column names, case-insensitive.
Option Compare Text

Public Class RouteForm
    ''' <summary>
    ''' Created in LoadView. ListOfRoutes_SelectedIndexChanged sets its Filter, so that handler must
    ''' not run before LoadView has assigned it.
    ''' </summary>
    Dim RouteBinding As BindingSource
    ''' <summary>
    ''' True while the form itself sets RouteDisplayedCheck, so that its CheckedChanged handler does
    ''' not copy the value back into every grid row.
    ''' </summary>
    Dim UpdatingForm As Boolean = False

    ''' <summary>
    ''' Rebinds the grid to dtRouteData and rebuilds the route picker. It then sizes and locks the
    ''' generated columns and fills the icon list from the map library.
    ''' </summary>
    Public Sub LoadView(ByRef dtMyDataTab As DataTable)

        Dim lrColumn As New DataGridViewColumn

        Try
            DataGridView.Rows.Clear()
            DataGridView.Columns.Clear()
            RouteBinding = New BindingSource
            RouteBinding.DataSource = dtRouteData
            RouteBinding.Filter = ""
            DataGridView.DataSource = RouteBinding
            ' Must follow the binding. MakeRouteCombo selects index 0, which fires the picker
            ' handler, and that handler clears RouteBinding.Filter.
            MakeRouteCombo()
        Catch ex As Exception
        End Try
        Try
            ' These settings share one Try, so the first column name that is not found skips every
            ' setting after it. Where a column is set twice, the later value is the one kept.
            DataGridView.Columns("Displayed").Width = 200
            DataGridView.Columns("Description").Width = 200
            DataGridView.Columns("Color").Width = 100
            DataGridView.Columns("Latitude").Width = 100
            DataGridView.Columns("Longitude").Width = 100
            DataGridView.Columns("Shape").Width = 200
            DataGridView.Columns("LineWidth").Width = 50
            DataGridView.Columns("Icon").Width = 100
            DataGridView.Columns("NodeName").Width = 100
            DataGridView.Columns("NodeID").Width = 50
            DataGridView.Columns("Displayed").Width = 50
            DataGridView.Columns("TableIndex").Visible = False
            ' Only admin users may edit position, width, icon and node columns. Shape is read-only
            ' for everyone.
            DataGridView.Columns("Latitude").ReadOnly = Not TheCurrentProgramUser.Admin
            DataGridView.Columns("Longitude").ReadOnly = Not TheCurrentProgramUser.Admin
            DataGridView.Columns("LineWidth").ReadOnly = Not TheCurrentProgramUser.Admin
            DataGridView.Columns("Icon").ReadOnly = Not TheCurrentProgramUser.Admin
            DataGridView.Columns("LineWidth").ReadOnly = Not TheCurrentProgramUser.Admin
            DataGridView.Columns("NodeName").ReadOnly = Not TheCurrentProgramUser.Admin
            DataGridView.Columns("Shape").ReadOnly = True
        Catch ex As Exception
        End Try


        Dim MyMapLib As GpsViewNET.MapLib = frmMain.Map1.MapLib
        Dim xx As GpsViewNET.Point
        Dim MyIcon As GpsViewNET.IconData

        'load up the icon drop down.
        IconDropDown.Items.Clear()
        ' The map library's icon index starts at 1 and runs up to IconDataCount.
        For i As Integer = 1 To MyMapLib.IconDataCount
            MyIcon = MyMapLib.GetIconDataByIndex(i)
            IconDropDown.Items.Add(MyIcon.Name)
            xx = MyIcon.Size
        Next
        ' After sorting, index 0 is the alphabetically first icon name. Selecting it fires
        ' IconDropDown_SelectedIndexChanged, which changes nothing unless the picked route name is
        ' found in dtRouteList.
        IconDropDown.Sorted = True
        IconDropDown.SelectedIndex = 0
        DeleteButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Puts "ALL" at index 0, then each route name from dtRouteList. Deleted rows are skipped
    ''' because reading their fields throws. Selecting index 0 resets the form to the all-routes
    ''' view.
    ''' </summary>
    Private Sub MakeRouteCombo()
        ListOfRoutes.Items.Clear()
        ListOfRoutes.Items.Add("ALL")
        For Each Row As DataRow In dtRouteList.Rows
            If Row.RowState <> DataRowState.Deleted Then
                ListOfRoutes.Items.Add(Row.Item("RouteName"))
            End If
        Next

        Try
            ListOfRoutes.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub


    Private Sub DataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView.CellContentClick

    End Sub

    Private Sub DataGridView_CellErrorTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellErrorTextNeededEventArgs) Handles DataGridView.CellErrorTextNeeded

    End Sub

    ''' <summary>
    ''' A change to a Displayed cell redraws every route. RowIndex &gt;= 0 leaves out header cells.
    ''' </summary>
    Private Sub DataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView.CellValueChanged

        Dim column As String = DataGridView.Columns(e.ColumnIndex).Name

        Try
            Dim row As Integer = e.RowIndex
            If column = "Displayed" And row >= 0 Then
                Dim Visible As Boolean = DataGridView.Rows(row).Cells(e.ColumnIndex).Value
                ReDrawTheRoutes()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RouteForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' The table is saved after the form is closed, and focus then goes back to the main form.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Close()
        SaveRouteTable()
        frmMain.Focus()
    End Sub

    Private Sub ListOfRoutes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListOfRoutes.SelectedIndexChanged
        'this sub sets up this form depending on what option the user picks from the list of recors to
        ' change the information displayed at the bottom of the screen....

        If ListOfRoutes.SelectedIndex < 0 Then
            ' If the picker is empty, an "All" entry is added so that index 0 exists and the form
            ' can show every row.
            If ListOfRoutes.Items.Count = 0 Then
                ListOfRoutes.Items.Add("All")
            End If
            ListOfRoutes.SelectedIndex = 0
        End If

        ' Index 0 is the ALL entry. It shows every row and disables the per-route controls, since
        ' no single list row exists to edit.
        If ListOfRoutes.SelectedIndex = 0 Then
            DeleteButton.Enabled = False
            RouteBinding.Filter = ""
            RouteDisplayedCheck.Enabled = False
            RouteColorButton.Enabled = False
            Label2.Enabled = False
            LineWidthUD.Enabled = False
            Label3.Enabled = False
            IconDropDown.Enabled = False
            MenuStrip1.Visible = False
        Else
            Dim TheCurrentRouteName As String = ListOfRoutes.SelectedItem.ToString
            ' Rows.Find looks up dtRouteList by its primary key using the route name. It returns
            ' Nothing when there is no match.
            Dim dr As DataRow = dtRouteList.Rows.Find(TheCurrentRouteName)
            Dim LineColor As System.Drawing.Color

            Label2.Enabled = True
            Label3.Enabled = True
            MenuStrip1.Visible = True
            LineWidthUD.Enabled = True
            If Not dr Is Nothing Then
                Try
                    ' Color is stored as an OLE color integer. If the conversion fails, LineColor
                    ' keeps its default value and that is what the button shows.
                    LineColor = System.Drawing.ColorTranslator.FromOle(CInt(dr.Item("Color")))
                Catch ex As Exception
                End Try

                Try
                    If Not IsDBNull(dr.Item("LineWidth")) Then
                        ' Setting Value fires LineWidthUD_ValueChanged, which writes the width
                        ' back and redraws. A stored value outside the control's range throws, and
                        ' the width falls back to Minimum + 1 (for example 1 when Minimum is 0).
                        LineWidthUD.Value = dr.Item("LineWidth")
                    Else
                        LineWidthUD.Value = LineWidthUD.Minimum + 1
                    End If
                Catch ex As Exception
                    LineWidthUD.Value = LineWidthUD.Minimum + 1
                End Try
            End If

            DeleteButton.Enabled = True

            RouteColorButton.Enabled = True
            ' Single quotes are doubled so the filter expression stays valid. For example, the
            ' route O'Hare becomes RouteName = 'O''Hare'.
            RouteBinding.Filter = "RouteName = '" & ListOfRoutes.SelectedItem.ToString.Replace("'", "''") & "'"

            RouteDisplayedCheck.Enabled = True

            RouteColorButton.BackColor = LineColor
            CDialogColor.Color = LineColor
            ' select the proper icon name
            IconDropDown.Enabled = True
            Try
                ' FindString does a prefix match and returns -1 when nothing matches, which clears
                ' the selection. If dr is Nothing, reading its Icon throws and is ignored.
                IconDropDown.SelectedIndex = IconDropDown.FindString(dr.Item("Icon"))
            Catch ex As Exception

            End Try
        End If

        Try
            If DataGridView.Rows.Count > 0 Then
                ' The first visible row's Displayed value stands for the whole route. The flag
                ' stops the checkbox handler from writing it back to every row, but that handler
                ' still draws or erases the route.
                UpdatingForm = True
                RouteDisplayedCheck.Checked = DataGridView.Rows(0).Cells("Displayed").Value
                UpdatingForm = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click

        ' The Delete button is enabled only when a real route is picked, so SelectedItem is a
        ' route name here.
        DeleteARoute(ListOfRoutes.SelectedItem.ToString)
        SaveRouteTable()
    End Sub

    Public Sub DeleteARoute(ByVal RouteName As String)
        ' The map shapes are found through the route's list row, so they go before it.
        EraseARoute(RouteName)
        Try
            ' Select() returns an array snapshot, so deleting rows does not change the collection
            ' being looped over.
            For Each r As DataRow In dtRouteData.Select()
                Try
                    If r.RowState <> DataRowState.Deleted Then
                        ' Rows with a null Description are kept. The name match ignores case
                        ' through ToUpperInvariant.
                        If Not IsDBNull(r("Description")) Then
                            If r("RouteName").ToString.ToUpperInvariant = RouteName.ToUpperInvariant Then
                                r.Delete()
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

        Try


            ' Applies the same rules to the route list table: skip deleted rows, skip rows with a
            ' null Description, and match the name without regard to case.
            For Each r As DataRow In dtRouteList.Rows
                If r.RowState <> DataRowState.Deleted Then
                    If Not IsDBNull(r("Description")) Then
                        If r("RouteName").ToString.ToUpperInvariant = RouteName.ToUpperInvariant Then
                            r.Delete()
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

        ' Rebuilding the picker moves the selection back to ALL.
        MakeRouteCombo()
    End Sub

    Private Sub DataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView.DataError

        Dim z As String = "Invalid Input. "
        ' The Option Compare Text setting makes these name tests case-insensitive. Only position
        ' columns get the extra format hint.
        If DataGridView.Columns(e.ColumnIndex).Name = "Latitude" Or DataGridView.Columns(e.ColumnIndex).Name = "Longitude" Then
            z += "Position must be in decimal degrees, the dd.dddddd format."
        End If

        MsgBox(z)
        ' Cancels the grid's default handling of the error once the message has been shown.
        e.Cancel = True
    End Sub

    Private Sub DataGridView_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView.UserDeletedRow
        MakeRouteCombo()
    End Sub


    Private Sub RouteDisplayedCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RouteDisplayedCheck.CheckedChanged
        ' Works only when a real route is picked. Each Displayed cell write fires
        ' CellValueChanged, which redraws all routes. The writes reach only the rows the current
        ' filter shows.
        If ListOfRoutes.SelectedIndex > 0 Then
            Dim TheRoute As String = ListOfRoutes.SelectedItem.ToString
            If Not UpdatingForm Then
                For Each row As System.Windows.Forms.DataGridViewRow In DataGridView.Rows
                    Try
                        row.Cells("Displayed").Value = RouteDisplayedCheck.Checked
                    Catch ex As Exception

                    End Try
                Next
            End If

            If RouteDisplayedCheck.Checked Then
                DrawARoute(TheRoute)
            Else
                EraseARoute(TheRoute)
            End If

        End If
        UpdateMap = True

    End Sub


    ''' <summary>
    ''' The dialog result is not checked. On cancel, CDialogColor.Color keeps the route's color that
    ''' was set on selection, so the route is redrawn unchanged.
    ''' </summary>
    Private Sub RouteColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RouteColorButton.Click
        CDialogColor.ShowDialog()
        RouteColorButton.BackColor = CDialogColor.Color

        Dim TheRoute As String = ListOfRoutes.SelectedItem.ToString
        Dim dr As DataRow = dtRouteList.Rows.Find(TheRoute)
        If Not dr Is Nothing Then
            Try
                ' Stored as an OLE integer, the same form that FromOle reads back in the picker
                ' handler.
                dr.Item("Color") = System.Drawing.ColorTranslator.ToOle(CDialogColor.Color)
                UpdateRouteInfo(dr)
                DrawARoute(TheRoute)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies color, width and icon from a route list row to every non-deleted point row of the
    ''' same route, matching names without regard to case.
    ''' </summary>
    Public Sub UpdateRouteInfo(ByRef dr As DataRow)
        For Each r As DataRow In dtRouteData.Rows
            If r.RowState <> DataRowState.Deleted Then
                If r("RouteName").ToString.ToUpperInvariant = dr("RouteName").ToString.ToUpperInvariant Then
                    r("Color") = dr("Color")
                    r("LineWidth") = dr("LineWidth")
                    r("Icon") = dr("Icon")
                End If
            End If
        Next
    End Sub


    Private Sub LineWidthUD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineWidthUD.ValueChanged
        If ListOfRoutes.Items.Count > 0 Then
            Dim TheRoute As String = ListOfRoutes.SelectedItem.ToString
            ' When ALL is picked, Find usually returns Nothing, so changing the width then only
            ' moves the control.
            Dim dr As DataRow = dtRouteList.Rows.Find(TheRoute)
            If Not dr Is Nothing Then
                Try

                    dr.Item("LineWidth") = LineWidthUD.Value
                    UpdateRouteInfo(dr)
                    DrawARoute(TheRoute)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub IconDropDown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconDropDown.SelectedIndexChanged
        If ListOfRoutes.Items.Count > 0 Then
            Dim TheRoute As String = ListOfRoutes.SelectedItem.ToString
            Dim dr As DataRow = dtRouteList.Rows.Find(TheRoute)
            If Not dr Is Nothing Then
                Try
                    ' Stores the icon by its display name. The picker handler later finds it again
                    ' with FindString.
                    dr.Item("Icon") = IconDropDown.SelectedItem.ToString
                    UpdateRouteInfo(dr)
                    DrawARoute(TheRoute)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub ExportToGPXFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToGPXFileToolStripMenuItem.Click
        Dim lsFileName As String = ""
        CD2Save.Title = "Enter the .GPX file to save to."
        CD2Save.Filter = "Garmin GPX file(*.gpx)|*.gpx"
        CD2Save.AddExtension = True
        ' Here we set the path and filename
        Dim TempDir As String
        ' A directory path that ends in a backslash is used as it is. Otherwise the data subfolder
        ' is appended, for example App\data\.
        If Strings.Right(My.Application.Info.DirectoryPath, 1) = "\" Then
            TempDir = My.Application.Info.DirectoryPath
        Else
            TempDir = My.Application.Info.DirectoryPath & "\" & "data\"
        End If
        CD2Save.InitialDirectory = TempDir
        ' Cancelling the dialog leaves without exporting.
        If CD2Save.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            If CD2Save.FileName.Length > 0 Then lsFileName = CD2Save.FileName
            ' Exports whichever picker entry is selected, including the ALL entry.
            WriteGPXroute(CStr(ListOfRoutes.SelectedItem), lsFileName)
        Catch ex As Exception
            MsgBox("Export failed: " & ex.Message)

        End Try
    End Sub

End Class
