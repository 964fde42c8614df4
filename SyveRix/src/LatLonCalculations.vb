Option Compare Text
Option Explicit On 
Imports System
Imports System.Math
Imports GpsToolsNET
Imports VB = Microsoft.VisualBasic

Module LatLonCalculations
    ''' <summary>
    ''' Works on a fresh Position built from P's coordinates, so the caller's position is never
    ''' moved.
    ''' </summary>
    Public Function MovePosition(ByVal P As Position, ByVal DX As Double, ByVal Direction As Double) As Position
        Dim TmpP As New Position
        Dim TmpLat As Double = P.Latitude
        Dim TmpLon As Double = P.Longitude
        TmpP.Longitude = TmpLon
        TmpP.Latitude = TmpLat
        TmpP.Move(DX, Direction, DistanceMethod.dmEllipsoidal)
        Return TmpP
    End Function

    Public Function PosToString(ByVal ThisPos As Position) As String
        Return RadToString(ThisPos.Latitude, "Lat") & " " & RadToString(ThisPos.Longitude, "Lon")
    End Function

    ''' <summary>
    ''' Returns "" when ThePos can't be converted; with a format matching no case below it also
    ''' returns "".
    ''' </summary>
    Public Function RadToString(ByVal ThePos As Object, ByRef Ptype As String) As String
        Dim i As Object
        Dim Dm, Dd As Single
        Dim Pos As Double = 0.0#
        Dim TmpBool As Boolean = True
        Try
            If IsDBNull(Pos) Then
                TmpBool = False
            Else
                Select Case Type.GetTypeCode(ThePos.GetType())
                    Case TypeCode.Single
                        Pos = CType(ThePos, Double)
                    Case TypeCode.Double
                        Pos = CType(ThePos, Double)
                    Case Else
                        Pos = Val(ThePos)
                End Select
            End If
        Catch ex As Exception
            Pos = 0.0#
            TmpBool = False
        End Try

        ' spit out the string in format needed
        RadToString = ""
        ' Degrees and minutes come from the absolute value, so the hemisphere letter alone carries
        ' the sign. Example: -33.5125 gives i=33, Dm=30.75, Dd=45, which is "33 30.75S" for a
        ' latitude.
        i = Abs(Fix(Pos))
        Dm = (Abs(Pos) - i) * 60
        Dd = (Dm - Int(Dm)) * 60
        Select Case TheDegreeFormat
            ' DD.ddddd
            Case LATLONFORMAT.DecDegrees
                ' Decimal format keeps the minus sign and adds no hemisphere letter.
                RadToString = Pos.ToString("N5")
                ' DD MM.MM
            Case LATLONFORMAT.MinutesDecimal
                RadToString = Str(i) & "  " & Dm.ToString("N4")
                ' Only "0", "LATITUDE" or "LAT" select N/S; any other Ptype is treated as a
                ' longitude and gets E/W.
                If Ptype = "0" Or UCase(Ptype) = "LATITUDE" Or UCase(Ptype) = "LAT" Then
                    If Pos < 0 Then RadToString = RadToString & "S" Else RadToString = RadToString & "N"
                Else
                    If Pos < 0 Then RadToString = RadToString & "W" Else RadToString = RadToString & "E"
                End If
                ' DD MM SS.ss
            Case LATLONFORMAT.DegreeMinSec
                RadToString = Str(i) & " " & Fix(Dm).ToString & " " & Dd.ToString("N2")
                If Ptype = "0" Or UCase(Ptype) = "LATITUDE" Or UCase(Ptype) = "LAT" Then
                    If Pos < 0 Then RadToString = RadToString & "S" Else RadToString = RadToString & "N"
                Else
                    If Pos < 0 Then RadToString = RadToString & "W" Else RadToString = RadToString & "E"
                End If
        End Select
        If TmpBool = True Then Return RadToString Else Return ""
    End Function

    ''' <summary>
    ''' Ranges share their end points and later tests win, so 30 gives NE and 150 gives S. Headings
    ''' outside -120..390 give "?".
    ''' </summary>
    Public Function MakeHead(ByVal Deg As Single) As String
        MakeHead = "?"
        If Deg >= -120 And Deg <= -30 Then MakeHead = "W"
        If Deg >= -30 And Deg <= 30 Then MakeHead = "N"
        If Deg >= 30 And Deg <= 60 Then MakeHead = "NE"
        If Deg >= 60 And Deg <= 120 Then MakeHead = "E"
        If Deg >= 120 And Deg <= 150 Then MakeHead = "SE"
        If Deg >= 150 And Deg <= 210 Then MakeHead = "S"
        If Deg >= 210 And Deg <= 240 Then MakeHead = "SW"
        If Deg >= 240 And Deg <= 300 Then MakeHead = "W"
        If Deg >= 300 And Deg <= 330 Then MakeHead = "NW"
        If Deg > 330 And Deg <= 390 Then MakeHead = "N"
    End Function

    '############################################################################
    '
    '   FUNCTION DegMintoDecDeg(I)
    '   Conversion from Windows APP DDMM.mmmm -> Decimal Degrees
    '   Returned as Double
    '
    '############################################################################

    Public Function DegMintoDecDeg(ByVal I As Double) As Double
        Dim T1, T2 As Double
        ' An input of 0, or any error, returns 0.
        DegMintoDecDeg = 0
        On Error GoTo BadI
        T1 = 0
        T2 = 0
        If I <> 0 Then
            ' Fix keeps the sign on both parts. Example: 4530.5 gives 45 + 30.5/60 = 45.508333,
            ' and -4530.5 gives -45.508333.
            T1 = Fix(I / 100)
            T2 = I - (T1 * 100)
            DegMintoDecDeg = T1 + T2 / 60
        Else : Return 0
        End If
        Exit Function
