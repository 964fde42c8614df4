Option Explicit On
Public Class EventView
    Friend Lat As Double = 0
    Friend Lon As Double = 0
 
    ''' <summary>
    ''' Columns are created at load, so rows must follow Name, Location, Distance, Speed.
    ''' </summary>
    Private Sub EventView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ObjectList.Columns.Add("ObjectName", "Name")
        ObjectList.Columns.Add("Location", "Location")
        ObjectList.Columns.Add("DistanceAway", "Distance")
        ObjectList.Columns.Add("Speed", "Speed")


    End Sub
End Class
