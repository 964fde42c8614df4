Imports System.Reflection
Imports System.Windows.Forms
Imports SyveRix

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests need of the running program: its main window, started once in the process as
''' My.Application starts it; for each test a fresh data folder and the tables, map and settings
''' that the start gives; and a user's hand on its windows.
''' </summary>
Module TheProgram
    Public ReadOnly Property Forms As Global.SyveRix.My.MyProject.MyForms
        Get
            Return Global.SyveRix.My.MyProject.Forms
        End Get
    End Property

    Public ReadOnly Property Main As frmMain
        Get
            Return Forms.frmMain
        End Get
    End Property

    ''' <summary>
    ''' What the start showed and left, read as soon as it ended.
    ''' </summary>
    Public Class TheStart
        Public Boxes As List(Of String)
        Public LicenseType As Short
        Public MapDataCount, IconDataCount As Integer
        Public DatabasesOpen As Boolean()
        Public Initialized As Boolean
        Public MouseMode, CursorMode As Integer
    End Class

    Public Start As TheStart

    ''' <summary>
    ''' Starts the program once in the process: shows the main window as My.Application does, so
    ''' Main_Load runs the start on a data folder laid out as the README's start command lays it
    ''' out, its message boxes answered with OK. Then stops its timers, which each test runs itself.
    ''' </summary>
    Public Sub StartTheProgram()
        If Start IsNot Nothing Then Return
        ' The program's workers report back through the UI thread's Windows Forms context.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        ' load_defaults names the data folder; the start names the same one again.
        Configuration.load_defaults()
        For Each Folder As String In {"Data", "data", "Maps", "Logfiles"}
            If IO.Directory.Exists(Configuration.UserAppDataDir & Folder) Then IO.Directory.Delete(Configuration.UserAppDataDir & Folder, True)
        Next
        For Each Folder As String In {"Data", "Maps"}
            IO.Directory.CreateDirectory(Configuration.UserAppDataDir & Folder)
            For Each Source As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Folder))
                IO.File.Copy(Source, Configuration.UserAppDataDir & Folder & "\" & IO.Path.GetFileName(Source))
            Next
        Next
        Dim Boxes As List(Of String) = Answering("OK", Sub() Main.Show())
        Main.Timer1.Enabled = False
        Main.Timer2.Enabled = False
        Start = New TheStart With {.Boxes = Boxes, .LicenseType = Configuration.LicenseType, .Initialized = Configuration.ProgramInitialized,
            .MapDataCount = Main.Map1.MapLib.MapDataCount, .IconDataCount = Main.Map1.MapLib.IconDataCount,
            .DatabasesOpen = {Configuration.SQLdatabase.ConnectedOK, Configuration.SystemDatabase.ConnectedOK, Configuration.LogConnectionOK},
            .MouseMode = Main.MouseModeList.SelectedIndex, .CursorMode = Configuration.CursorMode}
    End Sub

    ''' <summary>
    ''' The started program with a fresh data folder for one test, laid out as load_defaults lays
    ''' out the program's own, with copies of the shipped databases; the program's settings point
    ''' at it.
    ''' </summary>
    Public Sub NewDataFolder()
        StartTheProgram()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SyveRix.Tests", Guid.NewGuid.ToString) & "\"
        IO.Directory.CreateDirectory(Folder & "Data")
        For Each Mdb As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data"), "*.mdb")
            IO.File.Copy(Mdb, Folder & "Data\" & IO.Path.GetFileName(Mdb))
        Next
        Configuration.RavConfig = Folder & "data\galdavik.ini"
        Configuration.RavConfigBackup = Folder & "data\galdavik-backup.ini"
        Configuration.log_file_path = Folder & "Logfiles\"
        Configuration.TrackedObjectsPath = Folder & "Data\"
        Configuration.TheSystemDatabaseFileName = Folder & "Data\RTsystem.mdb"
        Configuration.MyLogFile = Folder & "Data\TrackLog.mdb"
        Configuration.RestrictedGroupList = New ArrayList
        DataBases.MyDatabaseType = SQLhandler.DB_TYPE_ACCESS
        SQLhandler.InitializeDatabase()
    End Sub

    ''' <summary>
    ''' The main window as its start leaves it, for one test: the default settings, a fresh data
    ''' folder whose tracked objects database holds nothing yet, and in Main_Load's order the map
    ''' library centred on Home, the layers, the tables, the log and the map drawn; the timers
    ''' stopped, the administrator logged in, no licence.
    ''' </summary>
    Public Sub NewMainWindow()
        StartTheProgram()
        ' The main window alone, as the start shows it: a window left open, such as the log
        ' replay, changes what the main window does.
        For Each Window As Form In Application.OpenForms.Cast(Of Form).ToList
            If Window IsNot Main Then Window.Hide()
        Next
        ' Windows that keep what they first loaded and the choices made in them are made anew, as
        ' the start leaves them unmade; the drawing tools with the map's icons, below.
        Forms.ActiveAlerts = Nothing
        DataBases.Bindingsource7 = New BindingSource
        Forms.DBAdminForm = Nothing
        Forms.DrawingTools = Nothing
        Forms.LogDatabase = Nothing
        Forms.ReportBuilder = Nothing
        Main.Timer1.Enabled = False
        Main.Timer2.Enabled = False
        Configuration.load_defaults()
        Configuration.LoadLanguage()
        NewDataFolder()
        Configuration.MapDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Maps") & "\"
        Sub1.OpenMapFile(Configuration.MapLibFile)
        MapRoutines.CenterMapOnHome()
        MapRoutines.CreateLayers(Main.Map1)
        DataBases.load_tracked_objects()
        DataBases.InitializeSystemTableConnections(Configuration.TheSystemDatabaseFileName)
        DataBases.LoadSystemTables()
        DataBases.InitializeLogConnections(Configuration.MyLogFile)
        DataBases.LoadTheLog(SQLhandler.SQLLoadRowsString(1))
        MapRoutines.RedrawWholeMap()
        Main.MyTOinfo = New TrackedObjectInfo
        Configuration.ClickCount = 0
        Configuration.DrawState = 0
        Configuration.LicenseType = Configuration.LICENSE_INVALID
        ' The mouse mode and the zoom as the start sets them.
        Main.MouseModeList.SelectedIndex = Configuration.C_MODE_PAN
        Configuration.CursorMode = Configuration.C_MODE_PAN
        Main.ZoomCombo.SelectedIndex = Main.ZoomCombo.FindString(CStr(Configuration.CurrentZoomValue))
        MapRoutines.NewZoomVal(Configuration.CurrentZoomValue)
        Configuration.CurrentObjectShown = 0
        Configuration.CurrentObjectFilter = ""
    End Sub

    ''' <summary>
    ''' The start's workers on this data folder's databases: the object sync, the log manager and
    ''' the geocoder, told to connect again as opening the databases tells them, or started again
    ''' where they ended.
    ''' </summary>
    Public Sub RunTheWorkers()
        ' They run for the rest of the process, so they must not join xunit's context.
        Dim Context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        If DataBaseProcesses.BackgroundLOGprocess.IsBusy Then DataBaseProcesses.ForceReconnect = True Else DataBaseProcesses.StartSyncThread()
        If GeoCoder.BackgroundGEOcode.IsBusy Then GeoCoder.GeoccoderTableReconnect = True Else GeoCoder.StartGEOcodeThread()
        Threading.SynchronizationContext.SetSynchronizationContext(Context)
        WaitFor(Function() Not DataBaseProcesses.ForceReconnect And DataBaseProcesses.ConnectedToLogTable)
    End Sub

    ''' <summary>
    ''' Runs the forms' events until Condition holds or Seconds have passed; returns Condition's
    ''' last answer (it is asked once a round, as it may act, such as connecting a device).
    ''' </summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30) As Boolean
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Dim Done As Boolean = Condition()
        Do Until Done Or Now > Limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            Done = Condition()
        Loop
        Return Done
    End Function

    Public Function At(ByVal Latitude As Double, ByVal Longitude As Double) As GpsToolsNET.Position
        Return New GpsToolsNET.Position With {.Latitude = Latitude, .Longitude = Longitude}
    End Function

    ''' <summary>
    ''' Calls one of Target's own methods as the program or the window system would: a control's
    ''' protected On... method that raises its event, a form's event handler, a map's raise_...
    ''' method. Then runs the events that follow.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal ParamArray Args() As Object)
        Dim Takes = Function(Parameter As ParameterInfo, Arg As Object) Arg Is Nothing OrElse
                        If(Parameter.ParameterType.IsByRef, Parameter.ParameterType.GetElementType, Parameter.ParameterType).IsInstanceOfType(Arg)
        Target.GetType.GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(
            Function(m) m.Name = Method AndAlso m.GetParameters.Length = Args.Length AndAlso m.GetParameters.Zip(Args, Takes).All(Function(t) t)).Invoke(Target, Args)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' An event of the map at this position, raised by the map as a press of its mouse raises it
    ''' (Shift 3: Ctrl and Shift held); Hit is the thing pressed on.
    ''' </summary>
    Public Sub MapEvent(ByVal Name As String, ByVal Button As MouseButtons, ByVal Shift As Short, ByVal Lat As Double, ByVal Lon As Double, ByVal ParamArray Hit() As Object)
        Raise(Main.Map1, "raise_" & Name, {CObj(Button), Shift, At(Lat, Lon), Main.Map1.Position2Point(At(Lat, Lon))}.Concat(Hit).ToArray)
    End Sub

    ''' <summary>
    ''' A click on the map where the position lies, as the map reports it to the main window.
    ''' </summary>
    Public Sub ClickMap(ByVal Latitude As Double, ByVal Longitude As Double)
        MapEvent("OnMouseDown", MouseButtons.Left, 0S, Latitude, Longitude)
    End Sub

    ''' <summary>
    ''' A mouse button pressed on the map's pixel where the position lies.
    ''' </summary>
    Public Sub PressOnMap(ByVal Button As MouseButtons, ByVal Lat As Double, ByVal Lon As Double)
        Dim Pt As GpsViewNET.Point = Main.Map1.Position2Point(At(Lat, Lon))
        Dim Center As GpsViewNET.Point = Main.Map1.Position2Point(Main.Map1.Position)
        Raise(Main.Map1, "OnMouseDown", New MouseEventArgs(Button, 1, Pt.X - Center.X + Main.Map1.Width \ 2, Pt.Y - Center.Y + Main.Map1.Height \ 2, 0))
    End Sub

    ''' <summary>
    ''' A key pressed on the main window (KeyPreview is on, so the form sees it first).
    ''' </summary>
    Public Sub Press(ByVal Key As Keys)
        Raise(Main, "OnKeyDown", New KeyEventArgs(Key))
    End Sub

    ''' <summary>
    ''' A right click on Target, on the grid's row Row where one is given, and a click on the item
    ''' Item of the context menu that it opens, where the menu has that item.
    ''' </summary>
    Public Sub Choose(ByVal Target As Control, ByVal Item As String, Optional ByVal Row As Integer = -1)
        If Row >= 0 Then Raise(Target, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(0, Row, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
        ' WM_CONTEXTMENU, which the control gets when the right button comes up.
        Raise(Target, "WndProc", System.Windows.Forms.Message.Create(Target.Handle, &H7B, Target.Handle, New IntPtr(-1)))
        Dim Menu As ContextMenuStrip = Target.ContextMenuStrip
        For Each Entry As ToolStripItem In Menu.Items
            If Entry.Text = Item Then Raise(Menu, "OnItemClicked", New ToolStripItemClickedEventArgs(Entry))
        Next
        Menu.Close()
    End Sub

    ''' <summary>
    ''' A window that a step waits for, by the name of its type, and what the user does in it.
    ''' </summary>
    Public Class DialogStep
        Public ReadOnly TypeName As String
        Public ReadOnly Act As Action(Of Form)

        Public Sub New(ByVal TypeName As String, ByVal Act As Action(Of Form))
            Me.TypeName = TypeName
            Me.Act = Act
        End Sub
    End Class

    ''' <summary>
    ''' A user who answers the windows that the program shows, until disposed: a message box with
    ''' its button Reply, or closes it where it has none, keeping its text; each window of the
    ''' Steps' types, in the steps' order, by the step's act; any other modal window with Reply typed
    ''' into its input or file name and the button Reply, OK, Save or Open pressed.
    ''' </summary>
    Public Class Answerer
        Implements IDisposable

        Public ReadOnly Boxes As New List(Of String)
        Private ReadOnly Seen As New List(Of Form)
        Private ReadOnly Ticker As New Timer With {.Interval = 100}
        Private ReadOnly Reply As String
        Private ReadOnly Steps As DialogStep()
        Private Done As Integer = 0

        Public Sub New(ByVal Reply As String, ByVal ParamArray Steps() As DialogStep)
            Me.Reply = Reply
            Me.Steps = Steps
            AddHandler Ticker.Tick, AddressOf Answer
            Ticker.Start()
        End Sub

        ''' <summary>
        ''' One window a tick. A step's act runs after the tick, so a window that it opens runs its
        ''' own loop; the steps wait while a message box is open.
        ''' </summary>
        Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
            Dim Shown As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) Not f.IsDisposed AndAlso f.Visible).ToList
            For Each Box As Form In Shown.Where(Function(f) f.GetType.Name = "MessageBoxForm")
                If Not Seen.Contains(Box) Then
                    Seen.Add(Box)
                    ' Mono's box paints its text itself.
                    Boxes.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Box)))
                End If
                Dim Pressed As Button = Box.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = Reply)
                If Pressed Is Nothing Then Box.Close() Else Pressed.PerformClick()
                Return
            Next
            For Each Window As Form In Shown
                If Done < Steps.Length AndAlso Window.GetType.Name = Steps(Done).TypeName Then
                    Window.BeginInvoke(Steps(Done).Act, Window)
                    Done += 1
                    Return
                End If
            Next
            For Each Window As Form In Shown.Where(Function(f) f.Modal AndAlso Not Steps.Any(Function(s) s.TypeName = f.GetType.Name))
                If TypeOf Window Is SimpleInput Then
                    CType(Window, SimpleInput).InputText.Text = Reply
                    CType(Window, SimpleInput).OKbutton.PerformClick()
                    Return
                End If
                Dim Buttons As List(Of Button) = Window.Controls.OfType(Of Button).ToList
                If Not Buttons.Any(Function(b) b.Text = Reply) Then
                    Dim Name As ComboBox = Window.Controls.OfType(Of ComboBox).LastOrDefault(Function(c) c.GetType Is GetType(ComboBox))
                    If Name IsNot Nothing Then Name.Text = Reply
                End If
                Dim Pressed As Button = Buttons.FirstOrDefault(Function(b) {Reply, "OK", "Save", "Open"}.Contains(b.Text))
                If Pressed IsNot Nothing Then Pressed.PerformClick()
                Return
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
            ' A box left to the finalizers would lay out its owner after the fonts are gone.
            For Each Box As Form In Seen
                Box.Dispose()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Runs Work while the Answerer answers the windows it shows; returns the message boxes' texts.
    ''' </summary>
    Public Function Answering(ByVal Reply As String, ByVal Work As Action, ByVal ParamArray Steps() As DialogStep) As List(Of String)
        Using User As New Answerer(Reply, Steps)
            Work()
            Return User.Boxes
        End Using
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
        WaitFor(Function() Not DataBaseProcesses.SaveTheChanges, 20)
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
        Return ReadTable("SELECT * FROM ObjectData ORDER BY ID", DataBases.MyDBinfo.ConnectionString)
    End Function

    ''' <summary>
    ''' The Fences rows of the system database, read afresh.
    ''' </summary>
    Public Function SavedFences() As DataTable
        Return ReadTable("SELECT * FROM Fences", "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & Configuration.TheSystemDatabaseFileName & ";")
    End Function

    Private Function ReadTable(ByVal Sql As String, ByVal ConnectionString As String) As DataTable
        Dim Table As New DataTable
        Using da As New SyveRix.OleDb.OleDbDataAdapter(Sql, New SyveRix.OleDb.OleDbConnection(ConnectionString))
            da.Fill(Table)
        End Using
        Return Table
    End Function

    ''' <summary>
    ''' The IDs of the objects in the grid, in its order.
    ''' </summary>
    Public Function GridIDs() As List(Of Integer)
        Return Main.ObjectView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("ID").Value)).ToList
    End Function

    ''' <summary>
    ''' The object's icon on the map's Objects layer, or Nothing.
    ''' </summary>
    Public Function IconOf(ByVal ID As Integer) As GpsViewNET.Icon
        Dim i As Integer = MapRoutines.FindTrackedObjectArrayIndex(ID)
        If i < 0 Then Return Nothing
        Return TryCast(Main.Map1.GetByID(Configuration.ObjectMapInfo(i).IconID), GpsViewNET.Icon)
    End Function
End Module
