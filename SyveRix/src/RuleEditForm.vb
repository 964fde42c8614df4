Option Compare Text

''' <summary>
''' Edits one row of dtRules, the rule that AlarmForm passes by its RuleID. Each control whose Tag
''' names a column shows that column and writes it back on Save; the rule type is picked by its
''' text and stored as its number.
''' </summary>
Public Class RuleEditForm
    Private TheRule As DataRow

    Private Function TaggedControls() As List(Of Control)
        Dim Tagged As New List(Of Control)
        For Each c As Control In Me.Controls
            If c.Tag IsNot Nothing Then Tagged.Add(c)
        Next
        Return Tagged
    End Function

    ''' <summary>
    ''' Fills the picking lists from the current rule types, groups, fences and points of interest.
    ''' </summary>
    Private Sub FillLists()
        RuleTypeCombo.Items.Clear()
        For i As Integer = 0 To MAX_RULE_TYPES
            RuleTypeCombo.Items.Add(RuleTypeText(i))
        Next
        ObjGroupCombo.Items.Clear()
        FenceNameCombo.Items.Clear()
        EntityCombo.Items.Clear()
        Try
            For Each dr As DataRow In dtGroups.Rows
                If dr.RowState <> DataRowState.Deleted Then ObjGroupCombo.Items.Add(GetThisString(dr("GroupName")))
            Next
            For Each dr As DataRow In dtFences.Rows
                If dr.RowState <> DataRowState.Deleted Then
                    Select Case GetThisString(dr("Layer"))
                        Case "Fences"
                            FenceNameCombo.Items.Add(GetThisString(dr("Name")))
                        Case "Points"
                            EntityCombo.Items.Add(GetThisString(dr("Name")))
                    End Select
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub FillRuleEditForm(ByVal ID As Integer, ByVal IsNew As Boolean)
        Dim v As Object
        Try
            TheRule = dtRules.Rows.Find(ID)
            If TheRule Is Nothing Then Exit Sub
            If IsNew Then Me.Text = "New Rule" Else Me.Text = "Edit Rule"
            RuleIDLabel.Text = "Rule #" & ID.ToString
            FillLists()
            RuleTypeCombo.SelectedIndex = GetThisInt(TheRule("RuleType"))
            For Each c As Control In TaggedControls()
                v = TheRule(CStr(c.Tag))
                If TypeOf c Is CheckBox Then
                    CType(c, CheckBox).Checked = Not IsDBNull(v) AndAlso CBool(v)
                Else
                    c.Text = GetThisString(v)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the controls back into the rule and saves the rule table. An entry that does not fit
    ''' its column leaves the rule as it was.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Dim Col As String
        If TheRule Is Nothing Then Exit Sub
        Try
            TheRule.BeginEdit()
            For Each c As Control In TaggedControls()
                Col = CStr(c.Tag)
                If TypeOf c Is CheckBox Then
                    TheRule(Col) = CType(c, CheckBox).Checked
                ElseIf Trim(c.Text).Length = 0 And TheRule.Table.Columns(Col).DataType IsNot GetType(String) Then
                    TheRule(Col) = DBNull.Value
                Else
                    TheRule(Col) = Trim(c.Text)
                End If
            Next
            TheRule("RuleType") = CShort(RuleTypeCombo.SelectedIndex)
            TheRule("RuleTypeText") = RuleTypeCombo.Text
            TheRule.EndEdit()
            If Not SaveRuleTable() Then Throw New ApplicationException("Error saving table " & dtRules.TableName & ".")
            Me.Hide()
        Catch ex As Exception
            TheRule.CancelEdit()
            MsgBox("Error. The rule was not saved. " & ex.Message)
        End Try
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Hide()
    End Sub

    Public Sub DeleteRule(ByVal ID As Integer)
        Dim dr As DataRow
        Try
            dr = dtRules.Rows.Find(ID)
            If dr Is Nothing Then Exit Sub
            If MsgBox("Are you sure you wish to delete rule " & ID.ToString & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                dr.Delete()
                SaveRuleTable()
                Me.Hide()
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
