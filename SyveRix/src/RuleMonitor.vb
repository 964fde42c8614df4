Option Compare Text

''' <summary>
''' Watches one rule: AlarmForm sets ID to the rule number and RuleText to its name, and the grid
''' lists the alerts that rule has raised as they come and go in dtAlerts.
''' </summary>
Public Class RuleMonitor
    Public ID As Integer

    Private Sub RuleMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = "Rule Monitor: Rule #" & ID.ToString
            ' A DataView follows the table, so new and cleared alerts show without a refresh.
            Dim Alerts As New DataView(dtAlerts)
            Alerts.RowFilter = "RuleName = '" & Replace(RuleText.Text, "'", "''") & "'"
            AlertList.DataSource = Alerts
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties its slot of RuleMonitorForms, so AlarmForm can open the rule's monitor again.
    ''' </summary>
    Private Sub RuleMonitor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim i As Integer = Array.IndexOf(Configuration.RuleMonitorForms, Me)
        If i >= 0 Then Configuration.RuleMonitorForms(i) = Nothing
    End Sub
End Class
