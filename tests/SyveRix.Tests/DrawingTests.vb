Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class DrawingTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Forms.DrawingTools.Hide()
        Configuration.CursorMode = Configuration.C_MODE_CENTER
    End Sub

    ''' <summary>
    ''' A polygon fence drawn with the drawing tools, named and finished with Enter, is in the
    ''' database; at the next start it is drawn again, and a rule that fires inside it fires for an
    ''' object inside and not for one outside.
    ''' </summary>
    <Fact>
    Public Sub AFenceDrawnIsSavedReloadedAndUsedByAFenceRule()
        NewMainWindow()
        Forms.DrawingTools.Show()
        Forms.DrawingTools.DrawTypes.SelectedIndex = 1
        Forms.DrawingTools.rbDrawPolygon.Checked = True
        For Each Corner As Double() In {New Double() {10, 10}, New Double() {10, 30}, New Double() {-10, 30}, New Double() {-10, 10}}
            ClickMap(Corner(0), Corner(1))
        Next
        Assert.Equal(6S, Configuration.DrawingMode)
        Assert.Equal(4, Configuration.objMapShape.Shape.NodeCount)
        Answering("Yard", Sub() Press(Keys.Enter))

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

    ''' <summary>
    ''' A route clicked on the map keeps every waypoint, the first included, in the database, and is
    ''' drawn again with all of them; a waypoint that an administrator drags, pressed where the
    ''' route's caption lies over it, is saved where it is let go; one pressed on its icon moves the
    ''' caption at its node and no other.
    ''' </summary>
    <Fact>
    Public Sub ARouteKeepsEveryWaypoint()
        NewMainWindow()
        Forms.DrawingTools.Show()
        Forms.DrawingTools.DrawTypes.SelectedIndex = 3
        Answering("Ferry", Sub() ClickMap(50, 0))
        ClickMap(52, 3)
        ClickMap(54, 6)
        Press(Keys.Enter)

        DataBases.LoadSystemTables()
        MapRoutines.RedrawWholeMap()
        Dim Nodes As DataRow() = DataBases.dtRouteData.Select("RouteName = 'FERRY'", "TableIndex")
        Assert.Equal({50.0, 52.0, 54.0}, Nodes.Select(Function(Node) CDbl(Node("Latitude"))))
        Dim Route As GpsViewNET.MapShape = Main.Map1.GetByID(Sub4.FindRouteRow("FERRY")("ShapeID"))
        Assert.Equal(3, Route.Shape.NodeCount)

        Configuration.CursorMode = Configuration.C_MODE_INFO
        MapEvent("OnObjectDown", MouseButtons.Left, 3S, 52, 3, Main.Map1.GetByID(Sub4.FindRouteRow("FERRY")("CaptionID")))
        MapEvent("OnMouseMove", MouseButtons.Left, 3S, 53, 4)
        Raise(Main.Map1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        DataBases.LoadSystemTables()
        Nodes = DataBases.dtRouteData.Select("RouteName = 'FERRY'", "TableIndex")
        Assert.Equal({50.0, 53.0, 54.0}, Nodes.Select(Function(Node) CDbl(Node("Latitude"))))

        ' Pressed on the first waypoint's icon, up and left of the node, away from the captions,
        ' the route's own shape is found; the caption at that node follows, and no other.
        Configuration.PanTimer = 0
        MapEvent("OnObjectDown", MouseButtons.Left, 3S, 51, -1, Route)
        MapEvent("OnMouseMove", MouseButtons.Left, 3S, 49, 1)
        Raise(Main.Map1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Dim Captions As GpsViewNET.MapShape = Main.Map1.GetByID(Sub4.FindRouteRow("FERRY")("CaptionID"))
        Assert.Equal({49.0, 53.0, 54.0}, Enumerable.Range(0, 3).Select(Function(Node)
                                                                           Captions.Shape.NodeIndex = Node
                                                                           Return Captions.Shape.Position.Latitude
                                                                       End Function))
    End Sub

    ''' <summary>
    ''' A point of interest dragged by an administrator, and one deleted with the Delete key, stay
    ''' so in the database.
    ''' </summary>
    <Fact>
    Public Sub APlaceMovedOrDeletedStaysSoInTheDatabase()
        NewMainWindow()
        Forms.DrawingTools.Show()
        Forms.DrawingTools.DrawTypes.SelectedIndex = 2
        Forms.DrawingTools.ddIcons.SelectedIndex = 0
        Answering("Depot", Sub() ClickMap(40, -100))
        Answering("Pier", Sub() ClickMap(30, -90))
        Forms.DrawingTools.Hide()

        Configuration.CursorMode = Configuration.C_MODE_INFO
        Dim Depot As GpsViewNET.Icon = Main.Map1.GetByID(Sub1.FindFenceID("Depot"))
        Raise(Main, "Map1_OnObjectDown", MouseButtons.Left, 3S, Depot.Position, Main.Map1.Position2Point(Depot.Position), Depot)
        Raise(Main, "Map1_OnMouseMove", MouseButtons.Left, 3S, At(45, -95), Main.Map1.Position2Point(At(45, -95)))
        Raise(Main, "Map1_MouseUp", Main.Map1, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Configuration.CurrentSelObjID = Sub1.FindFenceID("Pier")
        Answering("Yes", Sub() Press(Keys.Delete))

        DataBases.LoadSystemTables()
        Dim Places As DataRow() = DataBases.dtFences.Select("Layer = 'Points'")
        Assert.Equal("Depot", Assert.Single(Places)("Name"))
        Assert.Equal(45.0, CDbl(Places(0)("Position1Lat")))
        Assert.Equal(-95.0, CDbl(Places(0)("Position1Lon")))
    End Sub
End Class
