<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RuleEditForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RuleIDLabel = New System.Windows.Forms.Label
        Me.EnabledCheck = New System.Windows.Forms.CheckBox
        Me.NameLabel = New System.Windows.Forms.Label
        Me.RuleNameBox = New System.Windows.Forms.TextBox
        Me.TypeLabel = New System.Windows.Forms.Label
        Me.RuleTypeCombo = New System.Windows.Forms.ComboBox
        Me.LogicLabel = New System.Windows.Forms.Label
        Me.LogicCombo = New System.Windows.Forms.ComboBox
        Me.Parm1Label = New System.Windows.Forms.Label
        Me.Parameter1Box = New System.Windows.Forms.TextBox
        Me.Parm2Label = New System.Windows.Forms.Label
        Me.Parameter2Box = New System.Windows.Forms.TextBox
        Me.EntityLabel = New System.Windows.Forms.Label
        Me.EntityCombo = New System.Windows.Forms.ComboBox
        Me.BitsLowLabel = New System.Windows.Forms.Label
        Me.BitsLowBox = New System.Windows.Forms.TextBox
        Me.BitsHighLabel = New System.Windows.Forms.Label
        Me.BitsHighBox = New System.Windows.Forms.TextBox
        Me.ID1Label = New System.Windows.Forms.Label
        Me.ObjID1Box = New System.Windows.Forms.TextBox
        Me.ID2Label = New System.Windows.Forms.Label
        Me.ObjID2Box = New System.Windows.Forms.TextBox
        Me.GroupLabel = New System.Windows.Forms.Label
        Me.ObjGroupCombo = New System.Windows.Forms.ComboBox
        Me.FenceLabel = New System.Windows.Forms.Label
        Me.FenceNameCombo = New System.Windows.Forms.ComboBox
        Me.FenceLogicLabel = New System.Windows.Forms.Label
        Me.FenceLogicCombo = New System.Windows.Forms.ComboBox
        Me.FlagFilteringCheck = New System.Windows.Forms.CheckBox
        Me.FlagsBox = New System.Windows.Forms.TextBox
        Me.TimeLimitCheck = New System.Windows.Forms.CheckBox
        Me.Time1Box = New System.Windows.Forms.TextBox
        Me.ToLabel = New System.Windows.Forms.Label
        Me.Time2Box = New System.Windows.Forms.TextBox
        Me.SunCheck = New System.Windows.Forms.CheckBox
        Me.MonCheck = New System.Windows.Forms.CheckBox
        Me.TueCheck = New System.Windows.Forms.CheckBox
        Me.WedCheck = New System.Windows.Forms.CheckBox
        Me.ThuCheck = New System.Windows.Forms.CheckBox
        Me.FriCheck = New System.Windows.Forms.CheckBox
        Me.SatCheck = New System.Windows.Forms.CheckBox
        Me.AlertOperatorCheck = New System.Windows.Forms.CheckBox
        Me.LogOnTriggerCheck = New System.Windows.Forms.CheckBox
        Me.LogOnClearCheck = New System.Windows.Forms.CheckBox
        Me.PlaySoundCheck = New System.Windows.Forms.CheckBox
        Me.SoundFileBox = New System.Windows.Forms.TextBox
        Me.SendEmailCheck = New System.Windows.Forms.CheckBox
        Me.EmailAddressBox = New System.Windows.Forms.TextBox
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.MessageTextBox = New System.Windows.Forms.TextBox
        Me.ActionLabel = New System.Windows.Forms.Label
        Me.RuleActionCombo = New System.Windows.Forms.ComboBox
        Me.ActionParmLabel = New System.Windows.Forms.Label
        Me.ActionParameter1Box = New System.Windows.Forms.TextBox
        Me.Shell1Check = New System.Windows.Forms.CheckBox
        Me.Shell2Check = New System.Windows.Forms.CheckBox
        Me.SaveButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'RuleIDLabel
        '
        Me.RuleIDLabel.Location = New System.Drawing.Point(12, 15)
        Me.RuleIDLabel.Name = "RuleIDLabel"
        Me.RuleIDLabel.Size = New System.Drawing.Size(95, 13)
        Me.RuleIDLabel.TabIndex = 0
        Me.RuleIDLabel.Text = "Rule #"
        '
        'EnabledCheck
        '
        Me.EnabledCheck.Tag = "Enabled"
        Me.EnabledCheck.Location = New System.Drawing.Point(110, 12)
        Me.EnabledCheck.Name = "EnabledCheck"
        Me.EnabledCheck.Size = New System.Drawing.Size(170, 17)
        Me.EnabledCheck.TabIndex = 1
        Me.EnabledCheck.Text = "Enabled"
        Me.EnabledCheck.UseVisualStyleBackColor = True
        '
        'NameLabel
        '
        Me.NameLabel.Location = New System.Drawing.Point(12, 41)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(95, 13)
        Me.NameLabel.TabIndex = 2
        Me.NameLabel.Text = "Rule name"
        '
        'RuleNameBox
        '
        Me.RuleNameBox.Tag = "Rule_Name"
        Me.RuleNameBox.Location = New System.Drawing.Point(110, 38)
        Me.RuleNameBox.Name = "RuleNameBox"
        Me.RuleNameBox.Size = New System.Drawing.Size(170, 20)
        Me.RuleNameBox.TabIndex = 3
        '
        'TypeLabel
        '
        Me.TypeLabel.Location = New System.Drawing.Point(12, 67)
        Me.TypeLabel.Name = "TypeLabel"
        Me.TypeLabel.Size = New System.Drawing.Size(95, 13)
        Me.TypeLabel.TabIndex = 4
        Me.TypeLabel.Text = "Rule type"
        '
        'RuleTypeCombo
        '
        Me.RuleTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RuleTypeCombo.Location = New System.Drawing.Point(110, 64)
        Me.RuleTypeCombo.Name = "RuleTypeCombo"
        Me.RuleTypeCombo.Size = New System.Drawing.Size(170, 21)
        Me.RuleTypeCombo.TabIndex = 5
        '
        'LogicLabel
        '
        Me.LogicLabel.Location = New System.Drawing.Point(12, 93)
        Me.LogicLabel.Name = "LogicLabel"
        Me.LogicLabel.Size = New System.Drawing.Size(95, 13)
        Me.LogicLabel.TabIndex = 6
        Me.LogicLabel.Text = "Logic"
        '
        'LogicCombo
        '
        Me.LogicCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LogicCombo.Items.AddRange(New Object() {"GREATER_THAN", "LESS_THAN", "BIT IS 1", "BIT IS 0", "BIT TEST"})
        Me.LogicCombo.Tag = "ComparisonLogic"
        Me.LogicCombo.Location = New System.Drawing.Point(110, 90)
        Me.LogicCombo.Name = "LogicCombo"
        Me.LogicCombo.Size = New System.Drawing.Size(170, 21)
        Me.LogicCombo.TabIndex = 7
        '
        'Parm1Label
        '
        Me.Parm1Label.Location = New System.Drawing.Point(12, 119)
        Me.Parm1Label.Name = "Parm1Label"
        Me.Parm1Label.Size = New System.Drawing.Size(95, 13)
        Me.Parm1Label.TabIndex = 8
        Me.Parm1Label.Text = "Parameter 1"
        '
        'Parameter1Box
        '
        Me.Parameter1Box.Tag = "Parameter1"
        Me.Parameter1Box.Location = New System.Drawing.Point(110, 116)
        Me.Parameter1Box.Name = "Parameter1Box"
        Me.Parameter1Box.Size = New System.Drawing.Size(170, 20)
        Me.Parameter1Box.TabIndex = 9
        '
        'Parm2Label
        '
        Me.Parm2Label.Location = New System.Drawing.Point(12, 145)
        Me.Parm2Label.Name = "Parm2Label"
        Me.Parm2Label.Size = New System.Drawing.Size(95, 13)
        Me.Parm2Label.TabIndex = 10
        Me.Parm2Label.Text = "Parameter 2"
        '
        'Parameter2Box
        '
        Me.Parameter2Box.Tag = "Parameter2"
        Me.Parameter2Box.Location = New System.Drawing.Point(110, 142)
        Me.Parameter2Box.Name = "Parameter2Box"
        Me.Parameter2Box.Size = New System.Drawing.Size(170, 20)
        Me.Parameter2Box.TabIndex = 11
        '
        'EntityLabel
        '
        Me.EntityLabel.Location = New System.Drawing.Point(12, 171)
        Me.EntityLabel.Name = "EntityLabel"
        Me.EntityLabel.Size = New System.Drawing.Size(95, 13)
        Me.EntityLabel.TabIndex = 12
        Me.EntityLabel.Text = "POI"
        '
        'EntityCombo
        '
        Me.EntityCombo.Tag = "Entity"
        Me.EntityCombo.Location = New System.Drawing.Point(110, 168)
        Me.EntityCombo.Name = "EntityCombo"
        Me.EntityCombo.Size = New System.Drawing.Size(170, 21)
        Me.EntityCombo.TabIndex = 13
        '
        'BitsLowLabel
        '
        Me.BitsLowLabel.Location = New System.Drawing.Point(12, 197)
        Me.BitsLowLabel.Name = "BitsLowLabel"
        Me.BitsLowLabel.Size = New System.Drawing.Size(95, 13)
        Me.BitsLowLabel.TabIndex = 14
        Me.BitsLowLabel.Text = "Inputs low"
        '
        'BitsLowBox
        '
        Me.BitsLowBox.Tag = "BitsLow"
        Me.BitsLowBox.Location = New System.Drawing.Point(110, 194)
        Me.BitsLowBox.Name = "BitsLowBox"
        Me.BitsLowBox.Size = New System.Drawing.Size(170, 20)
        Me.BitsLowBox.TabIndex = 15
        '
        'BitsHighLabel
        '
        Me.BitsHighLabel.Location = New System.Drawing.Point(12, 223)
        Me.BitsHighLabel.Name = "BitsHighLabel"
        Me.BitsHighLabel.Size = New System.Drawing.Size(95, 13)
        Me.BitsHighLabel.TabIndex = 16
        Me.BitsHighLabel.Text = "Inputs high"
        '
        'BitsHighBox
        '
        Me.BitsHighBox.Tag = "BitsHigh"
        Me.BitsHighBox.Location = New System.Drawing.Point(110, 220)
        Me.BitsHighBox.Name = "BitsHighBox"
        Me.BitsHighBox.Size = New System.Drawing.Size(170, 20)
        Me.BitsHighBox.TabIndex = 17
        '
        'ID1Label
        '
        Me.ID1Label.Location = New System.Drawing.Point(12, 249)
        Me.ID1Label.Name = "ID1Label"
        Me.ID1Label.Size = New System.Drawing.Size(95, 13)
        Me.ID1Label.TabIndex = 18
        Me.ID1Label.Text = "From ID"
        '
        'ObjID1Box
        '
        Me.ObjID1Box.Tag = "ObjID1"
        Me.ObjID1Box.Location = New System.Drawing.Point(110, 246)
        Me.ObjID1Box.Name = "ObjID1Box"
        Me.ObjID1Box.Size = New System.Drawing.Size(170, 20)
        Me.ObjID1Box.TabIndex = 19
        '
        'ID2Label
        '
        Me.ID2Label.Location = New System.Drawing.Point(12, 275)
        Me.ID2Label.Name = "ID2Label"
        Me.ID2Label.Size = New System.Drawing.Size(95, 13)
        Me.ID2Label.TabIndex = 20
        Me.ID2Label.Text = "To ID"
        '
        'ObjID2Box
        '
        Me.ObjID2Box.Tag = "ObjID2"
        Me.ObjID2Box.Location = New System.Drawing.Point(110, 272)
        Me.ObjID2Box.Name = "ObjID2Box"
        Me.ObjID2Box.Size = New System.Drawing.Size(170, 20)
        Me.ObjID2Box.TabIndex = 21
        '
        'GroupLabel
        '
        Me.GroupLabel.Location = New System.Drawing.Point(12, 301)
        Me.GroupLabel.Name = "GroupLabel"
        Me.GroupLabel.Size = New System.Drawing.Size(95, 13)
        Me.GroupLabel.TabIndex = 22
        Me.GroupLabel.Text = "User group"
        '
        'ObjGroupCombo
        '
        Me.ObjGroupCombo.Tag = "ObjGroup"
        Me.ObjGroupCombo.Location = New System.Drawing.Point(110, 298)
        Me.ObjGroupCombo.Name = "ObjGroupCombo"
        Me.ObjGroupCombo.Size = New System.Drawing.Size(170, 21)
        Me.ObjGroupCombo.TabIndex = 23
        '
        'FenceLabel
        '
        Me.FenceLabel.Location = New System.Drawing.Point(12, 327)
        Me.FenceLabel.Name = "FenceLabel"
        Me.FenceLabel.Size = New System.Drawing.Size(95, 13)
        Me.FenceLabel.TabIndex = 24
        Me.FenceLabel.Text = "GeoFence"
        '
        'FenceNameCombo
        '
        Me.FenceNameCombo.Tag = "FenceName"
        Me.FenceNameCombo.Location = New System.Drawing.Point(110, 324)
        Me.FenceNameCombo.Name = "FenceNameCombo"
        Me.FenceNameCombo.Size = New System.Drawing.Size(170, 21)
        Me.FenceNameCombo.TabIndex = 25
        '
        'FenceLogicLabel
        '
        Me.FenceLogicLabel.Location = New System.Drawing.Point(12, 353)
        Me.FenceLogicLabel.Name = "FenceLogicLabel"
        Me.FenceLogicLabel.Size = New System.Drawing.Size(95, 13)
        Me.FenceLogicLabel.TabIndex = 26
        Me.FenceLogicLabel.Text = "GeoFence logic"
        '
        'FenceLogicCombo
        '
        Me.FenceLogicCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FenceLogicCombo.Items.AddRange(New Object() {"EVERYWHERE", "INSIDE FENCE", "OUTSIDE FENCE", "ENTERS FENCE", "EXITS FENCE"})
        Me.FenceLogicCombo.Tag = "FenceLogic"
        Me.FenceLogicCombo.Location = New System.Drawing.Point(110, 350)
        Me.FenceLogicCombo.Name = "FenceLogicCombo"
        Me.FenceLogicCombo.Size = New System.Drawing.Size(170, 21)
        Me.FenceLogicCombo.TabIndex = 27
        '
        'FlagFilteringCheck
        '
        Me.FlagFilteringCheck.Tag = "FlagFiltering"
        Me.FlagFilteringCheck.Location = New System.Drawing.Point(300, 12)
        Me.FlagFilteringCheck.Name = "FlagFilteringCheck"
        Me.FlagFilteringCheck.Size = New System.Drawing.Size(95, 17)
        Me.FlagFilteringCheck.TabIndex = 28
        Me.FlagFilteringCheck.Text = "Status flag"
        Me.FlagFilteringCheck.UseVisualStyleBackColor = True
        '
        'FlagsBox
        '
        Me.FlagsBox.Tag = "Flags"
        Me.FlagsBox.Location = New System.Drawing.Point(400, 12)
        Me.FlagsBox.Name = "FlagsBox"
        Me.FlagsBox.Size = New System.Drawing.Size(40, 20)
        Me.FlagsBox.TabIndex = 29
        '
        'TimeLimitCheck
        '
        Me.TimeLimitCheck.Tag = "TimeLimit"
        Me.TimeLimitCheck.Location = New System.Drawing.Point(300, 38)
        Me.TimeLimitCheck.Name = "TimeLimitCheck"
        Me.TimeLimitCheck.Size = New System.Drawing.Size(95, 17)
        Me.TimeLimitCheck.TabIndex = 30
        Me.TimeLimitCheck.Text = "Only from"
        Me.TimeLimitCheck.UseVisualStyleBackColor = True
        '
        'Time1Box
        '
        Me.Time1Box.Tag = "Time1"
        Me.Time1Box.Location = New System.Drawing.Point(400, 38)
        Me.Time1Box.Name = "Time1Box"
        Me.Time1Box.Size = New System.Drawing.Size(50, 20)
        Me.Time1Box.TabIndex = 31
        '
        'ToLabel
        '
        Me.ToLabel.Location = New System.Drawing.Point(455, 41)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.Size = New System.Drawing.Size(20, 13)
        Me.ToLabel.TabIndex = 32
        Me.ToLabel.Text = "to"
        '
        'Time2Box
        '
        Me.Time2Box.Tag = "Time2"
        Me.Time2Box.Location = New System.Drawing.Point(478, 38)
        Me.Time2Box.Name = "Time2Box"
        Me.Time2Box.Size = New System.Drawing.Size(50, 20)
        Me.Time2Box.TabIndex = 33
        '
        'SunCheck
        '
        Me.SunCheck.Tag = "Sun"
        Me.SunCheck.Location = New System.Drawing.Point(300, 64)
        Me.SunCheck.Name = "SunCheck"
        Me.SunCheck.Size = New System.Drawing.Size(46, 17)
        Me.SunCheck.TabIndex = 34
        Me.SunCheck.Text = "Sun"
        Me.SunCheck.UseVisualStyleBackColor = True
        '
        'MonCheck
        '
        Me.MonCheck.Tag = "Mon"
        Me.MonCheck.Location = New System.Drawing.Point(346, 64)
        Me.MonCheck.Name = "MonCheck"
        Me.MonCheck.Size = New System.Drawing.Size(46, 17)
        Me.MonCheck.TabIndex = 35
        Me.MonCheck.Text = "Mon"
        Me.MonCheck.UseVisualStyleBackColor = True
        '
        'TueCheck
        '
        Me.TueCheck.Tag = "Tue"
        Me.TueCheck.Location = New System.Drawing.Point(392, 64)
        Me.TueCheck.Name = "TueCheck"
        Me.TueCheck.Size = New System.Drawing.Size(46, 17)
        Me.TueCheck.TabIndex = 36
        Me.TueCheck.Text = "Tue"
        Me.TueCheck.UseVisualStyleBackColor = True
        '
        'WedCheck
        '
        Me.WedCheck.Tag = "Wed"
        Me.WedCheck.Location = New System.Drawing.Point(438, 64)
        Me.WedCheck.Name = "WedCheck"
        Me.WedCheck.Size = New System.Drawing.Size(46, 17)
        Me.WedCheck.TabIndex = 37
        Me.WedCheck.Text = "Wed"
        Me.WedCheck.UseVisualStyleBackColor = True
        '
        'ThuCheck
        '
        Me.ThuCheck.Tag = "Thu"
        Me.ThuCheck.Location = New System.Drawing.Point(484, 64)
        Me.ThuCheck.Name = "ThuCheck"
        Me.ThuCheck.Size = New System.Drawing.Size(46, 17)
        Me.ThuCheck.TabIndex = 38
        Me.ThuCheck.Text = "Thu"
        Me.ThuCheck.UseVisualStyleBackColor = True
        '
        'FriCheck
        '
        Me.FriCheck.Tag = "Fri"
        Me.FriCheck.Location = New System.Drawing.Point(530, 64)
        Me.FriCheck.Name = "FriCheck"
        Me.FriCheck.Size = New System.Drawing.Size(46, 17)
        Me.FriCheck.TabIndex = 39
        Me.FriCheck.Text = "Fri"
        Me.FriCheck.UseVisualStyleBackColor = True
        '
        'SatCheck
        '
        Me.SatCheck.Tag = "Sat"
        Me.SatCheck.Location = New System.Drawing.Point(576, 64)
        Me.SatCheck.Name = "SatCheck"
        Me.SatCheck.Size = New System.Drawing.Size(46, 17)
        Me.SatCheck.TabIndex = 40
        Me.SatCheck.Text = "Sat"
        Me.SatCheck.UseVisualStyleBackColor = True
        '
        'AlertOperatorCheck
        '
        Me.AlertOperatorCheck.Tag = "AlertOperator"
        Me.AlertOperatorCheck.Location = New System.Drawing.Point(300, 90)
        Me.AlertOperatorCheck.Name = "AlertOperatorCheck"
        Me.AlertOperatorCheck.Size = New System.Drawing.Size(170, 17)
        Me.AlertOperatorCheck.TabIndex = 41
        Me.AlertOperatorCheck.Text = "Alert the operator"
        Me.AlertOperatorCheck.UseVisualStyleBackColor = True
        '
        'LogOnTriggerCheck
        '
        Me.LogOnTriggerCheck.Tag = "LogOnTrigger"
        Me.LogOnTriggerCheck.Location = New System.Drawing.Point(300, 116)
        Me.LogOnTriggerCheck.Name = "LogOnTriggerCheck"
        Me.LogOnTriggerCheck.Size = New System.Drawing.Size(170, 17)
        Me.LogOnTriggerCheck.TabIndex = 42
        Me.LogOnTriggerCheck.Text = "Log when set"
        Me.LogOnTriggerCheck.UseVisualStyleBackColor = True
        '
        'LogOnClearCheck
        '
        Me.LogOnClearCheck.Tag = "LogOnClear"
        Me.LogOnClearCheck.Location = New System.Drawing.Point(300, 142)
        Me.LogOnClearCheck.Name = "LogOnClearCheck"
        Me.LogOnClearCheck.Size = New System.Drawing.Size(170, 17)
        Me.LogOnClearCheck.TabIndex = 43
        Me.LogOnClearCheck.Text = "Log when cleared"
        Me.LogOnClearCheck.UseVisualStyleBackColor = True
        '
        'PlaySoundCheck
        '
        Me.PlaySoundCheck.Tag = "PlaySound"
        Me.PlaySoundCheck.Location = New System.Drawing.Point(300, 168)
        Me.PlaySoundCheck.Name = "PlaySoundCheck"
        Me.PlaySoundCheck.Size = New System.Drawing.Size(95, 17)
        Me.PlaySoundCheck.TabIndex = 44
        Me.PlaySoundCheck.Text = "Play sound"
        Me.PlaySoundCheck.UseVisualStyleBackColor = True
        '
        'SoundFileBox
        '
        Me.SoundFileBox.Tag = "SoundFile"
        Me.SoundFileBox.Location = New System.Drawing.Point(400, 168)
        Me.SoundFileBox.Name = "SoundFileBox"
        Me.SoundFileBox.Size = New System.Drawing.Size(170, 20)
        Me.SoundFileBox.TabIndex = 45
        '
        'SendEmailCheck
        '
        Me.SendEmailCheck.Tag = "SendEmail"
        Me.SendEmailCheck.Location = New System.Drawing.Point(300, 194)
        Me.SendEmailCheck.Name = "SendEmailCheck"
        Me.SendEmailCheck.Size = New System.Drawing.Size(95, 17)
        Me.SendEmailCheck.TabIndex = 46
        Me.SendEmailCheck.Text = "E-mail to"
        Me.SendEmailCheck.UseVisualStyleBackColor = True
        '
        'EmailAddressBox
        '
        Me.EmailAddressBox.Tag = "EmailAddress"
        Me.EmailAddressBox.Location = New System.Drawing.Point(400, 194)
        Me.EmailAddressBox.Name = "EmailAddressBox"
        Me.EmailAddressBox.Size = New System.Drawing.Size(170, 20)
        Me.EmailAddressBox.TabIndex = 47
        '
        'MessageLabel
        '
        Me.MessageLabel.Location = New System.Drawing.Point(300, 223)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(95, 13)
        Me.MessageLabel.TabIndex = 48
        Me.MessageLabel.Text = "Message"
        '
        'MessageTextBox
        '
        Me.MessageTextBox.Tag = "Message"
        Me.MessageTextBox.Location = New System.Drawing.Point(400, 220)
        Me.MessageTextBox.Name = "MessageTextBox"
        Me.MessageTextBox.Size = New System.Drawing.Size(170, 20)
        Me.MessageTextBox.TabIndex = 49
        '
        'ActionLabel
        '
        Me.ActionLabel.Location = New System.Drawing.Point(300, 249)
        Me.ActionLabel.Name = "ActionLabel"
        Me.ActionLabel.Size = New System.Drawing.Size(95, 13)
        Me.ActionLabel.TabIndex = 50
        Me.ActionLabel.Text = "Action"
        '
        'RuleActionCombo
        '
        Me.RuleActionCombo.Items.AddRange(New Object() {"", "Twitter"})
        Me.RuleActionCombo.Tag = "RuleAction"
        Me.RuleActionCombo.Location = New System.Drawing.Point(400, 246)
        Me.RuleActionCombo.Name = "RuleActionCombo"
        Me.RuleActionCombo.Size = New System.Drawing.Size(170, 21)
        Me.RuleActionCombo.TabIndex = 51
        '
        'ActionParmLabel
        '
        Me.ActionParmLabel.Location = New System.Drawing.Point(300, 275)
        Me.ActionParmLabel.Name = "ActionParmLabel"
        Me.ActionParmLabel.Size = New System.Drawing.Size(95, 13)
        Me.ActionParmLabel.TabIndex = 52
        Me.ActionParmLabel.Text = "Action parameter"
        '
        'ActionParameter1Box
        '
        Me.ActionParameter1Box.Tag = "ActionParameter1"
        Me.ActionParameter1Box.Location = New System.Drawing.Point(400, 272)
        Me.ActionParameter1Box.Name = "ActionParameter1Box"
        Me.ActionParameter1Box.Size = New System.Drawing.Size(170, 20)
        Me.ActionParameter1Box.TabIndex = 53
        '
        'Shell1Check
        '
        Me.Shell1Check.Tag = "shell1"
        Me.Shell1Check.Location = New System.Drawing.Point(300, 298)
        Me.Shell1Check.Name = "Shell1Check"
        Me.Shell1Check.Size = New System.Drawing.Size(95, 17)
        Me.Shell1Check.TabIndex = 54
        Me.Shell1Check.Text = "Run program 1"
        Me.Shell1Check.UseVisualStyleBackColor = True
        '
        'Shell2Check
        '
        Me.Shell2Check.Tag = "shell2"
        Me.Shell2Check.Location = New System.Drawing.Point(400, 298)
        Me.Shell2Check.Name = "Shell2Check"
        Me.Shell2Check.Size = New System.Drawing.Size(120, 17)
        Me.Shell2Check.TabIndex = 55
        Me.Shell2Check.Text = "Run program 2"
        Me.Shell2Check.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(414, 384)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(75, 23)
        Me.SaveButton.TabIndex = 56
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(495, 384)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 57
        Me.CloseButton.Text = "Cancel"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'RuleEditForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(630, 419)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.Shell2Check)
        Me.Controls.Add(Me.Shell1Check)
        Me.Controls.Add(Me.ActionParameter1Box)
        Me.Controls.Add(Me.ActionParmLabel)
        Me.Controls.Add(Me.RuleActionCombo)
        Me.Controls.Add(Me.ActionLabel)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.EmailAddressBox)
        Me.Controls.Add(Me.SendEmailCheck)
        Me.Controls.Add(Me.SoundFileBox)
        Me.Controls.Add(Me.PlaySoundCheck)
        Me.Controls.Add(Me.LogOnClearCheck)
        Me.Controls.Add(Me.LogOnTriggerCheck)
        Me.Controls.Add(Me.AlertOperatorCheck)
        Me.Controls.Add(Me.SatCheck)
        Me.Controls.Add(Me.FriCheck)
        Me.Controls.Add(Me.ThuCheck)
        Me.Controls.Add(Me.WedCheck)
        Me.Controls.Add(Me.TueCheck)
        Me.Controls.Add(Me.MonCheck)
        Me.Controls.Add(Me.SunCheck)
        Me.Controls.Add(Me.Time2Box)
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.Time1Box)
        Me.Controls.Add(Me.TimeLimitCheck)
        Me.Controls.Add(Me.FlagsBox)
        Me.Controls.Add(Me.FlagFilteringCheck)
        Me.Controls.Add(Me.FenceLogicCombo)
        Me.Controls.Add(Me.FenceLogicLabel)
        Me.Controls.Add(Me.FenceNameCombo)
        Me.Controls.Add(Me.FenceLabel)
        Me.Controls.Add(Me.ObjGroupCombo)
        Me.Controls.Add(Me.GroupLabel)
        Me.Controls.Add(Me.ObjID2Box)
        Me.Controls.Add(Me.ID2Label)
        Me.Controls.Add(Me.ObjID1Box)
        Me.Controls.Add(Me.ID1Label)
        Me.Controls.Add(Me.BitsHighBox)
        Me.Controls.Add(Me.BitsHighLabel)
        Me.Controls.Add(Me.BitsLowBox)
        Me.Controls.Add(Me.BitsLowLabel)
        Me.Controls.Add(Me.EntityCombo)
        Me.Controls.Add(Me.EntityLabel)
        Me.Controls.Add(Me.Parameter2Box)
        Me.Controls.Add(Me.Parm2Label)
        Me.Controls.Add(Me.Parameter1Box)
        Me.Controls.Add(Me.Parm1Label)
        Me.Controls.Add(Me.LogicCombo)
        Me.Controls.Add(Me.LogicLabel)
        Me.Controls.Add(Me.RuleTypeCombo)
        Me.Controls.Add(Me.TypeLabel)
        Me.Controls.Add(Me.RuleNameBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.EnabledCheck)
        Me.Controls.Add(Me.RuleIDLabel)
        Me.Name = "RuleEditForm"
        Me.Text = "Edit Rule"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RuleIDLabel As System.Windows.Forms.Label
    Friend WithEvents EnabledCheck As System.Windows.Forms.CheckBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents RuleNameBox As System.Windows.Forms.TextBox
    Friend WithEvents TypeLabel As System.Windows.Forms.Label
    Friend WithEvents RuleTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents LogicLabel As System.Windows.Forms.Label
    Friend WithEvents LogicCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Parm1Label As System.Windows.Forms.Label
    Friend WithEvents Parameter1Box As System.Windows.Forms.TextBox
    Friend WithEvents Parm2Label As System.Windows.Forms.Label
    Friend WithEvents Parameter2Box As System.Windows.Forms.TextBox
    Friend WithEvents EntityLabel As System.Windows.Forms.Label
    Friend WithEvents EntityCombo As System.Windows.Forms.ComboBox
    Friend WithEvents BitsLowLabel As System.Windows.Forms.Label
    Friend WithEvents BitsLowBox As System.Windows.Forms.TextBox
    Friend WithEvents BitsHighLabel As System.Windows.Forms.Label
    Friend WithEvents BitsHighBox As System.Windows.Forms.TextBox
    Friend WithEvents ID1Label As System.Windows.Forms.Label
    Friend WithEvents ObjID1Box As System.Windows.Forms.TextBox
    Friend WithEvents ID2Label As System.Windows.Forms.Label
    Friend WithEvents ObjID2Box As System.Windows.Forms.TextBox
    Friend WithEvents GroupLabel As System.Windows.Forms.Label
    Friend WithEvents ObjGroupCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FenceLabel As System.Windows.Forms.Label
    Friend WithEvents FenceNameCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FenceLogicLabel As System.Windows.Forms.Label
    Friend WithEvents FenceLogicCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FlagFilteringCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FlagsBox As System.Windows.Forms.TextBox
    Friend WithEvents TimeLimitCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Time1Box As System.Windows.Forms.TextBox
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents Time2Box As System.Windows.Forms.TextBox
    Friend WithEvents SunCheck As System.Windows.Forms.CheckBox
    Friend WithEvents MonCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TueCheck As System.Windows.Forms.CheckBox
    Friend WithEvents WedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ThuCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FriCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SatCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AlertOperatorCheck As System.Windows.Forms.CheckBox
    Friend WithEvents LogOnTriggerCheck As System.Windows.Forms.CheckBox
    Friend WithEvents LogOnClearCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PlaySoundCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SoundFileBox As System.Windows.Forms.TextBox
    Friend WithEvents SendEmailCheck As System.Windows.Forms.CheckBox
    Friend WithEvents EmailAddressBox As System.Windows.Forms.TextBox
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents MessageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ActionLabel As System.Windows.Forms.Label
    Friend WithEvents RuleActionCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ActionParmLabel As System.Windows.Forms.Label
    Friend WithEvents ActionParameter1Box As System.Windows.Forms.TextBox
    Friend WithEvents Shell1Check As System.Windows.Forms.CheckBox
    Friend WithEvents Shell2Check As System.Windows.Forms.CheckBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
