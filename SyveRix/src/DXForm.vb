' Form that runs a measuring session: the done button ends it through MapRoutines, activating the
' form sets the shared DrawingNow flag, and the zero button or F9 key both start a new measurement
' and refresh the shown distances.
Option Strict Off
Option Explicit On
Friend Class DXForm
	Inherits System.Windows.Forms.Form
	Private Sub DXdone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DXdone.Click

        '*** Exit rubber banding Measureing	
        MapRoutines.DoneMeasuring()
    End Sub


    Private Sub DXForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' This is set on every activation, so the flag is raised again each time the form regains
        ' focus.
        DrawingNow = True
    End Sub


    Private Sub ZeroButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZeroButton.Click
        ' These are the same steps as the F9 case in KeyDown; change both together so the button
        ' and the key stay alike.
        NewMeasurement()
        ShowDistance(TotalMeasured + DrawDistance)
        ShowMeasuredDistance(TotalMeasured + DrawDistance, DrawDistance)
        Me.Refresh()
    End Sub


    Private Sub DXForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = e.KeyCode

        Select Case KeyCode
            Case System.Windows.Forms.Keys.F9
                NewMeasurement()
                ShowDistance(TotalMeasured + DrawDistance)
                ShowMeasuredDistance(TotalMeasured + DrawDistance, DrawDistance)
                Me.Refresh()
        End Select
    End Sub


    Private Sub DXForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
