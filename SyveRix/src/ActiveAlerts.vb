' Shows the alert records in a grid, lets the user filter them by rule, act on a row from a
' right-click menu, acknowledge alerts and delete rows, and styles each row by its alert state.
' Loading binds the grid through Bindingsource7 to the "AlertingObjects" table, orders and labels
' its columns, and drops alerts whose rule no longer exists. Each activation rebuilds the rule
' filter list and a fresh context menu. The right-click path writes the clicked row index into
' AlertRowClicked before the menu handler reads it. Option Compare Text makes every string
' comparison here case-insensitive, which the menu's Select Case and the rule-name matching depend
' on.
Option Compare Text
Imports System.ComponentModel
Imports GpsToolsNET

Public Class ActiveAlerts
    ''' <summary>
    ''' Index of the row last right-clicked, written by the menu-building handler and read by the
    ''' menu handler; a header click sets it to -1, which the handler rejects.
    ''' </summary>
    Dim AlertRowClicked As Integer = 0
    ''' <summary>
    ''' Grid index of the added icon column, so cell formatting can spot it by number without a name
    ''' lookup on every cell.
    ''' </summary>
    Dim AlertGraphicCol As Integer = 0
    Private Sub ActiveAlerts_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Runs on every activation, so the filter list is rebuilt from scratch each time to catch
        ' rules added since the last one.
        AlertFiler.Items.Clear()

        AlertFiler.Items.Add("Show all")
        ' The filter is cleared before the loop so the grid holds every alert and each rule name
        ' gets an entry, not just those of the current filter.
        Bindingsource7.Filter = ""

        For Each row As DataGridViewRow In AlertViewer.Rows
            ' FindStringExact ignores case, so names differing only in case share one entry; a
            ' result below zero means the name is not yet listed.
            Dim t As Integer = AlertFiler.FindStringExact(row.Cells("RuleName").Value)
            If t < 0 Then AlertFiler.Items.Add(row.Cells("RuleName").Value)
        Next
        ' Index 0 is "Show all", and choosing it raises SelectedIndexChanged, which keeps the
        ' filter empty.
        AlertFiler.SelectedIndex = 0
        Try

            ' The old menu is disposed before a new one is made, so repeated activations do not
            ' pile up menus or handlers.
            If ContextMenuStrip2 IsNot Nothing Then ContextMenuStrip2.Dispose()
            ContextMenuStrip2 = New ContextMenuStrip
            AddHandler ContextMenuStrip2.ItemClicked, AddressOf AlertContextMenuHandler
            Me.AlertViewer.ContextMenuStrip = ContextMenuStrip2
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles a click on the row menu: Center, Locate and Info act on the right-clicked row's
    ''' object, while Acknowledge acts on every selected row; any failure is swallowed.
    ''' </summary>
    Public Sub AlertContextMenuHandler(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        Dim dr As DataRow = Nothing
        Dim drObj As DataRow = Nothing
        Dim id As Integer
        Dim pos As Position
        Dim strSender As String = Me.ContextMenuStrip2.SourceControl.Name.ToUpper

        Try
            ' A header right-click leaves -1 here, and then no item does anything.
            If AlertRowClicked >= 0 Then
                Dim row As DataGridViewRow = Me.AlertViewer.Rows(AlertRowClicked)

                Dim rows As DataGridViewSelectedRowCollection = Me.AlertViewer.SelectedRows
                ' The text is upper-cased, yet "Acknowledge Alert" still matches because Option
                ' Compare Text makes Select Case ignore case.
                Select Case e.ClickedItem.Text.ToString.ToUpper
                    Case "CENTER"
                        ' The row's bound "ID" identifies the object whose stored position drives
                        ' the map.
                        id = AlertViewer.Rows(AlertRowClicked).DataBoundItem("ID")
                        If FindDtObjectByID(id, dr) Then
                            Try
                                pos = New Position
                                pos.Latitude = dr("Latitude")
                                pos.Longitude = dr("Longitude")

                                ClearShowing()
                                CenterMapOnPosition(pos)
                            Catch ex As Exception

                            End Try
                        End If
                    Case "INFO"
                        id = AlertViewer.Rows(AlertRowClicked).DataBoundItem("ID")
                        If FindDtObjectByID(id, dr) Then
                            Try

                                If FindDtObjectByID(id, drObj) Then
                                    frmMain.SelectObjectByID(id)
                                    frmMain.ShowObjInfo_dr(drObj)
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Case "LOCATE"
                        ' Locating is skipped while the locate layer is already visible.
                        If Not Layer_Locate_visible Then
                            id = AlertViewer.Rows(AlertRowClicked).DataBoundItem("ID")
                            If FindDtObjectByID(id, dr) Then
                                Try
                                    ' Both coordinates must be non-empty; an empty value would
                                    ' make the assignment below throw and the catch would hide the
                                    ' click.
                                    If Len(dr("Latitude").ToString) > 0 And Len(dr("Longitude").ToString) > 0 Then
                                        pos = New Position
                                        pos.Latitude = dr("Latitude")
                                        pos.Longitude = dr("Longitude")

                                        ClearShowing()
                                        ShowLocation(pos)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Case "Acknowledge Alert"

                        Try
                            ' Only rows not yet acknowledged get a time and user, so earlier
                            ' acknowledgements keep their stamp.
                            For Each alertRow As DataGridViewRow In rows
                                If alertRow.Cells("Acknowledged").Value = False Then
                                    alertRow.Cells("Acknowledged").Value = True
                                    alertRow.Cells("AckTime").Value = Now()
                                    alertRow.Cells("AckBy").Value = TheCurrentProgramUser.UserName
                                End If
                            Next
                        Catch ex As Exception

                        End Try

                End Select

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ActiveAlerts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MakeAlertTable()
    End Sub

    ''' <summary>
    ''' Binds and lays out the grid and returns True when the database reports a connection;
    ''' otherwise nothing is bound and the function returns its default, False.
    ''' </summary>
    Function MakeAlertTable(Optional ByVal Filter As String = "") As Boolean
        Dim i As Integer = 0
        If SQLdatabase.ConnectedOK Then
            Try
                With Me.AlertViewer
                    .DataSource = Bindingsource7
                    ' The filter is set before the data source, so the first rows shown are
                    ' already filtered; the empty default shows all alerts.
                    Bindingsource7.Filter = Filter
                    Bindingsource7.DataSource = DataSet7
                    Bindingsource7.DataMember = "AlertingObjects"
                    .RowTemplate.Height = 18
                    .ColumnHeadersHeight = 22
                    .RowTemplate.Resizable = DataGridViewTriState.False
                    Dim col1 As DataGridViewColumn = .Columns("ClearedTime")
                    Dim col2 As DataGridViewColumn = .Columns("InitialTime")

                    ' The icon column is unbound; its picture is supplied per cell by
                    ' AlertViewer_CellFormatting, and the fixed image here only applies when that
                    ' supplies none.
                    Dim oDataGridViewImageColumn As New DataGridViewImageColumn()
                    oDataGridViewImageColumn.Name = "AlertGraphic"
                    oDataGridViewImageColumn.Width = 25
                    oDataGridViewImageColumn.Resizable = DataGridViewTriState.False
                    oDataGridViewImageColumn.HeaderText = ""
                    oDataGridViewImageColumn.ImageLayout = DataGridViewImageCellLayout.Stretch
                    oDataGridViewImageColumn.Image = My.Resources.openfile
                    .Columns.Add(oDataGridViewImageColumn)
                    AlertGraphicCol = .Columns("AlertGraphic").Index
                    ' The display positions are handed out one by one from the counter, so the
                    ' icon column comes first and Spare1 last at position 14.
                    .Columns("AlertGraphic").DisplayIndex = i
                    i = i + 1

                    .Columns("EventIndex").DisplayIndex = i
                    i = i + 1

                    .Columns("InitialTime").DisplayIndex = i
                    i = i + 1

                    .Columns("ObjectName").DisplayIndex = i
                    i = i + 1

                    .Columns("ID").DisplayIndex = i
                    i = i + 1

                    .Columns("RuleName").DisplayIndex = i
                    i = i + 1

                    .Columns("ClearedTime").DisplayIndex = i
                    i = i + 1

                    .Columns("ActiveAlert").DisplayIndex = i
                    i = i + 1

                    .Columns("Acknowledged").DisplayIndex = i
                    i = i + 1

                    .Columns("AckBy").DisplayIndex = i
                    i = i + 1

                    .Columns("AckTime").DisplayIndex = i
                    i = i + 1

                    .Columns("AlertType").DisplayIndex = i
                    i = i + 1

                    .Columns("ShapeName").DisplayIndex = i
                    i = i + 1

                    .Columns("AlertText").DisplayIndex = i
                    i = i + 1

                    .Columns("Spare1").DisplayIndex = i

                    SetColumn(AlertViewer, "EventIndex", 20, True, "Event #")
                    SetColumn(AlertViewer, "ID", 40, True, "ID")
                    .Columns("ID").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    SetColumn(AlertViewer, "RuleName", 140, True, "Rule Name")


                    SetColumn(AlertViewer, "ObjectName", 100, True, ObjectTypeText)
                    .Columns("ObjectName").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                    SetColumn(AlertViewer, "AlertType", 100, True, "Type of Alert")
                    SetColumn(AlertViewer, "InitialTime", 120, True, "Time of Alert")
                    SetColumn(AlertViewer, "ClearedTime", 120, True, "Cleared At")
                    SetColumn(AlertViewer, "ShapeName", 100, True, "Geo Fence Name")
                    SetColumn(AlertViewer, "ActiveAlert", 40, True, "Active")
                    SetColumn(AlertViewer, "Acknowledged", 30, False, "Ack")
                    SetColumn(AlertViewer, "AckBy", 70, False, "Acked By")
                    SetColumn(AlertViewer, "AckTime", 120, False, "Acknowledged At")
                    SetColumn(AlertViewer, "AlertText", 200, False, "Alert Text")
                    ' Each Sort call reorders the whole grid by one column, so the rows end up in
                    ' ascending InitialTime order.
                    .Sort(col1, System.ComponentModel.ListSortDirection.Ascending)
                    .Sort(col2, System.ComponentModel.ListSortDirection.Ascending)

                    .Refresh()
                End With
            Catch ex As Exception

            End Try
            ' The grid is enabled only for admins or users who may acknowledge, so other users can
            ' view but not interact.
            Me.AlertViewer.Enabled = (TheCurrentProgramUser.Admin Or TheCurrentProgramUser.AckAlerts)
            Me.DelRowButton.Enabled = (TheCurrentProgramUser.Admin)
            ' Runs even if the layout above failed, since that failure is caught and ignored.
            RemoveInvalidAlerts()
            Return True
        Else
        End If

    End Function

    ''' <summary>
    ''' Removes alerts whose rule name is absent from dtRules and returns the distinct rule names
    ''' found, not just the removed ones. Example: alerts for rules A, B and A with only A in
    ''' dtRules give a returned list of A and B, and the B row is removed.
    ''' </summary>
    Private Function RemoveInvalidAlerts() As ArrayList
        Dim dr As DataRow
        Dim delList As New ArrayList

        For Each dr In dtAlerts.Rows
            ' Rows already marked deleted are skipped, since reading their fields would throw.
            If Not dr.RowState = DataRowState.Deleted Then
                Dim t As String = dr("RuleName")
                If delList.IndexOf(t) < 0 Then delList.Add(t)
            End If
        Next

        Dim delObjList As New ArrayList

        If delList.Count > 0 Then
            For Each t As String In delList
                Dim match As Boolean = False

                For Each rule As DataRow In dtRules.Rows
                    ' This comparison ignores case under Option Compare Text, so "Speed" matches
                    ' "SPEED".
                    If rule("rule_Name") = t Then
                        match = True
                        Exit For
                    End If
                Next
                If Not match And delObjList.IndexOf(t) < 0 Then
                    delObjList.Add(t)
                End If
            Next
        End If
        ' Walks backwards so RemoveAt does not shift rows that are still to be checked.
        For i2 As Integer = dtAlerts.Rows.Count - 1 To 0 Step -1
            If Not dtAlerts.Rows(i2).RowState = DataRowState.Deleted Then
                Dim t As String = GetThisString(dtAlerts.Rows(i2).Item("RuleName"))
                If delObjList.IndexOf(t) >= 0 Then
                    dtAlerts.Rows.RemoveAt(i2)
                End If
            End If
        Next

        ' Commits every pending change in dtAlerts, including deletions and edits made elsewhere,
        ' so they no longer count as pending.
        dtAlerts.AcceptChanges()
        Return delList
    End Function
    ''' <summary>
    ''' Closes the form, returns focus to the main window and flags the map for redraw.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        frmMain.Focus()
        UpdateAllLabels()
        UpdateMap = True

    End Sub


    ''' <summary>
    ''' Rebuilds the menu items for the clicked row; the grid already has ContextMenuStrip2 as its
    ''' menu, so only the items need to change.
    ''' </summary>
    Private Sub AlertViewer_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles AlertViewer.RowContextMenuStripNeeded
        Try
            AlertRowClicked = e.RowIndex

            ContextMenuStrip2.Items.Clear()
            ContextMenuStrip2.Items.Add("Center")
            ContextMenuStrip2.Items.Add("Locate")
            ContextMenuStrip2.Items.Add("Info")
            ' The acknowledge item is offered only to users allowed to acknowledge or to admins.
            If TheCurrentProgramUser.AckAlerts Or TheCurrentProgramUser.Admin Then
                ContextMenuStrip2.Items.Add("Acknowledge Alert")
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A right press builds the row's menu, as Mono's grid never asks for it (RowContextMenuStripNeeded).
    ''' </summary>
    Private Sub AlertViewer_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles AlertViewer.CellMouseDown
        ' Passing e.RowIndex lets a header press record -1, which the menu handler then ignores.
        If e.Button = MouseButtons.Right Then AlertViewer_RowContextMenuStripNeeded(sender, New DataGridViewRowContextMenuStripNeededEventArgs(e.RowIndex))
    End Sub

    ''' <summary>
    ''' Colors the object name, time and ID cells by state: gray on white text for acknowledged
    ''' active alerts, pink for unacknowledged active alerts, and gray text on white for inactive
    ''' ones.
    ''' </summary>
    Private Sub AlertViewer_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles AlertViewer.RowPrePaint
        Dim row As Integer = e.RowIndex
        ' A null ActiveAlert leaves the row's colors as they were.
        If Not IsDBNull(AlertViewer.Rows(row).Cells("ActiveAlert").Value) Then
            Try
                If AlertViewer.Rows(row).Cells("ActiveAlert").Value = True Then
                    If AlertViewer.Rows(row).Cells("Acknowledged").Value = True Then
                        AlertViewer.Rows(row).Cells("ObjectName").Style.BackColor() = Color.Gray
                        AlertViewer.Rows(row).Cells("ObjectName").Style.ForeColor = Color.White
                        AlertViewer.Rows(row).Cells("InitialTime").Style.BackColor() = Color.Gray
                        AlertViewer.Rows(row).Cells("InitialTime").Style.ForeColor = Color.White
                        AlertViewer.Rows(row).Cells("ID").Style.BackColor() = Color.Gray
                        AlertViewer.Rows(row).Cells("ID").Style.ForeColor = Color.White
                    Else
                        AlertViewer.Rows(row).Cells("ObjectName").Style.BackColor() = Color.Pink
                        AlertViewer.Rows(row).Cells("ObjectName").Style.ForeColor = Color.Black
                        AlertViewer.Rows(row).Cells("InitialTime").Style.BackColor() = Color.Pink
                        AlertViewer.Rows(row).Cells("InitialTime").Style.ForeColor = Color.Black
                        AlertViewer.Rows(row).Cells("ID").Style.BackColor() = Color.Pink
                        AlertViewer.Rows(row).Cells("ID").Style.ForeColor = Color.Black
                    End If
                Else
                    AlertViewer.Rows(row).Cells("ObjectName").Style.BackColor() = Color.White
                    AlertViewer.Rows(row).Cells("ObjectName").Style.ForeColor = Color.Gray
                    AlertViewer.Rows(row).Cells("InitialTime").Style.BackColor() = Color.White
                    AlertViewer.Rows(row).Cells("InitialTime").Style.ForeColor = Color.Gray
                    AlertViewer.Rows(row).Cells("ID").Style.BackColor() = Color.White
                    AlertViewer.Rows(row).Cells("ID").Style.ForeColor = Color.Gray
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub AlertViewer_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles AlertViewer.CellContentClick
        Try
            If e.RowIndex >= 0 Then
                ' Reacts only to clicks on the Acknowledged checkbox column.
                If AlertViewer.Rows(e.RowIndex).Cells("Acknowledged").ColumnIndex = e.ColumnIndex Then
                    ' The time and user are stamped only the first time, while AckTime is still
                    ' empty; unticking leaves them in place.
                    If IsDBNull(AlertViewer.Rows(e.RowIndex).Cells("AckTime").Value) Then
                        AlertViewer.Rows(e.RowIndex).Cells("AckTime").Value = Now()
                        AlertViewer.Rows(e.RowIndex).Cells("AckBy").Value = TheCurrentProgramUser.UserName
                    End If
                    ' Ends the edit so the checkbox change is committed to the row straight away
                    ' rather than when the cell loses focus.
                    AlertViewer.EndEdit()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Purging of cleared alerts is done by PurgeClearedAlerts.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        PurgeClearedAlerts()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The grid holds only the rows that pass the current filter, so with a rule chosen only
        ' that rule's alerts are acknowledged.
        For Each row As DataGridViewRow In AlertViewer.Rows
            If row.Cells("Acknowledged").Value = False Then
                row.Cells("Acknowledged").Value = True
                row.Cells("AckTime").Value = Now()
                row.Cells("AckBy").Value = TheCurrentProgramUser.UserName
            End If
        Next
    End Sub


    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub

    ''' <summary>
    ''' Index 0 is "Show all"; any other choice filters on the rule name.
    ''' </summary>
    Private Sub AlertFiler_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlertFiler.SelectedIndexChanged
        If AlertFiler.SelectedIndex > 0 Then
            ' Single quotes are doubled for the filter syntax, so the rule O'Neil becomes RuleName
            ' = 'O''Neil'.
            Bindingsource7.Filter = "RuleName = '" & Replace(CStr(AlertFiler.SelectedItem), "'", "''") & "'"
        Else
            Bindingsource7.Filter = ""
        End If

    End Sub

    Private Sub AlertViewer_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles AlertViewer.UserDeletingRow
        ' Only admins may delete rows with the keyboard; for others the delete is cancelled.
        If Not TheCurrentProgramUser.Admin Then e.Cancel = True
    End Sub

    Private Sub DelRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelRowButton.Click
        ' Nothing happens unless exactly one row is selected; with several selected the button
        ' does nothing.
        If Me.AlertViewer.SelectedRows.Count > 0 Then
            If Me.AlertViewer.SelectedRows.Count = 1 Then
                ' The alert is deleted from its table, which takes its row off the grid; Mono's grid
                ' drops only its own row when a bound row is removed from it.
                CType(AlertViewer.SelectedRows.Item(0).DataBoundItem, DataRowView).Delete()

            End If
        End If
    End Sub

    Private Sub AlertFiler_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlertFiler.SelectionChangeCommitted

    End Sub

    ''' <summary>
    ''' Supplies the icon for each cell of the icon column: acknowledged-alert icon, active-alert
    ''' icon, or unchecked for inactive alerts.
    ''' </summary>
    Private Sub AlertViewer_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles AlertViewer.CellFormatting

        Try
            If e.ColumnIndex = AlertGraphicCol Then
                If AlertViewer.Rows(e.RowIndex).Cells("ActiveAlert").Value = True Then
                    If AlertViewer.Rows(e.RowIndex).Cells("Acknowledged").Value = True Then
                        e.Value = My.Resources.AlertAck
                    Else
                        e.Value = My.Resources.AlertIcon1
                    End If
                Else
                    e.Value = My.Resources.unchecked
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
