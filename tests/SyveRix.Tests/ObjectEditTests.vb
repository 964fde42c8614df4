Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Changes to the objects and things on the map that reach the databases: the object editor,
''' moving a thing on the map, and the multi-user sync of the object table.
''' </summary>
Public Class ObjectEditTests
    Private Editor As EditObjectData

    ''' <summary>
    ''' The editor as Tools > Edit/Add Tracked Objects opens it.
    ''' </summary>
    Private Sub OpenTheEditor()
        Main.EditTrackedObjects.PerformClick()
        Editor = Forms.EditObjectData
    End Sub

    ''' <summary>
    ''' Add, with this text typed into the ID prompt and OK pressed; returns the message boxes.
    ''' </summary>
    Private Function Add(ByVal ID As String) As List(Of String)
        Return Answering(ID, AddressOf Editor.AddButton.PerformClick)
    End Function

    <Fact>
    Public Sub TheEditorAddsEditsAndDeletesObjectsInTheDatabase()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 33.22, -117.6)
        LoadObjects()
        OpenTheEditor()
        Assert.Equal("11", Editor.IDbox.Text)

        Editor.Command2.PerformClick()
        Assert.Equal("12", Editor.IDbox.Text)
        Assert.Equal({"Are you sure you want to delete this object's data?"}, Answering("Yes", Sub() Editor.DelButton.PerformClick()))
        Assert.Equal("11", Editor.IDbox.Text)
        Editor.ObjectField(1).Text = "Tow Truck 11"
        Editor.DisplayedCheck.Checked = False
        Editor.Command3.PerformClick()
        Assert.Empty(Add("21"))
        Assert.Equal("21", Editor.IDbox.Text)
        Editor.ObjectField(1).Text = "Bus 21"
        Editor.Command5.PerformClick()

        Assert.Equal({11, 21}, GridIDs())
        Assert.Null(IconOf(11))
        SaveAsTheTimerDoes()
        Dim Saved As DataTable = SavedObjects()
        Assert.Equal(2, Saved.Rows.Count)
        Assert.Equal("Tow Truck 11", Saved.Rows(0)("Name"))
        Assert.False(CBool(Saved.Rows(0)("Displayed")))
        Assert.Equal(21, CInt(Saved.Rows(1)("ID")))
        Assert.Equal("Bus 21", Saved.Rows(1)("Name"))
    End Sub

    ''' <summary>
    ''' In the select mouse mode an administrator drags a point of interest with Ctrl+Shift held
    ''' (the map's key value 3); letting go saves where it lies.
    ''' </summary>
    <Fact>
    Public Sub ADraggedPointOfInterestIsSavedWhereItIsLetGo()
        NewMainWindow()
        LoadObjects()
        Configuration.CurrentDrawColor = Drawing.Color.Red
        SyveRix.Sub1.SavePOI(1, "Harbour", "Default", 33.25, -117.75, "Points", "Boats", 0)
        DataBases.SaveFencesTable()
        Main.ClearMapAndRedrawToolStripMenuItem.PerformClick()
        Main.MouseModeList.SelectedIndex = 1
        Dim Poi As GpsViewNET.Icon = Main.Map1.GetByID(CInt(DataBases.dtFences.Rows(0)("ID")))

        MapEvent("OnObjectDown", MouseButtons.Left, 3S, 33.25, -117.75, Poi)
        MapEvent("OnMouseMove", MouseButtons.Left, 3S, 40.0, -100.0)
        Raise(Main.Map1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))

        Assert.Equal(40.0, Poi.Position.Latitude, 4)
        Dim Saved As DataTable = SavedFences()
        Assert.Equal(40.0, CDbl(Saved.Rows(0)("Position1Lat")), 4)
        Assert.Equal(-100.0, CDbl(Saved.Rows(0)("Position1Lon")), 4)
        Main.MouseModeList.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' With several users on one database, Timer1 has the sync worker read the object table back
    ''' once the refresh time is up, and applies what another user's program wrote to it.
    ''' </summary>
    <Fact>
    Public Sub AnotherUsersReportReachesTheGridAndTheMap()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 33.22, -117.6)
        LoadObjects()
        Configuration.MultiUser = True
        Using Cmd As New SyveRix.OleDb.OleDbCommand("UPDATE ObjectData SET Latitude = ?, Longitude = ?, UTCtime = ?, LastUpdateTime = ? WHERE ID = ?", New SyveRix.OleDb.OleDbConnection(DataBases.MyDBinfo.ConnectionString))
            Cmd.Parameters.AddWithValue("Latitude", 34.0)
            Cmd.Parameters.AddWithValue("Longitude", -118.0)
            Cmd.Parameters.AddWithValue("UTCtime", 120000)
            Cmd.Parameters.AddWithValue("LastUpdateTime", Now.AddMinutes(1))
            Cmd.Parameters.AddWithValue("ID", 12)
            Cmd.Connection.Open()
            Cmd.ExecuteNonQuery()
        End Using

        SaveAsTheTimerDoes()
        WaitFor(Function() Not DataBaseProcesses.SyncNow And DataBaseProcesses.NewChanges, 20)
        Tick()
        Configuration.MultiUser = False

        Assert.Equal(34.0, CDbl(Row(12)("Latitude")), 4)
        Assert.Equal(34.0, CDbl(Main.ObjectView.Rows(1).Cells("Latitude").Value), 4)
        Assert.Equal(34.0, IconOf(12).Position.Latitude, 4)
        Assert.Equal(33.19, IconOf(11).Position.Latitude, 4)
    End Sub

    ''' <summary>
    ''' View > Points of Interest lists the points alone and Things on the Map every fence; a point
    ''' turned off there is saved and leaves the map when the list closes.
    ''' </summary>
    <Fact>
    Public Sub TheListsOfThingsOnTheMapSaveWhatIsTurnedOff()
        NewMainWindow()
        LoadObjects()
        SyveRix.Sub1.SavePOI(1, "Harbour", "Default", 33.25, -117.75, "Points", "Boats", 0)
        DataBases.dtFences.Rows.Add(2, "Depot", "Fences", "LINE", "", 255, 2, True)
        DataBases.SaveFencesTable()
        Main.ClearMapAndRedrawToolStripMenuItem.PerformClick()
        Dim Harbour As Integer = CInt(DataBases.dtFences.Rows(0)("ID"))
        Assert.NotNull(Main.Map1.GetByID(Harbour))
        Dim List As FenceForm = Forms.FenceForm

        Main.FenceMenu.PerformClick()
        Assert.Equal(2, List.TableViewer.Rows.Count)
        Main.POIview.PerformClick()
        Assert.Equal(1, List.TableViewer.Rows.Count)
        Assert.Equal("Harbour", List.TableViewer.Rows(0).Cells("Name").Value)
        List.TableViewer.Rows(0).Cells("Enabled").Value = False
        List.ExitButton.PerformClick()

        Assert.False(List.Visible)
        Assert.Null(Main.Map1.GetByID(Harbour))
        Assert.False(CBool(SavedFences.Select("Name = 'Harbour'")(0)("Enabled")))
    End Sub

    <Fact>
    Public Sub TheEditorRefusesAnIDInUseOrOutOfRange()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        LoadObjects()
        OpenTheEditor()

        Assert.Equal({"Error. Cannot add this ID."}, Add("11"))
        Assert.Equal({"Error. Invalid ID.  Number must be between 1 and 9999"}, Add("10000"))
        Editor.Command5.PerformClick()
        Assert.Equal({11}, GridIDs())
        Assert.Equal("Truck 11", Row(11)("Name"))
    End Sub
End Class
