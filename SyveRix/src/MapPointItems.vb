' Holds the MapPoint state shared with ExternalMapPoint2010, whose InitializeMap reloads the map
' whenever MP2010Started or userMapOK is False.
Option Explicit On
Imports MapPoint
Module MapPointItems

    Public MP2010Started As Boolean = False
    Public userMapOK As Boolean = False
    Public MP2010Enabled As Boolean = False
    Public MP2010Autostartup As Boolean = False
    Public MAX_GCARRAYTIME As Integer = 50
    Public GeocodeTimes As ArrayList
    Public WithEvents MPApp As MapPoint.Application
    Public oMap As MapPoint.Map

    Public WithEvents userMPmap As MapPoint.Map
    Public ProcessIDuserMap As Integer
    Public ProcessIDMPapp As Integer

    Public Sub MPApp_BeforeSave(ByVal SavUI As Boolean, ByRef Cancel As Boolean) Handles MPApp.BeforeSave
        Try
            ' Clearing both flags before a save makes the next InitializeMap call load the map
            ' afresh.
            userMapOK = False
            MP2010Started = False
        Catch ex As Exception

        End Try
    End Sub


    Public Sub UserMap_Closing() Handles MPApp.BeforeClose

    End Sub


End Module
