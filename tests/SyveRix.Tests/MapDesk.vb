Imports System.Reflection
Imports System.Windows.Forms
Imports SyveRix

''' <summary>
''' The main window's map made ready as Main_Load makes it, on a fresh data folder, without showing
''' the window (StartTests shows it once per process); and the user's answers to the dialogs that
''' the jobs raise.
''' </summary>
Module MapDesk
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
    ''' Settings, databases, map library, layers, fences and routes, in Main_Load's order.
    ''' </summary>
    Public Sub NewMapDesk()
        Configuration.load_defaults()
        Configuration.LoadLanguage()
        NewDataFolder()
        Configuration.MapDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Maps") & "\"
        Sub1.OpenMapFile("worldmap2.maplib")
        MapRoutines.CreateLayers(Main.Map1)
        DataBases.load_tracked_objects()
        DataBases.InitializeSystemTableConnections(Configuration.TheSystemDatabaseFileName)
        DataBases.LoadSystemTables()
        MapRoutines.RedrawWholeMap()
        Main.MyTOinfo = New TrackedObjectInfo
        Configuration.ClickCount = 0
    End Sub

    Public Function At(ByVal Latitude As Double, ByVal Longitude As Double) As GpsToolsNET.Position
        Return New GpsToolsNET.Position With {.Latitude = Latitude, .Longitude = Longitude}
    End Function

    ''' <summary>
    ''' A press of the mouse on the map where the position lies, as the map reports it to the main
    ''' window.
    ''' </summary>
    Public Sub ClickMap(ByVal Latitude As Double, ByVal Longitude As Double, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        Raise(Main, "Map1_OnMouseDown", Button, 0S, At(Latitude, Longitude), Main.Map1.Position2Point(At(Latitude, Longitude)))
    End Sub

    ''' <summary>
    ''' Raises one of a form's own event handlers, as its control would.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Handler As String, ByVal ParamArray Args() As Object)
        Target.GetType.GetMethod(Handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Target, Args)
    End Sub

    ''' <summary>
    ''' Runs Work while the user answers every dialog it opens with Reply: a name typed into the
    ''' input box, a button of a message box, a path typed into a file dialog.
    ''' </summary>
    Public Sub Answering(ByVal Reply As String, ByVal Work As Action)
        Dim Answer As New Timer With {.Interval = 150}
        AddHandler Answer.Tick, Sub()
                                    For Each Box As Form In New ArrayList(Application.OpenForms)
                                        If Box.Visible AndAlso Box.Modal Then AnswerBox(Box, Reply)
                                    Next
                                End Sub
        Answer.Start()
        Try
            Work()
        Finally
            Answer.Stop()
        End Try
    End Sub

    Private Sub AnswerBox(ByVal Box As Form, ByVal Reply As String)
        If TypeOf Box Is SimpleInput Then
            CType(Box, SimpleInput).InputText.Text = Reply
            CType(Box, SimpleInput).OKbutton.PerformClick()
            Return
        End If
        Dim Name As ComboBox = Nothing
        Dim Press As Button = Nothing
        For Each Item As Control In Box.Controls
            If Item.GetType Is GetType(ComboBox) Then Name = Item
            If TypeOf Item Is Button AndAlso {Reply, "OK", "Save", "Open"}.Contains(Item.Text) Then Press = Item
        Next
        If Name IsNot Nothing Then Name.Text = Reply
        If Press IsNot Nothing Then Press.PerformClick()
    End Sub
End Module
