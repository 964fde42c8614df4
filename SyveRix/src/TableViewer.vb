' Shows whichever DataTable a caller places in tvTable in a grid, using the option fields below to
' choose which buttons appear, which rows are filtered out, which columns are hidden and whether
' cells can be edited. The caller sets those fields and then calls SetUpTableViewer, which binds
' the table through a BindingSource and builds the grid's context menu. Deletions from the menu,
' the delete button or the Delete key only mark DataRows as deleted. The exit button then rejects
' every pending change, and the save button writes the Groups or Fences table through the save
' routines. Option Compare Text makes the string comparisons and Select Case matches here
' case-insensitive.
Option Compare Text
Public Class TableViewer
    Friend tvTable As DataTable
    Friend ShowSaveExitButton As Boolean = False
    Friend ShowDeleteButton As Boolean = False
    ''' <summary>
    ''' Holds the form's width as it is when the instance is built, unless the caller assigns a
    ''' width before setup.
    ''' </summary>
    Friend FormWidth As Integer = Me.Width
    Friend UserCanEdit As Boolean = False
    Friend RowFilter As String = ""
    ''' <summary>
    ''' Column names to hide. ArrayList.IndexOf matches with Equals, so these names must match the
    ''' grid column names exactly, case included.
    ''' </summary>
    Friend HiddenColumns As ArrayList
    Public WithEvents ContextMenuStrip1 As ContextMenuStrip
    Dim bsTableViewer As BindingSource
    ''' <summary>
    ''' Row index recorded when a row's context menu opens. -1 means no row has been recorded yet.
    ''' </summary>
    Dim TableRowClicked As Integer = -1

    Private Sub TableViewer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation. Hidden DelButton is shown again by RowPrePaint once a row is
        ' selected.
        If tvTable.TableName = "Groups" Then DataGridView.Columns(0).Visible = False
        DelButton.Visible = False
    End Sub

    ''' <summary>
    ''' Must run after the option fields are set, because it reads each of them only once.
    ''' </summary>
    Public Sub SetUpTableViewer()
        Try
            ' A fresh BindingSource is made on each call, so calling again rebinds the grid to
            ' whatever tvTable holds at that point.
            bsTableViewer = New BindingSource
            If tvTable IsNot Nothing Then
                bsTableViewer.DataSource = tvTable
                DataGridView.DataSource = bsTableViewer
            Else
                DataGridView.DataSource = Nothing
            End If
            DelButton.Visible = ShowDeleteButton
            ' Uses DataView filter syntax. An empty string shows every row.
            bsTableViewer.Filter = RowFilter
            SaveExitButton.Visible = ShowSaveExitButton
            ' With tvTable Nothing this line throws, so the setup left in this block is skipped.
            ' The context menu block below still runs.
            ToolTip1.SetToolTip(DataGridView, tvTable.TableName)
            DataGridView.AllowUserToAddRows = False
            DataGridView.AllowUserToDeleteRows = TheCurrentProgramUser.Admin
            DataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect   'users may select Full Rows to delete Etc
            If UserCanEdit Then
                ' Editing starts only when the user presses F2. Otherwise cells change only from
                ' code.
                DataGridView.EditMode = DataGridViewEditMode.EditOnF2
            Else
                DataGridView.EditMode = DataGridViewEditMode.EditProgrammatically
            End If
            If HiddenColumns IsNot Nothing Then
                For Each col As DataGridViewColumn In DataGridView.Columns
                    Try
                        Dim index As Integer = HiddenColumns.IndexOf(col.Name) 'look the column name up in the hidden list
                        If index >= 0 Then col.Visible = False 'set the column invisible
                    Catch ex As Exception
                    End Try
                Next
            End If
            ' Setting MinimumSize.Width to the applied width stops the user from making the form
            ' narrower than FormWidth.
            Me.Width = FormWidth
            Dim minSize As Size = Me.MinimumSize
            minSize.Width = Me.Width
            Me.MinimumSize = minSize
        Catch ex As Exception
        End Try

        ' Kept in its own Try so the context menu is still attached when the first setup block
        ' fails.
        Try
            ContextMenuStrip1 = New ContextMenuStrip
            AddHandler ContextMenuStrip1.ItemClicked, AddressOf ContextMenuHandler
            DataGridView.ContextMenuStrip = ContextMenuStrip1
        Catch ex As Exception
        End Try

    End Sub

    Private Sub TableViewer_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

    End Sub

    Private Sub TableViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            If tvTable.TableName = "dtFences" Then


            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TableViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub ContextMenuHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim TheDataRow As DataRow = Nothing

        Try
            'get the grid it is for 
            Dim SourceGrid As String = ContextMenuStrip1.SourceControl.Name.ToUpper
            Select Case SourceGrid
                Case "NEARBYVEHICLES"
                'do nothing = don't want the row

                Case "OBJECTVIEW"

            End Select

        Catch ex As Exception
            Exit Sub
        End Try

        Try
            ' Under Option Compare Text, the upper-cased text "DELETE" still matches Case
            ' "Delete".
            Select Case e.ClickedItem.Text.ToString.ToUpper
                Case "EDIT"

                Case "Delete"
                    ' The bounds check stops a stale index, or the -1 start value, from reaching
                    ' Rows().
                    If TableRowClicked >= 0 And TableRowClicked < DataGridView.Rows.Count Then
                        Dim rowView As DataRowView = TryCast(DataGridView.Rows(TableRowClicked).DataBoundItem, DataRowView)
                        If rowView IsNot Nothing Then rowView.Row.Delete()
                    End If
                    ' Under Option Compare Text, "fences" in any case also triggers the reload.
                    If tvTable.TableName = "Fences" Then Load_fences()
                Case "LOCATE"
                    'show the locator screen and set to this object
            End Select
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ' Discards every pending edit and deletion since the table last accepted changes. Hide
        ' keeps the form instance so it can be set up again.
        tvTable.RejectChanges()
        Me.Hide()
    End Sub

    Private Sub SaveExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveExitButton.Click
        ' The form hides only after the save succeeds; a failed save is reported and the form stays open.
        Try
            ' For any table other than Groups or Fences, nothing is saved and the form just hides,
            ' keeping the pending changes in tvTable.
            Select Case tvTable.TableName
                Case DataBases.dtGroups.TableName
                    If Not SaveGroupTable() Then Throw New ApplicationException("Error saving table " & tvTable.TableName & ".")
                Case DataBases.dtFences.TableName
                    If Not SaveFencesTable() Then Throw New ApplicationException("Error saving table " & tvTable.TableName & ".")
            End Select
            Me.Hide()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView.CellContentClick

    End Sub

    Private Sub DataGridView_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles DataGridView.RowContextMenuStripNeeded
        Try
            ' Records the row under the pointer for ContextMenuHandler. The items are rebuilt on
            ' every request, so a user who is not an admin gets an empty menu.
            TableRowClicked = e.RowIndex
            ContextMenuStrip1.Items.Clear()
            If TheCurrentProgramUser.Admin Then ContextMenuStrip1.Items.Add("Delete")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs for each row being painted and counts all selected rows each time, so the button
    ''' follows the current selection.
    ''' </summary>
    Private Sub DataGridView_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles DataGridView.RowPrePaint
        Dim rowItem As DataGridViewRow
        Dim rCount As Integer = 0
        For Each rowItem In DataGridView.Rows
            If rowItem.Selected Then rCount += 1
        Next
        ' Shows the delete button when a row is selected, ShowDeleteButton is set and the user is
        ' an admin.
        If rCount > 0 And ShowDeleteButton And TheCurrentProgramUser.Admin Then DelButton.Visible = True Else DelButton.Visible = False
    End Sub

    Private Sub DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView.SelectionChanged

    End Sub

    Private Sub DeleteButtonClicked()
        Dim selectedRowCount As Integer = 0
        Dim selectedRow As DataGridViewRow
        Try
            'check how many selected
            For Each selectedRow In DataGridView.SelectedRows
                Try

                    If selectedRow.Selected Then
                        selectedRowCount = selectedRowCount + 1
                    End If

                Catch ex As Exception
                End Try
            Next

            'if selected then ask the user
            If selectedRowCount > 0 Then
                'do you wish to delete these
                If MsgBox("Are you sure you wish to delete these " & selectedRowCount.ToString & " items from the " & tvTable.TableName & " table?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                    Dim row As DataGridViewRow
                    For Each row In Me.DataGridView.SelectedRows
                        Try
                            If row.Selected Then
                                Dim rowView As DataRowView = TryCast(row.DataBoundItem, DataRowView)
                                ' Rows that are not bound to a DataRowView are skipped. A failure
                                ' on one row is caught so the loop goes on to the next row.
                                If rowView IsNot Nothing Then rowView.Row.Delete()
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If  'only delete confirmed
            End If
            'clear selections
            DataGridView.ClearSelection()
            DelButton.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DataGridView_TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView.TabStopChanged

    End Sub

    Private Sub DataGridView_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView.UserDeletingRow
        ' Only fires when AllowUserToDeleteRows is on, which SetUpTableViewer grants to admins.
        ' Cancel keeps the row.
        If MsgBox("Are you sure you would like to delete this row?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    Private Sub DelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelButton.Click
        DeleteButtonClicked()
        ' Reloads fences after the delete attempt, even when nothing was confirmed.
        If tvTable.TableName = "Fences" Then Load_fences()
    End Sub
End Class
