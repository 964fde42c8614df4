Option Compare Text

Imports GpsToolsNET

Partial Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Properties"

#End Region

#Region "Main Application"

    Private Sub Main_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim LoadLevel As String

        Dim TimePerformance As Short
        Dim MyGPS As New GpsToolsNET.License
        Dim PercentComplete As Short
        Dim DebugCounter As Integer = 0

        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionEventRaised

        Configuration.ErrorLog = ""



        Try
            Configuration.ProgramInitialized = False
            Configuration.SQLdatabase.ConnectedOK = False
            load_defaults()
            PercentComplete = 0

        Catch excep As Exception

        End Try

        Try
            TimePerformance = 100
            PercentComplete = 0
            LoadLevel = "Initializing configuration form."

            TimeStartedUp = Now

            ConfigForm.Show()
            ConfigForm.Hide()

            InitializeDatabase()

        Catch excep As Exception
            ConfigForm.Hide()
            MsgBox("Error initializing program.")


        End Try

        Try
            ' ******* Get the current Microsoft .NET Framework version number(s).
            MyDotNetVersion = GetMyDotNet()
            If MyDotNetVersion < 3.5 Then
                EventLogger.WriteLogEntry("Microsoft .NET version problem. Version " & MyDotNetVersion.ToString & " is most recent install.")
            End If
        Catch ex As Exception

        End Try


        Try
            LoadLevel = "Loading defaults settings problem."
            EventLogger.WriteLogEntry("Begin initialization. GaldaVik version " & My.Application.Info.Version.ToString)
        Catch excep As Exception
            MsgBox("Error loading default values.")
            EventLogger.WriteLogEntry("Exception during load: Defaults")

        End Try


        Try
            If Not LoadConfig(RavConfig) And Not TheCurrentProgramUser.Admin Then

            End If

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception 966 during .ini load. Cannot load GaldaVik.ini file properly. ")
            MsgBox("Critical error 966 loading configuration file.  Restore a backup to execute properly. File:" & RavConfig)
        End Try

        ' If you have purchased a validation key, then use the manager to edit the key into the configuration.

        Try
            InitializeHelpProvider(My.Application.Info.DirectoryPath)
        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Help File")
        End Try

        Try

            ' Check if we programming the installation for a new validation key.
            If IxKey = "VB.NET" Then IxKey = IxHashDate(Today)

            ' The IxKey starts off when the software is installed as the date started for the 30 day evaluation period.
            ' Resets when a validation key is provided to the date it was validated.

            ' Check to see if the software evaluation is still in effect, if all is good then proceed.
            Dim TimeStarted As DateTime = IxUnHash(CLng(IxKey))
            Dim iDifference As TimeSpan = Today.Subtract(TimeStarted)
            DaysLeftOnTrial = CLng(iDifference.Days)

            Configuration.LicenseType = CShort(LicenceManager.ValidateKey(GaldaVikKey))

            Select Case Configuration.LicenseType
                Case 0

                    If DaysLeftOnTrial > 35 Then
                        MsgBox("GaldaVik PC Trial Software License.  Evaluation period has ended. Operation limited.")
                        EventLogger.WriteLogEntry("Evaluation period has ended. Invalidating KEY")
                        EventLogger.WriteLogEntry("Installed on " & TimeStarted.ToString)
                        EventLogger.WriteLogEntry("Ini file is: " & RavConfig.ToString)
                        EventLogger.WriteLogEntry("License Key is: " & Configuration.GaldaVikKey)
                        Configuration.LicenseType = -1
                    Else
                        If DaysLeftOnTrial > 25 Then
                            MsgBox("GaldaVik PC Trial Software License about to expire!  Contact Torneto sales to purchase a license to use this product.")
                        Else
                            MsgBox("GaldaVik PC Trial Software License.  Contact Torneto sales to purchase a license to use this product.")

                        End If

                    End If

                Case -1
                    EventLogger.WriteLogEntry("Invalid GaldaVik PC Software License. License Key is: " & Configuration.GaldaVikKey)
                    MsgBox("Invalid GaldaVik PC Software License.  Contact Torneto sales to purchase a license to use this product.")
                    SaveError("Invalid GaldaVik PC Software License.")

                Case Else
                    EventLogger.WriteLogEntry("License Key is: " & Configuration.GaldaVikKey & "(" & Configuration.LicenseType.ToString & ")")

            End Select


        Catch excep As Exception
            MsgBox("Error validating license key.")
            SaveError("Error validating license key.")
            EventLogger.WriteLogEntry("Exception during load: Licensing")

        End Try

        ' Set the license to the package.
        Try
            MyGPS.LicenseKey = "YOUR-GPSTOOLS-LICENSE-KEY"

            TheFullMapfileName = MapDir & MapLibFile

            LoadLevel = "Error Setting map file. Map file is:" & TheFullMapfileName

            ' See if the default map is out in the current program directory.
            If Not OpenMapFile(MapLibFile) Then
                ' Well, maybe check to see if it is in the map directory?

                ' If it is, better to start with that, so we can at least run the program!
                ' WE at least need ONE map to run the program!
                Map1.Open(MapDir & "WorldMap2.MapLib")
                EventLogger.WriteLogEntry("Map Load Error. Loading default Map: " & MapDir & "WorldMap2.MapLib")

                ' Update the Zoom Control for the Map
                ZoomCombo.FindString("50")
            End If

            ' Merge MapPoint Icons into GaldaVik custom icon library
            If FileExists(MapDir & "mappointicons.MapLib") Then
                Map1.Merge(MapDir & "mappointicons.MapLib")
            End If

        Catch excep As Exception

            MsgBox("Error loading map file: " & TheFullMapfileName & "   Program must stop operation. Reload this map file into your map directory before trying again.")
            EventLogger.WriteLogEntry("Exception during load: MapLib file")

        End Try

        Try

            ' Identify myself from the login information in the software settings.

            TheCurrentUserIndex = 0
            If RequireLoginAtBoot Then
                TryToLogin()
            Else
                TheCurrentUserIndex = FindAUserNameIndex(TheCurrentUserName)
            End If

            If TheCurrentUserIndex = 0 Then
                ' Assume admin identity since screen and configuration  information must be loaded.
                MsgBox("Invalid User Name or Password. Limited Functionality.  Login as Admin to correct this.")
                EventLogger.WriteLogEntry("Invalid User Name or Password. Limited Functionality begins. ")
                If TheUser(1).UserName.Length = 0 Then
                    TheUser(1).UserName = "Admin"
                    TheUser(1).UserPassword = "Admin"
                    TheUser(1).Admin = True
                    TheCurrentProgramUser = TheUser(1)
                End If
            Else
                TheCurrentProgramUser = TheUser(TheCurrentUserIndex)
            End If

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: User Login")

        End Try


        Try
            ' We make sure we have a default wave file to play for each alert.
            RuleViolationWAV = DefaultWaveFile

            ' Initialize all of the icons used for the drawing tools.
            DrawingTools.icon_dd()

            CenterMapOnHome()

            ProgressForm.Show()
            ProgressForm.Hide()


        Catch excep As Exception

        End Try


        Try
            CreateLayers(Map1)
        Catch excep As Exception
            MsgBox("Error.  Problem creating a map layer.")
        End Try

        Try

            LoadLanguage()

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Languages")

        End Try


        Try
            LoadScreens()
            If MouseModeListIndex >= 0 And MouseModeListIndex < MouseModeList.Items.Count Then
                MouseModeList.SelectedIndex = MouseModeListIndex
            Else
                ' Set Default Focus object accessibility at 2=Vehicle/Object
                MouseModeList.SelectedIndex = 2
            End If

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Initializing Screens")

        End Try

        Try

            track_file_prefix = "tf"

            LocateColor = System.Drawing.Color.Blue

            ' What is the initial mouse cursor mode?
            CursorMode = MouseModeList.SelectedIndex
            LastCursorMode = CursorMode
            DrawingMode = 0
            ClickedObject.Text = ""
            DisplayViewMode()


        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: General Configuration")


        End Try

        Try
            FirstPos = Nothing
            SecondPos = Nothing
            panPos = Nothing

            MoveCount = 0

            Me.Show()
            Me.Activate()

            ConfigureTips()

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Tips")

        End Try

        Try
            ' Load all of the database tables (and their structures).
            OpenUpDatabases()

            ' Great to load up the map after the databases and screen have been loaded and CReated.
            RedrawWholeMap()


            ' Setup the group table
            UpdateTheGroupTable()


        Catch excep As Exception
            MsgBox("Error. Exception during opening up the data bases.")
            EventLogger.WriteLogEntry("Exception during load: Opening Database")
        End Try

        Try

            ContextMenuStrip1 = New ContextMenuStrip
            AddHandler ContextMenuStrip1.ItemClicked, AddressOf ContextMenuHandler


            ObjectView.ContextMenuStrip = ContextMenuStrip1
            NearbyVehicles.ContextMenuStrip = ContextMenuStrip1


            ExternalMap.Visible = False

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Context Menus")
        End Try

        Try
            MagicButton1.Visible = False
            MagicButton1.Text = ""
            ExternalMap.Visible = MP2010Enabled


            If MainHeight > 100 And MainWidth > 200 Then
                Me.Height = MainHeight
                Me.Width = MainWidth
            End If


            SplitContainer2.SplitterDistance = Continer2Width
            ZoomCombo.SelectedIndex = 4

            LoadLevel = "Drawing tools"
            TimePerformance = 120
            PercentComplete = 0


            ClickCount = 0
            DrawingNow = False

            PercentComplete = 0

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Main Screen")

        End Try

        Try
            ShowUserMode()

            If ZoomCombo.FindString(CurrentZoomValue.ToString) >= 0 Then
                ZoomCombo.SelectedIndex = ZoomCombo.FindString(CurrentZoomValue.ToString)
            End If

            ' Setup the zoom level compbo
            NewZoomVal(CurrentZoomValue)

            MyTOinfo = New TrackedObjectInfo
            MySounds = New SoundProccessing

        Catch excep As Exception

            EventLogger.WriteLogEntry("Exception during load: Users")
        End Try

        Try

            If PraveLogging Then
                Frame4.Text = " PRAVE Logging enabled!"
            End If
        Catch excep As Exception
        End Try

        ' Setup connection informaion
        Try
            Communications.InitializeCommunications()
            Communications.OpenTheChannels()
        Catch excep As Exception
            MsgBox("Error with communication channels. It is unlikely they are working properly.")
            EventLogger.WriteLogEntry("Exception during load: Communications")
        End Try

        Try

            ' Check all of the RULES against all Objects over and over again.
            ' Notice the NOW command so we can keep track of performance time.
            Dim StartTimer As DateTime = Now

            ' Lets make sure that we ignore the first message input,
            ' so that we are not looking for negative stuff.
            LastMessage.MessageIn = False
            ProgressForm.ProgressBar.Minimum = 0
            If Not dtObjects Is Nothing Then
                ProgressForm.ProgressBar.Maximum = GetThisInt(dtObjects.Rows.Count) + 2
                ProgressForm.ProgressBar.Value = 0
                ProgressForm.Text = "Checking Rules"
                DebugCounter = 0
                For Each Row As DataRow In dtObjects.Rows
                    If IsDBNull(Row.Item("Enabled")) Then Row.Item("Enabled") = True
                    If Row.Item("Enabled") = True Then
                        ' May have to go a through several times.
                        CheckRules(Row)
                    End If
                    DebugCounter += 1
                    ProgressForm.ProgressBar.Value = DebugCounter
                    If DebugCounter Mod 10 = 0 Then
                        Dim tpx = Now - StartTimer
                        ProgressForm.ProgressText.Text = "Checking the data for each vechile against the current rules. " & DebugCounter.ToString & " complete out of " & dtObjects.Rows.Count.ToString & "   " & tpx.TotalSeconds & "(seconds)"
                        ProgressForm.Refresh()
                        ProgressForm.Update()
                        ProgressForm.Show()
                    End If
                Next

                If NewLogEntry Then
                    ' Put the new rules into the SQL datatables
                    StoreNewLogEntries()
                    NewLogEntry = False
                End If

                ProgressForm.Hide()
            End If
        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Checking Rules")
        End Try


        Try
            StartSyncThread()
        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Database Processor")
        End Try

        Try
            TheCurrentProgramUser = TheUser(TheCurrentUserIndex)

            ShowUserMode()
            EventLogger.WriteLogEntry("Current user is: " & TheCurrentProgramUser.UserName.ToString)

            ' If yoiu run the GaldaVik as a AVL display for TV, notice
            ' a separate menu function to hide the Object Tracking pane
            OldSplitDistance = SplitContainer2.SplitterDistance
        Catch excep As Exception
        End Try

        Try
            If MP2010Autostartup Then
                MapPointMapApp = New ExternalMapPoint2010
                MapPointMapApp.InitializeMap()
            End If

        Catch excep As Exception
            MsgBox("Error initializing MapPoint2010 Map")
            EventLogger.WriteLogEntry("Exception during load: MapPoint2010 Init")
        End Try

        Try
            StartObjectViewerThread()
        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Object Viewer Thread")
        End Try

        Try
            ' Start the geo-coder thread.
            StartGEOcodeThread()

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Starting Geocoder")

        End Try

        Try
            ' Put the object list on the map.
            PutObjectListonMAP()

            ' Mark program as Initialized.
            ProgramInitialized = True

            PercentComplete = 0

            Me.GroupBox1.Text = "Tracked " & ObjectTypeText
            ' Start the timer...
            Timer1.Enabled = True
            Timer2.Enabled = True

        Catch excep As Exception
            EventLogger.WriteLogEntry("Exception during load: Putting Objects on the Map")

        End Try


        Try
            EventLogger.WriteLogEntry("Program initialized. Begin Operation for user: " & TheCurrentUserName)

        Catch excep As Exception
        End Try
    End Sub

#End Region

End Class
