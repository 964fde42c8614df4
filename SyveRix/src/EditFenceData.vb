Option Compare Text

Friend Class EditFenceData
	Inherits System.Windows.Forms.Form

	Private TheLayer As String
	Private TheIcon As String
	Private TheIconIndex As Short
	Private TheFenceID As Integer
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Hiding keeps this instance and its fields for the next edit.
		Me.Hide()
		frmMain.Activate()
	End Sub
	
	Public Sub SetupEditing(ByVal dr As DataRow)
		Dim myMapLib As GpsViewNET.MapLib
		If dr IsNot Nothing Then

			' A missing column or a null name stops setup here; the error is shown and the fields are cleared.
			Try
				myMapLib = frmMain.Map1.MapLib

				TheLayer = dr("Layer")
				' Only points of interest keep an icon name in Type; drawn fences leave it null.
				TheIcon = dr("Type").ToString
				TheFenceID = dr.Item("ID")

				' Option Compare Text makes these matches case-insensitive, so "points" also
				' matches; any other layer leaves the title and name box unchanged.
				Select Case TheLayer
					Case "Fences"
						Me.Text = "Edit Fence Data"
						Me.NameLabel.Text = "Fence Name"
						Me.NameBox.Text = dr("name")
						ddIcons.Visible = False
					Case "Points"
						Me.Text = "Edit POI Data"
						Me.NameLabel.Text = "POI Name"
						Me.NameBox.Text = dr("name")
						ddIcons.Visible = True
						ddIcons.Items.Clear()
						For i As Integer = 1 To myMapLib.IconDataCount
							ddIcons.Items.Add(myMapLib.GetIconDataByIndex(i).Name)
						Next
						Me.TheIconIndex = Sub1.PositionCombo(Me.ddIcons, TheIcon)
						Me.ddIcons.SelectedIndex = Me.TheIconIndex
				End Select
			Catch ex As Exception
				TheFenceID = 0
				Me.Text = ""
				Me.NameLabel.Text = ""
				Me.NameBox.Text = ""
				ddIcons.Visible = False
				MsgBox(ex.Message, MsgBoxStyle.Exclamation)
			End Try
		End If

		Me.Refresh()

	End Sub

	''' <summary>
	''' Saves the name, and for a point of interest the icon, in the fence's row and draws the fences
	''' again.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Dim dr As DataRow = Nothing
		If FindDr(TheFenceID, dr, dtFences) Then
			dr("Name") = NameBox.Text
			If TheLayer = "Points" Then dr("Type") = ddIcons.Text
			SaveFencesTable()
			Load_fences()
		End If
		Me.Hide()
	End Sub

	Private Sub EditFenceData_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

	End Sub

	Private Sub EditFenceData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub

End Class
