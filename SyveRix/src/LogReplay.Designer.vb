<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogReplay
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.dgLogView = New System.Windows.Forms.DataGridView
        Me.ReplayRate = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RewindButton = New System.Windows.Forms.Button
        Me.FastForwardButton = New System.Windows.Forms.Button
        Me.OneForwardButton = New System.Windows.Forms.Button
        Me.OneBackButton = New System.Windows.Forms.Button
        Me.PlayButton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.CurrentEntryText = New System.Windows.Forms.Label
        Me.StartEntryNum = New System.Windows.Forms.Label
        Me.EndEntryNum = New System.Windows.Forms.Label
        Me.EndTime = New System.Windows.Forms.Label
        Me.EndDate = New System.Windows.Forms.Label
        Me.StartTime = New System.Windows.Forms.Label
        Me.StartDate = New System.Windows.Forms.Label
        Me.TimeSlider = New System.Windows.Forms.TrackBar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ReplayTime = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LogEntryCount = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ReplayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgLogView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.TimeSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgLogView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ReplayRate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CurrentEntryText)
        Me.SplitContainer1.Panel2.Controls.Add(Me.StartEntryNum)
        Me.SplitContainer1.Panel2.Controls.Add(Me.EndEntryNum)
        Me.SplitContainer1.Panel2.Controls.Add(Me.EndTime)
        Me.SplitContainer1.Panel2.Controls.Add(Me.EndDate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.StartTime)
        Me.SplitContainer1.Panel2.Controls.Add(Me.StartDate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TimeSlider)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LogEntryCount)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Size = New System.Drawing.Size(625, 252)
        Me.SplitContainer1.SplitterDistance = 145
        Me.SplitContainer1.TabIndex = 0
        '
        'dgLogView
        '
        Me.dgLogView.AllowUserToAddRows = False
        Me.dgLogView.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLogView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgLogView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLogView.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgLogView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLogView.Location = New System.Drawing.Point(0, 0)
        Me.dgLogView.Name = "dgLogView"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgLogView.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgLogView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLogView.Size = New System.Drawing.Size(625, 145)
        Me.dgLogView.TabIndex = 0
        '
        'ReplayRate
        '
        Me.ReplayRate.FormattingEnabled = True
        Me.ReplayRate.Location = New System.Drawing.Point(553, 71)
        Me.ReplayRate.Name = "ReplayRate"
        Me.ReplayRate.Size = New System.Drawing.Size(60, 21)
        Me.ReplayRate.TabIndex = 34
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.RewindButton)
        Me.Panel1.Controls.Add(Me.FastForwardButton)
        Me.Panel1.Controls.Add(Me.OneForwardButton)
        Me.Panel1.Controls.Add(Me.OneBackButton)
        Me.Panel1.Controls.Add(Me.PlayButton)
        Me.Panel1.Location = New System.Drawing.Point(349, 63)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(196, 36)
        Me.Panel1.TabIndex = 33
        '
        'RewindButton
        '
        Me.RewindButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RewindButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RewindButton.Location = New System.Drawing.Point(3, 5)
        Me.RewindButton.Name = "RewindButton"
        Me.RewindButton.Size = New System.Drawing.Size(34, 28)
        Me.RewindButton.TabIndex = 29
        Me.RewindButton.Text = "<<"
        Me.RewindButton.UseVisualStyleBackColor = True
        '
        'FastForwardButton
        '
        Me.FastForwardButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FastForwardButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FastForwardButton.Location = New System.Drawing.Point(155, 5)
        Me.FastForwardButton.Name = "FastForwardButton"
        Me.FastForwardButton.Size = New System.Drawing.Size(34, 28)
        Me.FastForwardButton.TabIndex = 30
        Me.FastForwardButton.Text = ">>"
        Me.FastForwardButton.UseVisualStyleBackColor = True
        '
        'OneForwardButton
        '
        Me.OneForwardButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OneForwardButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OneForwardButton.Location = New System.Drawing.Point(130, 5)
        Me.OneForwardButton.Name = "OneForwardButton"
        Me.OneForwardButton.Size = New System.Drawing.Size(21, 28)
        Me.OneForwardButton.TabIndex = 31
        Me.OneForwardButton.Text = ">"
        Me.OneForwardButton.UseVisualStyleBackColor = True
        '
        'OneBackButton
        '
        Me.OneBackButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OneBackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OneBackButton.Location = New System.Drawing.Point(41, 5)
        Me.OneBackButton.Name = "OneBackButton"
        Me.OneBackButton.Size = New System.Drawing.Size(23, 28)
        Me.OneBackButton.TabIndex = 32
        Me.OneBackButton.Text = "<"
        Me.OneBackButton.UseVisualStyleBackColor = True
        '
        'PlayButton
        '
        Me.PlayButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PlayButton.Location = New System.Drawing.Point(69, 5)
        Me.PlayButton.Name = "PlayButton"
        Me.PlayButton.Size = New System.Drawing.Size(56, 29)
        Me.PlayButton.TabIndex = 15
        Me.PlayButton.Text = "Play"
        Me.PlayButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(36, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Total Entries:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CurrentEntryText
        '
        Me.CurrentEntryText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CurrentEntryText.AutoSize = True
        Me.CurrentEntryText.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentEntryText.Location = New System.Drawing.Point(100, 66)
        Me.CurrentEntryText.Name = "CurrentEntryText"
        Me.CurrentEntryText.Size = New System.Drawing.Size(32, 12)
        Me.CurrentEntryText.TabIndex = 27
        Me.CurrentEntryText.Text = "Label2"
        Me.CurrentEntryText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StartEntryNum
        '
        Me.StartEntryNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartEntryNum.AutoSize = True
        Me.StartEntryNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartEntryNum.Location = New System.Drawing.Point(12, 29)
        Me.StartEntryNum.Name = "StartEntryNum"
        Me.StartEntryNum.Size = New System.Drawing.Size(47, 12)
        Me.StartEntryNum.TabIndex = 26
        Me.StartEntryNum.Text = "EntryNum"
        Me.StartEntryNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EndEntryNum
        '
        Me.EndEntryNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndEntryNum.AutoSize = True
        Me.EndEntryNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndEntryNum.Location = New System.Drawing.Point(567, 29)
        Me.EndEntryNum.Name = "EndEntryNum"
        Me.EndEntryNum.Size = New System.Drawing.Size(47, 12)
        Me.EndEntryNum.TabIndex = 25
        Me.EndEntryNum.Text = "EntryNum"
        Me.EndEntryNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EndTime
        '
        Me.EndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndTime.AutoSize = True
        Me.EndTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndTime.Location = New System.Drawing.Point(567, 17)
        Me.EndTime.Name = "EndTime"
        Me.EndTime.Size = New System.Drawing.Size(25, 12)
        Me.EndTime.TabIndex = 24
        Me.EndTime.Text = "Time"
        Me.EndTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EndDate
        '
        Me.EndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndDate.AutoSize = True
        Me.EndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDate.Location = New System.Drawing.Point(567, 5)
        Me.EndDate.Name = "EndDate"
        Me.EndDate.Size = New System.Drawing.Size(25, 12)
        Me.EndDate.TabIndex = 23
        Me.EndDate.Text = "Date"
        Me.EndDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StartTime
        '
        Me.StartTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartTime.AutoSize = True
        Me.StartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartTime.Location = New System.Drawing.Point(12, 17)
        Me.StartTime.Name = "StartTime"
        Me.StartTime.Size = New System.Drawing.Size(25, 12)
        Me.StartTime.TabIndex = 22
        Me.StartTime.Text = "Time"
        Me.StartTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StartDate
        '
        Me.StartDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartDate.AutoSize = True
        Me.StartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDate.Location = New System.Drawing.Point(12, 5)
        Me.StartDate.Name = "StartDate"
        Me.StartDate.Size = New System.Drawing.Size(25, 12)
        Me.StartDate.TabIndex = 21
        Me.StartDate.Text = "Date"
        Me.StartDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimeSlider
        '
        Me.TimeSlider.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TimeSlider.Location = New System.Drawing.Point(77, 5)
        Me.TimeSlider.Name = "TimeSlider"
        Me.TimeSlider.Size = New System.Drawing.Size(475, 45)
        Me.TimeSlider.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ReplayTime)
        Me.GroupBox1.Location = New System.Drawing.Point(161, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(182, 43)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Replay Time/Date"
        '
        'ReplayTime
        '
        Me.ReplayTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ReplayTime.AutoSize = True
        Me.ReplayTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReplayTime.Location = New System.Drawing.Point(6, 18)
        Me.ReplayTime.Name = "ReplayTime"
        Me.ReplayTime.Size = New System.Drawing.Size(55, 16)
        Me.ReplayTime.TabIndex = 14
        Me.ReplayTime.Text = "Label3"
        Me.ReplayTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(551, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Replay Rate"
        '
        'LogEntryCount
        '
        Me.LogEntryCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LogEntryCount.AutoSize = True
        Me.LogEntryCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogEntryCount.Location = New System.Drawing.Point(99, 80)
        Me.LogEntryCount.Name = "LogEntryCount"
        Me.LogEntryCount.Size = New System.Drawing.Size(32, 12)
        Me.LogEntryCount.TabIndex = 12
        Me.LogEntryCount.Text = "Label2"
        Me.LogEntryCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Current Entry Num:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ReplayTimer
        '
        Me.ReplayTimer.Interval = 250
        '
        'LogReplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(625, 252)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(641, 200)
        Me.Name = "LogReplay"
        Me.Text = "LogReplay"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgLogView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.TimeSlider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgLogView As System.Windows.Forms.DataGridView
    Friend WithEvents LogEntryCount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ReplayTime As System.Windows.Forms.Label
    Friend WithEvents PlayButton As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ReplayTimer As System.Windows.Forms.Timer
    Friend WithEvents TimeSlider As System.Windows.Forms.TrackBar
    Friend WithEvents StartDate As System.Windows.Forms.Label
    Friend WithEvents StartEntryNum As System.Windows.Forms.Label
    Friend WithEvents EndEntryNum As System.Windows.Forms.Label
    Friend WithEvents EndTime As System.Windows.Forms.Label
    Friend WithEvents EndDate As System.Windows.Forms.Label
    Friend WithEvents StartTime As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CurrentEntryText As System.Windows.Forms.Label
    Friend WithEvents FastForwardButton As System.Windows.Forms.Button
    Friend WithEvents RewindButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OneForwardButton As System.Windows.Forms.Button
    Friend WithEvents OneBackButton As System.Windows.Forms.Button
    Friend WithEvents ReplayRate As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
