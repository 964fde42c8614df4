' Drives an external MapPoint application through COM and keeps the shared state in the
' MapPointItems module. InitializeMap starts or attaches to MapPoint, takes its active map, adds
' the GaldaVik pushpin set and collects symbol names. ExternalMapCenter and ExternalMapPutObjectOn
' act only while MapPoint is enabled, the map exists and userMapOK is set. A failure in loading or
' centring clears userMapOK, so the next InitializeMap call loads the map again, and
' CloseExternals quits the application.
Option Explicit On
Imports MapPoint
Public Class ExternalMapPoint2010
    Friend MapPoint2010 As Boolean = False

    ''' <summary>
    ''' Set by ExternalMapPutObjectOn to the pin it last created or moved.
    ''' </summary>
    Public LastPin As Pushpin   ' the pin that we use for plotting device locations
    ''' <summary>
    ''' Names of the map's symbols, refilled each time InitializeMap loads the map.
    ''' </summary>
    Public MPsymbols As ArrayList    ' symbool array
    Public GaldaVikPushPins As MapPoint.DataSet  ' GaldaVik pushpin set
    Public ProcessIDGeocoder As Integer = 0
    Public ProcessMemGeocoder As Integer = 0
    Public Const MAX_MBRAM_GROWTH As Integer = 300 ' 300MB is taken to show that mappoint has a serious memory leak problem due to over usage
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub CheckProcessRam()
        Dim pro As Process
        Try
            pro = Process.GetProcessById(ProcessIDGeocoder)
            If pro IsNot Nothing Then
                ' The limit is the recorded baseline plus 300 * 1000000 bytes, so a baseline of
                ' 200000000 is exceeded above 500000000.
                If pro.PeakPagedMemorySize64 > ProcessMemGeocoder + (MAX_MBRAM_GROWTH * 1000000) Then

                    ' mappoint has grown by a whole 300MB which is a memory leak.

                End If
            End If
        Catch ex As Exception
            ' GetProcessById throws when no process has that ID, and the check is then skipped.
            pro = Nothing
        End Try

    End Sub
    Public Sub InitializeMap()
        ' go and load PM and MapPoint?
        Dim dStartTime As DateTime = Now()
        Dim dts As ArrayList = Nothing

        Try
            ' http://www.mapcruzin.com/mappoint-mapinfo-gis-data.htm
            If MapPointItems.MP2010Enabled Then

                ' Loads only when nothing has started yet or when an earlier failure cleared
                ' userMapOK.
                If MapPointItems.MP2010Started = False Or MapPointItems.userMapOK = False Then
                    ' load mappoint and the map

                    Try
                        MapPointItems.userMPmap = CreateObject("MapPoint.Application").ActiveMap
                        If MapPointItems.userMPmap Is Nothing Then MapPointItems.userMPmap = New MapPoint.MapClass

                        If MapPointItems.MPApp Is Nothing Or MapPointItems.userMapOK = False Then
                            Try
                                ' Attaches to a running MapPoint instance; when none is running
                                ' GetObject throws, and a new application is created instead.
                                MapPointItems.MPApp = DirectCast(GetObject(, "MapPoint.Application"), MapPoint.Application)
                            Catch ex As Exception
                                MapPointItems.MPApp = Nothing
                                MapPointItems.MPApp = New MapPoint.Application

                            End Try
                        End If

                        MapPointItems.userMPmap.Application.Visible = True
                        MapPointItems.userMPmap.Application.UserControl = True
                        MapPointItems.userMPmap.Application.Caption = "GaldaVik PC"


                        ' A new pushpin set is added each time this branch runs, and
                        ' ExternalMapPutObjectOn moves new pins into it.
                        GaldaVikPushPins = MapPointItems.userMPmap.DataSets.AddPushpinSet("GaldaVik")

                        Dim dt As DateTime = Now() ' wait for map to load
                        Dim ts As TimeSpan = dt.Subtract(dStartTime)

                        MPsymbols = New ArrayList
                        Try
                            MPsymbols.Clear()
                            For Each s As Symbol In MapPointItems.userMPmap.Symbols

                                MPsymbols.Add(s.Name)
                            Next
                        Catch ex As Exception

                        End Try
                        ' Spins until oMap is set or ten seconds have passed since the method
                        ' started.
                        Do While (MapPointItems.oMap Is Nothing And ts.TotalSeconds < 10)
                            ' wait for map to load
                            dt = Now()
                            ts = dt.Subtract(dStartTime)

                        Loop
                        MapPointItems.userMapOK = True
                    Catch ex As Exception
                        MapPointItems.userMapOK = False
                    End Try

                    ' Marked as started even when loading failed, so userMapOK alone decides
                    ' whether the next call retries.
                    MapPointItems.MP2010Started = True
                End If

            End If
        Catch ex As Exception
            MapPointItems.userMapOK = False
            MapPointItems.MP2010Started = False
        End Try

    End Sub
    Public Sub ExternalMapCenter(ByVal Pos As GpsToolsNET.Position)
        Try
            If ((Not MapPointItems.userMPmap Is Nothing) And MapPointItems.MP2010Enabled And MapPointItems.userMapOK) Then

                ' Centres the map only while the MapPoint window is visible.
                If MapPointItems.userMPmap.Application.Visible Then
                    MapPointItems.userMPmap.GoToLatLong(Pos.Latitude, Pos.Longitude)

                End If
            End If
        Catch ex As Exception
            MapPointItems.userMapOK = False
        End Try
    End Sub
    ''' <summary>
    ''' Puts the object on the external map as a pushpin in the GaldaVik set, named "Name (ID)" as
    ''' GetMPID reads it back. A pin of that name already there is moved to the new position.
    ''' </summary>
    Public Sub ExternalMapPutObjectOn(ByVal dr As DataRow)
        Dim PinName As String
        Dim Loc As MapPoint.Location
        Try
            ' Errors here are swallowed and, unlike in ExternalMapCenter, userMapOK is left
            ' unchanged.
            If ((Not MapPointItems.userMPmap Is Nothing) And MapPointItems.MP2010Enabled And MapPointItems.userMapOK) Then
                PinName = dr("Name") & " (" & dr("ID") & ")"
                Loc = MapPointItems.userMPmap.GetLocation(dr("Latitude"), dr("Longitude"))
                LastPin = MapPointItems.userMPmap.FindPushpin(PinName)
                If LastPin Is Nothing Then
                    LastPin = MapPointItems.userMPmap.AddPushpin(Loc, PinName)
                    LastPin.MoveTo(GaldaVikPushPins)
                Else
                    LastPin.Location = Loc
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Function ExternalMoveObjectPostion(ByVal dr As DataRow) As Integer
 
    End Function
    Public Function GetMPID(ByVal S As String) As Integer
        Try
            GetMPID = -1
            Dim i As Integer = S.IndexOf("(")
            Dim ie As Integer = S.IndexOf(")")
            ' Uses the first "(" and the first ")". For "Truck (42)" i is 6 and ie is 9, so Mid
            ' takes 2 characters from 1-based position 8, giving "42". A name starting with "(" or
            ' lacking the pair returns -1, and non-numeric text between the brackets gives 0 from
            ' Val.
            If i > 0 And ie > 0 And ie > i Then
                Dim MPid As String = Mid(S, i + 2, ie - i - 1)
                GetMPID = CInt(Val(MPid))

            End If
        Catch ex As Exception
            GetMPID = -1
        End Try
    End Function
    Public Sub CloseExternals()
        Try
            If MapPointItems.MP2010Started Then
                ' Marking the map as saved keeps Quit from treating it as having unsaved changes.
                MapPointItems.userMPmap.Saved = True

            End If
            If Not MapPointItems.userMPmap Is Nothing Then
                MapPointItems.userMPmap.Application.Quit()
                ' Clearing the reference makes ExternalMapCenter and ExternalMapPutObjectOn skip
                ' their work afterwards.
                MapPointItems.userMPmap = Nothing
            End If
        Catch ex As Exception

        End Try
        Try
            GC.Collect()
        Catch ex As Exception

        End Try
    End Sub


End Class
