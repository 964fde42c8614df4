' Evaluates the rules in the shared dtRules table against tracked objects and keeps the shared
' alert and geofence tables in step with the results. CheckRules runs once per incoming report
' row. It filters each rule by ID range or user group, status flag, enabled state and
' CheckTimeAndDay, then tests the rule's condition and applies an optional fence filter. It then
' either raises an alert through StoreAlertingObject or clears one through ClearAlertingObject.
' CheckIdleRules sweeps dtObjects separately for rules that depend only on elapsed time, and
' raising actions fire only when StoreAlertingObject adds a new alert. Option Compare Text makes
' the string = and Select Case tests below ignore case.
Option Compare Text
Imports GpsToolsNET

''' <summary>
''' Every member works on tables and settings held elsewhere in the program (dtRules, dtObjects,
''' dtAlerts, dtFencedObjects, Metric, EmailingEnabled, ShellPrograms and others), so these must
''' already exist when any of them is called.
''' </summary>
Module RuleProcesses

    ''' <summary>
    ''' One popup is shared by CheckRules and CheckIdleRules. It is created again only when it was
    ''' never created or has been closed and disposed, so a later alert overwrites the text of an
    ''' earlier one still on screen.
    ''' </summary>
    Private MyAlertForm As AlertForm ' This is the Rule Alert form that pops up

    ''' <summary>
    ''' Processes one report row against every rule and returns False on every path; its effects are
    ''' the rows it adds, changes or deletes in dtAlerts and dtFencedObjects and the actions it
    ''' starts. The row needs ID, Name, BitsUsed, UserGroup, Latitude, Longitude, SatPrecision and
    ''' Status, plus LastMovement, Voltage, Inputs or Speed for the rule types that read them.
    ''' </summary>
    Public Function CheckRules(ByRef dr As DataRow) As Boolean
        ' ******************************************************************************************************************
        ' ***   NOTICE:  Every time you check out the code base, please recompile the entire project to check for typos.
        ' ***            The IDE is set so custom events lik data/alert events and rules are only looked at when the typed
        ' ***            where part of a vb source file. This can save you 30 min of errors you can't figure out!!
        ' ******************************************************************************************************************
        ' Call this subroutine and pass a datarow with eiter mobile or fixed data.
        ' This routine will figure out the rules required for a specific ID and check them against the event it just reported in
        Dim RuleRows As System.Data.DataRow
        Dim vioText As String = ""
        Dim Ok2Check As Boolean
        Dim PosOk As Boolean
        Dim ObjectPos As New Position
        Dim ID As Integer
        Dim RuleID As Integer
        Dim ObjectName As String
        Dim ObjectUserGroup As String
        Dim RuleType As Integer
        Dim temp As Double
        Dim MaxLimit As Double
        Dim TimeChecked As Boolean
        Dim Tspan As TimeSpan
        Dim InBoundary As Boolean
        Dim ObjID As Integer
        Dim PrimeVio As Short
        Dim BitsMask As Integer
        Dim StartingID As Integer
        Dim Index As Short
        Dim TheShape As GpsViewNET.Icon
        Dim TheShape2 As GpsViewNET.Ellipse
        Dim TheShape3 As GpsViewNET.Rectangle
        Dim TargetDistance As String
        Dim DistDiff As String
        Dim SpeedText As String
        Dim ShapeName As String = ""
        Dim FenceID As Integer = 0
        Dim TheShapes As GpsViewNET.IDrawObject
        Dim EventDescription As String = False
        Dim ShapeInEnabled As Boolean
        Dim ObjGroup As String
        Dim TempText As String
        Dim EnteredBoundry As Boolean
        Dim NotInBoundary As Boolean
        Dim FenceFilter As Boolean
        Dim TargetEntity As String = ""
        Dim RuleProcessing As Boolean
        Dim AlertText As String = ""
        Dim EventNotice As Boolean
        Dim RuleUserAction As Short
        Dim EndingFnc As Integer
        Dim DataType As String
        Dim LogType As String
        Dim SoundName As String
        Dim PostHeader As String
        Dim PostText As String
        Dim TargetAlert As System.Data.DataRow
        Dim AlertStart As System.DateTime
        Dim y As System.DateTime = DateTime.Now
        Dim z As System.DateTime
        Dim AlertTimeFaultClear As Boolean
        Dim temp1 As TimeSpan

        ' A missing row ends the call before any table is touched, so no alert is cleared and no
        ' fence state changes.
        If dr Is Nothing Then Return False

        Try
            ' Somehow sometimes the dtrules becomes nothing.  Not sure how but need to check for this.
            If dtRules.Rows.Count = 0 Then Return False ' Can happen when the last rule is deleted.

            ' Get the ID of the object putting out the data
            ID = CInt(dr.Item("ID"))
            ObjectName = GetThisString(dr("Name"))
            BitsMask = GetThisInt(dr("BitsUsed"))
            ObjectUserGroup = UCase(Trim(GetThisString(dr("UserGroup"))))
        Catch ex As Exception
            ' If any of the four reads fails, all four fall back together. ID -1 and an empty
            ' group then fail every rule's range and group tests below, so every rule is skipped
            ' without raising or clearing anything.
            ID = -1
            ObjectName = ""
            BitsMask = 0
            ObjectUserGroup = ""
        End Try
        Try
            ' Here we figure out the violator's X and Y location stored in the DR
            CheckRules = False
            Try
                ' PosOk ends True only when both coordinates are present, ValidPosition accepts
                ' them, they are not both exactly zero and SatPrecision is non-zero. The speed,
                ' home-distance and shape-distance rules need it, and the fence filter after the
                ' Select is skipped when it is False.
                If Not IsDBNull(dr.Item("Latitude")) And Not IsDBNull(dr.Item("Longitude")) Then
                    ObjectPos.Latitude = dr("Latitude")
                    ObjectPos.Longitude = dr("Longitude")
                    ' Now we need to verify that this position is valid.
                    PosOk = ValidPosition(ObjectPos)

                    ' A fix at exactly 0,0 counts as no fix, even if ValidPosition accepted it.
                    If ObjectPos.Latitude = 0 And ObjectPos.Longitude = 0 Then PosOk = False
                    If GetThisInt(dr("SatPrecision")) = 0 Then PosOk = False
                Else : PosOk = False
                End If
            Catch ex As Exception
            End Try

            ' Now go through the rules 1 by 1 and see if
            ' 1) the object is supposed to be in the rule
            ' 2) the rule is supposed to gather data at this time
            ' 3) then the check it and store the violation in violations datatable
            For Each RuleRows In dtRules.Rows
                ' These values are reset at the top of each pass because the variables live
                ' outside the loop; without the reset, a violation or shape name from the previous
                ' rule would carry into this one. RuleProcessing and AlertText are reset later,
                ' once the time check passes.
                EventDescription = ""
                PrimeVio = 0
                ShapeName = ""
                ShapeInEnabled = False
                Ok2Check = True
                EventNotice = False
                Try
                    ' Any failure in these reads zeroes the range and empties the group. With
                    ' ObjID1 and ObjID2 both 0, the range test below needs an ID that is at least
                    ' 0, at most 0 and above 0, which no ID meets, so the rule is skipped.
                    RuleID = RuleRows("RuleID")
                    ObjID = GetThisInt(RuleRows("ObjID1"))
                    EndingFnc = GetThisInt(RuleRows("ObjID2"))
                    ObjGroup = UCase(Trim(GetThisString(RuleRows("ObjGroup"))))
                    Ok2Check = RuleRows("Enabled")
                Catch ex As Exception
                    ObjID = 0
                    EndingFnc = 0
                    ObjGroup = ""
                End Try
                ' Check user group. Allow usergroups, everyone and default to ObjectID range. If mismatch, disbale rule.
                If ObjGroup <> "Everyone" And ObjGroup.Length > 0 Then
                    ShapeInEnabled = ObjGroup = ObjectUserGroup
                Else
                    If EndingFnc = 0 Then EndingFnc = ObjID ' If 0, then default the stop ID number to single ID, so we don't enable every shape.
                    If ID >= ObjID And ID <= EndingFnc And ID > 0 Then ShapeInEnabled = True
                End If
                Try
                    ' With FlagFiltering on, the first character of Flags must occur somewhere in
                    ' the report's Status, ignoring case. For example, a Flags starting with B
                    ' passes a Status of "ab" and fails "ac". Flags is padded with a space first,
                    ' so an empty Flags searches for a space, and a null Status always disables
                    ' the rule.
                    If Not IsDBNull(RuleRows("FlagFiltering")) Then
                        If RuleRows("FlagFiltering") = True Then
                            If Not IsDBNull(dr("Status")) Then
                                TempText = Left(RuleRows("Flags") & " ", 1)
                                If InStr(dr("Status"), TempText, CompareMethod.Text) = 0 Then Ok2Check = False
                            Else
                                Ok2Check = False
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
                ' Only rules that are enabled, pass the flag filter and cover this object get past
                ' here; the others are neither raised nor cleared for this report.
                If Ok2Check And ShapeInEnabled Then

                    ' We are here only if this data row has an ID that is allowed to be checked for compliance.
                    ' What type of rule are we dealing with?
                    TimeChecked = CheckTimeAndDay(RuleRows, Now)
                    If TimeChecked Then

                        Try
                            ' An unreadable RuleType becomes -1, which matches no Case. PrimeVio
                            ' then stays 0 and the rule takes the clear branch. A type with no
                            ' Case here, such as 8 raised by CheckIdleRules, also falls through to
                            ' the clear branch, so the next report from that object clears its
                            ' not-reported alert.
                            RuleType = RuleRows("RuleType") ' get the type of rule this is and treat it diferently.
                        Catch ex As Exception
                            RuleType = -1
                        End Try
                        ' Each Case leaves PrimeVio at 1 for a violation, 0 for a condition that
                        ' holds, or -1 when a needed limit or reading is missing. Only 1 goes on
                        ' to raise; 0 and -1 both end in the clear branch.
                        Select Case RuleType
                            Case 0 ' Default. this is whenever sorting is required, but not violation is reqired
                                ' Type 0 has no condition of its own, so whether it alerts depends
                                ' only on the fence filter after the Select. With no fence set, it
                                ' raises on every report that reaches here.
                                PrimeVio = 1

                            ' Idle time is the hours between LastMovement and now. A null value, a
                            ' value shorter than four characters or one that CDate rejects counts
                            ' as 0 hours, and under LESS_THAN with any positive limit, 0 hours is
                            ' a violation.
                            Case 2  ' This is idling time alert 
                                ' Does the object meet the time spent idling?
                                If IsDBNull(dr("LastMovement")) Then
                                    temp = 0
                                ElseIf Len(dr("LastMovement").ToString) < 4 Then
                                    temp = 0
                                Else
                                    Try
                                        y = CDate(dr("LastMovement"))
                                        z = DateTime.Now
                                        temp1 = z.Subtract(y)
                                        temp = temp1.TotalHours
                                    Catch ex As Exception
                                        temp = 0
                                    End Try
                                End If

                                ' The limit is in hours. A limit of 0 or less, or a negative idle
                                ' time from a LastMovement in the future, skips both comparisons
                                ' and leaves PrimeVio at 0. For example, a LastMovement 3.5 hours
                                ' ago with limit 2 under GREATER_THAN gives "idling for 3.50 hours
                                ' and rule limit is 2.00."
                                MaxLimit = GetThisSingle(RuleRows("parameter1"))
                                If temp >= 0 And MaxLimit > 0 Then
                                    If (RuleRows("ComparisonLogic") = "GREATER_THAN") And (temp > MaxLimit) Then
                                        ' Str puts a leading space before a positive number, so
                                        ' RuleID 7 reads "Rule# 7" here and "Rule # 7" in the
                                        ' other descriptions.
                                        EventDescription = "Rule#" & Str(RuleID) & " idling for " & temp.ToString("N2") & " hours and rule limit is " & MaxLimit.ToString("N2") & "."
                                        PrimeVio = 1
                                    End If
                                    If (RuleRows("ComparisonLogic") = "LESS_THAN") And (temp < MaxLimit) Then
                                        EventDescription = "Rule#" & Str(RuleID) & " idling for " & temp.ToString("N1") & " hours and rule limit is " & MaxLimit.ToString("N2") & "."
                                        PrimeVio = 1
                                    End If
                                End If

                            Case 3  ' This is Distance from home. This is calculated from the reference lat and long
                                ' Don't do this if the GPS data in the DR is bad.
                                If PosOk Then
                                    temp = DXfromHome(ObjectPos)
                                    If Not IsDBNull(RuleRows("parameter1")) Then
                                        MaxLimit = Convert.ToDouble(RuleRows("parameter1"))
                                    Else : PrimeVio = -1
                                    End If
                                    ' A negative distance is handled like a missing limit and ends
                                    ' with PrimeVio -1.
                                    If (temp >= 0) And (PrimeVio = 0) Then
                                        ' DXfromHome returns a distance in a base unit that is
                                        ' divided by 1609.34721869 to show miles, or by 1000 to
                                        ' show km. parameter1 is read in miles or km according to
                                        ' Metric and scaled to that base unit before comparing.
                                        ' With Metric off, a limit of 2 becomes 3218.69, and a
                                        ' distance of 5000 shows as "3.107 miles", which is a
                                        ' violation under GREATER_THAN.
                                        If Not Metric Then
                                            ' The # placeholder drops a leading zero, so a limit
                                            ' of 0.5 shows as ".500 miles".
                                            TargetEntity = Format(MaxLimit, "#.000") & " miles"
                                            MaxLimit = MaxLimit * 1609.34721869
                                            DistDiff = Format(temp / 1609.34721869, "#.000") & " miles"
                                        Else
                                            TargetEntity = Format(MaxLimit, "#.000") & " km"
                                            MaxLimit = MaxLimit * 1000
                                            DistDiff = Format(temp / 1000, "#.000") & " km"
                                        End If
                                        ' The description is set before the limit is tested, so
                                        ' even a distance within the limit leaves it in
                                        ' EventDescription. The clear branch then logs that text
                                        ' with AlertCleared.
                                        If RuleRows("ComparisonLogic") = "GREATER_THAN" Then
                                            EventDescription = "Rule #" & Str(RuleID) & ":  Is too far from HOME location. It is " & DistDiff & ", rule limit is" & TargetEntity
                                            If (temp > MaxLimit) Then
                                                PrimeVio = 1
                                                vioText = Str(3)
                                            End If
                                        End If
                                        If RuleRows("ComparisonLogic") = "LESS_THAN" Then
                                            EventDescription = "Rule #" & Str(RuleID) & ":  Is too close to HOME location. It is " & DistDiff & ", rule limit is" & TargetEntity
                                            If (temp < MaxLimit) Then
                                                PrimeVio = 1
                                                vioText = Str(3)
                                            End If
                                        End If
                                    Else : PrimeVio = -1
                                    End If
                                End If

                            Case 7  ' Low Voltage (external power) - this is a volt meter alert for when your solar panel is not charging the battery.
                                ' A reading of 0.01 or less counts as no reading and gives
                                ' PrimeVio -1, not a low-voltage alert. For example, a limit of
                                ' 11.5 and a reading of 11.2 under LESS_THAN give "Voltage is
                                ' 11.20 and rule limit is 11.5."
                                temp = GetThisSingle(dr("Voltage"))
                                If Not IsDBNull(RuleRows("parameter1")) Then
                                    MaxLimit = Convert.ToDouble(RuleRows("parameter1"))
                                Else : PrimeVio = -1
                                End If
                                If (temp > 0.01) And (PrimeVio = 0) Then
                                    If (RuleRows("ComparisonLogic") = "GREATER_THAN") And (temp > MaxLimit) Then
                                        EventDescription = "Rule #" & Str(RuleID) & ":  Voltage is " & temp.ToString("N2") & " and rule limit is " & MaxLimit.ToString("N1") & "."
                                        If (temp > MaxLimit) Then
                                            PrimeVio = 1
                                            vioText = Str(7)
                                        End If
                                    End If
                                    ' As with distance, the LESS_THAN description is set even when
                                    ' the reading is above the limit, and it becomes the text of
                                    ' the AlertCleared log entry.
                                    If RuleRows("ComparisonLogic") = "LESS_THAN" Then
                                        EventDescription = "Rule #" & Str(RuleID) & ":  Voltage is " & temp.ToString("N2") & " and rule limit is " & MaxLimit.ToString("N1") & "."
                                        If (temp < MaxLimit) Then
                                            PrimeVio = 1
                                            vioText = Str(7)
                                        End If
                                    End If
                                Else : PrimeVio = -1
                                End If

                            ' Inputs, parameter1, BitsUsed, BitsHigh and BitsLow are bit masks,
                            ' where bit n+1 stands for input n+1 and has value 2^n; VB's And and
                            ' Xor turn the Double values into whole numbers for the bitwise work.
                            ' parameter1 must be a positive mask for every mode, BIT TEST
                            ' included. A BitsUsed of 0 makes every test yield 0, and a null
                            ' Inputs cannot be read into temp.
                            Case 5 ' Digital Input
                                ' ****************************************************************************************
                                ' PossibleCodeLocation: This is the code where the input alerts are monitiored
                                ' ****************************************************************************************
                                temp = dr("Inputs")
                                ' StartingID is reused below as a scratch mask of the inputs that
                                ' fired, not as an object ID.
                                StartingID = 0
                                If Not IsDBNull(RuleRows("parameter1")) Then
                                    MaxLimit = Convert.ToDouble(RuleRows("parameter1"))
                                Else
                                    MaxLimit = -1
                                    PrimeVio = -1
                                End If
                                ' This is the logic that is checked.
                                If (MaxLimit > 0) And (PrimeVio = 0) Then
                                    ' BIT IS 1 fires when any input is on whose bit is set in both
                                    ' parameter1 and BitsUsed. For example, Inputs 5 (binary 101),
                                    ' parameter1 4 and BitsUsed 255 give 4, so the rule fires and
                                    ' appends InputTagHigh(3), since 4 is 2^(3-1). The tag loop
                                    ' masks by parameter1 only and looks at no more than
                                    ' MaxDigitalInputs bits.
                                    If (RuleRows("ComparisonLogic") = "BIT IS 1") And (((temp And MaxLimit) And BitsMask) > 0) Then
                                        PrimeVio = 1
                                        vioText = Str(5)
                                        EventDescription = "Rule #" & Str(RuleID) & ": Triggered by input"
                                        For Index = 1 To MaxDigitalInputs
                                            If ((temp And MaxLimit) And (2 ^ (Index - 1))) > 0 Then EventDescription &= " :" & InputTagHigh(Index)
                                        Next Index
                                    End If
                                    ' BIT IS 0 picks the parameter1 bits whose inputs are off,
                                    ' computed as (Inputs Xor parameter1) And parameter1. For
                                    ' example, Inputs 1 and parameter1 6 give 7 And 6 = 6, so
                                    ' inputs 2 and 3 are off, and InputTagLow(2) and
                                    ' InputTagLow(3) are appended.
                                    If (RuleRows("ComparisonLogic") = "BIT IS 0") And ((((temp Xor MaxLimit) And MaxLimit) And BitsMask) > 0) Then
                                        PrimeVio = 1
                                        vioText = Str(5)
                                        EventDescription = "Rule #" & Str(RuleID) & ": Triggered by input"
                                        For Index = 1 To MaxDigitalInputs
                                            If (((temp Xor MaxLimit) And MaxLimit) And (2 ^ (Index - 1))) > 0 Then EventDescription &= " :" & InputTagLow(Index)
                                        Next
                                    End If
                                    ' BIT TEST checks both directions at once. Any BitsHigh input
                                    ' that is on, or any BitsLow input that is off, each masked by
                                    ' BitsUsed, sets PrimeVio 1 and appends the matching tags. The
                                    ' tags are gathered first, and the "Triggered by input" prefix
                                    ' is put in front only if something fired. A BitsLow of 0
                                    ' turns off the off-test, because the expression is then
                                    ' always 0.
                                    If RuleRows("ComparisonLogic") = "BIT TEST" Then
                                        Dim BitsHigh As Double
                                        BitsHigh = GetThisInt(RuleRows("BitsHigh")) And BitsMask
                                        MaxLimit = GetThisInt(RuleRows("BitsLow")) And BitsMask
                                        If (temp And BitsHigh) > 0 Then
                                            PrimeVio = 1
                                            StartingID = temp And BitsHigh
                                            For Index = 1 To MaxDigitalInputs
                                                If (StartingID And (2 ^ (Index - 1))) > 0 Then EventDescription &= " :" & InputTagHigh(Index)
                                            Next
                                        End If

                                        If ((temp Xor MaxLimit) And MaxLimit) > 0 Then
                                            PrimeVio = 1
                                            StartingID = ((temp Xor MaxLimit) And MaxLimit)
                                            For Index = 1 To MaxDigitalInputs
                                                If (StartingID And (2 ^ (Index - 1))) > 0 Then EventDescription &= " :" & InputTagLow(Index)
                                            Next
                                        End If
                                        If PrimeVio = 1 Then
                                            vioText = Str(5)
                                            EventDescription = "Rule #" & Str(RuleID) & ": Triggered by input " & EventDescription
                                        End If
                                    End If
                                Else
                                    PrimeVio = -1
                                End If

                            ' Speed is compared as stored in the report; Metric only changes the
                            ' unit label. A null limit or a negative speed gives PrimeVio -1, and
                            ' a null Speed cannot be read into temp.
                            Case 1   ' This is speeding
                                If PosOk Then
                                    temp = dr("Speed")
                                    If Not IsDBNull(RuleRows("parameter1")) Then
                                        MaxLimit = Convert.ToDouble(RuleRows("parameter1"))
                                    Else
                                        PrimeVio = -1
                                    End If
                                    SpeedText = Str(MaxLimit)
                                    If (temp >= 0) And (PrimeVio = 0) Then
                                        If Not Metric Then
                                            ' The reports store the speed in mph when not Metric
                                            ' (NMEA.vb), the unit of the parameter1 limit. A
                                            ' negative speed or a null limit gives PrimeVio =
                                            ' -1.
                                            TargetEntity = Format(MaxLimit, "#.0") & " mph"
                                        Else
                                            TargetEntity = Format(MaxLimit, "#.0") & " km/h"
                                        End If

                                        ' For example, a limit of 65 and a speed of 72 under
                                        ' GREATER_THAN give "Speed is  72 and rule limit is 65.0
                                        ' mph."; the double space comes from Str.
                                        If (RuleRows("ComparisonLogic") = "GREATER_THAN") And (temp > MaxLimit) Then
                                            PrimeVio = 1
                                            vioText = Str(1)
                                            EventDescription = "Rule #" & Str(RuleID) & ":  Speed is " & Str(temp) & " and rule limit is " & TargetEntity & "."
                                        End If
                                        If (RuleRows("ComparisonLogic") = "LESS_THAN") And (temp < MaxLimit) Then
                                            PrimeVio = 1
                                            vioText = Str(1)
                                            EventDescription = "Rule #" & Str(RuleID) & ": Speed is " & Str(temp) & " and rule limit is " & TargetEntity & "."
                                        End If
                                    Else : PrimeVio = -1
                                    End If
                                End If

                            ' Type 6 takes the distance from the object to the Position of a named
                            ' map shape. The shape is found by uppercasing Entity, looking up its
                            ' ID with FindFenceID and fetching it from the map. The distance is
                            ' compared with parameter1 using the same mile or km scaling as type
                            ' 3; this rule does not test whether the object is inside the shape. A
                            ' null Entity or parameter1 leaves PrimeVio at 0.
                            Case 6   '  This is geoFence checking
                                If PosOk Then
                                    If (Not IsDBNull(RuleRows("Entity"))) And (Not IsDBNull(RuleRows("parameter1"))) Then
                                        ' UCase retains compatibilty with previous versions containing lowercase.
                                        ShapeName = UCase(RuleRows("Entity"))
                                        FenceID = FindFenceID(ShapeName)  ' keep track of fence ID for later searches
                                        TheShapes = frmMain.Map1.GetByID(FenceID)
                                        ' This section verifies an Object is in in an area or out side of it.
                                        temp = -1
                                        ' temp stays -1 when the map object is none of the three
                                        ' handled kinds, and that, or a FenceID of 0 or less,
                                        ' gives PrimeVio -1.
                                        If Not TheShapes Is Nothing Then ' Make sure the shape exists
                                            Select Case TheShapes.ObjectType
                                                Case GpsViewNET.ObjectType.Icon
                                                    TheShape = TheShapes
                                                    temp = DistaceBetween(ObjectPos, TheShape.Position)
                                                Case GpsViewNET.ObjectType.Ellipse
                                                    TheShape2 = TheShapes
                                                    temp = DistaceBetween(ObjectPos, TheShape2.Position)
                                                Case GpsViewNET.ObjectType.Rectangle
                                                    TheShape3 = TheShapes
                                                    temp = DistaceBetween(ObjectPos, TheShape3.Position)
                                            End Select
                                            MaxLimit = Convert.ToDouble(RuleRows("parameter1"))
                                            If (temp >= 0) And (PrimeVio = 0) And (FenceID > 0) Then
                                                If Not Metric Then
                                                    TargetEntity = Format(MaxLimit, "#.000") & " miles"
                                                    MaxLimit = MaxLimit * 1609.34721869
                                                    TargetDistance = Format(temp / 1609.34721869, "#.000") & " miles"
                                                Else
                                                    TargetEntity = Format(MaxLimit, "#.000") & " km"
                                                    MaxLimit = MaxLimit * 1000
                                                    TargetDistance = Format(temp / 1000, "#.000") & " km"
                                                End If
                                                If (RuleRows("ComparisonLogic") = "GREATER_THAN") And (temp > MaxLimit) Then
                                                    PrimeVio = 1
                                                    vioText = Str(6)
                                                    EventDescription = "Rule #" & Str(RuleID) & ":  Is too far from " & ShapeName & " It is " & TargetDistance & ", rule limit is" & TargetEntity
                                                End If
                                                If (RuleRows("ComparisonLogic") = "LESS_THAN") And (temp < MaxLimit) Then
                                                    PrimeVio = 1
                                                    vioText = Str(6)
                                                    EventDescription = "Rule #" & Str(RuleID) & ":  Is too close to " & ShapeName & " It is " & TargetDistance & ", rule limit is" & TargetEntity
                                                End If
                                            Else : PrimeVio = -1
                                            End If
                                        End If
                                    End If
                                End If

                        End Select

                        ' this statement checks to see if the geofence rules apply or not
                        RuleProcessing = True
                        AlertText = ""

                        Try
                            ' The fence filter is separate from type 6: FenceName and FenceLogic
                            ' restrict where a rule of any type may alert. EVERYWHERE or a blank
                            ' FenceLogic means no filter. Any other value needs FenceName to
                            ' resolve to a fence ID; an unknown name turns RuleProcessing off,
                            ' which sends the rule to the clear branch. ShapeName is replaced here
                            ' by FenceName, or emptied when either column is null, and that is the
                            ' shape stored with the alert.
                            If (Not IsDBNull(RuleRows("FenceName"))) And (Not IsDBNull(RuleRows("FenceLogic"))) Then
                                ShapeName = GetThisString(RuleRows("FenceName"))
                                ' This is only here because this is the way the .mdb shows every and nowhere.
                                If RuleRows("FenceLogic") = "EVERYWHERE" Or RuleRows("FenceLogic").ToString.Trim.Length = 0 Then
                                    FenceID = 0
                                    FenceFilter = False
                                Else
                                    FenceID = FindFenceID(ShapeName)
                                    FenceFilter = True
                                    If FenceID <= 0 Then RuleProcessing = False
                                End If
                            Else : FenceID = 0 : ShapeName = "" : FenceFilter = False
                            End If
                            ' ===================================================================
                            ' Check the geo fence logic. Inside, outside, entring, exiting fence
                            ' ===================================================================
                            If PosOk And PrimeVio = 1 And FenceFilter = True And RuleProcessing = True Then

                                ' The fence is only evaluated for a report that already violates
                                ' and has a usable position, so fence entry and exit tracking
                                ' moves forward only on such reports. Inside, AddObjectToFenceList
                                ' returns True when it had to add a row. Outside, ObjectNotInFence
                                ' returns True while a row still exists, and RemoveUnFenced
                                ' deletes that row at the end of the call.
                                InBoundary = False
                                NotInBoundary = False
                                EnteredBoundry = False
                                If FenceID > 0 Then ' Make sure the shape exists
                                    InBoundary = CheckBoundary(FenceID, ObjectPos)
                                    If InBoundary Then
                                        EnteredBoundry = AddObjectToFenceList(ID, ShapeName)
                                    Else
                                        NotInBoundary = ObjectNotInFence(ID, ShapeName)
                                    End If
                                    ' So at this point we have the following states:
                                    ' RuleProcessing False=filtered-out, True=go-forward
                                    ' InBoundary:  True = inside fence, False = outside fence
                                    ' EnteredBoundry:  True = Crossed from outside to inside fence
                                    ' NotInBoundary:  True = just crossed fence from in-to-out
                                    ' PrimeVio: 1 = check-returned that min/max was violated.
                                    ' EventNotice: True only when a fence crossing triggers the rule.
                                    Select Case RuleRows("FenceLogic")
                                        ' INSIDE FENCE and OUTSIDE FENCE hold on every report in
                                        ' that state; EXITS FENCE and ENTERS FENCE hold only on
                                        ' the crossing report. A crossing alert is therefore
                                        ' usually cleared by the next report. EventNotice logs the
                                        ' raise as AlertNotice and skips the AlertCleared entry
                                        ' when the rule clears on a report that reached this
                                        ' Select.
                                        Case "INSIDE FENCE"
                                            RuleProcessing = InBoundary
                                        Case "OUTSIDE FENCE"
                                            RuleProcessing = Not InBoundary
                                        Case "EXITS FENCE"
                                            RuleProcessing = NotInBoundary
                                            EventNotice = True
                                        Case "ENTERS FENCE"
                                            RuleProcessing = EnteredBoundry
                                            EventNotice = True
                                    End Select

                                    ' AlertText, for example "ENTERS FENCE Depot", is appended to
                                    ' the description below; for a type 0 rule, it also makes the
                                    ' alert type Geofence.
                                    AlertText = RuleRows("FenceLogic") & " " & RuleRows("FenceName")
                                Else
                                    RuleProcessing = False
                                    AlertText = RuleRows("FenceLogic") & " {invalid GeoFence name}"
                                End If
                            Else
                                AlertText = ""
                            End If
                        Catch Ex As Exception
                            ' Any error in the fence logic blocks the raise and sends the rule to
                            ' the clear branch.
                            RuleProcessing = False
                        End Try
                    Else
                        PrimeVio = 0
                    End If

                    ' Only PrimeVio 1 with RuleProcessing True raises. PrimeVio 0 or -1, a failed
                    ' time check, or a fence filter that rejects the report all lead to the Else
                    ' branch, which clears this rule's active alert for the object if it has one.
                    If PrimeVio = 1 And RuleProcessing Then

                        ' Lets just add the text to the eventDescription
                        EventDescription = Trim(EventDescription & " " & AlertText)
                        ' RuleTypeText maps the type to the AlertType stored with the alert; a
                        ' type 0 rule that passed a fence filter is labelled Geofence instead.
                        If RuleType = 0 And AlertText.Length > 0 Then
                            DataType = "Geofence"
                        Else
                            DataType = RuleTypeText(RuleType)
                        End If
                        ' StoreAlertingObject adds a row only when this ID has no active alert
                        ' under this rule name. The actions below run only then, so a condition
                        ' that lasts over many reports logs, pops up, runs programs, plays sound
                        ' and sends email once, until the clear branch deactivates the alert.
                        If StoreAlertingObject(ID, ObjectName, RuleRows("Rule_Name"), DataType, ShapeName, EventDescription) Then
                            ' ***************************************************************************************************
                            ' ** PossibleCodeLocation: This code stores off all the informtion from this data point.
                            ' ** so if it was an alert event it dumps all the info to disk.
                            ' ***************************************************************************************************
                            If EventNotice Then LogType = "AlertNotice" Else LogType = "AlertSet"
                            If RuleRows("LogOnTrigger") = True Then
                                Try
                                    LogFile.SaveMessageToLog(LogType, EventDescription, RuleRows.Item("Rule_Name"), dr, "")
                                Catch ex As Exception
                                End Try
                            End If
                            If RuleRows("alertoperator") = True Then
                                Try
                                    If MyAlertForm Is Nothing OrElse MyAlertForm.IsDisposed Then
                                        MyAlertForm = New AlertForm
                                    End If
                                    MyAlertForm.Heading.Text = "The " & ObjectTypeText & " shown below triggered a Rule Alert."

                                    MyAlertForm.ViolatorID.Text = ID.ToString
                                    MyAlertForm.RuleNameBox.Text = "Rule: " & Str(RuleID) & "  " & RuleRows.Item("rule_Name")
                                    MyAlertForm.ViolatorName.Text = ObjectName
                                    MyAlertForm.EventDescription.Text = "Cause: " & EventDescription & Chr(13)
                                    ' The status line is added only when Status is non-empty,
                                    ' decoded by GetStatusText; Chr(13) separates it from the
                                    ' cause.
                                    If dr("Status").ToString.Length > 0 Then
                                        MyAlertForm.EventDescription.Text += "Status: " & GetStatusText(dr("Status"))
                                    End If
                                    MyAlertForm.TimeDate.Text = TimeString & " " & DateString
                                    MyAlertForm.Show()
                                Catch ex As Exception
                                End Try
                            End If
                            Try
                                ' The shell1 and shell2 flags start the programs in
                                ' ShellPrograms(1) and ShellPrograms(2). An empty path skips the
                                ' call, and a failure only writes to the debug output.
                                If RuleRows("shell1") = True Then
                                    If ShellPrograms(1) <> "" Then
                                        ' The program is started without waiting, so other processing is not held up.
                                        RuleUserAction = Shell(ShellPrograms(1), AppWinStyle.NormalFocus, False, -1) = 1
                                    End If
                                End If
                            Catch ex As Exception
                                Debug.WriteLine("Error attempting to run REMOTE or LOCAL program. The path is probably wrong.")
                            End Try
                            Try
                                If RuleRows("shell2") = True Then
                                    If ShellPrograms(2) <> "" Then
                                        ' The program is started without waiting, so other processing is not held up.
                                        RuleUserAction = Shell(ShellPrograms(2), AppWinStyle.NormalFocus, False, -1) = 1
                                    End If
                                End If
                            Catch ex As Exception
                                Debug.WriteLine("Error attempting to run REMOTE or LOCAL program 2. The path is probably wrong.")
                            End Try

                            Try
                                ' A null SoundFile falls back to the name DEFAULT, which is passed
                                ' to PlayAlertWav unchanged.
                                If RuleRows("PlaySound") = True Then
                                    SoundName = "DEFAULT"

                                    If Not IsDBNull(RuleRows("SoundFile")) Then
                                        SoundName = RuleRows("SoundFile")
                                    End If
                                    AlertTimeFaultClear = False ' THis means it's activated.
                                    PlayAlertWav(AlertTimeFaultClear, SoundName)
                                End If

                            Catch ex As Exception
                            End Try
                            Try
                                ' Email needs a non-null SendEmail that is True and
                                ' EmailingEnabled. Email and the RuleAction posting share one Try,
                                ' so an exception while emailing skips the posting.
                                If Not IsDBNull(RuleRows("SendEmail")) And EmailingEnabled Then
                                    If RuleRows("SendEmail") = True Then
                                        SendRuleAlertEmail(RuleRows, dr, EventDescription)
                                    End If
                                End If

                                ' This is here to add any actions that were not set up at the time SyveRix was authored.
                                If Not IsDBNull(RuleRows("RuleAction")) Then
                                    ' Only the Twitter action is handled; other RuleAction values
                                    ' do nothing. A Message longer than one character is posted
                                    ' after a header of ObjectTypeText, ID and name, for example
                                    ' "<type>:12(Van) ". Otherwise the header is followed by the
                                    ' rule name in braces and then the event description. The
                                    ' rule's EmailAddress and ActionParameter1 values are passed
                                    ' as the first two arguments.
                                    Select Case RuleRows("RuleAction")
                                        Case "Twitter"
                                            If GetThisString(RuleRows("Message")).Length > 1 Then
                                                PostHeader = ObjectTypeText & ":" & ID.ToString & "(" & ObjectName & ") "
                                                PostText = PostHeader & GetThisString(RuleRows("Message"))
                                            Else
                                                PostHeader = ObjectTypeText & ":" & ID.ToString & "(" & ObjectName & ") "
                                                PostHeader += "{" & GetThisString(RuleRows("rule_Name")) & "}"
                                                PostText = PostHeader & EventDescription
                                            End If
                                            SocialTwitter.PostTwitterUpdate(GetThisString(RuleRows("EmailAddress")), GetThisString(RuleRows("ActionParameter1")), PostText)
                                    End Select
                                End If

                            Catch ex As Exception
                                Debug.WriteLine("CODE NUKED - Error attempting to SEND EMAIL.")
                            End Try
                        End If
                    Else
                        ' The rule condition is not met, so clear any alert it had raised.
                        Try
                            ' The active alert is looked up only to time it: Tspan becomes the
                            ' time since its InitialTime, or zero when there is none.
                            ' ClearAlertingObject then recomputes Ts through its ByRef argument
                            ' when it keeps cleared rows.
                            TargetAlert = FindAlertRow(ID, RuleRows.Item("Rule_Name"))

                            If TargetAlert IsNot Nothing Then
                                AlertStart = CDate(TargetAlert.Item("InitialTime"))
                                Tspan = Now.Subtract(AlertStart)
                            Else : Tspan = Now.Subtract(Now)
                            End If
                        Catch ex As Exception
                        End Try
                        ' This runs for every covered rule that is not raising, on every report.
                        ' ClearAlertingObject returns True only when it actually deactivated an
                        ' active alert, so AlertCleared is logged once per clear, with the alert's
                        ' duration from TimeSpanToText and SYSTEM recorded as the clearer.
                        If ClearAlertingObject(ID, ObjectName, RuleRows.Item("Rule_Name"), "SYSTEM", Tspan) Then
                            If RuleRows("LogOnTrigger") = True And EventNotice = False Then
                                Try
                                    TempText = TimeSpanToText(Tspan)
                                    LogFile.SaveMessageToLog("AlertCleared", EventDescription, RuleRows.Item("Rule_Name"), dr, TempText)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If
            Next

            ' get rid of all exit flags in geofence list
            RemoveUnFenced(ID)
        Catch ex As Exception
            ' An exception that no inner Try catches lands here. It ends the loop for the
            ' remaining rules and skips RemoveUnFenced for this report.
            Debug.WriteLine("Error in rule processing: " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when it adds a new row for this ID and fence, with Inside True and
    ''' EnteredAt and ExitedAt both set to now. CheckRules treats that True as the ENTERS FENCE
    ''' crossing. An existing row returns False; if that row was marked outside, it is set back to
    ''' inside with fresh times.
    ''' </summary>
    Public Function AddObjectToFenceList(ByVal ID As Integer, ByVal ShapeName As String) As Boolean
        ' ************************************************************************************
        ' This stores data about someones latest geofence entry event into a temp data table.
        ' It checks to see if the shape being stored already exists in this list.
        ' the only purpose is so we can track a few thigns:
        '  1) When and where someone entered a specific geofence so we can trigger alerts
        '  2) So we can see when to take someone off the list of ppl in a geofence.
        ' ************************************************************************************
        Dim TheRow As System.Data.DataRow
        Dim DRs As String
        Dim Drows As System.Data.DataRow()

        Try
            AddObjectToFenceList = False ' This assumes object is already defined as existing
            ' An empty fence name returns False without touching the table.
            If ShapeName.Length = 0 Then Exit Function
            ' The ID is quoted as text, and apostrophes in the fence name are doubled so the
            ' filter expression parses; a fence named Lot 'A' becomes 'Lot ''A'''.
            DRs = "ID = '" & ID.ToString & "' and FenceName = '" & Replace(ShapeName, "'", "''") & "'"
            Drows = dtFencedObjects.Select(DRs)
            If Drows.Length = 0 Then
                TheRow = dtFencedObjects.NewRow
                TheRow.Item("ID") = ID
                TheRow.Item("FenceName") = ShapeName
                TheRow.Item("EnteredAt") = Now
                TheRow.Item("ExitedAt") = TheRow.Item("EnteredAt")
                TheRow.Item("Inside") = True
                dtFencedObjects.Rows.Add(TheRow)
                AddObjectToFenceList = True
            Else
                AddObjectToFenceList = False
                ' Update the row that exists with new info.
                For Each TheRow In Drows
                    If TheRow.Item("Inside") = False Then
                        TheRow.Item("Inside") = True
                        TheRow.Item("EnteredAt") = Now
                        TheRow.Item("ExitedAt") = TheRow.Item("EnteredAt")
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True whenever a live row exists for this ID and fence; it sets Inside False and
    ''' stamps ExitedAt only if the row was still inside. A fence the object was never recorded in
    ''' returns False. RemoveUnFenced deletes outside rows at the end of each CheckRules call, so
    ''' True in practice marks the first report seen outside, which CheckRules uses as EXITS FENCE.
    ''' </summary>
    Public Function ObjectNotInFence(ByVal ID As Integer, ByVal ShapeName As String) As Boolean

        ' Here we in this routine go find any geofences and make their state = outside.
        Dim TheRow As System.Data.DataRow
        Dim DRs As String
        Dim DRows() As System.Data.DataRow

        ObjectNotInFence = False
        If ShapeName.Length = 0 Then Exit Function

        Try
            DRs = "ID = '" & ID.ToString & "' and FenceName = '" & Replace(ShapeName, "'", "''") & "'"
            DRows = dtFencedObjects.Select(DRs)
            If (DRows.Length > 0) Then
                For Each TheRow In DRows
                    If TheRow.RowState <> DataRowState.Deleted Then
                        If TheRow.Item("Inside") = True Then
                            TheRow.Item("Inside") = False
                            TheRow.Item("ExitedAt") = Now
                        End If
                        ObjectNotInFence = True ' This means we just crossed a fence from in to out
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Called at the end of each CheckRules pass that gets through its loop. Deleting this object's
    ''' outside rows is what lets ObjectNotInFence report an exit only once, and lets
    ''' AddObjectToFenceList report the next entry as new. DataRow.Delete marks a row deleted, or
    ''' removes it outright if it was added since the last AcceptChanges.
    ''' </summary>
    Public Sub RemoveUnFenced(ByVal ID As Integer)
        ' ************************************************************************************
        ' This searches and removes a specific ID from the fenced list only if their state
        ' is outside the fence, so shapes that no longer apply will be removed from the list.
        ' **************************************************************************************
        Dim DRs As String
        Dim Drows() As System.Data.DataRow
        Dim TheRow As System.Data.DataRow
        Try
            DRs = "ID = '" & ID.ToString & "'"
            Drows = dtFencedObjects.Select(DRs)
            If Drows.Length > 0 Then
                For Each TheRow In Drows
                    If (TheRow.RowState <> DataRowState.Deleted) Then
                        If TheRow.Item("Inside") = False Then
                            TheRow.Delete()
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds an HTML body from the rule row rr and the object row dr, puts the subject into the
    ''' shared EmailSubject and sends through Communications.SendEmail. Each section has its own
    ''' Try, so a failure loses only that section. The detail lines and the send share the last
    ''' block, so if dr lacks Speed, Direction, Altitude, Voltage, Latitude or Longitude, nothing is
    ''' sent. CheckIdleRules passes dtObjects rows, so those rows need the same columns.
    ''' </summary>
    Private Sub SendRuleAlertEmail(ByVal rr As System.Data.DataRow, ByVal dr As System.Data.DataRow, ByVal ViolationText As String)
        Dim message As String = ""
        Dim temp As String = ""
        Dim tempLoc As Position
        Dim SendMeThis As String

        Try
            EmailSubject = "GaldaVik PC Alert Notification.  " + ObjectTypeText + ": " + dr("Name").ToString + "  Rule #: " & rr("RuleID") & "   Rule Name: " & rr("rule_Name")
        Catch ex As Exception
        End Try

        ' **************************************
        ' ** PossibleCodeLocation: This is the 
        ' ** EMAIL code
        ' *****************************************
        Try
            ' ==========================
            '  Here we generate the body of the HTML EMAIL
            ' ==========================
            message = MakeHTML(MakeHTML("Rule Alert.", "B"), "P")
            message += MakeHTML("Alert was triggered by " + ObjectTypeText + " " + MakeHTML(dr("Name").ToString, "B") + "  (ID: " & dr("ID") & ")", "P")
        Catch ex As Exception
        End Try
        Try
            message += MakeHTML("Rule Name: " + MakeHTML(rr("rule_Name"), "B"), "P")
            message += MakeHTML("Violation: " + ViolationText, "P")
            message += MakeHTML("Time: " + Now.ToString, "P")

            ' A non-empty address from GeoCoder for this ID is preferred, and Nothing counts as
            ' empty. Otherwise the report's coordinates are shown through PosToString, or
            ' "Location: Unknown." when either is null. A failure in the lookup drops only the
            ' location line; the lines already added stay.
            SendMeThis = GeoCoder.ThisObjectsLocation(dr("ID")).FullAddress

            If SendMeThis Is Nothing Then
                SendMeThis = ""
            End If

            If SendMeThis.Length = 0 Then
                If Not IsDBNull(dr("Latitude")) And Not IsDBNull(dr("Longitude")) Then
                    tempLoc = New GpsToolsNET.Position
                    tempLoc.Latitude = CDbl(dr("Latitude"))
                    tempLoc.Longitude = CDbl(dr("Longitude"))
                    message += MakeHTML("Location: " + PosToString(tempLoc), "P")
                Else
                    message += MakeHTML("Location: Unknown.", "P")
                End If
            Else
                message += MakeHTML("Location: " + SendMeThis, "P")
            End If

        Catch ex As Exception
        End Try
        Try
            If dr("Status").ToString.Length > 0 Then
                message += MakeHTML("Status Flags: " + GetStatusText(dr("Status")), "P")
            End If
        Catch ex As Exception
        End Try
        Try
            message += MakeHTML("Sent from GaldaVik PC by Torneto Technologies", "P")
            message += MakeHTML("-----------------------------------------------------------------", "P")
            ' This adds in the column headings and the information that came into the datarow.
            message += MakeHTML("Status Details", "B")
            message += MakeHTML("Object ID = " + dr("ID").ToString, "br")
            message += MakeHTML("Speed = " + dr("Speed").ToString, "br")
            message += MakeHTML("Heading = " + dr("Direction").ToString, "br")
            message += MakeHTML("Altitude = " + dr("Altitude").ToString, "br")
            message += MakeHTML("Voltage = " + dr("Voltage").ToString, "br")
            ' The #### .###### format writes at most six decimals, so a latitude of 45.12345678
            ' shows as 45.123457.
            message += MakeHTML("Latitude = " + Format(dr("Latitude"), "####.######"), "br")
            message += MakeHTML("Longitude = " + Format(dr("Longitude"), "####.######"), "br")
            ' A blank or null EmailAddress on the rule falls back to EmailDefaultTo; if that is
            ' empty too, no email is sent.
            If Not IsDBNull(rr("EmailAddress")) Then
                If rr("EmailAddress").ToString.Trim.Length > 0 Then
                    temp = rr("EmailAddress")
                Else
                    temp = EmailDefaultTo
                End If
            Else
                temp = EmailDefaultTo
            End If
            If temp.Length > 0 Then Communications.SendEmail(temp, EmailDefaultFrom, EmailSubject, message)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sweeps every object in dtObjects against every rule, independently of incoming reports, and
    ''' handles only RuleType 8: an enabled object that has not reported for more than parameter1
    ''' hours. Coverage uses the same group or ID-range test and CheckTimeAndDay as CheckRules. The
    ''' result is True if any object violates, and the function never clears; CheckRules clears a
    ''' type 8 alert on the object's next report.
    ''' </summary>
    Public Function CheckIdleRules() As Boolean
        ' Checks the rules that depend on time alone, such as a unit that has not reported in.
        Dim RuleRows As System.Data.DataRow
        Dim ObjectRow As System.Data.DataRow
        Dim ID As Integer
        Dim RuleID As Integer
        Dim ObjectUserGroup As String
        Dim RuleType As Short
        Dim WorkingSpace As String
        Dim temp As Double
        Dim MaxLimit As Double
        Dim Tspan As TimeSpan
        Dim ObjID As Integer
        Dim EndingFnc As Integer
        Dim ShapeName As String
        Dim EventDescription As String
        Dim RuleCount As Integer = 0
        Dim ObjGroup As String
        Dim FenceCheck As Boolean
        Dim FenceState As Boolean
        Dim RuleViolation As Boolean
        Dim RuleUserAction As Short
        Dim NewPosting As String
        Dim TheSub As String
        Dim SoundName As String
        Dim RuleCounter As Integer = 0
        Dim AlertTimeFaultClear As Boolean
        ' ******************************************************************************************************************
        ' ***   NOTICE:  Every time you check out the code base, please recompile the entire project to check for typos.
        ' ***            The IDE is set so custom events lik data/alert events and rules are only looked at when the typed
        ' ***            where part of a vb source file. This can save you 30 min of errors you can't figure out!!
        ' ******************************************************************************************************************
        If dtObjects Is Nothing Then Exit Function
        CheckIdleRules = False

        If dtObjects.Rows.Count = 0 Or dtObjects.Rows.Count <= 0 Then Exit Function
        If dtRules.Rows.Count = 0 Or dtRules.Rows.Count <= 0 Then Exit Function
        ' Rows are walked by index. Deleted rows are skipped, and a row with a null ID stops the
        ' sweep for all later objects. Each object has its own Try, so an exception ends the rules
        ' for that object only, and the sweep moves on to the next one.
        Do While RuleCounter < dtObjects.Rows.Count
            Try
                If dtObjects.Rows(RuleCounter).RowState <> DataRowState.Deleted Then
                    ObjectRow = dtObjects.Rows(RuleCounter)
                    If ObjectRow Is Nothing Then Exit Do
                    If IsDBNull(ObjectRow("ID")) Then Exit Do
                    ID = ObjectRow("ID")
                    ObjectUserGroup = UCase(Trim(GetThisString(ObjectRow("UserGroup"))))
                    FenceState = False

                    ' Convert.ToBoolean throws on a null Enabled, and the per-object Try catches
                    ' it, so that object is skipped.
                    If Convert.ToBoolean(ObjectRow("Enabled")) Then
                        ' This checks all rules against the last reporting object.
                        For Each RuleRows In dtRules.Rows
                            EventDescription = ""
                            RuleID = RuleRows("RuleID")
                            ShapeName = ""
                            RuleViolation = False
                            ' PossibleCodeLocation: This 'If' statement chks to see if the rule is active or not.

                            If Convert.ToBoolean(RuleRows("Enabled")) Then

                                ' ******************************************************************
                                ' This 'IF' statement figures out which object 'ID' to monitor that
                                ' a rule might aply to. These are any range of object IDs or groups
                                ' ******************************************************************
                                FenceCheck = False
                                Try
                                    ObjID = GetThisInt(RuleRows("ObjID1"))
                                    EndingFnc = GetThisInt(RuleRows("ObjID2"))
                                    ObjGroup = UCase(Trim(GetThisString(RuleRows("ObjGroup"))))
                                Catch ex As Exception
                                    ObjID = 0
                                    EndingFnc = 0
                                    ObjGroup = ""
                                End Try
                                FenceCheck = False

                                ' This is the same coverage rule as in CheckRules. A non-blank
                                ' group other than Everyone must equal the object's UserGroup;
                                ' otherwise ObjID1..ObjID2 is inclusive, with ObjID2 0 meaning
                                ' ObjID1 alone.
                                If ObjGroup <> "Everyone" And ObjGroup.Length > 0 Then
                                    If ObjGroup = ObjectUserGroup Then FenceCheck = True
                                Else
                                    If EndingFnc = 0 Then EndingFnc = ObjID ' If 0, then default the stop ID number to single ID, so we don't enable every shape.
                                    If ID >= ObjID And ID <= EndingFnc And ID > 0 Then FenceCheck = True
                                End If
                                ' A rule outside its time window or day is simply skipped here;
                                ' unlike CheckRules, nothing is cleared.
                                If Not CheckTimeAndDay(RuleRows, Now) Then FenceCheck = False

                                ' Figure out the type of rule.
                                If FenceCheck And Not IsDBNull(RuleRows("RuleType")) Then
                                    RuleType = RuleRows("RuleType")

                                    Select Case RuleType

                                        Case 8   ' This is If a unit has not reported in.
                                            ' A LastUpdateTime that cannot be read as a date
                                            ' counts as 0 hours, which never exceeds a positive
                                            ' limit. For example, a LastUpdateTime 30 hours ago
                                            ' with parameter1 24 gives "has not reported in for
                                            ' 30.0000 hours and rule limit is 24.000."; only
                                            ' GREATER_THAN is handled.
                                            WorkingSpace = ObjectRow("LastUpdateTime")
                                            Try
                                                If Not IsDBNull(ObjectRow("LastUpdateTime")) Then
                                                    Tspan = Now.Subtract(CDate(WorkingSpace))
                                                    temp = Tspan.TotalHours
                                                Else : temp = 0
                                                End If
                                            Catch ex As Exception
                                                temp = 0
                                            End Try
                                            If Not IsDBNull(RuleRows("parameter1")) Then
                                                MaxLimit = CDbl(RuleRows("parameter1"))
                                            Else
                                                MaxLimit = 0
                                            End If
                                            ' A null or non-positive parameter1 leaves MaxLimit at
                                            ' 0 or less, which disables the rule.
                                            If (temp >= 0) And (MaxLimit > 0) Then
                                                If (RuleRows("ComparisonLogic") = "GREATER_THAN") And (temp > MaxLimit) Then
                                                    EventDescription = "Rule#" & Str(RuleID) & " Object has not reported in for " & temp.ToString("N4") & " hours and rule limit is " & MaxLimit.ToString("N3") & "."
                                                    RuleViolation = True
                                                End If
                                            End If
                                    End Select

                                End If
                            End If
                            If RuleViolation Then

                                ' The True result counts any violation, even when
                                ' StoreAlertingObject declines because the alert is already
                                ' active.
                                CheckIdleRules = True
                                ' As in CheckRules, the actions run only when a new active alert
                                ' is added. Here ShapeName is always empty, and the popup has no
                                ' status line. The log, popup, shell and sound steps have no Try
                                ' of their own, so an error in one skips the remaining steps and
                                ' rules for this object.
                                If StoreAlertingObject(ID, ObjectRow("Name"), RuleRows("Rule_Name"), RuleTypeText(RuleType), ShapeName, EventDescription) Then
                                    ' ****************************************************************************************************************
                                    ' ** PossibleCodeLocation: This code stores off all the informtion from this data point.
                                    ' ** so if it was an alert event it dumps all the info to disk.
                                    ' ****************************************************************************************************************
                                    If Convert.ToBoolean(RuleRows("LogOnTrigger")) Then
                                        TheSub = "AlertSet"
                                        LogFile.SaveMessageToLog(TheSub, EventDescription, RuleRows("Rule_Name"), ObjectRow, "")
                                    End If

                                    If RuleRows("alertoperator") = True Then
                                        If MyAlertForm Is Nothing OrElse MyAlertForm.IsDisposed Then
                                            MyAlertForm = New AlertForm
                                        End If
                                        MyAlertForm.Heading.Text = "The unit ID shown below has triggered a Rule Alert."
                                        MyAlertForm.ViolatorID.Text = ID
                                        MyAlertForm.RuleNameBox.Text = "Rule:" & Str(RuleID) & " " & RuleRows.Item("rule_Name")
                                        MyAlertForm.ViolatorName.Text = ObjectRow.Item("Name")
                                        MyAlertForm.EventDescription.Text = "Violation:" & EventDescription & Chr(13)
                                        MyAlertForm.TimeDate.Text = TimeString & " " & DateString
                                        MyAlertForm.Show()
                                    End If
                                    If Convert.ToBoolean(RuleRows("shell1")) Then
                                        If ShellPrograms(1) <> "" Then
                                            RuleUserAction = Shell(ShellPrograms(1), AppWinStyle.NormalFocus, False, -1) = 1
                                        End If
                                    End If
                                    If Convert.ToBoolean(RuleRows("shell2")) Then
                                        If ShellPrograms(2) <> "" Then
                                            RuleUserAction = Shell(ShellPrograms(2), AppWinStyle.NormalFocus, False, -1) = 1
                                        End If
                                    End If
                                    If Convert.ToBoolean(RuleRows("PlaySound")) Then
                                        SoundName = "DEFAULT"

                                        If Not IsDBNull(RuleRows("SoundFile")) Then
                                            SoundName = RuleRows("SoundFile")
                                        End If
                                        AlertTimeFaultClear = False
                                        PlayAlertWav(AlertTimeFaultClear, SoundName)
                                    End If
                                    Try

                                        If Not IsDBNull(RuleRows("SendEmail")) And EmailingEnabled Then
                                            If RuleRows("SendEmail") = True Then
                                                SendRuleAlertEmail(RuleRows, ObjectRow, EventDescription)
                                            End If
                                        End If

                                        If Not IsDBNull(RuleRows("RuleAction")) Then
                                            ' This is here to add any actions that were not set up at the time SyveRix was authored.
                                            NewPosting = ObjectTypeText & ":" & ID.ToString & "(" & GetThisString(ObjectRow("Name")) & ") "
                                            ' The post is the ObjectTypeText:ID(Name) header
                                            ' followed by the event description; the Message
                                            ' column that CheckRules uses is not read here.
                                            Select Case RuleRows("RuleAction")
                                                Case "Twitter"
                                                    SocialTwitter.PostTwitterUpdate(GetThisString(RuleRows("EmailAddress")), GetThisString(RuleRows("ActionParameter1")), NewPosting & EventDescription)
                                            End Select
                                        End If

                                    Catch ex As Exception
                                        Debug.WriteLine("CODE NUKED - Error attempting to SEND EMAIL.")
                                    End Try
                                End If
                            End If
                            RuleCount += 1
                        Next

                    End If
                End If
            Catch ex As Exception
            End Try
            RuleCounter += 1
        Loop
    End Function

    ''' <summary>
    ''' Starts from True and turns False when the rule's time window or weekday excludes the current
    ''' clock time. With TimeLimit set, Time1 and Time2 are parsed as TimeSpan values, and both
    ''' bounds count as inside. When Time1 is earlier, the window lies within one day, so 08:00 to
    ''' 17:00 rejects 18:00. Otherwise it wraps past midnight, so 22:00 to 06:00 rejects 12:00 and
    ''' accepts 23:00. Equal times never reject.
    ''' </summary>
    Public Function CheckTimeAndDay(ByVal dr As System.Data.DataRow, ByVal td As DateTime) As Boolean
        ' Checks to make sure that the rules processing is only done during the set day/days and time/times.
        Dim TimeLow As TimeSpan
        Dim TimeHigh As TimeSpan
        CheckTimeAndDay = True
        Try
            If dr("TimeLimit") = True Then
                TimeLow = TimeSpan.Parse(dr("Time1"))
                TimeHigh = TimeSpan.Parse(dr("Time2"))
                If TimeLow < TimeHigh Then
                    If (TimeLow > Now.TimeOfDay) Or (TimeHigh < Now.TimeOfDay) Then CheckTimeAndDay = False
                Else
                    If (TimeLow > Now.TimeOfDay) And (TimeHigh < Now.TimeOfDay) Then CheckTimeAndDay = False
                End If
            End If
        Catch ex As Exception
            ' Any error in the time part, such as a Time1 that TimeSpan.Parse rejects, returns
            ' False. An error in the weekday part below stops the later day checks but keeps the
            ' result reached so far.
            CheckTimeAndDay = False
        End Try
        Try
            If (dr("Mon") = False) And (Now.DayOfWeek = DayOfWeek.Monday) Then CheckTimeAndDay = False
            If (dr("Tue") = False) And (Now.DayOfWeek = DayOfWeek.Tuesday) Then CheckTimeAndDay = False
            If (dr("Wed") = False) And (Now.DayOfWeek = DayOfWeek.Wednesday) Then CheckTimeAndDay = False
            If (dr("Thu") = False) And (Now.DayOfWeek = DayOfWeek.Thursday) Then CheckTimeAndDay = False
            If (dr("Fri") = False) And (Now.DayOfWeek = DayOfWeek.Friday) Then CheckTimeAndDay = False
            If (dr("Sat") = False) And (Now.DayOfWeek = DayOfWeek.Saturday) Then CheckTimeAndDay = False
            If (dr("Sun") = False) And (Now.DayOfWeek = DayOfWeek.Sunday) Then CheckTimeAndDay = False
        Catch e As Exception
        End Try
    End Function

    ''' <summary>
    ''' Marks every alert row for the rule name inactive, for all objects, without deleting it or
    ''' recording who cleared it or when.
    ''' </summary>
    Public Sub ClearActiveAlert(ByVal TheRuleName As String)
        ' Sets every alert of the given rule to inactive.
        Dim TheRow As System.Data.DataRow
        Dim Dcrit As String
        Dim DRows() As System.Data.DataRow
        Dim KeyColumns(2) As System.Data.DataColumn

        Try
            ' Like with no wildcard in the pattern acts as equality, while * or % in a rule name
            ' act as wildcards; apostrophes are doubled so the expression parses.
            Dcrit = "RuleName Like '" & Replace(TheRuleName, "'", "''") & "'"
            DRows = dtAlerts.Select(Dcrit)
            If DRows.Length > 0 Then
                For Each TheRow In DRows
                    TheRow.Item("ActiveAlert") = False
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ClearAlerts(ByVal TheID As Integer)
        ' Sets every alert of the given object ID to inactive.
        Dim TheRow As System.Data.DataRow
        Dim Dcrit As String
        Dim DRows() As System.Data.DataRow
        Dim KeyColumns(2) As System.Data.DataColumn

        Try
            ' The filter follows the ID column's type. A string column is matched with Like '12',
            ' and any other type with ID = 12, so the call works however dtAlerts was built.
            If dtAlerts.Columns("ID").DataType.ToString.ToUpper.Contains("STRING") Then
                Dcrit = "ID Like '" & TheID.ToString & "'"
            Else
                Dcrit = "ID =" & TheID.ToString
            End If

            DRows = dtAlerts.Select(Dcrit)
            If DRows.Length > 0 Then
                For Each TheRow In DRows
                    TheRow.Item("ActiveAlert") = False
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' ***************************************************************************************************************
    ' Here we store off the object infromation everytime an alert is triggered.
    ' If this alert is already active nothing is added; if not, it is added.
    ' ****************************************************************************************************************
    Public Function StoreAlertingObject(ByVal ObjectID As Integer, ByVal ObjName As String, ByVal TheRuleName As String, ByVal TheRuleType As String, ByVal TheShapeName As String, ByRef ViolationText As String) As Boolean
        ' This stores all known entity violations. Vehicles etc.
        ' The point of this data is to generate a list of items that violate rules.
        Dim TheRow As System.Data.DataRow
        Dim Dcrit As String
        Dim DRows() As System.Data.DataRow
        Dim KeyColumns(2) As System.Data.DataColumn
        Dim temp As String = dtAlerts.Columns("ID").DataType.ToString.ToUpper
        ' Returns True only when no active alert exists for this object ID and rule name and a new
        ' row is added; both callers run their actions only on that True. The row starts active
        ' and unacknowledged, with InitialTime now, which later gives the duration on clearing. It
        ' takes the next value of the shared AlertEventIndex counter. Any error returns False.
        StoreAlertingObject = False
        Try
            If dtAlerts.Columns("ID").DataType.ToString.ToUpper.Contains("STRING") Then
                Dcrit = "ID LIKE '" & ObjectID.ToString & "' AND  RuleName Like '" & Replace(TheRuleName, "'", "''") & "' AND ActiveAlert = TRUE"
            Else
                Dcrit = "ID = " & ObjectID.ToString & " AND  RuleName Like '" & Replace(TheRuleName, "'", "''") & "' AND ActiveAlert = TRUE"
            End If
            DRows = dtAlerts.Select(Dcrit)
            If DRows.Length = 0 Then
                TheRow = dtAlerts.NewRow
                TheRow.Item("ID") = ObjectID
                TheRow.Item("ObjectName") = ObjName
                TheRow.Item("RuleName") = TheRuleName
                TheRow.Item("AlertType") = TheRuleType
                TheRow.Item("ShapeName") = TheShapeName
                TheRow.Item("InitialTime") = Now
                TheRow.Item("ActiveAlert") = True
                TheRow.Item("Acknowledged") = False
                TheRow.Item("AckBy") = ""
                TheRow.Item("ClearedBy") = ""
                TheRow.Item("AlertText") = ViolationText
                TheRow.Item("Spare1") = ""
                AlertEventIndex += 1
                TheRow.Item("EventIndex") = AlertEventIndex
                dtAlerts.Rows.Add(TheRow)

                StoreAlertingObject = True

            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Deactivates this object's active alerts for the rule name and returns True if there was at
    ''' least one. With RemovedClearedAlerts set, the rows are deleted and Ts keeps the caller's
    ''' value. Otherwise ClearedBy, ClearedTime and the time since InitialTime are recorded, and the
    ''' duration is returned through Ts, or TimeSpan.MinValue when InitialTime is not a date. An
    ''' alert raised at 10:00 and cleared at 10:45 returns 45 minutes.
    ''' </summary>
    Public Function ClearAlertingObject(ByVal ObjectID As Integer, ByVal ObjName As String, ByVal TheRuleName As String, ByVal EntityClearing As String, ByRef Ts As TimeSpan) As Boolean
        'clears any alarm violations from the datatable and returns the timespan it was in alert violation.
        Dim TheRow As System.Data.DataRow
        Dim Thetime As DateTime
        Dim Currenttime As DateTime
        Dim Dcrit As String
        Dim DRows() As System.Data.DataRow
        Dim KeyColumns(2) As System.Data.DataColumn

        ClearAlertingObject = False
        Try
            ' Here we search for the active alert of this ID and rule in the datatable called dtalerts.
            If dtAlerts.Columns("ID").DataType.ToString.ToUpper.Contains("STRING") Then
                Dcrit = "ID LIKE '" & ObjectID.ToString & "' AND  RuleName Like '" & Replace(TheRuleName, "'", "''") & "' AND ActiveAlert = TRUE"
            Else
                Dcrit = "ID = " & ObjectID.ToString & " AND  RuleName Like '" & Replace(TheRuleName, "'", "''") & "' AND ActiveAlert = TRUE"
            End If

            DRows = dtAlerts.Select(Dcrit)
            If DRows.Length > 0 Then
                For Each TheRow In DRows
                    Try
                        ' Every selected row already matched ActiveAlert = TRUE, so any row found
                        ' sets the True result.
                        If TheRow.Item("ActiveAlert") = True Then
                            ClearAlertingObject = True
                            TheRow.Item("ActiveAlert") = False
                        End If
                    Catch ex As Exception
                    End Try
                    If RemovedClearedAlerts Then
                        TheRow.Delete()
                    Else
                        TheRow.Item("ActiveAlert") = False
                        TheRow.Item("ClearedBy") = EntityClearing
                        TheRow.Item("ClearedTime") = Now
                        If IsDate(TheRow.Item("InitialTime")) Then
                            Thetime = CDate(TheRow.Item("InitialTime"))
                            Currenttime = DateTime.Now
                            Ts = Currenttime.Subtract(Thetime)
                        Else : Ts = TimeSpan.MinValue
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Deletes every inactive alert row for all objects and rules. This includes rows kept by
    ''' ClearAlertingObject when RemovedClearedAlerts is off, and rows deactivated by
    ''' ClearActiveAlert or ClearAlerts.
    ''' </summary>
    Public Sub PurgeClearedAlerts()
        Dim TheRow As System.Data.DataRow
        Dim Dcrit As String
        Dim DRows() As System.Data.DataRow
        Dim KeyColumns(2) As System.Data.DataColumn

        Try
            Dcrit = " ActiveAlert = FALSE"
            DRows = dtAlerts.Select(Dcrit)
            If DRows.Length > 0 Then
                For Each TheRow In DRows
                    TheRow.Delete()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first active alert whose ID and RuleName equal the arguments, or Nothing when
    ''' none matches or an error occurs. Under Option Compare Text the name comparison ignores case.
    ''' The comparison is done in code rather than in a filter string, so apostrophes or wildcard
    ''' characters in the name need no escaping.
    ''' </summary>
    Public Function FindAlertRow(ByVal ID As Integer, ByVal RuleName As String) As System.Data.DataRow
        ' this searches the current active alert datatable for the specified rule info.
        Dim TheRow As System.Data.DataRow
        Dim Dcrit As String
        Dim DRows() As System.Data.DataRow
        Dim KeyColumns(2) As System.Data.DataColumn

        Try
            Dcrit = "ActiveAlert = TRUE"
            DRows = dtAlerts.Select(Dcrit)
            If DRows.Length > 0 Then
                For Each TheRow In DRows
                    If TheRow.Item("ID") = ID Then
                        If TheRow.Item("RuleName") = RuleName Then
                            Return TheRow
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
End Module
