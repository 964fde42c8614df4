Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class DrawingTests
    ''' <summary>
    ''' A polygon fence drawn with the drawing tools, named and finished with Enter, is in the
    ''' database; at the next start it is drawn again, and a rule that fires inside it fires for an
    ''' object inside and not for one outside.
    ''' </summary>
    <Fact>
    Public Sub AFenceDrawnIsSavedReloadedAndUsedByAFenceRule()
        NewMapDesk()
        Forms.DrawingTools.Show()
        Forms.DrawingTools.rbDrawPolygon.Checked = True
        For Each Corner As Double() In {New Double() {10, 10}, New Double() {10, 30}, New Double() {-10, 30}, New Double() {-10, 10}}
            ClickMap(Corner(0), Corner(1))
        Next
        Assert.Equal(6S, Configuration.DrawingMode)
        Assert.Equal(4, Configuration.objMapShape.Shape.NodeCount)
        Answering("Yard", Sub() Raise(Main, "Main_KeyDown", Main, New KeyEventArgs(Keys.Enter)))

        DataBases.LoadSystemTables()
        MapRoutines.RedrawWholeMap()
        Dim Fence As Integer = Sub1.FindFenceID("Yard")
        Assert.Equal(GpsViewNET.ObjectType.otMapShape, Main.Map1.GetByID(Fence).ObjectType)

        Dim Rule As DataRow = DataBases.dtRules.NewRow
        For Each Column As String In {"Enabled", "Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"}
            Rule(Column) = True
        Next
        For Each Column As String In {"TimeLimit", "FlagFiltering", "LogOnTrigger", "AlertOperator", "PlaySound", "SendEmail", "shell1", "shell2"}
            Rule(Column) = False
        Next
        Rule("RuleID") = 1
        Rule("Rule_Name") = "In the yard"
        Rule("RuleType") = 0
        Rule("ObjID1") = 7
        Rule("ObjID2") = 8
        Rule("FenceName") = "Yard"
        Rule("FenceLogic") = "INSIDE FENCE"
        DataBases.dtRules.Rows.Add(Rule)
        Dim Inside As DataRow = DataBases.AddNewID(7, "Truck 7")
        Dim Outside As DataRow = DataBases.AddNewID(8, "Truck 8")
        For Each Truck As DataRow In {Inside, Outside}
            Truck("SatPrecision") = 1
            Truck("Latitude") = 0
            Truck("Longitude") = If(Truck Is Inside, 20, 40)
            RuleProcesses.CheckRules(Truck)
        Next

        Assert.Equal(1, DataBases.dtAlerts.Select("RuleName = 'In the yard'").Length)
        Assert.Equal(7, DataBases.dtAlerts.Select("RuleName = 'In the yard'")(0)("ID"))
    End Sub
End Class
