Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' The tracked objects in the main window: on the map and in the grid, the list filters, the
''' grid's menu and events, and saving what changes in them.
''' </summary>
Public Class MapObjectTests
    <Fact>
    Public Sub ObjectsInTheDatabaseShowInTheGridAndOnTheMap()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        ' PutObject returns the row it stored, so Displayed is set on it in the same statement.
        ' Van 12 stays in the grid but gets no icon on the map.
        PutObject(12, "Van 12", 33.22, -117.6)("Displayed") = False
        LoadObjects()

        ' GridIDs gives the grid's object IDs in row order, so row 0 is Truck 11.
        Assert.Equal({11, 12}, GridIDs())
        Assert.Equal("Truck 11", Main.ObjectView.Rows(0).Cells("Name").Value)
        Dim Icon As GpsViewNET.Icon = IconOf(11)
        ' The icon's position is compared to four decimal places rather than exactly.
        Assert.Equal(33.19, Icon.Position.Latitude, 4)
        Assert.Equal(-117.66, Icon.Position.Longitude, 4)
        Assert.Null(IconOf(12))
    End Sub

    <Fact>
    Public Sub AListFilterShowsOnlyTheObjectsItPicks()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)("Speed") = 30
        PutObject(12, "Van 12", 33.22, -117.6)("Speed") = 0
        LoadObjects()

        ' "Moving" picks by Speed: 30 passes and 0 does not. Choosing a filter also clears the
        ' ShowAll box.
        Filter("Moving")
        Assert.Equal({11}, GridIDs())
        Assert.False(Main.ShowAll.Checked)

        ' A left mouse down on ShowAll, raised as the control itself would, drops the filter and
        ' brings both rows back.
        Raise(Main.ShowAll, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal({11, 12}, GridIDs())
    End Sub

    ''' <summary>
    ''' The filters built at the start, on the fields and times that they compare.
    ''' </summary>
    <Fact>
    Public Sub TheFiltersPickByTimeVoltageAlertsAndEnabled()
        NewMainWindow()
        Dim Today As DataRow = PutObject(11, "Truck 11", 33.19, -117.66)
        Dim Old As DataRow = PutObject(12, "Van 12", 33.22, -117.6)
        ' Van 12 is made to fail every check: it last reported three days ago and last moved 30
        ' hours ago, with 9 V and an alert "S". These values must lie beyond IdleLimitFilter and
        ' VoltageLimitFilter for Van 12 to be picked. Truck 11 gets 12.5 V, so it falls on the
        ' other side of each filter.
        Old("LastUpdateTime") = Now.AddDays(-3)
        Old("LastMovement") = Now.AddHours(-30)
        Old("Voltage") = 9
        Old("Alerts") = "S"
        Today("Voltage") = 12.5
        ' Boat 13 differs only in being disabled, so the last filter picks only it.
        PutObject(13, "Boat 13", 33.1, -117.75)("Enabled") = False
        LoadObjects()

        Filter("Reported Today")
        Assert.Equal({11}, GridIDs())
        Filter("Did Not Report Today")
        Assert.Equal({12}, GridIDs())
        ' The item texts are built from the configured limits, so the text here is built the same
        ' way for IndexOf to find it.
        Filter("Idling > " & Configuration.IdleLimitFilter.ToString & " hours")
        Assert.Equal({12}, GridIDs())
        Filter("Low Voltage (< " & Configuration.VoltageLimitFilter.ToString & "V)")
        Assert.Equal({12}, GridIDs())
        Filter("Alerts")
        Assert.Equal({12}, GridIDs())
        Filter(Configuration.ObjectTypeText & " Not Enabled")
        Assert.Equal({13}, GridIDs())
    End Sub

    Private Sub Filter(ByVal Name As String)
        ' Setting SelectedIndex from code does not raise SelectionChangeCommitted, so Filter
        ' raises it itself. A name not in the list gives index -1.
        Main.ObjecListFilter.SelectedIndex = Main.ObjecListFilter.Items.IndexOf(Name)
        Raise(Main.ObjecListFilter, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub TheGridMenuCentersHidesShowsAndDeletes()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 40.0, -100.0)
        LoadObjects()

        ' Choose runs the grid menu's item on the given row: Center on row 1 moves the map to Van
        ' 12 at 40, -100.
        Choose(Main.ObjectView, "Center", 1)
        Assert.Equal(40.0, Main.Map1.Position.Latitude, 4)
        Assert.Equal(-100.0, Main.Map1.Position.Longitude, 4)

        ' The selection is cleared first so that only row 0 is selected when the menu item runs.
        Main.ObjectView.ClearSelection()
        Main.ObjectView.Rows(0).Selected = True
        Choose(Main.ObjectView, "Hide on map", 0)
        Assert.Null(IconOf(11))
        ' The saved table shows Displayed as False only after the save that the timer would make.
        SaveAsTheTimerDoes()
        Assert.False(CBool(SavedObjects.Rows(0)("Displayed")))
        Choose(Main.ObjectView, "Display on map", 0)
        Assert.NotNull(IconOf(11))

        Main.ObjectView.ClearSelection()
        Main.ObjectView.Rows(1).Selected = True
        ' The question counts the selected rows, here 1, and OK confirms the delete.
        Assert.Equal({"Do you wish to delete these 1 items?"}, Answering("OK", Sub() Choose(Main.ObjectView, "Delete", 1)))
        Assert.Equal({11}, GridIDs())
        SaveAsTheTimerDoes()
        Assert.Equal(1, SavedObjects.Rows.Count)
    End Sub

    <Fact>
    Public Sub TheGridShowsIdleHoursAndPlaceAndMarksObjectsWithAlerts()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)("LastMovement") = Now.AddHours(-5)
        PutObject(12, "Van 12", 33.22, -117.6)
        ' The LocationInfo row for ID 11 goes straight into the database before LoadObjects, so
        ' the grid's Street and City are read from it.
        Using Cmd As New SyveRix.OleDb.OleDbCommand("INSERT INTO LocationInfo (ID, Street, City) VALUES (?, ?, ?)", New SyveRix.OleDb.OleDbConnection(DataBases.MyDBinfo.ConnectionString))
            Cmd.Parameters.AddWithValue("ID", 11)
            Cmd.Parameters.AddWithValue("Street", "Harbor Dr")
            Cmd.Parameters.AddWithValue("City", "Oceanside")
            Cmd.Connection.Open()
            Cmd.ExecuteNonQuery()
        End Using
        LoadObjects()
        ' The alert for Van 12 is added after loading, with HighlightAlerts turned on. The ID
        ' cell's colour is checked only after Refresh repaints the grid.
        Dim Alert As DataRow = DataBases.dtAlerts.NewRow
        Alert("EventIndex") = 1
        Alert("ID") = 12
        Alert("RuleName") = "Speeding"
        Alert("ActiveAlert") = True
        Alert("Acknowledged") = False
        DataBases.dtAlerts.Rows.Add(Alert)
        Configuration.HighlightAlerts = True

        ' Truck 11 last moved five hours ago, so it shows one decimal: "5.0".
        Assert.Equal("5.0", Main.ObjectView.Rows(0).Cells("IdleTime").FormattedValue)
        Assert.Equal("Harbor Dr", Main.ObjectView.Rows(0).Cells("Street").FormattedValue)
        Assert.Equal("Oceanside", Main.ObjectView.Rows(0).Cells("City").FormattedValue)
        Main.ObjectView.Refresh()
        Assert.Equal(Configuration.AlarmBackColor, Main.ObjectView.Rows(1).Cells("ID").Style.BackColor)
        Assert.NotEqual(Configuration.AlarmBackColor, Main.ObjectView.Rows(0).Cells("ID").Style.BackColor)
    End Sub

    <Fact>
    Public Sub ADoubleClickEditsAndTheDeleteKeyDeletesAnObject()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 33.22, -117.6)
        LoadObjects()

        ' The event args are column 1 and row 1, so the editor opens on Van 12.
        Raise(Main.ObjectView, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 1))
        Dim Editor As EditObjectData = Forms.EditObjectData
        Assert.True(Editor.Visible)
        Assert.Equal("12", Editor.IDbox.Text)
        Assert.Equal("Van 12", Editor.ObjectField(1).Text)
        Editor.Hide()

        ' Raising OnUserDeletingRow acts as the Delete key would. It asks one question, and OK
        ' removes Truck 11 from the grid and the map.
        Assert.Equal({"Do you wish to delete this item?"}, Answering("OK", Sub() Raise(Main.ObjectView, "OnUserDeletingRow", New DataGridViewRowCancelEventArgs(Main.ObjectView.Rows(0)))))
        Assert.Equal({12}, GridIDs())
        Assert.Null(IconOf(11))
    End Sub

    <Fact>
    Public Sub ACancelledOrUnrightfulDeleteKeepsTheObject()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        LoadObjects()
        Main.ObjectView.Rows(0).Selected = True

        ' Answering Cancel keeps the row.
        Answering("Cancel", Sub() Choose(Main.ObjectView, "Delete", 0))
        Assert.Equal({11}, GridIDs())

        ' A user with only the name "Viewer" set does not get the Delete item in the menu. A
        ' Delete key press then asks nothing and keeps Truck 11.
        Configuration.TheCurrentProgramUser = New Configuration.ProgramUser With {.UserName = "Viewer"}
        Choose(Main.ObjectView, "Delete", 0)
        Assert.DoesNotContain("Delete", From Item As ToolStripItem In Main.ContextMenuStrip1.Items Select Item.Text)
        Assert.Empty(Answering("OK", Sub() Raise(Main.ObjectView, "OnUserDeletingRow", New DataGridViewRowCancelEventArgs(Main.ObjectView.Rows(0)))))
        Assert.Equal({11}, GridIDs())
    End Sub
End Class
