Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Each fact here opens fresh tables, adds an all-week rule and sets fields on Truck 7's row. It
''' then checks whether the rule's alert is active. The Friend Shared helpers give other test
''' classes the same setup.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' The tables as the start loads them, and tracked object 7 at a fix; behind the licence check.
    ''' </summary>
    Friend Shared Function OpenTheRuleTables() As DataRow
        NewMainWindow()
        Configuration.LicenseType = Configuration.LICENSE_UNLIMITED
        ' The truck stands at 59.9 N 10.7 E, the point the fence and distance tests measure from.
        ' SatPrecision 2 counts as a fix; 0 keeps the speed rule from firing.
        Dim Truck As DataRow = PutObject(7, "Truck 7", 59.9, 10.7)
        Truck("SatPrecision") = 2
        Return Truck
    End Function

    ''' <summary>
    ''' A rule added as AlarmForm adds one, for every day, as RuleEditForm saves it.
    ''' </summary>
    Friend Shared Function NewRule(ByVal RuleType As Short, ByVal Logic As String, ByVal Parameter1 As Object) As DataRow
        ' AddRule returns the new rule's key, and the row found by it is edited in place.
        Dim Rule As DataRow = DataBases.dtRules.Rows.Find(Forms.AlarmForm.AddRule())
        Rule("Enabled") = True
        Rule("RuleType") = RuleType
        Rule("ComparisonLogic") = Logic
        Rule("Parameter1") = Parameter1
        Rule("TimeLimit") = False
        ' All seven day columns are set, so CheckTimeAndDay passes on whichever weekday the test
        ' runs.
        For Each Day As String In {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"}
            Rule(Day) = True
        Next
        Return Rule
    End Function

    Friend Shared Function Alert(ByVal Rule As DataRow) As DataRow
        ' Nothing means the rule has no active alert for object 7; after a clear the lookup gives
        ' Nothing even while the cleared row stays in dtAlerts.
        Return RuleProcesses.FindAlertRow(7, Rule("Rule_Name"))
    End Function

    Friend Shared Function LogEntries(ByVal EntryType As String) As DataRow()
        Return DataBases.dtLog.Select("EntryType = '" & EntryType & "'")
    End Function

    ''' <summary>
    ''' Checks the report against the rules and tells whether the rule's alert is active after.
    ''' </summary>
    Friend Shared Function Raised(ByVal Truck As DataRow, ByVal Rule As DataRow) As Boolean
        ' CheckRules both sets and clears, so the answer reflects this report alone: a rule that
        ' held before but not now gives False.
        RuleProcesses.CheckRules(Truck)
        Return Alert(Rule) IsNot Nothing
    End Function

    <Fact>
    Public Sub AnAlertIsSetOnceAndClearedWhenAReportKeepsTheRule()
        Dim Truck As DataRow = OpenTheRuleTables()
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 50)
        ' With cleared alerts kept, the first alert's row can still be inspected after it clears.
        Configuration.RemovedClearedAlerts = False
        Truck("Speed") = 120
        RuleProcesses.CheckRules(Truck)
        Dim First As DataRow = Alert(Rule)
        ' A second report that still breaks the rule finds the active alert and adds neither a row
        ' nor a log entry.
        RuleProcesses.CheckRules(Truck)

        Assert.Same(First, Alert(Rule))
        Assert.Equal(1, LogEntries("AlertSet").Length)

        Truck("Speed") = 40
        RuleProcesses.CheckRules(Truck)

        Assert.Null(Alert(Rule))
        Assert.False(First("ActiveAlert"))
        Assert.Equal("SYSTEM", First("ClearedBy"))
        Assert.Equal(1, LogEntries("AlertCleared").Length)

        ' Cleared alerts are kept unless RemovedClearedAlerts drops them.
        Configuration.RemovedClearedAlerts = True
        Truck("Speed") = 120
        RuleProcesses.CheckRules(Truck)
        Assert.Equal(2, LogEntries("AlertSet").Length)
        Truck("Speed") = 40
        RuleProcesses.CheckRules(Truck)
        ' The second alert was set and cleared with removal on, so its row is gone and only the
        ' first cleared row remains among the current rows.
        Assert.Equal(1, DataBases.dtAlerts.Select("", "", DataViewRowState.CurrentRows).Length)
        ' Configuration is shared, so the setting is put back for the tests that follow.
        Configuration.RemovedClearedAlerts = False
    End Sub

    <Fact>
    Public Sub SpeedLimitsAreInMilesPerHourUnlessMetricAndNeedAFix()
        Dim Truck As DataRow = OpenTheRuleTables()
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 50)
        ' Without Metric the limit of 50 reads as miles per hour, as the alert text 50.0 mph
        ' shows: 40 stays under it, 70 goes over.
        Configuration.Metric = False
        Truck("Speed") = 40
        Assert.False(Raised(Truck, Rule))
        Truck("Speed") = 70
        Assert.True(Raised(Truck, Rule))
        Assert.Contains("rule limit is 50.0 mph", Alert(Rule)("AlertText"))

        Configuration.Metric = True
        Truck("Speed") = 40
        Assert.False(Raised(Truck, Rule))
        Truck("Speed") = 70
        Assert.True(Raised(Truck, Rule))
        ' SatPrecision 0 means no fix, and the speed rule does not fire even at 70.
        Truck("SatPrecision") = 0
        Assert.False(Raised(Truck, Rule))

        Truck("SatPrecision") = 2
        Rule("ComparisonLogic") = "LESS_THAN"
        Assert.False(Raised(Truck, Rule))
        Truck("Speed") = 20
        Assert.True(Raised(Truck, Rule))
        Configuration.Metric = False
    End Sub

    <Fact>
    Public Sub IdlingCountsTheHoursSinceTheLastMovement()
        Dim Truck As DataRow = OpenTheRuleTables()
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_IDLING, "GREATER_THAN", 2)
        ' A last movement three hours back against a limit of 2 hours raises. One hour back does
        ' not, until LESS_THAN turns it around.
        Truck("LastMovement") = Now.AddHours(-3)
        Assert.True(Raised(Truck, Rule))
        Truck("LastMovement") = Now.AddHours(-1)
        Assert.False(Raised(Truck, Rule))

        Rule("ComparisonLogic") = "LESS_THAN"
        Assert.True(Raised(Truck, Rule))
        ' A limit of 0 turns the check off.
        Rule("Parameter1") = 0
        Assert.False(Raised(Truck, Rule))
    End Sub

    <Fact>
    Public Sub DistanceFromHomeIsInMilesUnlessMetric()
        Dim Truck As DataRow = OpenTheRuleTables()
        Configuration.Home.Latitude = 59.9
        Configuration.Home.Longitude = 10.7
        ' About 5.6 km north of home.
        Truck("Latitude") = 59.95
        ' Home is set to the truck's fix, and the truck moved 0.05 degrees north, about 5.6 km or
        ' 3.5 miles. That exceeds 3 in either unit but not 6 km.
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_DXHOME, "GREATER_THAN", 3)
        Configuration.Metric = False
        Assert.True(Raised(Truck, Rule))
        Configuration.Metric = True
        Assert.True(Raised(Truck, Rule))
        Rule("Parameter1") = 6
        Assert.False(Raised(Truck, Rule))

        Rule("ComparisonLogic") = "LESS_THAN"
        Assert.True(Raised(Truck, Rule))
        ' A rule without a limit value raises nothing, whichever comparison it holds.
        Rule("Parameter1") = DBNull.Value
        Assert.False(Raised(Truck, Rule))
        Configuration.Metric = False
    End Sub

    <Fact>
    Public Sub InputRulesTestTheBitsThatTheUnitUses()
        Dim Truck As DataRow = OpenTheRuleTables()
        ' Inputs 5 is binary 101, so bit value 4 is set. It raises while BitsUsed 7 covers that
        ' bit, and not once BitsUsed 3 leaves it out.
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_INPUT, "BIT IS 1", 4)
        Truck("Inputs") = 5
        Truck("BitsUsed") = 7
        Assert.True(Raised(Truck, Rule))
        Truck("BitsUsed") = 3
        Assert.False(Raised(Truck, Rule))

        ' The results match bit value 2 being the only used bit of 6 under BitsUsed 3: clear in
        ' Inputs 5, set in Inputs 7.
        Rule("ComparisonLogic") = "BIT IS 0"
        Rule("Parameter1") = 6
        Assert.True(Raised(Truck, Rule))
        Truck("Inputs") = 7
        Assert.False(Raised(Truck, Rule))

        ' BIT TEST: a high bit that is set, or a low bit that is clear.
        Rule("ComparisonLogic") = "BIT TEST"
        ' With high mask 4 and low mask 2, Inputs 2 (010) has 4 clear and 2 set, so nothing
        ' triggers. Inputs 6 (110) sets 4, and Inputs 0 clears 2.
        Rule("BitsHigh") = 4
        Rule("BitsLow") = 2
        Truck("BitsUsed") = 7
        Truck("Inputs") = 2
        Assert.False(Raised(Truck, Rule))
        Truck("Inputs") = 6
        Assert.True(Raised(Truck, Rule))
        Truck("Inputs") = 0
        Assert.True(Raised(Truck, Rule))
        Assert.Contains("Triggered by input", Alert(Rule)("AlertText"))
    End Sub

    <Fact>
    Public Sub VoltageRulesSkipAUnitWithoutAReading()
        Dim Truck As DataRow = OpenTheRuleTables()
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_VOLTAGE, "LESS_THAN", 11.5)
        ' 10.8 is below the limit of 11.5 and raises; 12.6 does not, until the comparison turns to
        ' GREATER_THAN.
        Truck("Voltage") = 10.8
        Assert.True(Raised(Truck, Rule))
        Truck("Voltage") = 12.6
        Assert.False(Raised(Truck, Rule))
        Rule("ComparisonLogic") = "GREATER_THAN"
        Assert.True(Raised(Truck, Rule))
        ' Voltage 0 stands for a unit with no reading, and the rule stays quiet.
        Truck("Voltage") = 0
        Assert.False(Raised(Truck, Rule))
    End Sub

    ''' <summary>
    ''' The world map as the start opens it, centred on 59.9 N 10.7 E at 2000 times (behind the
    ''' licence check), where 2 km are about 140 pixels.
    ''' </summary>
    Friend Shared Function OpenTheMapAtTheDepot() As GpsToolsNET.Position
        Dim Map As GpsViewNET.Map = Main.Map1
        Dim Centre As GpsToolsNET.Position = At(59.9, 10.7)
        MapRoutines.CenterMapOnPosition(Centre)
        MapRoutines.NewZoomVal(200000)
        ' The map's drawing thread takes up the new view; what is drawn next is drawn on it.
        WaitFor(Function() Math.Abs(Map.Position2Point(LatLonCalculations.MovePosition(Centre, 2000, 90)).X - Map.Position2Point(Centre).X) > 100, 10)
        Return Centre
    End Function

    ''' <summary>
    ''' The fence DEPOT, an ellipse 2 km across around the map's centre, drawn as the start draws
    ''' the fences.
    ''' </summary>
    Friend Shared Sub DrawTheDepot()
        Dim Centre As GpsToolsNET.Position = OpenTheMapAtTheDepot()
        ' Width and height of 2000 m make an ellipse 1 km in radius around the centre. The truck's
        ' fix lies inside it, and 59.95 N, about 5.6 km north, lies outside.
        Dim Depot As DataRow = DataBases.dtFences.Rows.Add(1)
        Depot("Name") = "DEPOT"
        Depot("Layer") = "Fences"
        Depot("Shape") = "ELLIPSE"
        Depot("Enabled") = True
        Depot("Color") = 255
        Depot("Position1Lat") = Centre.Latitude
        Depot("Position1Lon") = Centre.Longitude
        Depot("Width") = 2000
        Depot("Height") = 2000
        Sub1.Load_fences()
    End Sub

    <Fact>
    Public Sub FenceRulesFireInsideOrOutsideOfAFenceThatExists()
        Dim Truck As DataRow = OpenTheRuleTables()
        DrawTheDepot()
        ' A NOPARM rule with GREATER_THAN 0 leaves the decision to the fence filter, as EVERYWHERE
        ' raising shows, and alerts with type Geofence.
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_NOPARM, "GREATER_THAN", 0)
        Rule("FenceName") = "DEPOT"
        Rule("FenceLogic") = "INSIDE FENCE"
        Assert.True(Raised(Truck, Rule))
        Assert.Equal("Geofence", Alert(Rule)("AlertType"))
        Assert.Equal("INSIDE FENCE DEPOT", Alert(Rule)("AlertText"))
        Truck("Latitude") = 59.95
        Assert.False(Raised(Truck, Rule))

        Rule("FenceLogic") = "OUTSIDE FENCE"
        Assert.True(Raised(Truck, Rule))
        ' A fence that is gone lets no report through; EVERYWHERE turns the filter off.
        Rule("FenceName") = "GONE"
        Assert.False(Raised(Truck, Rule))
        Rule("FenceLogic") = "EVERYWHERE"
        Assert.True(Raised(Truck, Rule))
    End Sub

    <Fact>
    Public Sub SpeedingCountsOnlyInsideItsFence()
        Dim Truck As DataRow = OpenTheRuleTables()
        DrawTheDepot()
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 30)
        Rule("FenceName") = "DEPOT"
        Rule("FenceLogic") = "INSIDE FENCE"
        ' Speed 70 breaks the limit of 30 in both places, so only the fence decides: outside there
        ' is no alert, inside an alert of type SPEED rather than Geofence.
        Truck("Speed") = 70
        Truck("Latitude") = 59.95
        Assert.False(Raised(Truck, Rule))
        Truck("Latitude") = 59.9
        Assert.True(Raised(Truck, Rule))
        Assert.Equal("SPEED", Alert(Rule)("AlertType"))
    End Sub

    <Fact>
    Public Sub EnteringAndLeavingAFenceAreNoticedOnTheCrossingOnly()
        Dim Truck As DataRow = OpenTheRuleTables()
        DrawTheDepot()
        Dim Enters As DataRow = NewRule(Configuration.RULE_TYPE_NOPARM, "GREATER_THAN", 0)
        Enters("FenceName") = "DEPOT"
        Enters("FenceLogic") = "ENTERS FENCE"
        Dim Leaves As DataRow = NewRule(Configuration.RULE_TYPE_NOPARM, "GREATER_THAN", 0)
        Leaves("FenceName") = "DEPOT"
        Leaves("FenceLogic") = "EXITS FENCE"
        ' The truck starts outside, so the first check sees no crossing and nothing is noticed.
        Truck("Latitude") = 59.95
        Assert.False(Raised(Truck, Enters))

        Truck("Latitude") = 59.9
        Assert.True(Raised(Truck, Enters))
        Assert.Null(Alert(Leaves))
        Assert.Equal(1, LogEntries("AlertNotice").Length)
        ' Staying inside is no crossing: the Enters alert goes inactive without an AlertCleared
        ' entry being logged.
        Assert.False(Raised(Truck, Enters))
        Assert.Empty(LogEntries("AlertCleared"))

        ' Leaving raises Leaves, drops the Enters alert and logs the second notice; the next
        ' report outside is again no crossing.
        Truck("Latitude") = 59.95
        Assert.True(Raised(Truck, Leaves))
        Assert.Null(Alert(Enters))
        Assert.Equal(2, LogEntries("AlertNotice").Length)
        Assert.False(Raised(Truck, Leaves))
    End Sub

    <Fact>
    Public Sub DistanceFromAPlaceOnTheMapIsMeasuredToItsCentre()
        Dim Truck As DataRow = OpenTheRuleTables()
        DrawTheDepot()
        ' About 5.6 km north of the depot.
        Truck("Latitude") = 59.95
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_DXPOI, "GREATER_THAN", 3)
        ' The place is found despite the case: depot matches the fence DEPOT. Its centre is the
        ' truck's first fix, about 5.6 km or 3.5 miles away.
        Rule("Entity") = "depot"
        Assert.True(Raised(Truck, Rule))
        Assert.Contains("too far from DEPOT", Alert(Rule)("AlertText"))
        ' Metric turns the limit to km: 5.6 is below 6, so GREATER_THAN is quiet and LESS_THAN
        ' raises.
        Configuration.Metric = True
        Rule("Parameter1") = 6
        Assert.False(Raised(Truck, Rule))
        Rule("ComparisonLogic") = "LESS_THAN"
        Assert.True(Raised(Truck, Rule))
        Configuration.Metric = False
        Rule("Entity") = "GONE"
        Assert.False(Raised(Truck, Rule))
    End Sub

    <Fact>
    Public Sub RulesApplyToTheirGroupOrIDsWithTheirFlagAndTimes()
        Dim Truck As DataRow = OpenTheRuleTables()
        Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_NOPARM, "GREATER_THAN", 0)
        ' The rule names IDs 8 and 0, neither of them 7, so the truck is not covered.
        Rule("ObjID1") = 8
        Rule("ObjID2") = 0
        Assert.False(Raised(Truck, Rule))
        ' Everyone still goes by the IDs; a group of its own takes the objects of that group.
        Rule("ObjGroup") = "Everyone"
        Assert.False(Raised(Truck, Rule))
        Rule("ObjGroup") = "Trucks"
        Truck("UserGroup") = "trucks"
        ' The group Trucks now covers the truck's group trucks despite the case. The flag filter
        ' still needs E in Status, so it raises only once Status is AE.
        Rule("FlagFiltering") = True
        Rule("Flags") = "E"
        Assert.False(Raised(Truck, Rule))
        Truck("Status") = "AE"
        Assert.True(Raised(Truck, Rule))

        ' A window of hours, which may wrap around midnight, and the days of the week.
        Rule("TimeLimit") = True
        Rule("Time1") = Format(Now.AddHours(-1), "HH:mm")
        Rule("Time2") = Format(Now.AddHours(1), "HH:mm")
        Assert.True(RuleProcesses.CheckTimeAndDay(Rule, Now))
        Rule("Time1") = Format(Now.AddHours(1), "HH:mm")
        Rule("Time2") = Format(Now.AddHours(2), "HH:mm")
        Assert.False(RuleProcesses.CheckTimeAndDay(Rule, Now))
        ' Time1 after Time2 wraps around midnight, running from an hour ahead through midnight to
        ' an hour ago, which leaves now out.
        Rule("Time2") = Format(Now.AddHours(-1), "HH:mm")
        Assert.False(RuleProcesses.CheckTimeAndDay(Rule, Now))
        Rule("TimeLimit") = False
        ' The day column is the first three letters of the weekday's name, such as Wed, matching
        ' the columns NewRule set.
        Rule(Now.DayOfWeek.ToString.Substring(0, 3)) = False
        Assert.False(RuleProcesses.CheckTimeAndDay(Rule, Now))
    End Sub

    <Fact>
    Public Sub AUnitThatStopsReportingIsAlertedByTheIdleCheckUntilItReports()
        Dim Truck As DataRow = OpenTheRuleTables()
        ' Receivers points the settings at local servers and a folder; disposing it stops the
        ' servers.
        Using Receiving As New Receivers
            Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_MISSING, "GREATER_THAN", 2)
            Rule("AlertOperator") = True
            Rule("shell2") = True
            ' Shell program 2 appends silent to the file shell2 in the receivers' folder, which
            ' Lines waits on for up to 10 s.
            Configuration.ShellPrograms(2) = Receiving.Command("shell2", "silent")
            ' The last report three hours ago exceeds the limit of 2, so the idle check raises NO
            ' REPORTS and returns True.
            Truck("LastUpdateTime") = Now.AddHours(-3)

            Assert.True(RuleProcesses.CheckIdleRules())

            Assert.Equal("NO REPORTS", Alert(Rule)("AlertType"))
            Assert.Equal(1, LogEntries("AlertSet").Length)
            Dim Popup As AlertForm = Application.OpenForms.OfType(Of AlertForm).Single
            Assert.Equal("Truck 7", Popup.ViolatorName.Text)
            Assert.Equal({"silent"}, Receiving.Lines("shell2"))
            ' Closed with its window's close box, the popup still shows for the next alert.
            Popup.Close()
            ' A fresh report clears the alert through CheckRules; setting the time back lets the
            ' idle check raise it again.
            Truck("LastUpdateTime") = Now
            Assert.False(Raised(Truck, Rule))
            Truck("LastUpdateTime") = Now.AddHours(-3)
            Assert.True(RuleProcesses.CheckIdleRules())
            Popup = Application.OpenForms.OfType(Of AlertForm).Single
            Assert.True(Popup.Visible)
            Popup.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub AReportOverTheSpeedLimitRaisesTheAlertLogsItAndReachesEveryReceiver()
        Dim Truck As DataRow = OpenTheRuleTables()
        Using Receiving As New Receivers
            Dim Rule As DataRow = NewRule(Configuration.RULE_TYPE_SPEED, "GREATER_THAN", 50)
            Rule("AlertOperator") = True
            Rule("shell1") = True
            Configuration.ShellPrograms(1) = Receiving.Command("shell1", "speeding")
            Rule("PlaySound") = True
            Rule("SoundFile") = "alarm.wav"
            ' WavDir points at the receivers' folder, where alarm.wav is written as 44 zero bytes.
            Configuration.WavDir = Receiving.Folder
            IO.File.WriteAllBytes(Receiving.Folder & "alarm.wav", New Byte(43) {})
            Main.MySounds = New SoundProccessing
            Rule("SendEmail") = True
            Rule("EmailAddress") = "fleet@localhost"
            Rule("RuleAction") = "Twitter"
            Rule("ActionParameter1") = "secret"
            Truck("Speed") = 120

            RuleProcesses.CheckRules(Truck)

            Assert.True(Alert(Rule)("ActiveAlert"))
            Assert.Equal("SPEED", Alert(Rule)("AlertType"))
            Assert.Equal(1, LogEntries("AlertSet").Length)
            Assert.Equal(Rule("Rule_Name"), LogEntries("AlertSet")(0)("RuleName"))
            Dim Popup As AlertForm = Application.OpenForms.OfType(Of AlertForm).Single
            Assert.True(Popup.Visible)
            Assert.Equal("7", Popup.ViolatorID.Text)
            Assert.Equal({"speeding"}, Receiving.Lines("shell1"))
            ' WaitFor gives whether the sound work ended within 10 s; the played file name is read
            ' after it.
            Assert.True(WaitFor(Function() Not Main.MySounds.Busy, 10))
            Assert.Equal(Receiving.Folder & "alarm.wav", Main.MySounds.WavFileName)
            ' Mail waits for a file in the maildir's new folder, and Single requires exactly one
            ' message.
            Dim Mail As String = Receiving.Mail.Single
            Assert.Contains("To: fleet@localhost", Mail)
            Assert.Contains("Rule Name: " & Rule("Rule_Name"), Mail)
            Dim Tweet As String = Receiving.Tweets.Single
            ' The stub records the rule's email address as the user, and the text carries the
            ' object's name and the rule name in braces.
            Assert.Contains("""user"": ""fleet@localhost""", Tweet)
            Assert.Contains("(Truck 7) {" & Rule("Rule_Name") & "}", Tweet)
            Popup.Hide()
        End Using
    End Sub
End Class
