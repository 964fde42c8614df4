Option Compare Text

Imports System.Globalization

''' <summary>
''' Reads and writes the settings file data\galdavik.ini: one Name=Value line per setting, values
''' in the invariant culture, enums by number. A setting missing from the file keeps the value
''' load_defaults gave it, so a missing file is the first start.
''' </summary>
Module ConfigurationModule1
    ''' <summary>
    ''' Name to text value for every setting. Loading builds it case-insensitive, so a key's case in
    ''' the file does not matter. Saving builds a fresh one that ExchangeSettings fills and
    ''' saveconfig writes out.
    ''' </summary>
    Private Values As Dictionary(Of String, String)
    ''' <summary>
    ''' Direction flag read by Setting: True copies variables into Values, False copies Values into
    ''' variables. Each caller sets it before it calls ExchangeSettings.
    ''' </summary>
    Private Saving As Boolean

    ''' <summary>
    ''' Returns False when there is no settings file yet.
    ''' </summary>
    Public Function LoadConfig(ByVal FileName As String) As Boolean
        ' A missing file returns before Values or Saving is touched, so every variable keeps its
        ' current value.
        If Not IO.File.Exists(FileName) Then Return False
        Values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Line As String In IO.File.ReadAllLines(FileName)
            ' Only the first '=' splits the line, so a value may itself contain '='. For example,
            ' "LabelFont=a=b" gives the key LabelFont and the value "a=b".
            Dim i As Integer = Line.IndexOf("="c)
            ' Lines with no '=', or starting with '=' (i = 0), are skipped. The name is trimmed
            ' but the value is kept exactly as written. A repeated name takes the value of its
            ' last line.
            If i > 0 Then Values(Line.Substring(0, i).Trim) = Line.Substring(i + 1)
        Next
        ' Must be False before ExchangeSettings runs, so that each Setting call reads from Values
        ' instead of writing to it.
        Saving = False
        ExchangeSettings()
        Return True
    End Function

    ''' <summary>
    ''' Writes the settings, and a copy to this month's backup (RavConfigBackup).
    ''' </summary>
    Public Sub saveconfig(ByVal FileName As String)
        ' A new dictionary, so the file holds only the keys this save produces. Nothing read by an
        ' earlier load is carried over.
        Values = New Dictionary(Of String, String)
        Saving = True
        ' The object list's layout is kept once the program runs.
        If ProgramInitialized Then
            ' The count is the smaller of the two. With 8 columns and 10 slots, i runs from 0 to
            ' 7, and slots 8 and 9 keep the values they had.
            For i As Integer = 0 To Math.Min(frmMain.ObjectView.Columns.Count, ObjectViewWidth.Length) - 1
                ObjectViewWidth(i) = frmMain.ObjectView.Columns(i).Width
                ObjectviewDisplayIndex(i) = frmMain.ObjectView.Columns(i).DisplayIndex
            Next
        End If
        ' With Saving True, this fills Values from the current variables, ready for the write
        ' below.
        ExchangeSettings()
        ' Creates the folder for the file when it is missing; an existing folder is left as it is.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
        ' The StreamWriter replaces any existing file, and the Using block closes it before the
        ' backup copy below reads it.
        Using Writer As New IO.StreamWriter(FileName)
            For Each Pair As KeyValuePair(Of String, String) In Values
                Writer.WriteLine(Pair.Key & "=" & Pair.Value)
            Next
        End Using
        ' An empty RavConfigBackup skips the copy. Otherwise the copy overwrites the backup file
        ' of that name.
        If Len(RavConfigBackup) > 0 Then IO.File.Copy(FileName, RavConfigBackup, True)
        ' Clears the flag that marks the settings as changed, such as the one DBAdminForm's
        ' Connect sets.
        UpdateINI = False
    End Sub

    ''' <summary>
    ''' Stores Value under Name when saving, or sets it from the file when loading. A value that
    ''' does not read as the setting's type leaves the setting as it was.
    ''' </summary>
    Private Sub Setting(Of T)(ByVal Name As String, ByRef Value As T)
        If Saving Then
            If GetType(T).IsEnum Then
                ' An enum is written as its underlying number, e.g. an enum member with value 2
                ' becomes "2".
                Values(Name) = Convert.ToInt32(Value).ToString
            Else
                ' The invariant culture keeps the file the same on every machine: 1.5 is written
                ' as "1.5", never "1,5", and a Boolean as "True" or "False".
                Values(Name) = Convert.ToString(Value, CultureInfo.InvariantCulture)
            End If
        ElseIf Values.ContainsKey(Name) Then
            ' Any conversion failure is caught and ignored, so a single bad line cannot stop the
            ' loading of the settings after it.
            Try
                If GetType(T).IsEnum Then
                    ' The stored number goes through Enum.ToObject, which also accepts a number
                    ' that names no member of the enum.
                    Value = CType([Enum].ToObject(GetType(T), CInt(Values(Name))), T)
                Else
                    ' Text that does not convert, such as "abc" for an Integer, throws here and is
                    ' caught below.
                    Value = CType(Convert.ChangeType(Values(Name), GetType(T), CultureInfo.InvariantCulture), T)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Both directions use this one list of Setting calls. A new setting needs only one call here.
    ''' Renaming a key leaves the value under the old name unread in existing files.
    ''' </summary>
    Private Sub ExchangeSettings()
        Dim i As Integer
        Dim Key As String

        'Licence and identity
        Setting("LicenseKey", GaldaVikKey)
        Setting("IxKey", IxKey)
        Setting("SystemID", MySystemID)
        Setting("GpsGatePassword", GpsGatePassword)

        'Users. Empty slots are not written.
        For i = 0 To MAX_PROGRAM_USERS
            Key = "User" & i.ToString & "."
            ' Loading tries every slot. Saving skips slots whose name is blank after Trim, so no
            ' keys are written for them.
            If Not Saving Or Trim(TheUser(i).UserName).Length > 0 Then
                Setting(Key & "Name", TheUser(i).UserName)
                Setting(Key & "Password", TheUser(i).UserPassword)
                Setting(Key & "Admin", TheUser(i).Admin)
                Setting(Key & "ReportPrint", TheUser(i).ReportPrint)
                Setting(Key & "EditBasic", TheUser(i).EditBasic)
                Setting(Key & "EditObjects", TheUser(i).EditObjects)
                Setting(Key & "Importer", TheUser(i).Importer)
                Setting(Key & "AckAlerts", TheUser(i).AckAlerts)
                Setting(Key & "ExitProgram", TheUser(i).ExitProgram)
                Setting(Key & "ManageLog", TheUser(i).ManageLog)
            End If
        Next
        Setting("CurrentUserName", TheCurrentUserName)
        Setting("RequireLoginAtBoot", RequireLoginAtBoot)

        'User groups. Empty slots are not written.
        For i = 0 To MAX_GROUPS
            Key = "Group" & i.ToString & "."
            If Not Saving Or Len(TheUserGroups(i).GroupName) > 0 Then
                Setting(Key & "Name", TheUserGroups(i).GroupName)
                Setting(Key & "OTAgroupNumber", TheUserGroups(i).OTAgroupNumber)
                Setting(Key & "Displayed", TheUserGroups(i).Displayed)
            End If
        Next
        Setting("RestrictData", RestrictData)
        ' The restricted group list has no fixed length, so it is stored as numbered keys outside
        ' Setting.
        If Saving Then
            For i = 0 To RestrictedGroupList.Count - 1
                ' The items are written as RestrictedGroup0, RestrictedGroup1 and so on, each as
                ' CStr of the item.
                Values("RestrictedGroup" & i.ToString) = CStr(RestrictedGroupList(i))
            Next
        ElseIf Values.ContainsKey("RestrictedGroup0") Then
            ' The list is replaced only when RestrictedGroup0 exists. Reading stops at the first
            ' missing number: with keys 0, 1 and 3, only 0 and 1 are read. The items come back as
            ' strings.
            RestrictedGroupList = New ArrayList
            i = 0
            Do While Values.ContainsKey("RestrictedGroup" & i.ToString)
                RestrictedGroupList.Add(Values("RestrictedGroup" & i.ToString))
                i += 1
            Loop
        End If

        'Communication channels
        For i = 1 To MAX_CHANNELS
            Key = "Channel" & i.ToString & "."
            Setting(Key & "Enabled", DataChannel(i).Enabled)
            Setting(Key & "Type", DataChannel(i).Type)
            Setting(Key & "Device", DataChannel(i).Device)
            Setting(Key & "ComName", DataChannel(i).ComName)
            Setting(Key & "MyIPaddress", DataChannel(i).MyIPaddress)
            Setting(Key & "ServerIP", DataChannel(i).ServerIP)
            Setting(Key & "RemoteIP", DataChannel(i).RemoteIP)
            Setting(Key & "IPPort", DataChannel(i).IPPort)
            Setting(Key & "RemotePort", DataChannel(i).RemotePort)
            Setting(Key & "ObjID", DataChannel(i).ObjID)
            Setting(Key & "MyGPS", DataChannel(i).MyGPS)
            Setting(Key & "NMEAtracking", DataChannel(i).NMEAtracking)
        Next

        'Files and databases
        Setting("MapLibFile", MapLibFile)
        Setting("TrackedObjectsPath", TrackedObjectsPath)
        Setting("DatabaseType", MyDatabaseType)
        Setting("DBServerName", DBServerName)
        Setting("DBusername", DBusername)
        Setting("DBpassword", DBpassword)
        Setting("DBuseWinLogin", DBuseWinLogin)
        Setting("MultiUser", MultiUser)
        Setting("DBrefreshInterval", DBrefreshInterval)
        Setting("GenerateKML", GenerateKML)
        Setting("DefaultGoogleIcon", DefaultGoogleIcon)

        'Log
        Setting("SystemLogging", SystemLogging)
        Setting("LogComment", MyLogComment)
        Setting("OnlyLogMoving", OnlyLogMoving)
        Setting("MinDistanceToLog", MinDistanceToLog)
        Setting("MinTimeBetweenLogs", MinTimeBetweenLogs)
        Setting("LogManagementEnabled", LogManagementEnabled)
        Setting("BackupInterval", MyBackupInterval)
        Setting("MaxLogDays", MaxLogDays)
        Setting("MaxLogTableBackups", MaxLogTableBackups)
        Setting("LastBackupTime", LastBackupTime)
        Setting("LastPruneTime", LastPruneTime)

        'Rules and alerts
        Setting("HighlightAlerts", HighlightAlerts)
        Setting("RemovedClearedAlerts", RemovedClearedAlerts)
        Setting("AutoAdd", AutoAdd)
        Setting("IgnitionInput", IgnitionInput)
        For i = 1 To MaxDigitalInputs
            Setting("InputFunction" & i.ToString, InputFunction(i))
            Setting("InputTagLow" & i.ToString, InputTagLow(i))
            Setting("InputTagHigh" & i.ToString, InputTagHigh(i))
        Next
        For i = 1 To MAX_SHELLS
            Setting("ShellProgram" & i.ToString, ShellPrograms(i))
        Next
        Setting("SpeedLimitFilter", SpeedLimitFilter)
        Setting("VoltageLimitFilter", VoltageLimitFilter)
        Setting("IdleLimitFilter", IdleLimitFilter)

        'Display
        Setting("Metric", Metric)
        Setting("DegreeFormat", TheDegreeFormat)
        Setting("FixedHomePos", FixedHomePos)
        Setting("FixedHomeLat", FixedHomeLat)
        Setting("FixedHomeLon", FixedHomeLon)
        Setting("HomeLatitude", Home.Latitude)
        Setting("HomeLongitude", Home.Longitude)
        Setting("CenterOnMyGPS", CenterOnMyGPS)
        Setting("ShowDirectionArrow", ShowDirectionArrow)
        Setting("ObjectTypeText", ObjectTypeText)
        ' Each colour goes through an Integer local, so it is stored as a number. The assignment
        ' after the call takes the loaded value back; when saving, the value is unchanged.
        Dim OleColor As Integer = CInt(ObjForeColor)
        Setting("ObjForeColor", OleColor)
        ObjForeColor = OleColor
        OleColor = CInt(ObjAlertColor)
        Setting("ObjAlertColor", OleColor)
        ObjAlertColor = OleColor
        Setting("DefaultPOIicon", DefaultPOIicon)
        Setting("ShowPoiLabels", ShowPoiLabels)
        Setting("DrawTrackDots", DrawTrackDots)
        Setting("RSSI_dots", RSSI_dots)
        Setting("Dot_distance", Dot_distance)
        Setting("PlotDotSize", PlotDotSize)
        Setting("LabelFont", LabelFont)
        Setting("LabelSize", LabelSize)
        Setting("CircleType", CircleType)
        Setting("ReverseGeocoder", ReverseGeocoderToUse)
        Setting("MP2010Enabled", MP2010Enabled)
        Setting("MP2010Autostartup", MP2010Autostartup)
        Setting("ToolsInstalled", ToolsInstalled)

        'Main window
        Setting("MainHeight", MainHeight)
        Setting("MainWidth", MainWidth)
        Setting("MainXpos", MainXpos)
        Setting("MainYpos", MainYpos)
        Setting("ObjectListWidth", Continer2Width)
        Setting("ZoomValue", CurrentZoomValue)
        Setting("MouseMode", MouseModeListIndex)
        ' The length of ObjectViewWidth sets how many column width and order keys exist, in the
        ' same range saveconfig copies from the list.
        For i = 0 To ObjectViewWidth.Length - 1
            Setting("ObjectViewWidth" & i.ToString, ObjectViewWidth(i))
            Setting("ObjectViewDisplayIndex" & i.ToString, ObjectviewDisplayIndex(i))
        Next

        'E-mail and Twitter
        Setting("EmailingEnabled", EmailingEnabled)
        Setting("EmailServerName", EmailServerName)
        Setting("EmailPortNum", EmailPortNum)
        Setting("EmailUseSSL", EmailUseSSL)
        Setting("EmailUserName", EmailUserName)
        Setting("EmailPassword", EmailPassword)
        Setting("EmailDefaultTo", EmailDefaultTo)
        Setting("EmailDefaultFrom", EmailDefaultFrom)
        ' Reading My.Forms.SocialTwitter creates that form's default instance if it does not exist
        ' yet.
        Setting("TwitterAPIServer", My.Forms.SocialTwitter.TwitterAPIServer)
    End Sub
End Module
