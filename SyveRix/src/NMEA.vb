' Parses incoming NMEA-style text lines, both standard GPS sentences and the custom $PRAVE and
' $PRAVI sentences, into the shared LastMessage record, and builds outgoing sentences that end in
' an XOR checksum. Each DO_ parser first clears LastMessage with EraseLastMessage, reads
' comma-separated fields by position with GetCSWord or GetCSInt, and clears NewMessage when a
' value fails a check; accepted GGA, GLL and RMC fixes are also copied into the shared MyGPS.
' GetNMEAmessage cuts one sentence at a time off a receive buffer, TestChecksum checks its
' trailing hex sum, and CalcChecksum supplies the same sum to MakeWPL and MakeTornetoIdentify.
' Option Compare Text makes every string = and default InStr in this module ignore case.
Option Compare Text

Module NMEA
    ''' <summary>
    ''' Reads positions 2 and 3 as IDs, 4 and 5 as latitude and longitude, 6 as UTC time, then
    ''' quality, satellites, altitude, temperature, voltage, input bits, RSSI, speed, direction and
    ''' status in positions 7 to 16. Each group sits in its own Try with an empty Catch, so a
    ''' failure keeps the fields already set and the later groups still run. The return value is the
    ''' LCRC of the line.
    ''' </summary>
    Function DO_PRAVE(ByRef Aline As String) As Long

        Dim number As Integer
        Dim range As Double
        Dim cksumresult As Long
        Dim mypos As GpsToolsNET.Position
        mypos = New GpsToolsNET.Position
        Dim X As String

        EraseLastMessage()
        ' NewMessage starts True and the checks below can only clear it, so a single bad field
        ' marks the whole sentence bad and it is counted in BadPraveMessages instead of
        ' PRAVEmessages.
        LastMessage.NewMessage = True
        LastMessage.MessageIn = "$PRAVE"
        Try
            With LastMessage
                .ID = GetCSWord(Aline, 2)
                .TOID = GetCSWord(Aline, 3)
                ' An ID or TOID longer than four characters rejects the sentence, but parsing
                ' continues.
                If (Len(LastMessage.ID) > 4) Or (Len(LastMessage.TOID) > 4) Then LastMessage.NewMessage = False
            End With
        Catch ex As Exception

        End Try
        Try
            With LastMessage
                .UTCTime = GetCSInt(Aline, 6)
                ' Longitude comes from position 5 and latitude from position 4, the reverse of
                ' their order in the line.
                .Lon = LatLonCalculations.DegMintoDecDeg(LatLonCalculations.ValidateDegree(GetCSWord(Aline, 5)))
                .Lat = LatLonCalculations.DegMintoDecDeg(LatLonCalculations.ValidateDegree(GetCSWord(Aline, 4)))
            End With
        Catch ex As Exception

        End Try

        Try

            ' A position rejected by ValidatePosition only clears NewMessage; the remaining fields
            ' are still parsed and stored.
            If Not ValidatePosition(LastMessage.Lat, LastMessage.Lon, 1) Then LastMessage.NewMessage = False

            number = GetCSInt(Aline, 7)
            ' An out-of-range quality is replaced without rejecting the sentence, e.g. 7 becomes 1
            ' and NewMessage is unchanged.
            If number > 5 Or number < 0 Then number = 1
            LastMessage.Quality = number
            number = GetCSInt(Aline, 8)
            ' Too many satellites are clamped to 30 and the sentence is rejected; a negative count
            ' is treated the same way.
            If number > 30 Or number < 0 Then
                number = 30
                LastMessage.NewMessage = False
            End If
            LastMessage.Sats = number
            number = GetCSInt(Aline, 9)
            ' The altitude range check uses meters, before any conversion, so it holds whatever
            ' Metric is set to.
            If number > 30000 Or number < -2000 Then
                LastMessage.NewMessage = False
                number = 0
            End If
            LastMessage.Altitude = number
            ' Int rounds toward negative infinity, so 100 m gives Int(328.08) = 328 and -10 m
            ' gives -33.
            If Not Metric Then LastMessage.Altitude = Int(LastMessage.Altitude / 0.30480061)
            'METERS TO FEET

        Catch ex As Exception

        End Try


        Try
            ' Val returns 0 for empty or non-numeric text, so a missing field passes these range
            ' checks as 0 rather than rejecting the sentence.
            range = Val(GetCSWord(Aline, 10))
            If range > 200 Or range < -100 Then
                range = 0
                LastMessage.NewMessage = False
            End If
            LastMessage.Temperature = range
            ' The range check ran in Celsius first, then the value is converted, e.g. 25 becomes
            ' 25 * 9 / 5 + 32 = 77.
            If Not Metric Then LastMessage.Temperature = (LastMessage.Temperature * 9) / 5 + 32
            range = Val(GetCSWord(Aline, 11))
            If range < 0 Or range > 100 Then
                range = 0
                LastMessage.NewMessage = False
            End If
            LastMessage.Voltage = range
            LastMessage.InputBits = GetCSInt(Aline, 12)
            range = Val(GetCSWord(Aline, 13))
            If range < -200 Or range > 20 Then
                range = 0
                LastMessage.NewMessage = False
            End If
            LastMessage.RSSI = range
            range = Val(GetCSWord(Aline, 14))
            If range < 0 Or range > 1000 Then
                range = 0
                LastMessage.NewMessage = False
            End If
            LastMessage.Speed = range
            ' Speed is checked against 0 to 1000 before conversion; 100 becomes Int(100 / 1.609) =
            ' Int(62.15) = 62.
            If Not Metric Then LastMessage.Speed = Int(LastMessage.Speed / 1.609)
            'KPH

        Catch ex As Exception

        End Try
        Try
            With LastMessage
                .Direction = Val(GetCSWord(Aline, 15))
                X = GetCSWord(Aline, 16)
                ' A P anywhere in the status field, upper or lower case, sets Proximity; Status
                ' keeps the whole trimmed field.
                If InStr(X, "P") > 0 Then .Proximity = True
                .Status = Trim(X)
            End With
        Catch ex As Exception

        End Try

        Try
            LastMessage.Time = CStr(Now)

            ' This entry is written for every sentence, good or bad, until one good sentence is
            ' counted, because only good ones raise PRAVEmessages.
            If PRAVEmessages = 0 Then EventLogger.WriteLogEntry("First $PRAVE: ID=" & LastMessage.ID & " at " & LastMessage.UTCTime.ToString & "UTC")
            If LastMessage.NewMessage Then
                PRAVEmessages = PRAVEmessages + 1
            Else
                BadPraveMessages = BadPraveMessages + 1
            End If

            If PraveLogging Then WritePraveEntry(Aline)
        Catch ex As Exception

        End Try

        cksumresult = 0
        Try
            ' The checksum covers at most the first 45 characters of the trimmed line. If LCRC
            ' throws, the fallback adds a random value below 1 to the current second, giving a
            ' small number between 0 and 60.
            cksumresult = LCRC(Left(Trim(Aline), 45), True)

        Catch ex As Exception
            cksumresult = Rnd(1) + Now.Second

        End Try

        DO_PRAVE = cksumresult

    End Function

    Function Do_PRAVI(ByRef Aline As String, ByVal I As Integer) As Boolean
        EraseLastMessage()
        LastMessage.NewMessage = False
        LastMessage.MessageIn = "$PRAVI"
        ExchangedInfo(I).SenderIP = GetCSWord(Aline, 2)
        ExchangedInfo(I).UserName = GetCSWord(Aline, 3)
        ExchangedInfo(I).SoftwareVersion = GetCSWord(Aline, 4)
        ExchangedInfo(I).ComputerName = GetCSWord(Aline, 6)
        ExchangedInfo(I).NewInfo = True

        Do_PRAVI = True

    End Function
    ''' <summary>
    ''' Reads latitude from position 2 with its hemisphere letter in 3, longitude from 4 with its
    ''' letter in 5, and the waypoint ID from 6. No range check is made, so NewMessage stays True
    ''' once parsing succeeds.
    ''' </summary>
    Function DO_WPL(ByRef Aline As String) As Long

        Dim number As Integer
        Dim multiplier As Short
        Dim cksumresult As Long
        Dim mypos As GpsToolsNET.Position
        mypos = New GpsToolsNET.Position

        Try


            EraseLastMessage()
            LastMessage.NewMessage = True
            LastMessage.MessageIn = "$WPL"

            ' Any letter other than N, including an empty field, is taken as south; Abs then
            ' strips any sign in the number, so the sign comes only from the letter.
            If UCase(GetCSWord(Aline, 3)) = "N" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            LastMessage.Lat = Math.Abs(LatLonCalculations.DegMintoDecDeg(Val(GetCSWord(Aline, 2)))) * multiplier

            If UCase(GetCSWord(Aline, 5)) = "E" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            LastMessage.Lon = Math.Abs(LatLonCalculations.DegMintoDecDeg(Val(GetCSWord(Aline, 4)))) * multiplier

            LastMessage.ID = GetCSWord(Aline, 6)
            LastMessage.Quality = 1

        Catch ex As Exception

        End Try

        ' UTCTime is never set by this parser, so the seed is whatever EraseLastMessage left in
        ' it.
        cksumresult = 0
        Try
            cksumresult = Int(LastMessage.UTCTime)
        Catch ex As Exception

        End Try

        Try
            ' Folds the first six characters into the result as result * 10 + character code; from
            ' seed 0, "$GPWPL" gives 36, 431, 4390, 43987, 439950, 4399576. A line shorter than
            ' six characters makes Asc("") throw, and the partial value is returned.
            For number = 1 To 6
                cksumresult = cksumresult * 10 + Asc(Mid(Aline, number, 1))
            Next number
        Catch ex As Exception

        End Try

        DO_WPL = cksumresult

    End Function
    ''' <summary>
    ''' Reads no fields; it only resets LastMessage, marks it new and tags it $GPGSA.
    ''' </summary>
    Function DO_GPGSA(ByRef Aline As String) As Long

        Dim dtemp As Long
        Dim mypos As GpsToolsNET.Position
        mypos = New GpsToolsNET.Position

        Try


            EraseLastMessage()
            LastMessage.MessageIn = "$GPGSA"
            LastMessage.NewMessage = True

            ' The return value is Int(Rnd(0) * 10000), a number from 0 to 9999.
            dtemp = Int(Rnd(0) * 10000.0!)


        Catch ex As Exception

        End Try

        Return dtemp

    End Function
    ''' <summary>
    ''' Reads the satellites-in-view count from position 4 into both the shared SatellitesInView and
    ''' LastMessage.Sats, and returns nothing.
    ''' </summary>
    Sub DO_GPGSV(ByRef Aline As String)

        Dim mypos As GpsToolsNET.Position
        mypos = New GpsToolsNET.Position
        Try


            EraseLastMessage()
            LastMessage.MessageIn = "$GPGSV"
            LastMessage.NewMessage = True
            'sentence number = GetCSWord(Aline, 3)
            'total number of satellites in view =GetCSWord(Aline, 4)

            SatellitesInView = GetCSInt(Aline, 4)
            LastMessage.Sats = SatellitesInView

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reads UTC time from position 2, latitude and hemisphere from 3 and 4, longitude and
    ''' hemisphere from 5 and 6, then quality 7, satellites 8 and altitude 10. An accepted fix is
    ''' copied into MyGPS; a rejected one is zeroed.
    ''' </summary>
    Function DO_GPGGA(ByRef Aline As String) As Long

        Dim number As Integer
        Dim multiplier As Short
        Dim cksumresult As Long
        Dim mypos As GpsToolsNET.Position

        mypos = New GpsToolsNET.Position
        ' EraseLastMessage runs outside the Try, so an error in it reaches the caller.
        EraseLastMessage()
        Try
            LastMessage.MessageIn = "$GPGGA"

            LastMessage.UTCTime = Val(GetCSWord(Aline, 2))

            If UCase(GetCSWord(Aline, 4)) = "N" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            LastMessage.Lat = Math.Abs(LatLonCalculations.DegMintoDecDeg(Val(GetCSWord(Aline, 3)))) * multiplier

            If UCase(GetCSWord(Aline, 6)) = "E" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            LastMessage.Lon = Math.Abs(LatLonCalculations.DegMintoDecDeg(Val(GetCSWord(Aline, 5)))) * multiplier
            LastMessage.Altitude = GetCSInt(Aline, 10)
            LastMessage.Sats = GetCSInt(Aline, 8)
            LastMessage.Quality = GetCSInt(Aline, 7)
            ' Time holds the local time of day as h:mm:ss, not the UTC time from the sentence.
            LastMessage.Time = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(TimeOfDay, "h:mm:ss")
            LastMessage.NewMessage = True

            ' Latitude beyond ±90, longitude beyond ±180, or exactly 0,0 rejects the fix.
            If LastMessage.Lon > 180 Then LastMessage.NewMessage = False
            If LastMessage.Lat > 90 Then LastMessage.NewMessage = False
            If LastMessage.Lon < -180 Then LastMessage.NewMessage = False
            If LastMessage.Lat < -90 Then LastMessage.NewMessage = False
            If LastMessage.Lat = 0 And LastMessage.Lon = 0 Then LastMessage.NewMessage = False
            ' A rejected fix has its position and quality zeroed, so readers of LastMessage never
            ' see a partly valid position.
            If Not LastMessage.NewMessage Then
                LastMessage.Quality = 0
                LastMessage.NewMessage = False
                LastMessage.Lat = 0
                LastMessage.Lon = 0
            Else

                ' MyGPS.Lat still being 0 means no fix has been stored yet, so only the first
                ' accepted fix is logged.
                If MyGPS.Lat = 0 Then
                    EventLogger.WriteLogEntry("New $GPGGA MyGPS fix: " & Str(LastMessage.Lat) & "/" & Str(LastMessage.Lon))
                End If
                MyGPS.Lat = LastMessage.Lat
                MyGPS.Lon = LastMessage.Lon
                MyGPS.Altitude = LastMessage.Altitude
                MyGPS.UTCTime = LastMessage.UTCTime
                MyGPS.ValidPos = True
                MyGPS.LastUpdate = Now
            End If


        Catch ex As Exception
            ' Any parsing error marks the sentence bad, but fields set before the error remain in
            ' LastMessage.
            LastMessage.NewMessage = False
        End Try

        cksumresult = 0
        Try
            ' Seeds the result with the integer part of the UTC time, then folds in the first six
            ' characters of the line as in DO_WPL.
            cksumresult = GetThisInt(LastMessage.UTCTime)
            For number = 1 To 6
                cksumresult = cksumresult * 10 + Asc(Mid(Aline, number, 1))
            Next number
        Catch ex As Exception

        End Try

        DO_GPGGA = cksumresult

        Exit Function

    End Function


    ''' <summary>
    ''' Turns hhmmss or hhmmss.ss text into a clock string: FMT 1 gives h:m:s, FMT 2 gives a 12-hour
    ''' form with AM or PM, and any other FMT gives an empty string. Empty input or any error gives
    ''' "Invalid".
    ''' </summary>
    Public Function UTCtoSTRING(ByRef U As String, ByRef FMT As Short) As String
        Dim h1 As Object = 0, m1 As Short, s1 As Single, clineU As String
        Dim dotpos As Short
        UTCtoSTRING = ""
        ' U is passed ByRef, so the caller's variable is trimmed as well.
        U = Trim(U)

        Try
            If Len(U) > 0 Then
                ' Six leading zeros make sure the hour digits exist for short input, e.g. "93000"
                ' becomes "00000093000" and reads as hour 9.
                clineU = "000000" & U
                dotpos = InStr(clineU, ".")
                If dotpos > 0 Then
                    ' Fields are found backward from the dot: for "123456.78" the padded text is
                    ' 15 long with the dot at 13, so seconds are the last 5 characters (56.78),
                    ' minutes are at 9 (34) and hours at 7 (12).
                    s1 = Val(Right(clineU, Len(clineU) - dotpos + 3))
                    m1 = Val(Mid(clineU, dotpos - 4, 2))
                    h1 = Val(Mid(clineU, dotpos - 6, 2))
                Else
                    ' With no dot the string length stands in for the dot position; for
                    ' "00000093000" seconds are "00", minutes "30" and hours "09".
                    dotpos = Len(clineU)
                    s1 = Val(Right(clineU, Len(clineU) - dotpos + 2))
                    m1 = Val(Mid(clineU, dotpos - 3, 2))
                    h1 = Val(Mid(clineU, dotpos - 5, 2))
                End If
                Select Case FMT
                    Case 1
                        ' Str puts a leading space before each non-negative number, so 9, 30, 0
                        ' comes out as " 9: 30: 0".
                        UTCtoSTRING = Str(h1) & ":" & Str(m1) & ":" & Str(s1)
                    Case 2

                        ' Hours after 12 are shifted to PM, e.g. 13 becomes 1; 12 stays 12 PM and
                        ' 0 becomes 12 AM. The 12 and AM branches trim the hour and round minutes
                        ' and seconds with N0, so 12:05:07 gives "12:5:7PM".
                        If h1 > 12 Then
                            UTCtoSTRING = Str(h1 - 12) & ":" & Str(m1) & ":" & Str(s1) & "PM"
                        ElseIf h1 = 12 Then
                            UTCtoSTRING = CStr(Trim(Str(h1))) & ":" & m1.ToString("N0") & ":" & s1.ToString("N0") & "PM"
                        Else
                            If h1 = 0 Then h1 = 12
                            UTCtoSTRING = CStr(Trim(Str(h1))) & ":" & m1.ToString("N0") & ":" & s1.ToString("N0") & "AM"
                        End If
                End Select
            Else
                UTCtoSTRING = "Invalid"
            End If

        Catch ex As Exception
            UTCtoSTRING = "Invalid"
        End Try

    End Function
    ''' <summary>
    ''' Reads latitude and hemisphere from positions 2 and 3, longitude and hemisphere from 4 and 5,
    ''' UTC time from 6 and status from 7. Only status A or D with a valid, non-zero position sets
    ''' quality 1 and updates MyGPS latitude, longitude and time; ValidPos and LastUpdate are not
    ''' touched here.
    ''' </summary>
    Function DO_GPGLL(ByRef Aline As String) As Long
        Dim number As Integer
        Dim multiplier As Short
        Dim cksumresult As Long
        Dim result As String
        Dim mypos As GpsToolsNET.Position
        mypos = New GpsToolsNET.Position
        Try


            EraseLastMessage()
            LastMessage.NewMessage = True
            ' Option Compare Text makes this mixed-case tag compare equal to "$GPGLL".
            LastMessage.MessageIn = "$GPGll"

            LastMessage.UTCTime = Val(GetCSWord(Aline, 6))

            If UCase(GetCSWord(Aline, 3)) = "N" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            result = GetCSWord(Aline, 2)
            ' Abs is applied before conversion and the hemisphere letter sets the sign, so
            ' anything other than N counts as south.
            LastMessage.Lat = LatLonCalculations.DegMintoDecDeg(Math.Abs(ValidateDegree(result))) * multiplier

            If UCase(GetCSWord(Aline, 5)) = "E" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            result = GetCSWord(Aline, 4)
            LastMessage.Lon = LatLonCalculations.DegMintoDecDeg(Math.Abs(ValidateDegree(result))) * multiplier


            result = GetCSWord(Aline, 7)
            ' Status letters are compared without regard to case, so "a" and "d" are accepted too.
            If result = "A" Or result = "D" Then
                If ValidatePosition(LastMessage.Lat, LastMessage.Lon, 1) Then
                    LastMessage.Quality = 1
                    If LastMessage.Lat = 0 And LastMessage.Lon = 0 Then
                        LastMessage.Quality = 0
                        LastMessage.NewMessage = False
                    Else
                        If MyGPS.Lat = 0 Then
                            EventLogger.WriteLogEntry("New $GPGLL MyGPS fix: " & Str(LastMessage.Lat) & "/" & Str(LastMessage.Lon))
                        End If
                        MyGPS.Lat = LastMessage.Lat
                        MyGPS.Lon = LastMessage.Lon
                        MyGPS.UTCTime = LastMessage.UTCTime
                    End If
                Else
                    LastMessage.Quality = 0
                    LastMessage.NewMessage = False
                End If
            Else
                ' Any other status clears the position and quality but leaves NewMessage as it was
                ' set.
                LastMessage.Quality = 0
                LastMessage.Lat = 0
                LastMessage.Lon = 0
            End If
            LastMessage.Time = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(TimeOfDay, "h:mm:ss")
        Catch ex As Exception

        End Try

        cksumresult = 0
        Try
            cksumresult = Int(LastMessage.UTCTime)
        Catch ex As Exception

        End Try

        Try
            For number = 1 To 6
                cksumresult = cksumresult * 10 + Asc(Mid(Aline, number, 1))
            Next number
        Catch ex As Exception

        End Try

        DO_GPGLL = cksumresult
    End Function
    ''' <summary>
    ''' Reads UTC time from position 2, latitude and longitude with hemispheres from 4 to 7, speed
    ''' 8, direction 9, date 10 and a status letter from the first character of 13. An accepted fix
    ''' updates MyGPS in full, including date, speed, direction, ValidPos and LastUpdate.
    ''' </summary>
    Function DO_GPRMC(ByRef Aline As String) As Long
        Dim number As Integer
        Dim multiplier As Short
        Dim cksumresult As Long
        Dim result As String
        Dim mypos As GpsToolsNET.Position
        mypos = New GpsToolsNET.Position
        Try


            EraseLastMessage()
            LastMessage.NewMessage = True
            LastMessage.MessageIn = "$GPRMC"
            LastMessage.UTCTime = Val(GetCSWord(Aline, 2))
            ' The date is stored through Val, so a value such as 050324 loses its leading zero.
            LastMessage.UTCDate = Val(GetCSWord(Aline, 10))

            If UCase(GetCSWord(Aline, 5)) = "N" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            result = GetCSWord(Aline, 4)
            LastMessage.Lat = LatLonCalculations.DegMintoDecDeg(Math.Abs(ValidateDegree(result))) * multiplier
            If UCase(GetCSWord(Aline, 7)) = "E" Then
                multiplier = 1
            Else
                multiplier = -1
            End If

            result = GetCSWord(Aline, 6)
            LastMessage.Lon = LatLonCalculations.DegMintoDecDeg(Math.Abs(ValidateDegree(result))) * multiplier
            ' GetCSInt's integer is stored in a string and compared back as a number; only values
            ' from 0 to 999 replace Speed, otherwise Speed keeps what EraseLastMessage left.
            result = GetCSInt(Aline, 8)
            If result >= 0 And result < 1000 Then
                LastMessage.Speed = Val(result)
            Else
                result = CStr(0)
            End If

            ' Only the first character of position 13 is used as the status letter, so trailing
            ' characters after it in that field are ignored.
            result = Left(GetCSWord(Aline, 13), 1)
            LastMessage.Direction = GetThisSingle(GetCSInt(Aline, 9))
            If result = "A" Or result = "D" Then
                If ValidatePosition(LastMessage.Lat, LastMessage.Lon, 1) Then
                    LastMessage.Quality = 1
                    If LastMessage.Lat = 0 And LastMessage.Lon = 0 Then
                        LastMessage.Quality = 0
                        LastMessage.NewMessage = False
                    Else
                        If MyGPS.Lat = 0 Then
                            EventLogger.WriteLogEntry("New $GPGLL MyGPS fix: " & Str(LastMessage.Lat) & "/" & Str(LastMessage.Lon))
                        End If
                        MyGPS.Lat = LastMessage.Lat
                        MyGPS.Lon = LastMessage.Lon
                        MyGPS.ValidPos = True
                        MyGPS.UTCTime = LastMessage.UTCTime
                        MyGPS.UTCdate = LastMessage.UTCDate
                        MyGPS.Speed = LastMessage.Speed
                        MyGPS.Direction = LastMessage.Direction
                        MyGPS.LastUpdate = Now
                    End If
                Else
                    LastMessage.Quality = 0
                    LastMessage.NewMessage = False
                End If
            Else
                LastMessage.Quality = 0
                LastMessage.Lat = 0
                LastMessage.Lon = 0
            End If
            LastMessage.Time = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(TimeOfDay, "h:mm:ss")

        Catch ex As Exception
            ' An error resets the whole record, and the return value is then built from the reset
            ' UTC time.
            EraseLastMessage()
        End Try

        cksumresult = 0
        Try
            cksumresult = Int(LastMessage.UTCTime)
        Catch ex As Exception

        End Try

        Try
            For number = 1 To 6
                cksumresult = cksumresult * 10 + Asc(Mid(Aline, number, 1))
            Next number
        Catch ex As Exception

        End Try

        DO_GPRMC = cksumresult

        Exit Function

    End Function

    ''' <summary>
    ''' Returns True only when the line starts with $, has a * after position 4, and the hex text
    ''' after the * equals the XOR of the characters between $ and *. Any runtime error jumps to the
    ''' label and returns False; e.g. "$ABC*40" passes because 41h XOR 42h XOR 43h = 40h.
    ''' </summary>
    Function TestChecksum(ByVal sentence As String) As Boolean
        ' Begin the message check
        On Error GoTo ChecksumError
        Dim cmd As String
        Dim endline As Short
        Dim sum As Short
        Dim k As Integer
        Dim number As Integer

        Dim observedsum As Short
        Dim begline As Boolean
        begline = False
        sum = 0

        k = InStr(sentence, "*", CompareMethod.Text)
        TestChecksum = False
        ' A line that does not start with $ is rejected by forcing k to 0.
        If Left(sentence, 1) <> "$" Then k = 0
        If k > 4 Then
            For number = 1 To k
                cmd = Mid(sentence, number, 1)
                ' Since the first character is always $, begline is already True after it, and
                ' each later character is XORed into a sum that starts at 0.
                Select Case cmd
                    Case "$"
                        begline = True
                    Case "*"
                        endline = k
                        Exit For
                    Case Else
                        If Not begline Then
                            begline = True
                            sum = Asc(cmd)
                        Else
                            sum = sum Xor Asc(cmd)
                            ' The mask keeps the running sum within one byte.
                            sum = sum And &HFF
                        End If
                End Select

            Next number
            ' When the * is the last character there is no received sum; the function falls
            ' through and returns the False set earlier.
            If endline < Len(sentence) Then
                Cksum_in = Trim(Right(sentence, Len(sentence) - endline))
                ' Up to three characters after the * are accepted, after trimming trailing spaces
                ' and line-ending characters.
                If Len(Cksum_in) <= 3 Then
                    observedsum = CShort(HexToDec(Cksum_in))
                    ' The received and computed sums are left in the shared Cksum_in and
                    ' Cksum_calc; Hex gives no padding, so 0Ah is stored as "A".
                    Cksum_calc = Hex(sum)
                    If observedsum = sum Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If
        Exit Function
ChecksumError:
        Return False

    End Function


    ''' <summary>
    ''' Computes the same byte-wide XOR as TestChecksum over the characters before the first *,
    ''' skipping a leading $ if there is one. With no * after position 4 the result stays 0; an
    ''' exception gives -1, which MakeWPL and MakeTornetoIdentify treat as failure.
    ''' </summary>
    Function CalcChecksum(ByVal sentence As String) As Short
        Dim EndPos As Short
        Dim sum As Short
        Dim cmd As String
        Dim i As Object
        ' Begin the message check
        Dim StarPos As Object

        Dim begline As Boolean
        begline = False
        sum = 0
        StarPos = InStr(sentence, "*", CompareMethod.Text)
        Try
            If StarPos > 4 Then
                For i = 1 To StarPos
                    cmd = Mid(sentence, i, 1)
                    Select Case cmd
                        Case "$"
                            begline = True
                        Case "*"
                            EndPos = StarPos
                            Exit For
                        Case Else
                            ' Without a leading $ the first character starts the sum, which equals
                            ' XORing it into 0.
                            If Not begline Then
                                begline = True
                                sum = Asc(cmd)
                            Else
                                sum = sum Xor Asc(cmd)
                                sum = sum And &HFF
                            End If
                    End Select
                Next i

                CalcChecksum = sum
            End If

        Catch ex As Exception
            CalcChecksum = -1
        End Try
    End Function

    Sub OutputWPL(ByRef CH As Short, ByRef TID As Integer)
        On Error GoTo ThreadError
        Dim thisobject As DataRow = dtObjects.Rows.Find(TID)
        With DataChannel(CH)

            If .Enabled Then
            End If
        End With
        Exit Sub
