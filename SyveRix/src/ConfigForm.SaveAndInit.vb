' Copies the values of the settings form into the shared Configuration members when the save
' button is clicked, then persists them with saveconfig and refreshes the main screen and object
' map. ConfigForm_Initialize, called from Load, fills the lists, tab captions and the
' digital-input tree. The save handler reads that tree back by node key, so the keys built in
' Initialize ("1H", "1L" and so on) and the lookups in SaveExit_Click must stay in step. Escape
' and saving both hide the form and activate frmMain instead of closing it. Option Compare Text
' makes the string comparisons and Select Case matches below case-insensitive.
Option Compare Text

Partial Class ConfigForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Each group of settings sits in its own Try with an empty Catch, so an exception in one group
    ''' leaves the assignments already made in place and the later groups still run. saveconfig is
    ''' called only at the end, after every group has written to Configuration.
    ''' </summary>
    Private Sub SaveExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveExitButton.Click
        Try
            Configuration.GenerateKML = GenerateKMLfile.Checked
            Configuration.DefaultGoogleIcon = GoogleIcon1.SelectedItem
        Catch ex As Exception
        End Try

        Dim I As Short

        Try
            ' Val reads only the leading number, so "12pt" gives 12 and non-numeric text gives 0.
            ' The size is kept only when it lies strictly between 4 and 36. For example, 36 or 0
            ' leaves the previous LabelSize unchanged.
            If (Val(FontSizeBox.Text) > 4) And (Val(FontSizeBox.Text) < 36) Then
                Configuration.LabelSize = Val(FontSizeBox.Text)
            End If
            Configuration.PlotDotSize = PlotDotSizeUD.Value
            'Shell Programs
            I = 0
            Configuration.ShellPrograms(1) = ShellProgram1.Text
            Configuration.ShellPrograms(2) = ShellProgram2.Text
        Catch ex As Exception
        End Try

        ' Val returns 0 for text with no leading number, so such input stores 0. The fallback
        ' values in the Catch blocks apply only if the assignment itself throws.
        Try
            Configuration.IdleLimitFilter = Val(ViewIdleTime.Text)
        Catch ex As Exception
            Configuration.IdleLimitFilter = 600
        End Try
        Try
            Configuration.VoltageLimitFilter = Val(ViewVoltageLimit.Text)
        Catch ex As Exception
            Configuration.VoltageLimitFilter = 11
        End Try
        Try
            Configuration.SpeedLimitFilter = Val(ViewSpeedLimit.Text)
        Catch ex As Exception
            Configuration.SpeedLimitFilter = 60
        End Try

        Configuration.Dot_distance = Val(DotDX.Text)

        Try
            'Other Configuration
            Configuration.MyLogComment = LogCommentText.Text
            ' The log entry is written before SystemLogging is updated, because the comparison
            ' must see the old value to detect a change.
            If Configuration.SystemLogging <> LogCheckBox.Checked Then
                Configuration.EventLogger.WriteLogEntry("System logging changed. Logging = " & LogCheckBox.Checked.ToString)
            End If
            Configuration.SystemLogging = LogCheckBox.Checked
            Configuration.MinDistanceToLog = Sub1.GetThisInt(MinLogDX.Text)
            Configuration.OnlyLogMoving = LogMovingCheck.Checked
            ' MinTimeBetweenLogs gets a real value only when OnlyLogMoving and MinTimeToLogCheck
            ' are both checked and the text is not empty. For example, both checked with "30"
            ' stores GetThisInt("30"). Every other combination stores -1.
            If Configuration.OnlyLogMoving Then
                If MinTimeToLogCheck.Checked Then
                    If MinLogTime.Text.Length > 0 Then
                        Configuration.MinTimeBetweenLogs = Sub1.GetThisInt(MinLogTime.Text)
                    Else
                        Configuration.MinTimeBetweenLogs = -1
                    End If
                Else
                    Configuration.MinTimeBetweenLogs = -1
                End If
            Else
                Configuration.MinTimeBetweenLogs = -1
            End If

            ' Configure the selection color and alert boxes
            ' as well as the object text on the Dot Label on the tracks

            Configuration.ObjectTypeText = ObjectTypeTextBox.Text
            ' The swatch back colours are stored as OLE colour integers, which pack red in the low
            ' byte. Pure red therefore becomes 255.
            Configuration.ObjForeColor = ColorTranslator.ToOle(cx1.BackColor)
            Configuration.ObjAlertColor = ColorTranslator.ToOle(cx2.BackColor)

        Catch ex As Exception
        End Try

        Try
            Dim MapFileName As String

            MapFileName = MapFileListBox.FileName
            ' The map is reopened only when the chosen file differs from the stored one, and the
            ' comparison ignores case. On success the trimmed name is stored, the map is recentred
            ' on Home and the zoom is reset to 100. On failure the old MapLibFile is kept.
            If MapFileName <> Configuration.MapLibFile Then
                If Sub1.OpenMapFile(MapFileName) Then
                    Configuration.MapLibFile = Trim(MapFileName)
                    frmMain.Map1.Position = Configuration.Home
                    MapRoutines.SetZoom(100)
                Else
                    MsgBox("Error with map file format. Cannot load:" & MapFileName)
                End If
            End If

            Configuration.DefaultPOIicon = POIicon.Text
            Configuration.AutoAdd = IsAone(CShort(AutoAddBox.CheckState))

            Configuration.ShowPoiLabels = IsAone(ShowTheLabels.CheckState)

        Catch ex As Exception
        End Try

        'Digital Inputs
        'There are several fields for each input
        Try
            ' Inputs are read only up to the number of top-level tree nodes. Initialize adds those
            ' nodes in input order, so node I-1 belongs to input I. Tag texts come from the
            ' grandchild nodes keyed like "3H" and "3L". A tag that is not found keeps its
            ' previous value.
            For I = 1 To Configuration.MaxDigitalInputs
                If I <= InputTree.Nodes.Count Then
                    Dim MyName As String
                    Dim n As System.Windows.Forms.TreeNode

                    MyName = Trim(Str(I)) & "H"
                    n = GetNode(InputTree, MyName)
                    If Not n Is Nothing Then
                        Configuration.InputTagHigh(I) = n.Text
                    End If

                    MyName = Trim(Str(I)) & "L"
                    n = GetNode(InputTree, MyName)
                    If Not n Is Nothing Then
                        Configuration.InputTagLow(I) = n.Text
                    End If

                    Configuration.InputFunction(I) = InputTree.Nodes.Item(I - 1).Text
                End If
            Next I

            ' SelectedIndex is -1 when nothing is selected, and that value is stored as it is.
            Configuration.IgnitionInput = IgnitionInListBox.SelectedIndex

            Try
                Configuration.EmailingEnabled = EmailingEnabledCheck.Checked
                Configuration.EmailPassword = EmailPasswordBox.Text
                ' The port is parsed with Val, so a non-numeric entry stores 0.
                Configuration.EmailPortNum = Val(EmailPortBox.Text)
                Configuration.EmailServerName = EmailServerBox.Text
                Configuration.EmailUserName = EmailUserNameBox.Text
                Configuration.EmailUseSSL = SSLBox.Checked
                Configuration.EmailDefaultTo = EmailSendToBox.Text
                Configuration.EmailDefaultFrom = FromAddressBox.Text

            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

        'Database path
        Try
            Dim NewDir As String
            Dim DBpath As String

            NewDir = TrackedObjectsDirectoryName.Text
            ' The database is switched only when the folder text changed and the folder holds
            ' TheTrackedObjects.mdb. For example, folder "Data" is checked as
            ' "Data\TheTrackedObjects.mdb". Otherwise both paths stay unchanged. The reload runs
            ' in the order objects, object view, map, while the progress form is shown.
            If NewDir <> Configuration.TrackedObjectsPath Then
                DBpath = NewDir & "\TheTrackedObjects.mdb"
                If Sub1.FileExists(DBpath) Then
                    Configuration.TrackedObjectsPath = NewDir
                    Configuration.MyObjectsDatabase = DBpath
                    ProgressForm.Text = "Info"
                    ProgressForm.ProgressText.Text = "Loading new Tracked Object Database"
                    ProgressForm.Show()
                    ProgressForm.Refresh()
                    DataBases.load_tracked_objects()
                    sub3.InitializeObjectView()
                    MapRoutines.PutObjectListonMAP()
                    ProgressForm.Hide()
                End If
            End If

        Catch ex As Exception
        End Try

        Try
            ' The licence check runs after the radio-button choice so that a view-only licence
            ' always forces single-user mode with a fixed interval of 15. DBrefreshInterval is
            ' read last, so it picks up that forced value.
            If SingleUserButton.Checked Then
                Configuration.MultiUser = False
                IntervalUpDown.Enabled = False
                IntervalUpDown.Value = 15
            Else
                Configuration.MultiUser = True
                IntervalUpDown.Enabled = True
            End If
            If Configuration.LicenseType = LicenseRestrictions.ViewOnlyLicense Then
                Configuration.MultiUser = False
                IntervalUpDown.Enabled = False
                IntervalUpDown.Value = 15
            End If

            Configuration.DBrefreshInterval = CInt(IntervalUpDown.Value)
        Catch ex As Exception
        End Try

        'Configure degree forms, home locations
        Try
            ' The three checks run in sequence, so if several buttons were checked the last one
            ' wins. If none is checked, TheDegreeFormat keeps its old value.
            If DegMinButton.Checked Then
                Configuration.TheDegreeFormat = Configuration.LATLONFORMAT.DEGMIN
            End If
            If DegMinSecButton.Checked Then
                Configuration.TheDegreeFormat = Configuration.LATLONFORMAT.DEGMINSEC
            End If
            If DegButton.Checked Then
                Configuration.TheDegreeFormat = Configuration.LATLONFORMAT.DEGREES
            End If

            Configuration.ShowDirectionArrow = MyDirectionArrow.Checked

            ' Option1(1) means a fixed home position. The home coordinates are replaced only when
            ' both strings pass StringPosOK. With an invalid entry, FixedHomePos still becomes
            ' True but the previous coordinates remain.
            If Option1(1).Checked Then
                Configuration.FixedHomePos = True
                If StringPosOK(Me.HomeLatBox.Text) And StringPosOK(Me.HomeLonBox.Text) Then
                    Configuration.FixedHomeLon = Me.HomeLonBox.Text
                    Configuration.FixedHomeLat = Me.HomeLatBox.Text
                    Configuration.Home.Latitude = StrToRad(Configuration.FixedHomeLat, "lat")
                    Configuration.Home.Longitude = StrToRad(Configuration.FixedHomeLon, "lon")
                End If
            Else
                Configuration.FixedHomePos = False
            End If

            Configuration.CenterOnMyGPS = MapCenterCheck.Checked

            ' Index 0 is the metric entry, matching the order in which Initialize adds the items.
            If DXunitsCombo.SelectedIndex = 0 Then
                Configuration.Metric = True
            Else
                Configuration.Metric = False
            End If
        Catch ex As Exception
        End Try

        Try
            Configuration.RequireLoginAtBoot = UserMustLogin.Checked
            Configuration.RemovedClearedAlerts = AutoRemoveCheck.Checked
        Catch ex As Exception

        End Try

        'Other options
        Try
            ' "MP 2010" is the list text Initialize adds, and it maps to MP1020 just as the enum
            ' name does. GeoccoderRestart is raised only when the selected engine actually differs
            ' from the previous one.
            If GeoCoderItems.SelectedIndex >= 0 Then
                Dim PrevReverseEngine As Configuration.ReverseGeodocers = Configuration.ReverseGeocoderToUse
                Select Case GeoCoderItems.SelectedItem
                    Case Configuration.ReverseGeodocers.NONE.ToString
                        Configuration.ReverseGeocoderToUse = Configuration.ReverseGeodocers.NONE
                    Case Configuration.ReverseGeodocers.MP1020.ToString
                        Configuration.ReverseGeocoderToUse = Configuration.ReverseGeodocers.MP1020
                    Case "MP 2010"
                        Configuration.ReverseGeocoderToUse = Configuration.ReverseGeodocers.MP1020
                End Select
                If PrevReverseEngine <> Configuration.ReverseGeocoderToUse Then
                    GeoCoder.GeoccoderRestart = True

                End If
            End If
            MapPointItems.MP2010Enabled = MP2010Displayed.Checked
            MapPointItems.MP2010Autostartup = MP2010Autostart.Checked

            Configuration.RestrictData = RestrictDbCheck.Checked
            StoreRestricedList()

            Configuration.MySystemID = SystemID.Text
            Configuration.GpsGatePassword = GpsGatePasswordBox.Text

        Catch ex As Exception
        End Try
        Try
            ' Settings are saved before the form hides and before any reload. The object reload
            ' and its log entry happen only when ReloadObjectsFlag is set, but the map objects are
            ' redrawn in every case.
            saveconfig(RavConfig)
            Me.Hide()
            'What if some one selected a new object group filter?
            If ReloadObjectsFlag Then
                DataBases.load_tracked_objects()
                Configuration.EventLogger.WriteLogEntry("Tracked Object Group Filtering changed. User:" & Configuration.TheCurrentProgramUser.UserName & "  Filter: " & DataBases.MyDBinfo.ObjectRestrictFilter)
                sub3.InitializeObjectView()
            End If
            MapRoutines.PutObjectListonMAP()
            Configuration.RebuildMainScreen()
            frmMain.Activate()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes the current map centre as the home position. Configuration.Home changes at once,
    ''' before any save, and the text boxes show the new values formatted by RadToString.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Try
            Dim MapPos As GpsToolsNET.Position
            MapPos = frmMain.Map1.Position
            Configuration.Home.Latitude = MapPos.Latitude
            Configuration.Home.Longitude = MapPos.Longitude
            Me.HomeLatBox.Text = RadToString(Configuration.Home.Latitude, "Lat")
            Me.HomeLonBox.Text = RadToString(Configuration.Home.Longitude, "Lon")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Command4_Click()
    End Sub

    ''' <summary>
    ''' Only admin users get the prompt. After confirmation, load_defaults resets the settings and
    ''' FillInConfig refreshes the controls, so the form shows the defaults straight away.
    ''' </summary>
    Private Sub DefaultButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            If TheCurrentProgramUser.Admin Then
                Dim X As Short
                X = MsgBox("Are you sure you wish to reset all settings to the Factory Default configuration?", MsgBoxStyle.OkCancel)
                If X = MsgBoxResult.Ok Then
                    load_defaults()
                    FillInConfig()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DotDX_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DotDX.TextChanged
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the folder box always shows the current database folder. The
    ''' save handler compares against that text to decide whether to switch databases.
    ''' </summary>
    Private Sub ConfigForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        TrackedObjectsDirectoryName.Text = DBAdminForm.OurDatabaseInfo()
    End Sub

    Private Sub ConfigForm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub

    Private Sub ConfigForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Try
            Select Case KeyCode

                ' Escape hides the form without saving. Control values stay as edited until the
                ' form is filled in again.
                Case System.Windows.Forms.Keys.Escape
                    Me.Hide()
                    frmMain.Activate()

            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Single quote, ampersand and double quote keystrokes are swallowed by marking them handled.
    ''' Chr(27) is Escape and behaves like the KeyDown case.
    ''' </summary>
    Private Sub ConfigForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            Select Case eventArgs.KeyChar
                Case "'"c
                    'Quote and ampersand characters are not accepted
                    eventArgs.Handled = True
                Case "&"c
                    eventArgs.Handled = True
                Case """"c
                    eventArgs.Handled = True
                Case Chr(27)
                    Me.Hide()
                    frmMain.Activate()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ConfigForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ConfigForm_Initialize()

    End Sub

    ''' <summary>
    ''' Fills the form's lists and builds the input tree from Configuration.
    ''' </summary>
    Public Sub ConfigForm_Initialize()
        Dim x As Short
        Dim node As TreeNode

        Try

            ' The units selection is applied only if the combo already holds both entries.
            If DXunitsCombo.Items.Count > 1 Then
                If Configuration.Metric Then
                    DXunitsCombo.SelectedIndex = 0
                Else
                    DXunitsCombo.SelectedIndex = 1
                End If
            End If

        Catch ex As Exception
        End Try

        ' For each input x the tree gets "INx" showing the function, child nodes "xLP" (Low) and
        ' "xHP" (High), and grandchild nodes "xL" and "xH" holding the tag texts. For example, x =
        ' 2 gives keys IN2, 2LP, 2HP, 2L and 2H. Each input has its own Try, so a failure drops
        ' only the remaining nodes of that input.
        InputTree.Nodes.Clear()
        For x = 1 To Configuration.MaxDigitalInputs
            Try
                node = InputTree.Nodes.Add("IN" & Trim(Str(x)), Configuration.InputFunction(x))
                node.Expand()
                node.BackColor = Color.Yellow
                node.Tag = "OK"

                ' Find searches all levels and returns an array. Element 0 is the node just added
                ' under that key.
                node = InputTree.Nodes.Find("IN" & Trim(Str(x)), True)(0).Nodes.Add(Trim(Str(x)) & "LP", "Low")
                node.Tag = ""
                node.BackColor = Color.LightBlue
                node.Expand()

                node = InputTree.Nodes.Find("IN" & Trim(Str(x)), True)(0).Nodes.Add(Trim(Str(x)) & "HP", "High")
                node.Tag = ""
                node.BackColor = Color.LightGreen
                node.Expand()

                node = InputTree.Nodes.Find(Trim(Str(x)) & "LP", True)(0).Nodes.Add(Trim(Str(x)) & "L", Configuration.InputTagLow(x))
                node.Tag = "OK"
                node.Expand()

                node = InputTree.Nodes.Find(Trim(Str(x)) & "HP", True)(0).Nodes.Add(Trim(Str(x)) & "H", Configuration.InputTagHigh(x))
                node.Tag = "OK"
                node.Expand()


            Catch ex As Exception
            End Try
        Next

        ' Index 2 selects "10" as the default caption size.
        Try
            ESRIcaptionFontSize.Items.Add("6")
            ESRIcaptionFontSize.Items.Add("8")
            ESRIcaptionFontSize.Items.Add("10")
            ESRIcaptionFontSize.Items.Add("12")
            ESRIcaptionFontSize.Items.Add("14")
            ESRIcaptionFontSize.Items.Add("18")
            ESRIcaptionFontSize.Items.Add("24")
            ESRIcaptionFontSize.Items.Add("48")
            ESRIcaptionFontSize.SelectedIndex = 2
        Catch ex As Exception
        End Try

        ' The defaults are a minimum pixel size of "1" (index 1) and dbf column "1" (index 0).
        Try
            ESRIminPixel.Items.Add("0")
            ESRIminPixel.Items.Add("1")
            ESRIminPixel.Items.Add("2")
            ESRIminPixel.Items.Add("4")
            ESRIminPixel.Items.Add("8")
            ESRIminPixel.Items.Add("12")
            ESRIminPixel.Items.Add("20")
            ESRIminPixel.Items.Add("50")
            ESRIminPixel.SelectedIndex = 1
            ESRIshowcaptions.Checked = True
            ESRItransparentPloygons.Checked = True
            ESRIdbfcolumn.Items.Add("1")
            ESRIdbfcolumn.Items.Add("2")
            ESRIdbfcolumn.Items.Add("3")
            ESRIdbfcolumn.Items.Add("4")
            ESRIdbfcolumn.SelectedIndex = 0


        Catch ex As Exception

        End Try

        ' Set the tabs based on user type and data
        Try
            ' Tabs are renamed by position. If fewer than four tabs exist, the exception skips the
            ' rest of this block, including the units list and the font boxes.
            ConfigTab.TabPages(0).Text = "Program Operation"
            ConfigTab.TabPages(1).Text = "Alerts"
            ConfigTab.TabPages(2).Text = "Shell Programs"
            ConfigTab.TabPages(3).Text = "Units and Display"

            DXunitsCombo.Items.Clear()
            DXunitsCombo.Items.Add("Metric (kilometers)")
            DXunitsCombo.Items.Add("English (miles)")
            DXunitsCombo.SelectedIndex = 0

            FontNameBox.Text = LabelFont
            FontSizeBox.Text = Str(LabelSize)
        Catch ex As Exception
        End Try

        ' The "MP 2010" text here must match the Case in SaveExit_Click that maps it to MP1020.
        GeoCoderItems.Items.Clear()
        GeoCoderItems.Items.Add(Configuration.ReverseGeodocers.NONE.ToString)
        GeoCoderItems.Items.Add("MP 2010")
        GeoCoderItems.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Unlike most settings, HighlightAlerts takes effect as soon as the box changes, not when the
    ''' form is saved.
    ''' </summary>
    Private Sub HighlightCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HighlightCheck.CheckStateChanged

        Try
            If HighlightCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
                Configuration.HighlightAlerts = True
            Else
                Configuration.HighlightAlerts = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MapCenterCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MapCenterCheck.CheckStateChanged

    End Sub

    ''' <summary>
    ''' Shows the selected map file name, which is the name SaveExit_Click later compares with
    ''' MapLibFile.
    ''' </summary>
    Private Sub MapFileListBox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MapFileListBox.SelectedIndexChanged
        Try
            MapName.Text = MapFileListBox.FileName
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well, so only the newly checked one
    ''' acts. Index 1, the fixed home option, enables manual coordinate entry, and index 0 disables
    ''' it.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        Try
            If eventSender.Checked Then
                Dim Index As Short = Option1.GetIndex(eventSender)
                Select Case Index
                    Case 0
                        HomeLatBox.Enabled = False
                        HomeLonBox.Enabled = False
                    Case 1
                        HomeLatBox.Enabled = True
                        HomeLonBox.Enabled = True
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Item 0 sets DrawTrackDots and item 1 sets RSSI_dots, both applied immediately. Item 1 is
    ''' enabled only while DrawTrackDots is True, so the RSSI option depends on track dots being
    ''' drawn.
    ''' </summary>
    Private Sub TrackCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TrackCheck.CheckStateChanged

        Dim Index As Short = TrackCheck.GetIndex(eventSender)
        Try
            If Index = 0 Then
                With TrackCheck.Item(0)
                    Configuration.DrawTrackDots = IsAone(.CheckState)
                End With
            End If
            If Index = 1 Then
                With TrackCheck.Item(1)
                    Configuration.RSSI_dots = IsAone(.CheckState)
                End With
            End If

            If DrawTrackDots Then
                TrackCheck.Item(1).Enabled = True
            Else
                TrackCheck.Item(1).Enabled = False
            End If

        Catch ex As Exception
        End Try


    End Sub
#End Region
End Class