BadI:
        DegMintoDecDeg = 0
    End Function

    '############################################################################
    '
    '    Function RadToDeg(rad As Double) As Double
    '    Convert DDD.dddddd to DDDMM.mmm
    '
    '    Given as RadToDeg
    '    Return RadToDeg as a Double
    '
    '############################################################################
    Public Function RadToDeg(ByVal RadIn As Double) As Double
        Dim Tmp1 As Object
        Dim Tmp2 As Double
        ' Reverse of DegMintoDecDeg. Example: 45.5 gives 4530, and -45.5 gives -4500 + (-30) =
        ' -4530.
        Tmp1 = Fix(RadIn)
        If RadIn >= 0 Then
            Tmp2 = (RadIn - Tmp1) * 60
        Else
            Tmp2 = (RadIn + Math.Abs(Tmp1)) * 60
        End If
        RadToDeg = (Tmp1 * 100) + Tmp2
    End Function
    '#
    '# StringPosOK
    '# Takes string in form from window: 

    '# Returns true if funct thinks the input string is a good pos to be converted
    '# Does not cover all possible garbage at it's input, just trys to catch any
    '# goofy syntax used in the input window.  This is called BEFORE the intial
    '# conversion to decimal degrees
    '#
    '# Assumes...if there is one space, then two doubles deg & min are given
    '#           if no spaces, then only degrees given...this funct will convert
    '#           garbage char values into 0, so may be another error.
    Public Function StringPosOK(ByVal StrIn As String) As Boolean
        ' Which checks run depends on the global TheDegreeFormat, so it must be set to match the
        ' text being checked.
        Dim dd, mm As Object
        Dim ss As Single
        Dim sptr As Short
        Dim OKFlag As Boolean = True

        StrIn = UCase(Trim(StrIn))

        ' remove any leading chars in string, they may have
        ' forgot to delete them before the resave button, etc.

        Select Case TheDegreeFormat
            Case LATLONFORMAT.DecDegrees
                If InStr(StrIn, " ") > 0 Then OKFlag = False
                If OKFlag = True Then
                    Try
                        dd = Val(StrIn)
                        If Math.Abs(dd) > 180 Then OKFlag = False
                    Catch ex As Exception
                        OKFlag = False
                    End Try
                End If

            Case LATLONFORMAT.MinutesDecimal
                ' Degree-minute text needs a space between degrees and minutes and at least one S,
                ' N, E or W.
                If InStr(StrIn, " ") = 0 Then OKFlag = False

                ' no SNEW letters in string likely a DDMMHHHH format given....bad
                If InStr(StrIn, "S") = 0 And InStr(StrIn, "N") = 0 _
                    And InStr(StrIn, "E") = 0 And InStr(StrIn, "W") = 0 Then
                    OKFlag = False
                End If
                ' Example: "N45 30.5" loses its leading N, then dd=45 and mm=30.5. Val stops at
                ' the first non-numeric character, so a trailing hemisphere letter is ignored.
                If Len(StrIn) > 3 And OKFlag = True Then
                    ' kill any numeric garbage at beginning

                    If Asc(Left(StrIn, 1)) > Asc("9") Then StrIn = Right(StrIn, Len(StrIn) - 1)
                    dd = Val(Left(StrIn, InStr(StrIn, " ")))
                    ' The 180 limit is applied to latitudes as well, so this cannot reject a
                    ' latitude between 90 and 180.
                    If Math.Abs(dd) > 180 Then OKFlag = False ' dont allow pos values > 180 ft
                    sptr = InStr(StrIn, " ")
                    mm = Val(Right(StrIn, Len(StrIn) - sptr))
                    ' either have + style decimal, or - style decimal, do conversion, 
                    ' be error checking on values of dd, or mm
                    ss = dd + (mm / 60)
                    If Math.Abs(ss) > 180 Then OKFlag = False
                Else
                    OKFlag = False
                End If
            Case LATLONFORMAT.DegreeMinSec
                If InStr(StrIn, " ") = 0 Then OKFlag = False

                ' no SNEW letters in string likely a DDMMHHHH format given....bad
                If InStr(StrIn, "S") = 0 And InStr(StrIn, "N") = 0 _
                    And InStr(StrIn, "E") = 0 And InStr(StrIn, "W") = 0 Then
                    OKFlag = False
                End If
                If Len(StrIn) > 3 And OKFlag = True Then
                    ' kill any numeric garbage at beginning
                    If Asc(Left(StrIn, 1)) > Asc("9") Then StrIn = Right(StrIn, Len(StrIn) - 1)
                    dd = Val(Left(StrIn, InStr(StrIn, " ")))
                    StrIn = Trim(Right(StrIn, StrIn.Length - InStr(StrIn, " ")))
                    mm = Int(Val(Left(StrIn, InStr(StrIn, " "))))
                    StrIn = Trim(Right(StrIn, StrIn.Length - InStr(StrIn, " ")))
                    If StrIn.Length > 0 Then ss = Val(StrIn) Else ss = 0.0#
                    If Math.Abs(dd) > 180 Then OKFlag = False ' dont allow pos values > 180 ft
                    ' Exactly 60 minutes or seconds is still accepted.
                    If mm > 60 Then OKFlag = False
                    If ss > 60 Then OKFlag = False

                Else
                    OKFlag = False
                End If
        End Select
        Return OKFlag
    End Function

    'return a double decimal, not a string
    Public Function StrToRad(ByVal StrIn As String, ByVal TheType As String) As Double

        Dim dd, mm, ss As Double
        Dim NegFlag As Short = 1
        Dim SpCount As Integer = 0
        Dim Res As Double
        Dim DoneFlag As Boolean = False

        StrIn = UCase(Trim(StrIn))

        ' remove any leading chars in string, they may have
        ' forgot to delete them before the resave button, etc.

        ' Count spaces in string...
        Dim I As Integer = 1
        ' A run of spaces counts as one, so "45  30.5" and "45 30.5" both count as 1. That count
        ' alone picks the format: 0 is plain degrees, 1 is degrees and minutes, 2 is degrees,
        ' minutes and seconds.
        Do While I < StrIn.Length
            If GetChar(StrIn, I) = " " Then
                If Not DoneFlag Then SpCount = SpCount + 1
                DoneFlag = True
            Else
                DoneFlag = False
            End If
            I += 1
        Loop
        Try
            Select Case SpCount
                Case 0   ' convert to just Degrees
                    dd = Val(StrIn)
                    Res = dd
                Case 1 ' convert to DD MM.mmm or DDMM.mmm if necessary -> + flag, or DDMM -> + flag
                    ' only values allowed are SNEW letter, or a -
                    If InStr(StrIn, "S") > 0 Then NegFlag = -1
                    If InStr(StrIn, "W") > 0 Then NegFlag = -1
                    If InStr(StrIn, "-") > 0 Then NegFlag = -1

                    ' kill any numeric garbage at beginning, like E or W from a label
                    If Asc(Left(StrIn, 1)) > Asc("9") Then StrIn = VB.Right(StrIn, Len(StrIn) - 1)

                    StrIn = Replace(StrIn, "S", "")
                    StrIn = Replace(StrIn, "s", "")
                    StrIn = Replace(StrIn, "N", "")
                    StrIn = Replace(StrIn, "n", "")
                    StrIn = Replace(StrIn, "-", "") ' kill it
                    StrIn = Replace(StrIn, "+", "") ' kill it
                    dd = Val(Left(StrIn, InStr(StrIn, " ")))
                    StrIn = Trim(Right(StrIn, StrIn.Length - InStr(StrIn, " ")))
                    mm = Val(StrIn)
                    ' Example: "S33 30.75" gives -(33 + 30.75/60) = -33.5125.
                    Res = (Fix(dd) + (mm / 60)) * NegFlag

                Case 2 ' covert to DD MM SS.ss
                    ' only values allowed are SNEW letter, or a -
                    If InStr(StrIn, "S") > 0 Then NegFlag = -1
                    If InStr(StrIn, "W") > 0 Then NegFlag = -1
                    If InStr(StrIn, "-") > 0 Then NegFlag = -1

                    ' kill any numeric garbage at beginning
                    If Asc(Left(StrIn, 1)) > Asc("9") Then StrIn = VB.Right(StrIn, Len(StrIn) - 1)

                    StrIn = Replace(StrIn, "S", "")
                    StrIn = Replace(StrIn, "s", "")
                    StrIn = Replace(StrIn, "N", "")
                    StrIn = Replace(StrIn, "n", "")
                    StrIn = Replace(StrIn, "-", "") ' kill it
                    StrIn = Replace(StrIn, "+", "") ' kill it
                    dd = Val(Left(StrIn, InStr(StrIn, " ")))
                    StrIn = Trim(Right(StrIn, StrIn.Length - InStr(StrIn, " ")))
                    mm = Int(Val(Left(StrIn, InStr(StrIn, " "))))
                    StrIn = Trim(Right(StrIn, StrIn.Length - InStr(StrIn, " ")))
                    ss = Val(StrIn)
                    Res = (Fix(dd) + (Fix(mm) / 60) + (ss / 3600)) * NegFlag
                Case Else
                    Res = 0
            End Select
        Catch ex As Exception
            Res = 0.0#
        End Try
        ' Out-of-range or unparsable input returns 0, so callers cannot tell it apart from a real
        ' zero coordinate.
        If TheType.ToUpperInvariant = "LAT" Then
            If Res > 90 Or Res < -90 Then Res = 0.0#
        End If
        If TheType.ToUpperInvariant = "LON" Then
            If Res > 180 Or Res < -180 Then Res = 0.0#
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Returns -1 when either position fails ValidPosition; callers must test for it before using
    ''' the distance.
    ''' </summary>
    Public Function DistaceBetween(ByVal P1 As Position, ByVal P2 As Position) As Double
        If ValidPosition(P1) And ValidPosition(P2) Then
            Return P1.Distance(P2, DistanceMethod.dmEllipsoidal)
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Measured to Configuration.Home, and -1 when the home position or ThePos is invalid.
    ''' </summary>
    Public Function DXfromHome(ByVal ThePos As Position)
        If ValidPosition(Configuration.Home) And ValidPosition(ThePos) Then
            Return ThePos.Distance(Configuration.Home, DistanceMethod.dmEllipsoidal)
        Else
            Return -1
        End If

    End Function
    Public Function ValidPosition(ByVal P As Position) As Boolean
        ValidPosition = True
        If IsDBNull(P) Then
            ValidPosition = False
        Else
            If P IsNot Nothing Then
                If (P.Latitude > 90) Or (P.Latitude < -90) Then Return False
                If (P.Longitude > 180) Or (P.Longitude < -180) Then Return False
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' FMT 1 checks decimal degrees. FMT 2 checks DDMM.mmm values, so the limits are scaled by 100
    ''' (9000, 18000). Any other FMT only checks that both values are numeric.
    ''' </summary>
    Public Function ValidatePosition(ByVal TheLat As Object, ByVal TheLon As Object, ByVal FMT As Short) As Boolean
        ValidatePosition = True
        If TheLat Is Nothing Or TheLon Is Nothing Then
            Return False
        End If
        If Not IsDBNull(TheLat) And Not IsDBNull(TheLon) Then
            If Not IsNumeric(TheLat) Then Return False
            If Not IsNumeric(TheLon) Then Return False
            If FMT = 1 Then
                If TheLat > 90 Or TheLat < -90 Then Return False
                If TheLon > 180 Or TheLon < -180 Then Return False
            End If
            If FMT = 2 Then
                If TheLat > 90.0# * 100.0# Or TheLat < -90.0# * 100.0# Then Return False
                If TheLon > 180.0# * 100.0# Or TheLon < -180.0# * 100.0# Then Return False
            End If
        Else
            Return False
        End If
    End Function
    Public Function Distance(ByVal lat1 As Double, ByVal lon1 As Double, _
                         ByVal lat2 As Double, ByVal lon2 As Double, _
                         ByVal unit As String) As Double
        ' Returning early for identical points matters. Otherwise rounding can leave dist at or
        ' just above 1, and the square root below becomes zero.
        If lat1 = lat2 And lon1 = lon2 Then
            Return 0
        End If

        Dim theta As Double = lon1 - lon2
        Dim dist As Double = Sin(deg2rad(lat1)) * Sin(deg2rad(lat2)) + _
                             Cos(deg2rad(lat1)) * Cos(deg2rad(lat2)) * _
                             Cos(deg2rad(theta))
        dist = Math.Min(1.0#, Math.Max(-1.0#, dist))
        ' This is the arccosine of dist, because 2 * Atan(1) is pi/2.
        dist = Math.Atan(-dist / Math.Sqrt(-dist * dist + 1)) + 2 * Math.Atan(1)
        dist = rad2deg(dist)

        ' distance in miles
        dist = dist * 60 * 1.1515

        ' distance in kilometers
        If unit = "K" Then
            dist = dist * 1.609344

            ' distance in nautical miles
        ElseIf unit = "N" Then
            dist = dist * 0.8684
        End If

        Return dist

    End Function

    Private Function deg2rad(ByVal deg As Double) As Double
        Return (deg * System.Math.PI / 180.0)
    End Function

    Private Function rad2deg(ByVal rad As Double) As Double
        Return (rad / System.Math.PI * 180.0)
    End Function
    Public Function ValidateDegree(ByRef I As Object) As Double
        'Catch a file read error.. no idea why, device could be
        'unreachable by the gps controlpanel? - hwfile code issue(?) '
        On Error GoTo Badi
        ValidateDegree = 0
        ' Text without a decimal point, such as "45", returns 0, as do empty text and any error.
        If Len(I) > 0 Then
            If InStr(I, ".") > 0 Then '---- its ok, have a decimal point
                ValidateDegree = Val(I)
            End If
        End If
        Exit Function
Badi:
        ValidateDegree = 0
    End Function


End Module
