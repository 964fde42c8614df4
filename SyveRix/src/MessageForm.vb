' A form for composing a text message to an ID chosen from a list. The list holds a broadcast
' entry plus each row of dtObjects. Pressing Command2 fills the shared OutBoundMessage record and
' marks it as sending. Timer1 polls that record's Status and shows it as text in MessageStatus.
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class MessageForm
    Inherits System.Windows.Forms.Form
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Hide()
    End Sub


    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' The typed text is prefixed with Chr(254) and "X".
        OutBoundMessage.MessageText = Chr(254) & "X" & MessageText.Text
        OutBoundMessage.DestID = Trim(TOIDbox.Text)

        ' Status 1 is shown as "Sending" by Timer1_Tick; this form only sets 1, and the higher
        ' states come from whatever updates OutBoundMessage.
        OutBoundMessage.Status = 1
        OutBoundMessage.Type = 1
        OutBoundMessage.Sequence = NextSeqNumber
        NextSeqNumber = NextSeqNumber + 1
        OutBoundMessage.Port = 0
        ' The sequence number wraps after 255, so sequences run 0 to 255.
        If NextSeqNumber > 255 Then NextSeqNumber = 0
    End Sub
	
	Private Sub MessageForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Count As Short
		Dim dtRow As DataRow
		
		IDcombo.Items.Clear()
        IDcombo.Items.Insert(0, "Broadcast to ALL")
		' Item data 0 marks the broadcast entry.
		SetItemData(IDcombo, Count, 0)
		Count = Count + 1
		
		If dtObjects.Rows.Count > 0 Then
            For Each dtRow In dtObjects.Rows
                IDcombo.Items.Insert(Count, Str(dtRow("ID")) & " " & dtRow("Name"))
                SetItemData(IDcombo, Count, dtRow("ID"))
                Count = Count + 1
            Next dtRow
        Else
            ' With no rows, the placeholder also carries 0, so choosing it addresses the same as
            ' broadcast.
            IDcombo.Items.Insert(Count, "Nothing.")
            SetItemData(IDcombo, Count, 0)
        End If
			
        IDcombo.SelectedIndex = 0
        ' Str puts a leading space before positive numbers, for example " 0". Command2_Click trims
        ' it off.
        TOIDbox.Text = Str(GetItemData(IDcombo, 0))
        MessageStatus.Items.Item(0).Width = TwipsToPixelsX(2000)
    End Sub

    Private Sub IDcombo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IDcombo.SelectedIndexChanged
        TOIDbox.Text = Str(GetItemData(IDcombo, IDcombo.SelectedIndex))
    End Sub


    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Skips the update when the status strip has no panel to write to.
        If MessageStatus.Items.Count <= 0 Then Exit Sub
        Select Case OutBoundMessage.Status
            Case 0
                MessageStatus.Items.Item(0).Text = "Enter Message"
            Case 1
                MessageStatus.Items.Item(0).Text = "Sending"
            Case 2
                MessageStatus.Items.Item(0).Text = "Sent"
            Case 3
                MessageStatus.Items.Item(0).Text = "Delivered"
            Case 4
                MessageStatus.Items.Item(0).Text = "Operator Read"
            Case 5
                MessageStatus.Items.Item(0).Text = "No Response"
            Case 6
                MessageStatus.Items.Item(0).Text = "Error. Failed to send."
            Case Else
                MessageStatus.Items.Item(0).Text = "---"

        End Select
    End Sub
End Class
