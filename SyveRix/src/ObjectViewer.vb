' Shows one tracked object's details in a small form. The caller sets the Friend fields, then
' calls RedrawObjectViewer to copy them into the labels, colour the name box by speed, and turn
' the name label red when the object has an active, unacknowledged alert. FormColor is reset on
' each redraw and is not applied to any control here.
Option Compare Text
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class ObjectViewer
    Friend ID As Integer = 0
    Friend ObjectName As String = ""
    Friend Speed As Single = 0.0
    Friend Altitude As Single = 0.0
    Friend NearestPOI As String = ""
    Friend NearestPOIdx As Single = 0.0
    Friend UpdateAge As String = ""
    Friend FormColor As Color
    Private Sub ObjectViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub
    Private HighlightColor As Color = Color.Navy
    Public Sub RedrawObjectViewer()
        NameText.Text = ObjectName
        NameText.ForeColor = HighlightColor
        SpeedText.ForeColor = HighlightColor
        SpeedText.Text = Speed.ToString
        AltitudeText.Text = Altitude.ToString
        Age.Text = UpdateAge
        ' The POI text appears only when a name exists and the distance is not negative; for
        ' "Dock" at 3.5 it reads "Dock(3.50", then the units text, then ")".
        If NearestPOI.Length > 0 And NearestPOIdx >= 0 Then
            NearestPOItext.Text = NearestPOI + "(" + Support.Format(NearestPOIdx, "###0.00") + DXunits() + ")"
        Else
            NearestPOItext.Text = "?"
        End If

        NameLabeltext.Text = ObjectTypeText + ": "
        ' Zero or negative speed counts as stationary and gets the form's own background; a speed
        ' equal to SpeedLimitFilter shows as over the limit.
        If Speed > 0 Then
            If Speed < SpeedLimitFilter Then
                NameBoxText.BackColor = Color.LightGreen
            Else
                NameBoxText.BackColor = Color.LightSalmon
            End If
        Else
            NameBoxText.BackColor = Me.BackColor
        End If
        NameLabeltext.ForeColor = Color.Black
        FormColor = Color.Navy
        If dtAlerts.Rows.Count > 0 Then

            For Each row As DataRow In dtAlerts.Rows
                ' Deleted rows are skipped because reading their fields throws; one matching alert
                ' for this ID is enough, so the loop stops at the first.
                If row.RowState <> DataRowState.Deleted Then
                    If row("ActiveAlert") = True And row("Acknowledged") = False And row("ID") = ID Then
                        FormColor = Color.Red
                        NameLabeltext.ForeColor = Color.Red

                        Exit For
                    End If
                End If
            Next
        End If


    End Sub

    Private Sub ObjectViewer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub
End Class
