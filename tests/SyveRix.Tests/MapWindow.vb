Imports System.Reflection
Imports System.Windows.Forms
Imports SyveRix
Imports Xunit.Abstractions

<Assembly: Xunit.TestCollectionOrderer("SyveRix.Tests.StartTestsFirst", "SyveRix.Tests")>

''' <summary>
''' The main window starts once in a process, so the test of its start runs before the tests
''' that use it; the other collections keep their order.
''' </summary>
Public Class StartTestsFirst
    Implements Xunit.ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal Collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return Collections.OrderBy(Function(c) If(c.DisplayName.EndsWith(".StartTests"), 0, 1)).ToList
    End Function
End Class


''' <summary>
''' The main window of the map and object tests: started once as My.Application shows it, then
''' given for each test fresh databases holding the objects that the test puts in them.
''' </summary>
Module MapWindow
    Public Main As frmMain

    ''' <summary>
    ''' The main window after its start (Main_Load) on the shipped data folder, with a fresh data
    ''' folder whose tracked objects database holds nothing yet.
    ''' </summary>
    Public Function NewMainWindow() As frmMain
        ' The program's workers report back through the UI thread's Windows Forms context.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Main = Global.SyveRix.My.MyProject.Forms.frmMain
        If Not Configuration.ProgramInitialized Then
            Configuration.load_defaults()
            For Each Folder As String In {"Data", "Maps"}
                If IO.Directory.Exists(Configuration.UserAppDataDir & Folder) Then IO.Directory.Delete(Configuration.UserAppDataDir & Folder, True)
                IO.Directory.CreateDirectory(Configuration.UserAppDataDir & Folder)
                For Each Source As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Folder))
                    IO.File.Copy(Source, Configuration.UserAppDataDir & Folder & "\" & IO.Path.GetFileName(Source))
                Next
            Next
            Answering("OK", Sub() Main.Show())
            Main.Timer1.Enabled = False
            Main.Timer2.Enabled = False
        End If
        NewDataFolder()
        DataBases.load_tracked_objects()
        Configuration.TheCurrentProgramUser = Configuration.TheUser(Configuration.USER_INDEX_ADMIN)
        Configuration.LicenseType = -1
        Configuration.CurrentObjectShown = 0
        Return Main
    End Function

    ''' <summary>
    ''' The map zoomed in on Home, behind the licence check, with what is on it drawn at that scale.
    ''' </summary>
    Public Sub ZoomedInAtHome()
        Configuration.LicenseType = 2
        Configuration.Home.Latitude = 33.2
        Configuration.Home.Longitude = -117.65
        MapRoutines.CenterMapOnHome()
        Main.ZoomCombo.SelectedItem = "100000"
        ' The map takes the zoom when it draws; the fences drawn before that keep the old scale
        ' until the map is drawn again (Clear Map and Redraw).
        Main.Map1.Update()
        Main.ClearMapAndRedrawToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' A row for a new object at this position, as the editor adds it; LoadObjects saves it.
    ''' </summary>
    Public Function PutObject(ByVal ID As Integer, ByVal Name As String, ByVal Lat As Double, ByVal Lon As Double) As DataRow
        Dim dr As DataRow = DataBases.AddNewID(ID, Name)
        dr("Latitude") = Lat
        dr("Longitude") = Lon
        dr("LastUpdateTime") = Now
        dr("LastMovement") = Now
        Return dr
    End Function

    ''' <summary>
    ''' Saves the objects put in to the database, and opens it again as the start does: the grid
    ''' shows them all and the map has them on it.
    ''' </summary>
    Public Sub LoadObjects()
        If DataBases.DataSet2.HasChanges Then DataBases.SaveThisObjectData(DataBases.DataSet2.GetChanges, "ObjectData")
        Main.OpenUpDatabases()
        SyveRix.Sub1.RefreshObjectlist("")
        MapRoutines.PutObjectListonMAP()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' One tick of the main window's Timer1 (stopped for the tests).
    ''' </summary>
    Public Sub Tick()
        Raise(Main.Timer1, "OnTick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The ticks of Timer1 that hand the changed objects to the sync worker once its refresh time
    ''' is up, until the worker has saved them.
    ''' </summary>
    Public Sub SaveAsTheTimerDoes()
        Configuration.DatabaseRefreshTimer = Configuration.DBrefreshInterval + 1
        Tick()
        Dim Waited As Integer = 0
        Do While DataBaseProcesses.SaveTheChanges And Waited < 20000
            Threading.Thread.Sleep(100)
            Waited += 100
        Loop
        Tick()
    End Sub

    ''' <summary>
    ''' The object's row in the table that the program works on.
    ''' </summary>
    Public Function Row(ByVal ID As Integer) As DataRow
        Return DataBases.dtObjects.Rows.Find(ID)
    End Function

    ''' <summary>
    ''' The ObjectData rows of the database, read afresh.
    ''' </summary>
    Public Function SavedObjects() As DataTable
        Dim ds As New DataSet
        Using da As New SyveRix.OleDb.OleDbDataAdapter("SELECT * FROM ObjectData ORDER BY ID", New SyveRix.OleDb.OleDbConnection(DataBases.MyDBinfo.ConnectionString))
            da.Fill(ds, "ObjectData")
        End Using
        Return ds.Tables("ObjectData")
    End Function

    ''' <summary>
    ''' The IDs of the objects in the grid, in its order.
    ''' </summary>
    Public Function GridIDs() As List(Of Integer)
        Dim IDs As New List(Of Integer)
        For Each Row As DataGridViewRow In Main.ObjectView.Rows
            IDs.Add(CInt(Row.Cells("ID").Value))
        Next
        Return IDs
    End Function

    ''' <summary>
    ''' The object's icon on the map's Objects layer, or Nothing.
    ''' </summary>
    Public Function IconOf(ByVal ID As Integer) As GpsViewNET.Icon
        Dim i As Integer = MapRoutines.FindTrackedObjectArrayIndex(ID)
        If i < 0 Then Return Nothing
        Return TryCast(Main.Map1.GetByID(Configuration.ObjectMapInfo(i).IconID), GpsViewNET.Icon)
    End Function

    ''' <summary>
    ''' Raises a control's event as Windows Forms does, through its protected On... method, so the
    ''' handlers that the program joins to it run.
    ''' </summary>
    Public Sub Raise(ByVal Ctl As Object, ByVal OnEvent As String, ByVal e As EventArgs)
        Ctl.GetType.GetMethod(OnEvent, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType}, Nothing).Invoke(Ctl, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A key pressed on the main window (KeyPreview is on, so the form sees it first).
    ''' </summary>
    Public Sub Press(ByVal Key As Keys)
        Raise(Main, "OnKeyDown", New KeyEventArgs(Key))
    End Sub

    ''' <summary>
    ''' A mouse button pressed on the map at this position.
    ''' </summary>
    Public Sub PressOnMap(ByVal Button As MouseButtons, ByVal Lat As Double, ByVal Lon As Double)
        Dim P As New GpsToolsNET.Position With {.Latitude = Lat, .Longitude = Lon}
        Dim Pt As GpsViewNET.Point = Main.Map1.Position2Point(P)
        Dim Center As GpsViewNET.Point = Main.Map1.Position2Point(Main.Map1.Position)
        Raise(Main.Map1, "OnMouseDown", New MouseEventArgs(Button, 1, Pt.X - Center.X + Main.Map1.Width \ 2, Pt.Y - Center.Y + Main.Map1.Height \ 2, 0))
    End Sub

    ''' <summary>
    ''' The right press on a grid row and the menu that the grid then shows, where Item is clicked.
    ''' </summary>
    Public Sub GridMenu(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Item As String)
        Raise(Grid, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(0, Row, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
        Dim Menu As ContextMenuStrip = Grid.ContextMenuStrip
        ' WM_CONTEXTMENU, which the grid gets when the right button comes up.
        Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(Grid.Handle, &H7B, Grid.Handle, New IntPtr(-1))
        Grid.GetType.GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Grid, {m})
        For Each Entry As ToolStripItem In Menu.Items
            If Entry.Text = Item Then Raise(Menu, "OnItemClicked", New ToolStripItemClickedEventArgs(Entry))
        Next
        Menu.Close()
    End Sub

    ''' <summary>
    ''' Runs Action while the message boxes it raises are answered with the button named Answer;
    ''' returns their texts.
    ''' </summary>
    Public Function Answering(ByVal Answer As String, ByVal Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        WhileShown("MessageBoxForm", Sub(Box)
                                         Texts.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Box)))
                                         For Each Ctl As Control In Box.Controls
                                             If TypeOf Ctl Is Button AndAlso Ctl.Text.Replace("&", "") = Answer Then CType(Ctl, Button).PerformClick()
                                         Next
                                     End Sub, Action)
        Return Texts
    End Function

    ''' <summary>
    ''' Runs Action; each form of the type named FormType that it shows is handed to Answer.
    ''' </summary>
    Public Sub WhileShown(ByVal FormType As String, ByVal Answer As Action(Of Form), ByVal Action As Action)
        Dim Seen As New List(Of Form)
        Dim Clicker As New Timer With {.Interval = 200}
        AddHandler Clicker.Tick, Sub()
                                     For Each Box As Form In New ArrayList(Application.OpenForms)
                                         If Box.Visible AndAlso Box.GetType.Name = FormType AndAlso Not Seen.Contains(Box) Then
                                             Seen.Add(Box)
                                             Answer(Box)
                                         End If
                                     Next
                                 End Sub
        Clicker.Start()
        Try
            Action()
        Finally
            Clicker.Stop()
        End Try
        ' A message box left to the finalizers would lay out its owner after the fonts are gone.
        For Each Box As Form In Seen
            If Box.GetType.Name = "MessageBoxForm" Then Box.Dispose()
        Next
    End Sub
End Module
