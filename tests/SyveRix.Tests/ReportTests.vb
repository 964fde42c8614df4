Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' ReportBuilder's reports, made as the user makes them: a report chosen, filters set, Create
''' pressed, and the rows read from the viewer of the Reporting form. The log holds two objects'
''' reports and alerts, yesterday and today; Truck 7 is in the user group North.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' Row is the object's own live row, so each call overwrites its time, speed and inputs before
    ''' the entry is saved; an Update entry passes empty alert text, and any other type passes
    ''' Speeding.
    ''' </summary>
    Private Shared Sub Log(Row As DataRow, Time As DateTime, Speed As Integer, Inputs As Integer, Optional EntryType As String = "Update")
        Row("LastUpdateTime") = Time
        Row("Speed") = Speed
        Row("Inputs") = Inputs
        LogFile.SaveMessageToLog(EntryType, "", If(EntryType = "Update", "", "Speeding"), Row, "")
    End Sub

    ''' <summary>
    ''' Every test gets the same log. Truck 7 has one Update yesterday at 09:00. Today Truck 7 has
    ''' an Update at 08:00 and an AlertSet at 08:00:10, both at speed 80, and an AlertCleared at
    ''' 08:03 at 20. Van 3 has Updates at 08:01 (speed 20, inputs 2) and 08:02 (60, inputs 3), so
    ''' today holds five entries.
    ''' </summary>
    Private Shared Function OpenReportBuilder() As ReportBuilder
        NewMainWindow()
        Configuration.ReportDirectory = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports") & "\"
        ' The truck's UserGroup below uses this name, and the group filter test selects North.
        Configuration.TheUserGroups(1).GroupName = "North"

        Dim Van As DataRow = DataBases.AddNewID(3, "Van 3")
        Dim Truck As DataRow = DataBases.AddNewID(7, "Truck 7")
        Truck("UserGroup") = "North"
        Log(Truck, Today.AddDays(-1).AddHours(9), 30, 1)
        Log(Truck, Today.AddHours(8), 80, 1)
        Log(Truck, Today.AddHours(8).AddSeconds(10), 80, 1, "AlertSet")
        Log(Van, Today.AddHours(8).AddMinutes(1), 20, 2)
        Log(Van, Today.AddHours(8).AddMinutes(2), 60, 3)
        Log(Truck, Today.AddHours(8).AddMinutes(3), 20, 0, "AlertCleared")
        ' The log worker's save, in one step.
        Using Conn As New Global.SyveRix.OleDb.OleDbConnection(DataBases.oleLogConn.ConnectionString)
            ' The log rows added above reach the Log table through this adapter's Update; Builder
            ' is not referenced again after it is built on the adapter.
            Dim Adapter As New Global.SyveRix.OleDb.OleDbDataAdapter("SELECT * FROM Log", Conn)
            Dim Builder As New Global.SyveRix.OleDb.OleDbCommandBuilder(Adapter)
            Adapter.Update(DataBases.dtLog)
        End Using

        Forms.ReportBuilder.Show()
        Return Forms.ReportBuilder
    End Function

    ''' <summary>
    ''' Passing Nothing keeps the current selection, so a test can pick the report and set filters
    ''' first. DoEvents lets pending messages run once before the grid is read, and First throws
    ''' when the viewer holds no grid.
    ''' </summary>
    Private Shared Function Create(Builder As ReportBuilder, Report As String) As DataGridView
        If Report IsNot Nothing Then Builder.ReportSelection.SelectedItem = Report
        Builder.CreateButton.PerformClick()
        Application.DoEvents()
        Return Forms.Reporting.CrystalReportViewer1.Controls.OfType(Of DataGridView).First
    End Function

    ''' <summary>
    ''' Values are joined with single spaces in row order, so one string checks both content and
    ''' order, as in 3 7.
    ''' </summary>
    Private Shared Function Column(Grid As DataGridView, Name As String) As String
        Return String.Join(" ", Grid.Rows.Cast(Of DataGridViewRow).Select(Function(R) R.Cells(Name).Value.ToString))
    End Function

    Private Shared Function Heading() As String
        Return Forms.Reporting.CrystalReportViewer1.Controls.OfType(Of Label).First.Text
    End Function

    <Fact>
    Public Sub TheObjectsReportListsEveryObjectByID()
        Dim Builder As ReportBuilder = OpenReportBuilder()

        Dim Grid As DataGridView = Create(Builder, "List All Vehicles - Summary")

        Assert.Equal("3 7", Column(Grid, "ID"))
        Assert.StartsWith("List All Vehicles - Summary", Heading)
    End Sub

    <Fact>
    Public Sub TheAlertsReportListsTheActiveAlerts()
        Dim Builder As ReportBuilder = OpenReportBuilder()
        RuleProcesses.StoreAlertingObject(7, "Truck 7", "Speeding", "Speed", "", "Speed is 80")
        ' Both alerts are stored and the van's is cleared at once, so only the truck's stays
        ' active for the report.
        RuleProcesses.StoreAlertingObject(3, "Van 3", "Speeding", "Speed", "", "Speed is 60")
        RuleProcesses.ClearAlertingObject(3, "Van 3", "Speeding", "SYSTEM", TimeSpan.Zero)

        Dim Grid As DataGridView = Create(Builder, "List Vehicles with Alerts")

        Assert.Equal("7", Column(Grid, "ID"))
    End Sub

    <Fact>
    Public Sub TheLogReportShowsTodaysEntriesInTimeOrderAndReplaysThem()
        Dim Builder As ReportBuilder = OpenReportBuilder()

        Dim Grid As DataGridView = Create(Builder, "List Log Table Entries")

        ' Yesterday's entry falls outside the default range, which starts at today's midnight as
        ' the heading shows. Today's five entries sort by time: 08:00, 08:00:10, 08:01, 08:02,
        ' 08:03.
        Assert.Equal("7 7 3 3 7", Column(Grid, "ID"))
        Assert.Equal("Update AlertSet Update Update AlertCleared", Column(Grid, "EntryType"))
        Assert.Contains("Date Range: " & Today.ToString("MM/dd/yyyy") & " 00:00:00 to ", Heading)
        Assert.True(Builder.ReplayButton.Enabled)
        Builder.ReplayButton.PerformClick()
        Assert.Equal(5, Forms.LogReplay.dgLogView.Rows.Count)
    End Sub

    <Fact>
    Public Sub TheDailyUsageReportSumsEachObjectsDay()
        Dim Builder As ReportBuilder = OpenReportBuilder()
        Builder.ReportSelection.SelectedItem = "Daily Vehicles Usage Report."
        ' From yesterday on, rows group by object and day: Van today has 2 entries, top speed 60.
        ' Truck yesterday has 1 at 30, and Truck today has 3 (Update, AlertSet, AlertCleared), top
        ' 80.
        Builder.Date1.Value = Today.AddDays(-1)

        Dim Grid As DataGridView = Create(Builder, Nothing)

        Assert.Equal("3 7 7", Column(Grid, "ID"))
        Assert.Equal("2 1 3", Column(Grid, "Reports"))
        Assert.Equal("60 30 80", Column(Grid, "MaxSpeed"))
        Assert.Contains("Units:", Heading)
    End Sub

    ''' <summary>
    ''' Each filter narrows the log query (SQL) or the report's record selection formula.
    ''' </summary>
    <Fact>
    Public Sub TheSelectionFiltersNarrowTheReport()
        Dim Builder As ReportBuilder = OpenReportBuilder()

        ' Only today's AlertSet and AlertCleared entries make this report, in time order.
        Assert.Equal("AlertSet AlertCleared", Column(Create(Builder, "Alert Summary Report from Log Table"), "EntryType"))

        Builder.ReportSelection.SelectedItem = "List Log Table Entries"
        Builder.LimiteIDbutton.Checked = True
        Builder.ReportID1.Text = "5"
        Builder.DecendingButton1.Checked = True
        ' With the ID field at 5 only Truck 7's three entries of today remain, and descending
        ' order lists them latest first.
        Assert.Equal("AlertCleared AlertSet Update", Column(Create(Builder, Nothing), "EntryType"))
        Builder.AllIDButton.Checked = True
        Builder.AscendingButton.Checked = True

        Builder.ParamFilterCheck.Checked = True
        Builder.ParmValueBox.Text = "50"
        ' A value of 50 keeps the two entries at 80 and the van's 60, and drops those at 20.
        Assert.Equal("80 80 60", Column(Create(Builder, Nothing), "Speed"))
        Builder.ParamFilterCheck.Checked = False

        ' Input 1 high and input 2 low: a bit filter in the SQL.
        Builder.InputFiltering.Checked = True
        Builder.InputTreeView.Nodes(0).Checked = True
        Builder.InputTreeView.Nodes(0).Nodes(1).Checked = True
        Builder.InputTreeView.Nodes(1).Checked = True
        Builder.InputTreeView.Nodes(1).Nodes(0).Checked = True
        ' Today's Inputs are 1, 1, 2, 3 and 0. Only 1 has bit 0 set and bit 1 clear, so the Truck
        ' entries at 08:00 and 08:00:10 remain.
        Assert.Equal("1 1", Column(Create(Builder, Nothing), "Inputs"))
        Assert.Contains("Input state: Input  1 is high., Input  2 is low.", Heading)
        Builder.InputFiltering.Checked = False

        Builder.GroupFilterCheck.Checked = True
        Builder.UserGroupCombo.SelectedItem = "North"
        ' North holds only Truck 7, whose three entries of today remain.
        Assert.Equal("7 7 7", Column(Create(Builder, Nothing), "ID"))
        Builder.ReportSelection.SelectedItem = "List All Vehicles - Summary"
        Builder.GroupFilterCheck.Checked = True
        Assert.Equal("7", Column(Create(Builder, Nothing), "ID"))
    End Sub

    <Fact>
    Public Sub ASelectionWithoutEntriesShowsAnEmptyReport()
        Dim Builder As ReportBuilder = OpenReportBuilder()
        Builder.ReportSelection.SelectedItem = "Weekly Vehicles Usage Report."
        ' Eight to nine days ago lies before every entry of the log, so both reports come out
        ' empty and Replay is left disabled.
        Builder.Date1.Value = Today.AddDays(-9)
        Builder.Date2.Value = Today.AddDays(-8)

        Assert.Equal(0, Create(Builder, Nothing).Rows.Count)
        Assert.Equal(0, Create(Builder, "List Log Table Entries").Rows.Count)
        Assert.False(Builder.ReplayButton.Enabled)
    End Sub

    <Fact>
    Public Sub TheBitFilterAsksForSetAndClearBits()
        DataBases.MyDBinfo.DatabaseType = SQLhandler.DB_TYPE_ACCESS

        ' As the expected strings show, the second argument names bits that must be set and the
        ' third names bits that must be clear. With neither, no condition is built.
        Assert.Equal("(Inputs & 4 > 0) ", SQLhandler.BuildDigitalSQLlogic(4, 4, 0, "Inputs"))
        Assert.Equal("( ~Inputs & 1 > 0) ", SQLhandler.BuildDigitalSQLlogic(1, 0, 1, "Inputs"))
        Assert.Equal("", SQLhandler.BuildDigitalSQLlogic(0, 0, 0, "Inputs"))
    End Sub
End Class
