' Shows a grid of the objects in dtObjects with their position, their distance from the point held
' in Lat and Lon, and their speed. The caller sets Lat and Lon before showing the view, and the
' grid is rebuilt each time the view becomes visible.
Option Explicit On
Public Class EventView
    Friend Lat As Double = 0
    Friend Lon As Double = 0
 
    Private Sub EventView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ObjectList.Columns.Add("ObjectName", "Name")
        ObjectList.Columns.Add("Location", "Location")
        ObjectList.Columns.Add("DistanceAway", "Distance")
        ObjectList.Columns.Add("Speed", "Speed")


    End Sub

    ''' <summary>
    ''' Each time the view is shown it lists the tracked objects, with their distance from Lat/Lon.
    ''' </summary>
    Private Sub EventView_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        Dim Here As New GpsToolsNET.Position With {.Latitude = Lat, .Longitude = Lon}
        ' Clearing first keeps rows from piling up over repeated showings; deleted rows are
        ' skipped because their fields cannot be read.
        ObjectList.Rows.Clear()
        For Each dr As DataRow In dtObjects.Rows
            If dr.RowState <> DataRowState.Deleted Then
                Dim P As New GpsToolsNET.Position With {.Latitude = dr("Latitude"), .Longitude = dr("Longitude")}
                ObjectList.Rows.Add(dr("Name"), PosToString(P), MakeDistance(DistaceBetween(P, Here)), dr("Speed") & " " & SpeedUnits())
            End If
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
