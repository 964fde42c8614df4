' Shows the tracked-object table in a grid and lets the user display or hide objects on the map,
' centre the map on one, or open its details. Load binds the grid to Bindingsource2, attaches a
' three-item context menu and then sizes, renames and hides columns. Mouse-down records the
' clicked row in RowClickedOn, which the context menu's Center item later reads. Display changes
' write the grid cell, call MapRoutines.RepositionObject with the row's ID and set UpdateMap.
' Option Compare Text makes string comparisons case-insensitive, which the menu's Select Case
' relies on.
Option Compare Text

Imports System
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.DataTableExtensions
Imports GpsToolsNET

Public Class ObjectListForm
    Private ContextMenuStrip1 As ContextMenuStrip
    ''' <summary>
    ''' Row index from the last CellMouseDown of any mouse button; -1 until a row is clicked or
    ''' after a header click.
    ''' </summary>
    Private RowClickedOn As Integer = -1

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Dispatches context menu clicks by item text. Every failure is swallowed, so a bad row or
    ''' missing column silently does nothing.
    ''' </summary>
    Private Sub ContextMenuHandler3(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        Dim dr As DataRow = Nothing
        Try
            ' Option Compare Text makes this match the grid named DataGridView; ToUpperInvariant
            ' is not what makes it match.
            If Not ContextMenuStrip1.SourceControl.Name.ToUpperInvariant = "DATAGRIDVIEW" Then Exit Sub
            ' The text is upper-cased but the cases are mixed-case. They still match only because
            ' Option Compare Text compares case-insensitively, e.g. "DISPLAY" = "Display".
            Select Case e.ClickedItem.Text.ToString.ToUpper
                Case "Display"
                    ' Only Admin or EditObjects users may show or hide; the double-click toggle
                    ' also admits EditBasic users.
                    If Configuration.TheCurrentProgramUser.Admin Or _
                        Configuration.TheCurrentProgramUser.EditObjects Then
                        For Each r As DataGridViewRow In DataGridView.SelectedRows
                            ' Each row has its own Try, so one failing row does not stop the
                            ' remaining selected rows.
                            Try
                                r.Cells("Displayed").Value = True
                                ' "ÏD" is the grid column renamed in SetGridColumns; looking up
                                ' "ID" here would fail after that rename.
                                Dim id As Integer = r.Cells(DataGridView.Columns("ÏD").Index).Value
                                Call MapRoutines.RepositionObject(id)
                                UpdateMap = True
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                Case "Hide"
                    If Configuration.TheCurrentProgramUser.Admin Or _
                        Configuration.TheCurrentProgramUser.EditObjects Then
                        For Each r As DataGridViewRow In DataGridView.SelectedRows
                            Try
                                r.Cells("Displayed").Value = False
                                Dim id As Integer = r.Cells(DataGridView.Columns("ÏD").Index).Value
                                Call MapRoutines.RepositionObject(id)
                                UpdateMap = True
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                Case "Center"
                    ' Acts on the last row clicked, not the selection. If RowClickedOn is -1,
                    ' Rows(-1) throws and the outer Catch ends the handler. DataBoundItem("ID")
                    ' reads the bound record's field, not the renamed grid column.
                    Dim objectidToShow As Integer = DataGridView.Rows(RowClickedOn).DataBoundItem("ID")
                    ' FindDtObjectByID fills dr with the matching data row when it returns True.
                    If FindDtObjectByID(objectidToShow, dr) Then
                        Try
                            Dim LatLonToGoto As New Position
                            LatLonToGoto.Latitude = dr.Item("Latitude")
                            LatLonToGoto.Longitude = dr.Item("Longitude")
                            ' Clears what is currently shown before the map is recentred on the
                            ' object's latitude and longitude.
                            Call ClearShowing()
                            Call CenterMapOnPosition(LatLonToGoto)
                        Catch ex As Exception
                        End Try
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ObjectListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The menu is built in code and attached to the grid, so right-clicks on the grid
            ' raise ItemClicked into ContextMenuHandler3.
            Me.ContextMenuStrip1 = New ContextMenuStrip()
            AddHandler Me.ContextMenuStrip1.ItemClicked, AddressOf ContextMenuHandler3
            Me.DataGridView.ContextMenuStrip = Me.ContextMenuStrip1
            Me.ContextMenuStrip1.Items.Add("Display")
            Me.ContextMenuStrip1.Items.Add("Hide")
            Me.ContextMenuStrip1.Items.Add("Center")

            ' Bound before SetGridColumns so that the columns it refers to by name already exist.
            Me.DataGridView.DataSource = Bindingsource2  'tracked object table
            Me.DataGridView.AllowUserToDeleteRows = False
            Me.DataGridView.AllowUserToOrderColumns = True
            Me.DataGridView.AllowUserToOrderColumns = True
            Me.DataGridView.AllowUserToResizeColumns = True
            Me.DataGridView.AllowUserToResizeRows = True
            Me.DataGridView.RowHeadersVisible = False
            Me.DataGridView.AllowDrop = False
            ' Cells cannot be typed into; values change only through code, such as the
            ' double-click toggle.
            Me.DataGridView.EditMode = DataGridViewEditMode.EditProgrammatically
            Call SetGridColumns()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Everything sits in one Try, so the first missing column name throws and skips every later
    ''' width and visibility setting.
    ''' </summary>
    Private Sub SetGridColumns()
        Try
            Me.DataGridView.Columns("ID").Width = 50
            ' The ID width is set before the rename because the name "ID" stops resolving
            ' afterwards. Other handlers look this column up as "ÏD".
            Me.DataGridView.Columns("ID").Name = "ÏD"
            Me.DataGridView.Columns("SatPrecision").Width = 50
            Me.DataGridView.Columns("Status").Width = 50
            Me.DataGridView.Columns("Alerts").Width = 50
            Me.DataGridView.Columns("Speed").Width = 50
            Me.DataGridView.Columns("Altitude").Width = 50
            Me.DataGridView.Columns("Direction").Width = 50
            Me.DataGridView.Columns("Displayed").Width = 40
            Me.DataGridView.Columns("Enabled").Width = 40
            Me.DataGridView.Columns("Logged").Width = 40
            Me.DataGridView.Columns("Tracked").Width = 40
            Me.DataGridView.Columns("Rotate").Width = 40
            Me.DataGridView.Columns("Sattelites").Width = 40
            Me.DataGridView.Columns("IconName").Width = 80
            Me.DataGridView.Columns("Voltage").Width = 50
            Me.DataGridView.Columns("Temperature").Width = 50
            Me.DataGridView.Columns("Inputs").Width = 40
            Me.DataGridView.Columns("RSSI").Width = 50
            Me.DataGridView.Columns("ClosestPOIname").Width = 90
            Me.DataGridView.Columns("ClosestPOIdistance").Width = 90
            Me.DataGridView.Columns("UTCtime").Width = 90

            ' IconName is given a width above but is hidden here, so that width only matters if it
            ' is made visible again.
            Me.DataGridView.Columns("IconName").Visible = False
            Me.DataGridView.Columns("Outputs").Visible = False
            Me.DataGridView.Columns("MDT").Visible = False
            Me.DataGridView.Columns("PortNum").Visible = False
            Me.DataGridView.Columns("TrackColor").Visible = False
            Me.DataGridView.Columns("LastModifyTime").Visible = False
            Me.DataGridView.Columns("DistanceMoved").Visible = False
            Me.DataGridView.Columns("BitsUsed").Visible = False
            Me.DataGridView.Columns("UTCdate").Visible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel2.Paint
    End Sub

    Private Sub SplitContainer1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.Resize
        Try
            ' Keeps the form at least 250 pixels tall.
            If Me.Height < 250 Then Me.Height = 250
            ' Leaves the second panel a fixed 60 pixels whatever the container height. For
            ' example, a 400-pixel container puts the splitter at 340.
            SplitContainer1.SplitterDistance = SplitContainer1.Height - 60
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView.CellContentClick

    End Sub

    ''' <summary>
    ''' Double-clicking a Displayed cell flips its value and repositions that object on the map.
    ''' Clicks in any other column do nothing.
    ''' </summary>
    Private Sub DataGridView_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView.CellContentDoubleClick
        Try
            Dim RowNum As Integer = e.RowIndex
            Dim ColumnNumber As Integer = e.ColumnIndex
            ' Header clicks give RowIndex -1, which passes this test. The Rows(-1) access below
            ' then throws into the Catch.
            If RowNum < DataGridView.Rows.Count Then
                If Configuration.TheCurrentProgramUser.Admin Or _
                    Configuration.TheCurrentProgramUser.EditObjects Or _
                    Configuration.TheCurrentProgramUser.EditBasic Then
                    If ColumnNumber < DataGridView.Columns.Count Then
                        ' Tests DataPropertyName rather than the column name, so it matches the
                        ' bound field whatever the column is called.
                        If DataGridView.Columns(ColumnNumber).DataPropertyName = "Displayed" Then
                            Me.DataGridView.Rows(RowNum).Cells(ColumnNumber).Value = Not (Me.DataGridView.Rows(RowNum).Cells(ColumnNumber).Value)
                            Dim columnIDX As Integer = DataGridView.Columns("ÏD").Index
                            Dim id As Integer = DataGridView.Rows(RowNum).Cells(columnIDX).Value
                            Call MapRoutines.RepositionObject(id)
                            UpdateMap = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolTip1_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup
    End Sub

    ''' <summary>
    ''' Records the clicked row for the Center menu item. A left click shows the object's details,
    ''' or its alert info when Shift is held.
    ''' </summary>
    Private Sub DataGridView_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView.CellMouseDown
        Dim KeysDown As Long = Control.ModifierKeys
        Dim dr As DataRow = Nothing
        Try
            Dim ColumnClickedOn As Short = e.ColumnIndex
            ' This local Short shadows the field, so the field is set explicitly on the next line
            ' with Me.
            Dim RowClickedOn As Short = e.RowIndex
            Me.RowClickedOn = e.RowIndex
            If RowClickedOn >= 0 Then
                Try
                    Select Case e.Button
                        Case MouseButtons.Left
                            Dim id As Long = DataGridView.Rows(RowClickedOn).DataBoundItem("ID")
                            ' Exact equality, so Shift combined with Ctrl or Alt falls through to
                            ' the normal details path.
                            If KeysDown = Keys.Shift Then
                                If FindDtObjectByID(id, dr) Then
                                    Call ShowAlertInfo(dr)
                                End If
                            Else
                                If FindDtObjectByID(id, dr) Then
                                    frmMain.ShowObjInfo_dr(dr)
                                End If
                                ' Leaves only the clicked row selected, which Display and Hide
                                ' then act on.
                                DataGridView.ClearSelection()
                                DataGridView.Rows(RowClickedOn).Selected = True
                            End If
                    End Select
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        dr = Nothing
    End Sub

    ''' <summary>
    ''' Left empty; the grid's menu comes from the ContextMenuStrip assigned in ObjectListForm_Load.
    ''' </summary>
    Private Sub DataGridView_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles DataGridView.RowContextMenuStripNeeded
    End Sub
End Class
