' Wraps a hidden MapPoint automation instance that turns GPS positions into street addresses.
' Initialize records the MapPoint processes already running, starts a new instance with a blank
' map, then compares process lists to learn the new process id and its baseline peak paged memory.
' CheckProcessRam uses that id and baseline to restart the instance when its memory grows too far
' or the process is gone, using UnloadMapPoint followed by Initialize. PosToLocation and
' GetNearestAddress need a successful Initialize and the shared oMap; otherwise they return an
' empty or Nothing result.
Option Compare Text
Option Explicit On

Imports MapPoint

Public Class MapPoint2010Geocoder

    Friend MapPoint2010 As Boolean = False

    ''' <summary>
    ''' GetNearestAddress deletes this pushpin, when one is set, before it starts probing.
    ''' </summary>
    Public LastPin As MapPoint.Pushpin
    Public MPsymbols As ArrayList
    Public GaldaVikPushPins As MapPoint.DataSet

    ''' <summary>
    ''' Id of the MapPoint process this class started; 0 means it could not be identified or has
    ''' been unloaded.
    ''' </summary>
    Public ProcessIDGeocoder As Integer = 0
    ''' <summary>
    ''' Baseline peak paged memory in bytes, the reference point for the growth check in
    ''' CheckProcessRam.
    ''' </summary>
    Public ProcessMemGeocoder As Integer = 0

    ''' <summary>
    ''' Megabytes, compared as MAX_MBRAM_GROWTH * 1000000, so 300 allows 300,000,000 bytes above the
    ''' baseline.
    ''' </summary>
    Public Const MAX_MBRAM_GROWTH As Integer = 300

    ''' <summary>
    ''' Reset by Initialize; for the first 15 seconds after it, CheckProcessRam keeps moving the
    ''' memory baseline instead of testing growth.
    ''' </summary>
    Public StartTime As Date = Now
    Public IsInitialized As Boolean = False

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Long

    ''' <summary>
    ''' Restarts for a missing process stop after 5 over the object's lifetime; restarts for memory
    ''' growth are only counted, never capped.
    ''' </summary>
    Private RestartsDueToErrors As Integer = 0
    Private RestartsDueToRAM As Integer = 0

    Sub New()
        ProcessIDGeocoder = 0
        ProcessMemGeocoder = 0
        IsInitialized = False
    End Sub

    ''' <summary>
    ''' Example: baseline 200,000,000 bytes and a current peak of 510,000,000 exceeds 200,000,000 +
    ''' 300,000,000, so MapPoint is unloaded and started again.
    ''' </summary>
    Sub CheckProcessRam()
        Dim p As Process
        Try
            Dim prAr() As Process = Process.GetProcessesByName("MapPoint")
            For Each p In prAr
                If p.Id = ProcessIDGeocoder Then Exit For
            Next
            ' When no process matched, For Each leaves p on the last element, so it is cleared
            ' here; an empty list already leaves p as Nothing.
            If p IsNot Nothing AndAlso p.Id <> ProcessIDGeocoder Then p = Nothing
            ' After this, p holds the geocoder's own process, or Nothing when it is not running.
            If p IsNot Nothing Then
                Dim CurrentDT As Date = Now
                Dim TotProcessTime As TimeSpan = CurrentDT.Subtract(StartTime)
                If TotProcessTime.TotalSeconds < 15 Then
                    ProcessMemGeocoder = p.PeakPagedMemorySize64
                ElseIf p.PeakPagedMemorySize64 > (ProcessMemGeocoder + MAX_MBRAM_GROWTH * 1000000) And p.Id > 0 Then
                    ' UnloadMapPoint clears IsInitialized, which Initialize needs or it would exit
                    ' at once; the pause gives the old process time to exit.
                    UnloadMapPoint()
                    Threading.Thread.Sleep(2000)
                    Initialize()
                    RestartsDueToRAM = RestartsDueToRAM + 1
                End If
            End If

            ' This also fires when ProcessIDGeocoder is 0, because no running process has that id.
            If p Is Nothing And RestartsDueToErrors < 5 Then
                UnloadMapPoint()
                IsInitialized = False
                Threading.Thread.Sleep(2000)
                Initialize()
                RestartsDueToErrors = RestartsDueToErrors + 1
            End If

        Catch ex As Exception
            p = Nothing
        End Try
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing once initialized. The process snapshot is taken before MapPoint is created so
    ''' FindNexProcess can tell the new instance apart from ones already running.
    ''' </summary>
    Sub Initialize()
        Dim StartProc() As Process
        Try
            If IsInitialized Then Exit Sub
            Try
                StartProc = Process.GetProcessesByName("MapPoint")
            Catch ex As Exception
                ' With a Nothing snapshot, FindNexProcess hits an exception and returns Nothing,
                ' so the id and baseline below become 0.
                StartProc = Nothing
            End Try

            StartTime = Now

            MPApp = New MapPoint.ApplicationClass
            MPApp.UserControl = False
            oMap = MPApp.NewMap("")

            ' Set not visible
            oMap.Application.Visible = False
            oMap.Application.UserControl = True
            oMap.Application.Caption = "Geocoder"


            Dim TotProcessTime As TimeSpan
            Dim now2 As Date = Now
            TotProcessTime = now2.Subtract(StartTime)
            ' wait up to 10 seconds to see MapPoint return object
            Do While oMap Is Nothing And TotProcessTime.TotalSeconds < 10
                now2 = Now
                TotProcessTime = now2.Subtract(StartTime)
            Loop

            MapPoint2010 = True

            IsInitialized = True

            If GeocodeTimes Is Nothing Then GeocodeTimes = New ArrayList

        Catch ex As Exception
            ' Any failure leaves the object uninitialized, but the process lookup below still
            ' runs.
            IsInitialized = False
        End Try

        Try
            ' The pause lets the newly started process appear in the process list before it is
            ' searched.
            Threading.Thread.Sleep(500)
            Dim prAr() As Process = Process.GetProcessesByName("MapPoint")
            Dim MP As Process = FindNexProcess(prAr, StartProc)
            If MP IsNot Nothing Then
                ProcessIDGeocoder = MP.Id
                ProcessMemGeocoder = MP.PeakPagedMemorySize64
            Else
                ProcessIDGeocoder = 0
                ProcessMemGeocoder = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the first process in PrNew, in array order, whose Id is absent from PrOld. Example:
    ''' old ids {100, 200} and new ids {100, 200, 340} give 340. It returns Nothing when there is no
    ''' new id.
    ''' </summary>
    Function FindNexProcess(ByRef PrNew() As Process, ByRef PrOld() As Process) As Process
        Dim Old As Boolean = False
        Try
            Dim Nw As Process
            For Each Nw In PrNew
                Dim ol As Process
                Old = False
                For Each ol In PrOld
                    If ol.Id = Nw.Id Then
                        Old = True
                    End If
                Next
                If Not Old Then
                    Return Nw
                End If

            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Marks maps as saved so quitting raises no save prompt, then drops both COM references and
    ''' forces a collection. Each stage catches its own errors, so the id, memory and IsInitialized
    ''' reset still happens after a failed quit.
    ''' </summary>
    Sub UnloadMapPoint()
        Try

            If Not oMap Is Nothing Then
                oMap.Saved = True
                oMap.Application.Quit()
            End If

            oMap = Nothing

            Try
                If Not MPApp Is Nothing Then
                    Try
                        MPApp.ActiveMap.Saved = True ' Suppress the "map not saved" message
                        MPApp.Quit()
                    Catch ex As Exception
                    End Try
                    MPApp = Nothing
                End If
                GC.Collect()

            Catch ex As Exception

            End Try
            Try
                ProcessIDGeocoder = 0
                ProcessMemGeocoder = 0
                IsInitialized = False
            Catch ex As Exception

            End Try

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unlike UnloadMapPoint, this leaves IsInitialized, the process id and the baseline unchanged,
    ''' and waits through Delay after quitting the application.
    ''' </summary>
    Sub CloseExternals()

        Try
            If IsInitialized Then


                If Not oMap Is Nothing Then
                    oMap.Application.Quit()
                End If

                oMap = Nothing
            End If
        Catch ex As Exception
        End Try


        Try
            If Not MPApp Is Nothing Then
                MPApp.Quit()
                Dim Q As Single = 1
                Delay(Q)



                MPApp = Nothing
            End If
            GC.Collect()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Empty body; calls have no effect.
    ''' </summary>
    Sub ExternalPutObject(ByVal sender As Object, ByVal dr As DataRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing when uninitialized or when oMap is missing. Otherwise it copies city,
    ''' country and full address from each Location found nearby, so a later result overwrites an
    ''' earlier one. When FindNearby fails, FR stays Nothing, the loop below throws and is caught,
    ''' and loc comes back with an empty FullAddress.
    ''' </summary>
    Function PosToLocation(ByVal Pos As GpsToolsNET.Position) As ObjectLocation
        Dim loc As New ObjectLocation
        loc.Building = ""


        If Not IsInitialized Then
            Return Nothing
        End If
        If oMap Is Nothing Then Exit Function


        loc = New ObjectLocation

        loc.FullAddress = ""
        loc.Radius = 0

        Dim objMPLoc As MapPoint.Location
        Dim FR As MapPoint.FindResults = Nothing


        Try
            objMPLoc = oMap.GetLocation(Pos.Latitude, Pos.Longitude)
            FR = objMPLoc.FindNearby(0.4)
        Catch ex As Exception

        End Try
        Try
            For Each l As Object In FR
                If TypeOf (l) Is Location Then
                    objMPLoc = CType(l, Location)
                    Dim PlType As String
                    Dim msa As String
                    Try
                        If Not (objMPLoc.PlaceCategory Is Nothing) Then
                            PlType = objMPLoc.PlaceCategory.Name
                        End If
                        Dim ObjName As String = objMPLoc.Name
                        If Not objMPLoc.StreetAddress Is Nothing Then
                            loc.City = objMPLoc.StreetAddress.City
                            loc.Country = objMPLoc.StreetAddress.Country
                            loc.FullAddress = objMPLoc.StreetAddress.Value
                        End If
                        msa = objMPLoc.StreetAddress.Value
                    Catch ex As Exception
                        msa = ""
                    End Try
                ElseIf TypeOf (l) Is Pushpin Then

                End If

            Next

        Catch ex As Exception

        End Try

        Return loc
    End Function

    ''' <summary>
    ''' Centers and zooms the map on the position, then probes screen points around its pixel
    ''' position and stops at the first Location that has a street. Validity holds the number of
    ''' probes used (1 to 19), so smaller means nearer the centre; 0 means nothing was found.
    ''' Country is always set to "USA".
    ''' </summary>
    Public Function GetNearestAddress(ByVal Pos As GpsToolsNET.Position) As ObjectLocation
        Dim StartTime As Date = Now
        Dim FoundLocation As Boolean = False
        ' Probe spacing in screen pixels; each offset below is a multiple of it.
        Dim dif As Integer = 10
        Try

            Dim Loc As New ObjectLocation
            Loc.Validity = 0
            Loc.Street = ""
            Loc.Radius = 0

            If Not IsInitialized Then
                Return Loc
            End If
            If oMap Is Nothing Then Return Loc


            oMap.GoToLatLong(Pos.Latitude, Pos.Longitude, 1)
            Dim objMPLoc As MapPoint.Location = oMap.GetLocation(Pos.Latitude, Pos.Longitude)
            Dim it As Integer = 0
            oMap.ZoomIn()


            Dim xa As New ArrayList
            Dim ya As New ArrayList
            ' The offsets widen outward in rings; for example, index 5 pairs xa 20 with ya 20, a
            ' diagonal step two units out.
            xa.Add(0)
            xa.Add(dif)
            xa.Add(-1 * dif)
            xa.Add(0)
            xa.Add(0)
            xa.Add(2 * dif)
            xa.Add(2 * dif)
            xa.Add(-2 * dif)
            xa.Add(-2 * dif)
            xa.Add(3 * dif)
            xa.Add(-3 * dif)
            xa.Add(0)
            xa.Add(0)
            xa.Add(4 * dif)
            xa.Add(-4 * dif)
            xa.Add(1 * dif)
            xa.Add(-1 * dif)
            xa.Add(5 * dif)
            xa.Add(-5 * dif)

            ya.Add(0)
            ya.Add(0)
            ya.Add(0)
            ya.Add(dif)
            ya.Add(-1 * dif)
            ya.Add(2 * dif)
            ya.Add(-2 * dif)
            ya.Add(2 * dif)
            ya.Add(-2 * dif)
            ya.Add(3 * dif)
            ya.Add(-3 * dif)
            ya.Add(-4 * dif)
            ya.Add(4 * dif)
            ya.Add(0)
            ya.Add(0)
            ya.Add(-5 * dif)
            ya.Add(5 * dif)
            ya.Add(1 * dif)
            ya.Add(-1 * dif)


            Dim x As Integer = oMap.LocationToX(objMPLoc)
            Dim y As Integer = oMap.LocationToY(objMPLoc)

            ' A coordinate of Integer.MaxValue is taken as having no pixel position, so the empty
            ' result is returned before any probing.
            If x = Integer.MaxValue Or y = Integer.MaxValue Then Return Loc

            If Not LastPin Is Nothing Then LastPin.Delete()
            Dim i As Integer
            Try
                ' Offsets are screen pixels at the zoom set above, paired by index in xa and ya.
                ' The condition covers every pair, so at most 19 points are probed.
                While i < xa.Count And Not FoundLocation
                    Dim xx As Integer = x + xa.Item(i)
                    Dim yy As Integer = y + ya.Item(i)

                    it = it + 1
                    Dim obj As MapPoint.FindResults = oMap.ObjectsFromPoint(xx, yy)

                    If Not obj Is Nothing Then


                        For Each ob In obj
                            Try
                                If TypeOf (ob) Is Location Then
                                    Dim mplo As Location = CType(ob, Location)
                                    If Not mplo Is Nothing Then
                                        If Not mplo.StreetAddress Is Nothing Then
                                            Loc.Street = mplo.StreetAddress.Street
                                            Loc.City = mplo.StreetAddress.City
                                            Loc.Country = "USA"
                                            Loc.ZIP = mplo.StreetAddress.PostalCode
                                            Loc.FullAddress = mplo.StreetAddress.Value
                                            Loc.State = mplo.StreetAddress.Region
                                            Try
                                                ' Keeps the text up to and including the first
                                                ' space, e.g. "12 Main St" gives "12 "; when there
                                                ' is no space, InStr returns 0 and Left gives "".
                                                Loc.Building = Left(mplo.StreetAddress.Street, InStr(mplo.StreetAddress.Street, " "))
                                            Catch ex As Exception
                                                Loc.Building = ""
                                            End Try
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            ' Street stays "" until an address is copied, so the first object that
                            ' carries a street ends both loops.
                            If Loc.Street.Length > 0 Then
                                Loc.Validity = it
                                FoundLocation = True
                                Exit For
                            End If
                        Next
                    End If

                    i = i + 1
                End While
            Catch ex As Exception

            End Try
            Dim NowT As Date = Now
            ' Uses the local StartTime declared at the top of this function, not the field, so it
            ' measures only this call.
            Dim TotProcessTime As Integer = NowT.Subtract(StartTime).TotalMilliseconds

            GeocodeTimes.Add(TotProcessTime)
            ' Keeps GeocodeTimes as a sliding window of the latest MAX_GCARRAYTIME durations by
            ' dropping the oldest.
            If GeocodeTimes.Count > MAX_GCARRAYTIME Then
                GeocodeTimes.RemoveAt(0)
            End If


            Return Loc
        Catch ex As Exception
            ' Any unexpected failure gives the same empty result as "not found": Validity 0 and an
            ' empty Street.
            Dim loc As New ObjectLocation
            loc.Validity = 0
            loc.Street = ""
            Return loc
        End Try
    End Function

End Class
