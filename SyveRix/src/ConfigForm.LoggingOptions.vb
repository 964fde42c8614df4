' Keeps the logging controls of the configuration form enabled or disabled to match their check
' boxes, and limits the two minimum-value boxes to typed digits. LogCheckBox gates LogMovingCheck
' and MinTimeToLogCheck, and each value box also needs its own check ticked. LogMovingCheck's
' handler sets the same controls from its own state alone, so whichever handler ran last decides
' what is enabled.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    Private Sub LogCheckBox_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogCheckBox.CheckStateChanged
        MinLogDX.Enabled = LogCheckBox.Checked
        LogMovingCheck.Enabled = LogCheckBox.Checked
        MinTimeToLogCheck.Enabled = LogCheckBox.Checked
        ' A box is enabled only if its check is both ticked and enabled, so with logging on and
        ' LogMovingCheck unticked, MinLogDX and Units stay disabled.
        MinLogDX.Enabled = LogMovingCheck.Checked And LogMovingCheck.Enabled
        MinLogTime.Enabled = MinTimeToLogCheck.Checked And MinTimeToLogCheck.Enabled
        Units.Enabled = MinLogDX.Enabled

    End Sub

    Private Sub LogMovingCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogMovingCheck.CheckedChanged

    End Sub

    ''' <summary>
    ''' Ignores LogCheckBox and whether MinTimeToLogCheck is ticked, so ticking this box enables all
    ''' four controls.
    ''' </summary>
    Private Sub LogMovingCheck_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogMovingCheck.CheckStateChanged
        Units.Enabled = LogMovingCheck.Checked
        MinLogDX.Enabled = (LogMovingCheck.Checked)
        MinTimeToLogCheck.Enabled = LogMovingCheck.Checked
        MinLogTime.Enabled = LogMovingCheck.Checked
    End Sub

    Private Sub MinLogTime_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MinLogTime.KeyPress
        Try
            ' Setting Handled drops every key outside 0 to 9, other than control keys such as
            ' backspace, before it reaches the box. Option Compare Text applies to this comparison.
            If (e.KeyChar < "0" Or e.KeyChar > "9") AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub MinLogTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinLogTime.TextChanged
    End Sub

    Private Sub MinLogDX_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MinLogDX.KeyPress
        Try
            ' Same digit-and-control-key filter as MinLogTime's.
            If (e.KeyChar < "0" Or e.KeyChar > "9") AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MinLogDX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinLogDX.TextChanged

    End Sub
End Class
