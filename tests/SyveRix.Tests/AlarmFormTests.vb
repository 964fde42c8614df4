Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Each test reaches the rule window through the Alarms menu handler, then checks the effect of its
''' clicks against the reloaded tables.
''' </summary>
Public Class AlarmFormTests
    ''' <summary>
    ''' The rules window, as the Alarms menu shows it to an administrator.
    ''' </summary>
    Private Shared Function ShowTheRules() As AlarmForm
        RuleTests.OpenTheRuleTables()
        Configuration.TheCurrentProgramUser.Admin = True
        Dim Rules As AlarmForm = Forms.AlarmForm
        Main.AlarmsMenuSel_Click(Nothing, EventArgs.Empty)
        Rules.LoadUpView()
        Return Rules
    End Function

    <Fact>
    Public Sub RulesAreAddedEditedAndDeletedThroughTheRuleEditor()
        Dim Rules As AlarmForm = ShowTheRules()
        Dim Editor As RuleEditForm = Forms.RuleEditForm

        ' Command2 opens the editor for a new rule, and the first rule gets number 1.
        Rules.Command2.PerformClick()
        Assert.True(Editor.Visible)
        Assert.Equal("Rule #1", Editor.RuleIDLabel.Text)
        Editor.RuleNameBox.Text = "Speeding"
        Editor.RuleTypeCombo.SelectedIndex = Configuration.RULE_TYPE_SPEED
        Editor.LogicCombo.Text = "GREATER_THAN"
        Editor.Parameter1Box.Text = "50"
        Editor.EnabledCheck.Checked = True
        Editor.SaveButton.PerformClick()
        Assert.False(Editor.Visible)
        ' Reloading the system tables before the asserts means they check what the save stored,
        ' not what the editor still holds.
        DataBases.LoadSystemTables()
        Dim Saved As DataRow = DataBases.dtRules.Rows.Find(1)
        Assert.Equal("Speeding", Saved("Rule_Name"))
        ' The type index chosen in the combo comes back both as a number and as the text SPEED,
        ' and the text "50" comes back as 50.0.
        Assert.Equal("SPEED", Saved("RuleTypeText"))
        Assert.Equal(Configuration.RULE_TYPE_SPEED, CShort(Saved("RuleType")))
        Assert.Equal(50.0, CDbl(Saved("Parameter1")))

        Rules.LoadUpView()
        ' The selected row is the rule Command3 hands to the editor, which shows its saved name
        ' before the rename.
        Rules.TableViewer.Rows(0).Selected = True
        Rules.Command3.PerformClick()
        Assert.Equal("Speeding", Editor.RuleNameBox.Text)
        Editor.RuleNameBox.Text = "Speeding on the highway"
        Editor.SaveButton.PerformClick()
        DataBases.LoadSystemTables()
        Assert.Equal("Speeding on the highway", DataBases.dtRules.Rows.Find(1)("Rule_Name"))

        Rules.LoadUpView()
        ' The delete asks for confirmation, answered "Yes" here, and afterward the table has 0
        ' rows.
        Answering("Yes", AddressOf Rules.DeleteButton.PerformClick)
        DataBases.LoadSystemTables()
        Assert.Equal(0, DataBases.dtRules.Rows.Count)
    End Sub

    <Fact>
    Public Sub TheRuleMonitorShowsTheAlertsOfTheSelectedRule()
        Dim Rules As AlarmForm = ShowTheRules()
        Dim Truck As DataRow = DataBases.dtObjects.Rows.Find(7)
        Dim Rule As DataRow = RuleTests.NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 50)
        ' A speed of 120 is above the rule's GREATER_THAN limit of 50, so CheckRules records one
        ' alert, the row the monitor lists.
        Truck("Speed") = 120
        RuleProcesses.CheckRules(Truck)
        Rules.LoadUpView()
        Rules.TableViewer.Rows(0).Selected = True

        Rules.MonitorButton.PerformClick()

        ' Single fails unless exactly one monitor form is open.
        Dim Monitor As RuleMonitor = Application.OpenForms.OfType(Of RuleMonitor).Single
        Assert.Equal(1, Monitor.ID)
        Assert.Equal(Rule("Rule_Name"), Monitor.RuleText.Text)
        Assert.Equal(1, Monitor.AlertList.Rows.Count)
        ' One monitor a rule, which opens again once closed.
        Rules.MonitorButton.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of RuleMonitor))
        ' After closing, the next click opens a new monitor, which is closed too so none stays
        ' open.
        Monitor.Close()
        Rules.MonitorButton.PerformClick()
        Application.OpenForms.OfType(Of RuleMonitor).Single.Close()
    End Sub
End Class
