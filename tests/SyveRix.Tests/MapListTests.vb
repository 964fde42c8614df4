Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' The things on the map: a point of interest's editor, and the lists of user groups and routes.
''' </summary>
Public Class MapListTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each List As Form In {Forms.TableViewer, Forms.EditFenceData, Forms.RouteForm, Forms.DrawingTools}
            List.Hide()
        Next
    End Sub

    Private Sub Draw(ByVal DrawType As Integer, ByVal Name As String, ByVal ParamArray Points() As Double)
        Forms.DrawingTools.Show()
        Forms.DrawingTools.DrawTypes.SelectedIndex = DrawType
        Forms.DrawingTools.ddIcons.SelectedIndex = 0
        Answering(Name, Sub()
                            For i As Integer = 0 To Points.Length - 1 Step 2
                                ClickMap(Points(i), Points(i + 1))
                            Next
                            Press(Keys.Enter)
                        End Sub)
        Forms.DrawingTools.Hide()
    End Sub

    ''' <summary>
    ''' Ctrl and the right button on a point of interest open its editor on that point, with the map
    ''' library's icons; Save puts the new name and icon in its row and on the map.
    ''' </summary>
    <Fact>
    Public Sub CtrlRightClickEditsThePointClicked()
        NewMainWindow()
        Draw(2, "Depot", 40, -100)
        Configuration.DrawingMode = 0

        Dim Depot As GpsViewNET.Icon = Main.Map1.GetByID(Sub1.FindFenceID("Depot"))
        Raise(Main, "Map1_OnObjectDown", MouseButtons.Right, 2S, Depot.Position, Main.Map1.Position2Point(Depot.Position), Depot)

        Assert.True(Forms.EditFenceData.Visible)
        Assert.Equal("Edit POI Data", Forms.EditFenceData.Text)
        Assert.Equal("Depot", Forms.EditFenceData.NameBox.Text)
        Assert.Equal(Main.Map1.MapLib.IconDataCount, Forms.EditFenceData.ddIcons.Items.Count)
        Assert.Equal(Forms.DrawingTools.ddIcons.Items(0), Forms.EditFenceData.ddIcons.Text)

        Forms.EditFenceData.NameBox.Text = "Old depot"
        Forms.EditFenceData.ddIcons.SelectedIndex = Forms.EditFenceData.ddIcons.Items.Count - 1
        Dim Icon As String = Forms.EditFenceData.ddIcons.Text
        Forms.EditFenceData.Command2.PerformClick()
        Dim Saved As DataRow = SavedFences.Rows(0)
        Assert.Equal({"Old depot", Icon}, {Saved("Name"), Saved("Type")})
        Assert.Equal(GpsViewNET.ObjectType.otIcon, Main.Map1.GetByID(Sub1.FindFenceID("Old depot")).ObjectType)
    End Sub

    ''' <summary>
    ''' Ctrl and a click on an ellipse or a rectangle fence open its editor on that fence; Save renames
    ''' it in its row and on the map.
    ''' </summary>
    <Fact>
    Public Sub CtrlClickEditsTheFenceClicked()
        NewMainWindow()
        Configuration.CursorMode = Configuration.C_MODE_INFO
        For Each Shape As String In {"ELLIPSE", "RECTANGE"}
            Dim Centre As GpsToolsNET.Position = At(50, If(Shape = "ELLIPSE", -10, 10))
            ' A drawn ellipse keeps no icon name in Type.
            DataBases.dtFences.Rows.Add(-1 - DataBases.dtFences.Rows.Count, Shape, "Fences", Shape, If(Shape = "ELLIPSE", DBNull.Value, CObj("")), 255, 2, True, False, 200000, 200000, 0, "", 0, 0, Centre.Latitude, Centre.Longitude)
            Sub1.Load_fences()
            Dim Fence As GpsViewNET.IDrawObject = Main.Map1.GetByID(Sub1.FindFenceID(Shape))
            Raise(Main, "Map1_OnObjectDown", MouseButtons.Left, 2S, Centre, Main.Map1.Position2Point(Centre), Fence)

            Assert.True(Forms.EditFenceData.Visible)
            Assert.Equal({"Edit Fence Data", Shape}, {Forms.EditFenceData.Text, Forms.EditFenceData.NameBox.Text})
            Forms.EditFenceData.NameBox.Text = Shape & " yard"
            Forms.EditFenceData.Command2.PerformClick()
            Assert.Single(SavedFences.Select("Name = '" & Shape & " yard'"))
            Assert.Equal(Fence.ObjectType, Main.Map1.GetByID(Sub1.FindFenceID(Shape & " yard")).ObjectType)
        Next
    End Sub

    ''' <summary>
    ''' A group deleted from the user group list is gone from the database once the list is saved.
    ''' </summary>
    <Fact>
    Public Sub AGroupDeletedFromTheListIsSaved()
        NewMainWindow()
        DataBases.ValidateGroupTable()
        DataBases.dtGroups.Rows.Add(Nothing, "Night shift")
        DataBases.SaveGroupTable()

        Main.ListOfUserGroupsToolStripMenuItem.PerformClick()
        Dim Grid As DataGridView = Forms.TableViewer.DataGridView
        Grid.Rows.Cast(Of DataGridViewRow).First(Function(Row) Row.Cells("GroupName").Value = "Night shift").Selected = True
        Answering("OK", Sub() Forms.TableViewer.DelButton.PerformClick())
        Forms.TableViewer.SaveExitButton.PerformClick()

        DataBases.ValidateGroupTable()
        Assert.Empty(DataBases.dtGroups.Select("GroupName = 'Night shift'"))
        Assert.NotEmpty(DataBases.dtGroups.Select("GroupName = 'Everyone'"))
    End Sub

    ''' <summary>
    ''' The route list changes a route's line width on its waypoints, exports its waypoints as GPX,
    ''' and deletes it from the map and the database.
    ''' </summary>
    <Fact>
    Public Sub TheRouteListExportsAndDeletesARoute()
        NewMainWindow()
        Draw(3, "Ferry", 50, 0, 52, 3, 54, 6)
        Dim Gpx As String = Configuration.TrackedObjectsPath & "ferry.gpx"

        Main.RouteListToolStripMenuItem.PerformClick()
        Forms.RouteForm.ListOfRoutes.SelectedItem = "FERRY"
        Forms.RouteForm.LineWidthUD.Value = 4
        Answering(Gpx, Sub() Forms.RouteForm.ExportToGPXFileToolStripMenuItem.PerformClick())
        Assert.Equal({4, 4, 4}, DataBases.dtRouteData.Select("RouteName = 'FERRY'").Select(Function(Node) CInt(Node("LineWidth"))))
        Dim Shape As Integer = Sub4.FindRouteRow("FERRY")("ShapeID")
        ' As Timer1 leaves it once it has drawn the map.
        Configuration.UpdateMap = False
        Forms.RouteForm.DeleteButton.PerformClick()
        Assert.True(Configuration.UpdateMap)

        Dim Read As New Xml.XmlDocument
        Read.Load(Gpx)
        Assert.Equal("1.0", Read.DocumentElement.GetAttribute("version"))
        Dim Points As Xml.XmlNodeList = Read.GetElementsByTagName("wpt")
        Assert.Equal({"50.000000/0.000000", "52.000000/3.000000", "54.000000/6.000000"}, Points.Cast(Of Xml.XmlElement).Select(Function(Wpt) Wpt.GetAttribute("lat") & "/" & Wpt.GetAttribute("lon")))
        Assert.Null(Main.Map1.GetByID(Shape))
        DataBases.LoadSystemTables()
        Assert.Empty(DataBases.dtRouteData.Select("RouteName = 'FERRY'"))
    End Sub
End Class
