' Shows fence, point-of-interest or graphic records in one grid bound to Bindingsource3, with the
' filter string choosing both the rows and the column setup. Editing is left to admin users only,
' and leaving the form saves the table before returning to the main form.
Option Compare Text
Public Class FenceForm

    Private Sub FenceForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns False without touching the grid when the database is not connected, and also when
    ''' any step throws, since the exception is swallowed.
    ''' </summary>
    Function LoadUpView(ByVal Filter As String) As Boolean
        If (SQLdatabase.ConnectedOK = False) Then Exit Function
        If 1 = 1 Then
            Try
                Dim I As Integer
                With TableViewer
                    .RowTemplate.Height = 20 ' row height.
                    .ColumnHeadersHeight = 22 ' header height.
                    .DataSource = Bindingsource3
                    Bindingsource3.Filter = Filter
                    TableViewer.Columns("WayPoint").Visible = False

                    ' Every column is hidden first, so only the columns made visible later in this
                    ' method appear.
                    For I = 0 To (.ColumnCount - 1)
                        .Columns.Item(I).Visible = False
                    Next
                    ' select showing columns for each view setup..nice for the programmer.
                    If (InStr(Filter, "Fences", CompareMethod.Text) > 0) Then
                        SetColumn(TableViewer, "Name", 100, False, "Fence Name")
                        TableViewer.MultiSelect = False
                    End If
                    If (InStr(Filter, "Points", CompareMethod.Text) > 0) Then
                        SetColumn(TableViewer, "Name", 100, False, "POI Name") : TableViewer.MultiSelect = True
                        TableViewer.Columns("WayPoint").Visible = True
                    End If
                    If (InStr(Filter, "Graphics", CompareMethod.Text) > 0) Then SetColumn(TableViewer, "Name", 100, False, "Graphic Name")
                    SetColumn(TableViewer, "Name", 120, False, "")
                    SetColumn(TableViewer, "Enabled", 60, False, "")
                    SetColumn(TableViewer, "Waypoint", 40, False, "Wpt")
                    SetColumn(TableViewer, "Layer", 50, True, "")
                    SetColumn(TableViewer, "Shape", 60, True, "")
                    SetColumn(TableViewer, "Type", 90, True, "")
                    SetColumn(TableViewer, "Description", 80, True, "")
                    TableViewer.Columns("ID").Visible = False
                    .ReadOnly = Not TheCurrentProgramUser.Admin
                End With
                LoadUpView = True
            Catch ex As Exception
            End Try
            ' This runs after the Try block, so the admin rule holds even when setup failed.
            TableViewer.Enabled = TheCurrentProgramUser.Admin
        End If
    End Function

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ' Fences are reloaded only when the save reports success; the form is hidden rather than
        ' closed, so it can be shown again later.
        If SaveFencesTable() Then Load_fences()
        Me.Hide()
        frmMain.Show()
    End Sub


    Private Sub TableViewer_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TableViewer.CellContentClick
    End Sub

    Private Sub TableViewer_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles TableViewer.RowsRemoved
    End Sub

    Private Sub TableViewer_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles TableViewer.UserDeletingRow
    End Sub

End Class