ThreadError:
    End Sub


    ''' <summary>
    ''' Builds a waypoint sentence with absolute latitude and longitude written by Str, fixed N and
    ''' W letters, and the ID, so the sign of the inputs is not carried into the text.
    ''' </summary>
    Function MakeWPL(ByRef Wlat As Double, ByRef Wlon As Double, ByRef Wid As Integer) As String
        Dim checksum As Short
        MakeWPL = "$GPWPL," & Trim(Str(Math.Abs(Wlat))) & ",N," & Trim(Str(Math.Abs(Wlon))) & ",W," & Trim(Str(Wid)) & "*"
        checksum = CalcChecksum(MakeWPL)
        If checksum >= 0 Then
            ' The sum is written as exactly two hex digits, e.g. 0Ah becomes "0A".
            MakeWPL = MakeWPL & Right("00" & Hex(checksum), 2)
        Else
            MakeWPL = ""
        End If


    End Function
    ''' <summary>
    ''' Builds the $PRAVI sentence that Do_PRAVI reads back: the local IP of DataChannel(I), user
    ''' name, program version, GaldaVikKey, machine name and an empty field, then the checksum.
    ''' </summary>
    Function MakeTornetoIdentify(ByRef I As Integer) As String
        Dim checksum As Short
        MakeTornetoIdentify = "$PRAVI," & Trim(DataChannel(I).MyIPaddress.ToString) & "," & Trim(TheCurrentProgramUser.UserName) & "," & Trim(My.Application.Info.Version.ToString) & "," & Trim(GaldaVikKey) & "," & Trim(System.Environment.MachineName.ToString) & ",,*"

        checksum = CalcChecksum(MakeTornetoIdentify)
        If checksum >= 0 Then

            ' The trailing carriage return matches the character GetNMEAmessage splits sentences
            ' on.
            MakeTornetoIdentify = MakeTornetoIdentify & Right("00" & Hex(checksum), 2) & Chr(13)
        Else
            MakeTornetoIdentify = ""
        End If

    End Function
    ''' <summary>
    ''' Formats a time as hhmmss.00, padding with leading zeros and dropping the fraction, e.g.
    ''' "93015.7" gives Int 93015, then Right("0000000093015.00", 9) = "093015.00".
    ''' </summary>
    Function NMEAformatUTCtime(ByRef T As Object) As String
        NMEAformatUTCtime = ""
        Try
            NMEAformatUTCtime = Right("00000000" & Str(Int(Val(T))).Trim & ".00", 9)
        Catch ex As Exception
            Try
                ' The fallback keeps the raw Str of T, fraction included; if that also fails,
                ' "000000.00" is returned.
                NMEAformatUTCtime = Right("000000" & Str(T).Trim & ".00", 9)
            Catch ex1 As Exception
                NMEAformatUTCtime = "000000.00"
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns the date as ddmmyy, e.g. day 5 and month 3 give "0503" followed by the year's last
    ''' two digits. An empty string uses the current date, text DateTime.Parse cannot read gives
    ''' "000000", and parsing follows the current culture.
    ''' </summary>
    Function MakeUTCdate(ByVal dt As String) As String
        Dim D As DateTime
        Try
            If dt = "" Then dt = Now.ToString
            D = DateTime.Parse(dt)
            MakeUTCdate = Right("00" + D.Day.ToString, 2) + Right("00" + D.Month.ToString, 2) + Right(D.Year.ToString, 2)

        Catch ex As Exception
            MakeUTCdate = "000000"
        End Try

    End Function
    ''' <summary>
    ''' Converts signed decimal degrees into ddmm.mmmm for latitude or dddmm.mmmm for longitude, and
    ''' sets N/S or E/W from the sign. Ptype "0", "LAT" or "LATITUDE" selects latitude, and anything
    ''' else selects longitude. On error L and ns are left unchanged.
    ''' </summary>
    Sub NMEAformatUTCposition(ByVal P As Single, ByRef L As String, ByRef ns As String, ByRef Ptype As String)
        Dim degs As Integer
        Dim mins As Single
        Dim secs As Single
        Dim strMins As String
        Try
            ' Degrees are the truncated absolute value, and the leftover fraction is turned into
            ' minutes, e.g. -33.5 gives 33 and 30.
            degs = CInt(Math.Abs((Math.Truncate(P))))
            mins = (Math.Abs(P) - degs) * 60
            strMins = Str(Math.Abs(mins))
            ' A dot and five zeros are added so at least four digits always follow the dot; " 30"
            ' becomes "30.00000".
            If InStr(strMins, ".") = 0 Then strMins = strMins & "."
            strMins = strMins + "00000"
            strMins = strMins.Trim

            ' secs holds the position of the dot; the four characters after it are taken without
            ' rounding, so -33.5 gives "3330.0000" and "S".
            secs = InStr(strMins, ".")
            If Ptype = "0" Or UCase(Ptype) = "LATITUDE" Or UCase(Ptype) = "LAT" Then
                'VOLs "+" =N AND "-" =S
                L = Right("00" & Str(degs).Trim, 2) & Right("00" & Str(Int(mins)).Trim, 2) & "." & Mid(strMins, secs + 1, 4)
                If P >= 0 Then
                    ns = "N"
                Else
                    ns = "S"
                End If
            Else
                'VOLs "+" =E AND "-" =W
                L = Right("000" & Str(degs).Trim, 3) & Right("00" & Str(Int(mins)).Trim, 2) & "." & Mid(strMins, secs + 1, 4)
                If P >= 0 Then
                    ns = "E"
                Else
                    ns = "W"
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Cuts the first complete sentence, from a $ through the next carriage return, off CharBuff
    ''' and returns it trimmed in NMEAmessage. Leading text before the $ is discarded. If no
    ''' carriage return is present yet, the buffer is kept for the next call and NMEAmessage is not
    ''' assigned, so the caller's variable keeps its previous value.
    ''' </summary>
    Sub GetNMEAmessage(ByRef CharBuff As String, ByRef NMEAmessage As String)

        Dim ix As Integer

        ' Characters are dropped one by one until the buffer starts with $ or is empty; on the
        ' next call this also removes a line feed left after the previous carriage return.
        Try
            'STRIP OFF ALL JUNK UP TO NEXT $
            While CharBuff.Length > 0 And Not Microsoft.VisualBasic.Left(CharBuff, 1) = "$"
                CharBuff = Microsoft.VisualBasic.Right(CharBuff, CharBuff.Length - 1)
            End While
            'IF ALL JUNK THEN LEN(CharBuff)= 0
            'FIND NEXT CR
            ix = InStr(CharBuff, vbCr, CompareMethod.Text)
            ' Only one sentence is taken per call, so the caller must call again while the buffer
            ' still holds complete sentences.
            If ix > 0 And CharBuff.Length > 0 Then
                'STORE ONE NMEA STRING
                NMEAmessage = Microsoft.VisualBasic.Left(CharBuff, ix)
                ' Trim removes the carriage return that Left included.
                NMEAmessage = NMEAmessage.Trim
                'AND REMOVE FROM BUFFER
                Try

                    'NOTE THAT CHARBUFF STILL HAS /RX BUT THAT IS STRIPPED OFF IN CHECKNMEA
                    CharBuff = Microsoft.VisualBasic.Right(CharBuff, CharBuff.Length - ix)
                Catch ex As Exception

                    'IF YOU GET HERE THEN THERE IS NOTHING LEFT IN THE BUFFER
                    CharBuff = ""

                End Try
            Else
                'THERE IS NO ENTIRE NMEA STRING COMPLETELY IN CHARBUFF
                'SO LEAVE AS IS ITS NOT READY YET

            End If

        Catch ex As Exception
            ' After an error the message is cleared and the buffer is again trimmed up to the next
            ' $, so the next call starts on a sentence boundary.
            NMEAmessage = ""
            While CharBuff.Length > 0 And Not Microsoft.VisualBasic.Left(CharBuff, 1) = "$"
                CharBuff = Microsoft.VisualBasic.Right(CharBuff, CharBuff.Length - 1)
            End While
        End Try
    End Sub
End Module
