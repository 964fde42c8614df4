Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Drives the alert features through the program's own forms and rule checks. Each test builds its
''' tables and rules through RuleTests helpers, and then checks results on the forms and on the
''' alert rows.
''' </summary>
Public Class AlertTests
    <Fact>
    Public Sub ActiveAlertsAreAcknowledgedPurgedDeletedAndLocated()
        Dim Truck As DataRow = RuleTests.OpenTheRuleTables()
        Dim Centre As GpsToolsNET.Position = RuleTests.OpenTheMapAtTheDepot()
        ' Acknowledging is expected to record this user name, as the check on AckBy below shows.
        Configuration.TheCurrentProgramUser.Admin = True
        Configuration.TheCurrentProgramUser.UserName = "Dispatch"
        Configuration.RemovedClearedAlerts = False
        ' A speed of 120 is greater than 50, so Speeding fires. A voltage of 10.8 is less than
        ' 11.5, so Battery fires on the first check.
        Dim Speeding As DataRow = RuleTests.NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 50)
        Dim Battery As DataRow = RuleTests.NewRule(Configuration.RULE_TYPE_VOLTAGE, "LESS_THAN", 11.5)
        Truck("Speed") = 120
        Truck("Voltage") = 10.8
        RuleProcesses.CheckRules(Truck)
        ' Voltage 12.6 is no longer below 11.5, yet two rows are expected below, so with
        ' RemovedClearedAlerts False the cleared alert stays listed.
        Truck("Voltage") = 12.6
        RuleProcesses.CheckRules(Truck)
        Dim Alerts As ActiveAlerts = Forms.ActiveAlerts
        ' Shown and activated, as the Alerts button and the window manager do.
        Alerts.Show()
        Raise(Alerts, "OnActivated", EventArgs.Empty)
        Assert.Equal(2, Alerts.AlertViewer.Rows.Count)

        Alerts.Button3.PerformClick()
        Assert.True(RuleTests.Alert(Speeding)("Acknowledged"))
        Assert.Equal("Dispatch", RuleTests.Alert(Speeding)("AckBy"))

        ' Two rows become one. The row left is the speeding alert, since deleting row 0 later
        ' leaves Alert(Speeding) as Nothing.
        Alerts.Button2.PerformClick()
        Assert.Equal(1, Alerts.AlertViewer.Rows.Count)

        MapRoutines.ClearShowing()
        ' Centring at 60.5 first means the latitude of 59.9 checked next can only come from the
        ' row's Center command.
        MapRoutines.CenterMapOnPosition(At(60.5, 11.5))
        Choose(Alerts.AlertViewer, "Center", 0)
        Assert.Equal(59.9, Main.Map1.Position.Latitude, 5)
        Choose(Alerts.AlertViewer, "Locate", 0)
        Choose(Alerts.AlertViewer, "Info", 0)
        Assert.True(Configuration.Layer_Locate_visible)
        ' Locate puts an ellipse at the depot position that OpenTheMapAtTheDepot returned.
        Assert.Equal(GpsViewNET.ObjectType.Ellipse, Main.Map1.GetByPosition(Centre, Nothing).ObjectType)
        Assert.Equal(7, Configuration.CurrentObjectShown)

        Alerts.AlertViewer.Rows(0).Selected = True
        Alerts.DelRowButton.PerformClick()
        Assert.Equal(0, Alerts.AlertViewer.Rows.Count)
        Assert.Null(RuleTests.Alert(Speeding))
        Alerts.Hide()
    End Sub

    <Fact>
    Public Sub TheAlertPopupIsAcknowledgedAndComesBackForTheNextAlert()
        Dim Truck As DataRow = RuleTests.OpenTheRuleTables()
        Dim Speeding As DataRow = RuleTests.NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 50)
        Dim Battery As DataRow = RuleTests.NewRule(Configuration.RULE_TYPE_VOLTAGE, "LESS_THAN", 11.5)
        ' Only the speed reading changes at first, so one popup exists and Single finds it.
        Speeding("AlertOperator") = True
        Battery("AlertOperator") = True
        Truck("Speed") = 120
        RuleProcesses.CheckRules(Truck)
        Dim Popup As AlertForm = Application.OpenForms.OfType(Of AlertForm).Single

        Popup.Command1.PerformClick()

        Assert.False(Popup.Visible)
        ' After being acknowledged and hidden, the same popup form is shown again for the battery
        ' rule's alert.
        Truck("Voltage") = 10.8
        RuleProcesses.CheckRules(Truck)
        Assert.True(Popup.Visible)
        Assert.Contains(Battery("Rule_Name"), Popup.RuleNameBox.Text)
        Popup.Command1.PerformClick()
    End Sub
End Class
