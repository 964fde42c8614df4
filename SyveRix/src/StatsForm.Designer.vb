<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatsForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public StatsToolTip As System.Windows.Forms.ToolTip
	Public WithEvents ResetBut As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents MyAltitude As System.Windows.Forms.Label
    Public WithEvents _Label1_7 As System.Windows.Forms.Label
    Public WithEvents MyUTCtime As System.Windows.Forms.Label
    Public WithEvents MySatCount As System.Windows.Forms.Label
    Public WithEvents MyLat As System.Windows.Forms.Label
    Public WithEvents MyLong As System.Windows.Forms.Label
    Public WithEvents NmeaMessageCount As System.Windows.Forms.Label
    Public WithEvents _Label1_6 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox

   'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatsForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.StatsToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChannelGrid = New System.Windows.Forms.DataGridView
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.AverageMessageProcessing = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LoadGraph = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ByteCount = New System.Windows.Forms.Label
        Me.ResetBut = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.MyAltitude = New System.Windows.Forms.Label
        Me._Label1_7 = New System.Windows.Forms.Label
        Me.MyUTCtime = New System.Windows.Forms.Label
        Me.MySatCount = New System.Windows.Forms.Label
        Me.MyLat = New System.Windows.Forms.Label
        Me.MyLong = New System.Windows.Forms.Label
        Me.NmeaMessageCount = New System.Windows.Forms.Label
        Me._Label1_6 = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.FileStatsGroup = New System.Windows.Forms.GroupBox
        Me.FileStatsGrid = New System.Windows.Forms.DataGridView
        Me.EmailStatusStrip = New System.Windows.Forms.StatusStrip
        Me.EmailStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.MultiUserInfo = New System.Windows.Forms.GroupBox
        Me.DBrefreshTime = New System.Windows.Forms.Label
        Me.NextRefresh = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.MultiInfo = New System.Windows.Forms.Label
        Me.GeocoderLabel = New System.Windows.Forms.Label
        Me.GeocoderStatus = New System.Windows.Forms.Label
        CType(Me.ChannelGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.LoadGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.FileStatsGroup.SuspendLayout()
        CType(Me.FileStatsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EmailStatusStrip.SuspendLayout()
        Me.MultiUserInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChannelGrid
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ChannelGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.ChannelGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ChannelGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.ChannelGrid.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ChannelGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ChannelGrid.Location = New System.Drawing.Point(0, 51)
        Me.ChannelGrid.MultiSelect = False
        Me.ChannelGrid.Name = "ChannelGrid"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ChannelGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.ChannelGrid.RowHeadersVisible = False
        Me.ChannelGrid.RowTemplate.Height = 15
        Me.ChannelGrid.RowTemplate.ReadOnly = True
        Me.ChannelGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ChannelGrid.Size = New System.Drawing.Size(709, 170)
        Me.ChannelGrid.TabIndex = 34
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.AverageMessageProcessing)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.LoadGraph)
        Me.Frame2.Controls.Add(Me.ChannelGrid)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.ByteCount)
        Me.Frame2.Controls.Add(Me.ResetBut)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 161)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(10)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(709, 221)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Communication Port Information"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(303, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 14)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Ave MPT(mS):"
        '
        'AverageMessageProcessing
        '
        Me.AverageMessageProcessing.AutoSize = True
        Me.AverageMessageProcessing.Location = New System.Drawing.Point(385, 15)
        Me.AverageMessageProcessing.Name = "AverageMessageProcessing"
        Me.AverageMessageProcessing.Size = New System.Drawing.Size(39, 14)
        Me.AverageMessageProcessing.TabIndex = 36
        Me.AverageMessageProcessing.Text = "Label4"
        Me.AverageMessageProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(509, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 14)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Loading:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LoadGraph
        '
        Me.LoadGraph.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.LoadGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LoadGraph.Location = New System.Drawing.Point(563, 13)
        Me.LoadGraph.Name = "LoadGraph"
        Me.LoadGraph.Size = New System.Drawing.Size(100, 20)
        Me.LoadGraph.TabIndex = 9
        Me.LoadGraph.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 14)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Bytes In:"
        '
        'ByteCount
        '
        Me.ByteCount.AutoSize = True
        Me.ByteCount.Location = New System.Drawing.Point(69, 19)
        Me.ByteCount.Name = "ByteCount"
        Me.ByteCount.Size = New System.Drawing.Size(39, 14)
        Me.ByteCount.TabIndex = 32
        Me.ByteCount.Text = "Label1"
        '
        'ResetBut
        '
        Me.ResetBut.BackColor = System.Drawing.SystemColors.Control
        Me.ResetBut.Cursor = System.Windows.Forms.Cursors.Default
        Me.ResetBut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResetBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ResetBut.Location = New System.Drawing.Point(166, 12)
        Me.ResetBut.Name = "ResetBut"
        Me.ResetBut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ResetBut.Size = New System.Drawing.Size(79, 21)
        Me.ResetBut.TabIndex = 31
        Me.ResetBut.Text = "Reset Comm"
        Me.ResetBut.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.MyAltitude)
        Me.Frame1.Controls.Add(Me._Label1_7)
        Me.Frame1.Controls.Add(Me.MyUTCtime)
        Me.Frame1.Controls.Add(Me.MySatCount)
        Me.Frame1.Controls.Add(Me.MyLat)
        Me.Frame1.Controls.Add(Me.MyLong)
        Me.Frame1.Controls.Add(Me.NmeaMessageCount)
        Me.Frame1.Controls.Add(Me._Label1_6)
        Me.Frame1.Controls.Add(Me._Label1_3)
        Me.Frame1.Controls.Add(Me._Label1_2)
        Me.Frame1.Controls.Add(Me._Label1_1)
        Me.Frame1.Controls.Add(Me._Label1_0)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(232, 123)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "My GPS Statistics"
        '
        'MyAltitude
        '
        Me.MyAltitude.BackColor = System.Drawing.SystemColors.Control
        Me.MyAltitude.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyAltitude.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyAltitude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyAltitude.Location = New System.Drawing.Point(114, 70)
        Me.MyAltitude.Name = "MyAltitude"
        Me.MyAltitude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyAltitude.Size = New System.Drawing.Size(93, 17)
        Me.MyAltitude.TabIndex = 15
        Me.MyAltitude.Text = "Label2"
        '
        '_Label1_7
        '
        Me._Label1_7.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_7.Location = New System.Drawing.Point(3, 70)
        Me._Label1_7.Name = "_Label1_7"
        Me._Label1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_7.Size = New System.Drawing.Size(113, 19)
        Me._Label1_7.TabIndex = 14
        Me._Label1_7.Text = "My Altitude:"
        Me._Label1_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MyUTCtime
        '
        Me.MyUTCtime.BackColor = System.Drawing.SystemColors.Control
        Me.MyUTCtime.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyUTCtime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyUTCtime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyUTCtime.Location = New System.Drawing.Point(114, 104)
        Me.MyUTCtime.Name = "MyUTCtime"
        Me.MyUTCtime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyUTCtime.Size = New System.Drawing.Size(93, 17)
        Me.MyUTCtime.TabIndex = 13
        Me.MyUTCtime.Text = "Label2"
        '
        'MySatCount
        '
        Me.MySatCount.BackColor = System.Drawing.SystemColors.Control
        Me.MySatCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.MySatCount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MySatCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MySatCount.Location = New System.Drawing.Point(114, 87)
        Me.MySatCount.Name = "MySatCount"
        Me.MySatCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MySatCount.Size = New System.Drawing.Size(70, 17)
        Me.MySatCount.TabIndex = 12
        Me.MySatCount.Text = "Label2"
        '
        'MyLat
        '
        Me.MyLat.BackColor = System.Drawing.SystemColors.Control
        Me.MyLat.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyLat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyLat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyLat.Location = New System.Drawing.Point(114, 53)
        Me.MyLat.Name = "MyLat"
        Me.MyLat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyLat.Size = New System.Drawing.Size(93, 17)
        Me.MyLat.TabIndex = 11
        Me.MyLat.Text = "Label2"
        '
        'MyLong
        '
        Me.MyLong.BackColor = System.Drawing.SystemColors.Control
        Me.MyLong.Cursor = System.Windows.Forms.Cursors.Default
        Me.MyLong.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MyLong.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MyLong.Location = New System.Drawing.Point(114, 36)
        Me.MyLong.Name = "MyLong"
        Me.MyLong.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MyLong.Size = New System.Drawing.Size(93, 17)
        Me.MyLong.TabIndex = 10
        Me.MyLong.Text = "Label2"
        '
        'NmeaMessageCount
        '
        Me.NmeaMessageCount.BackColor = System.Drawing.SystemColors.Control
        Me.NmeaMessageCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.NmeaMessageCount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NmeaMessageCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NmeaMessageCount.Location = New System.Drawing.Point(114, 20)
        Me.NmeaMessageCount.Name = "NmeaMessageCount"
        Me.NmeaMessageCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NmeaMessageCount.Size = New System.Drawing.Size(93, 17)
        Me.NmeaMessageCount.TabIndex = 9
        Me.NmeaMessageCount.Text = "Label2"
        '
        '_Label1_6
        '
        Me._Label1_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_6.Location = New System.Drawing.Point(25, 104)
        Me._Label1_6.Name = "_Label1_6"
        Me._Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_6.Size = New System.Drawing.Size(91, 18)
        Me._Label1_6.TabIndex = 8
        Me._Label1_6.Text = "UTC time:"
        Me._Label1_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(4, 87)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(113, 17)
        Me._Label1_3.TabIndex = 4
        Me._Label1_3.Text = "Number of Satellites:"
        Me._Label1_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Location = New System.Drawing.Point(16, 53)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(101, 17)
        Me._Label1_2.TabIndex = 3
        Me._Label1_2.Text = "My Latitude:"
        Me._Label1_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(16, 36)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(101, 17)
        Me._Label1_1.TabIndex = 2
        Me._Label1_1.Text = "My Longitude:"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(16, 20)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(101, 17)
        Me._Label1_0.TabIndex = 1
        Me._Label1_0.Text = "NMEA Messages:"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FileStatsGroup
        '
        Me.FileStatsGroup.Controls.Add(Me.FileStatsGrid)
        Me.FileStatsGroup.Location = New System.Drawing.Point(246, 8)
        Me.FileStatsGroup.Name = "FileStatsGroup"
        Me.FileStatsGroup.Size = New System.Drawing.Size(471, 110)
        Me.FileStatsGroup.TabIndex = 6
        Me.FileStatsGroup.TabStop = False
        Me.FileStatsGroup.Text = "Database Statistics"
        '
        'FileStatsGrid
        '
        Me.FileStatsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FileStatsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileStatsGrid.Location = New System.Drawing.Point(3, 16)
        Me.FileStatsGrid.Name = "FileStatsGrid"
        Me.FileStatsGrid.Size = New System.Drawing.Size(465, 91)
        Me.FileStatsGrid.TabIndex = 0
        '
        'EmailStatusStrip
        '
        Me.EmailStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmailStatus})
        Me.EmailStatusStrip.Location = New System.Drawing.Point(0, 392)
        Me.EmailStatusStrip.Name = "EmailStatusStrip"
        Me.EmailStatusStrip.Size = New System.Drawing.Size(734, 22)
        Me.EmailStatusStrip.TabIndex = 7
        Me.EmailStatusStrip.Text = "StatusStrip1"
        '
        'EmailStatus
        '
        Me.EmailStatus.Name = "EmailStatus"
        Me.EmailStatus.Size = New System.Drawing.Size(90, 17)
        Me.EmailStatus.Text = "EmailStatusText"
        '
        'MultiUserInfo
        '
        Me.MultiUserInfo.Controls.Add(Me.DBrefreshTime)
        Me.MultiUserInfo.Controls.Add(Me.NextRefresh)
        Me.MultiUserInfo.Controls.Add(Me.Label3)
        Me.MultiUserInfo.Controls.Add(Me.MultiInfo)
        Me.MultiUserInfo.Location = New System.Drawing.Point(246, 120)
        Me.MultiUserInfo.Name = "MultiUserInfo"
        Me.MultiUserInfo.Size = New System.Drawing.Size(471, 37)
        Me.MultiUserInfo.TabIndex = 8
        Me.MultiUserInfo.TabStop = False
        Me.MultiUserInfo.Text = "Multi-User Info"
        '
        'DBrefreshTime
        '
        Me.DBrefreshTime.AutoSize = True
        Me.DBrefreshTime.Location = New System.Drawing.Point(370, 17)
        Me.DBrefreshTime.Name = "DBrefreshTime"
        Me.DBrefreshTime.Size = New System.Drawing.Size(13, 14)
        Me.DBrefreshTime.TabIndex = 5
        Me.DBrefreshTime.Text = "0"
        Me.DBrefreshTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NextRefresh
        '
        Me.NextRefresh.AutoSize = True
        Me.NextRefresh.Location = New System.Drawing.Point(172, 17)
        Me.NextRefresh.Name = "NextRefresh"
        Me.NextRefresh.Size = New System.Drawing.Size(39, 14)
        Me.NextRefresh.TabIndex = 2
        Me.NextRefresh.Text = "Label4"
        Me.NextRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(103, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 14)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Next Refresh:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MultiInfo
        '
        Me.MultiInfo.AutoSize = True
        Me.MultiInfo.Location = New System.Drawing.Point(6, 17)
        Me.MultiInfo.Name = "MultiInfo"
        Me.MultiInfo.Size = New System.Drawing.Size(78, 14)
        Me.MultiInfo.TabIndex = 0
        Me.MultiInfo.Text = "MutliUser: YES"
        '
        'GeocoderLabel
        '
        Me.GeocoderLabel.AutoSize = True
        Me.GeocoderLabel.Location = New System.Drawing.Point(19, 142)
        Me.GeocoderLabel.Name = "GeocoderLabel"
        Me.GeocoderLabel.Size = New System.Drawing.Size(59, 14)
        Me.GeocoderLabel.TabIndex = 9
        Me.GeocoderLabel.Text = "GeoCoder:"
        Me.GeocoderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GeocoderStatus
        '
        Me.GeocoderStatus.AutoSize = True
        Me.GeocoderStatus.Location = New System.Drawing.Point(77, 143)
        Me.GeocoderStatus.Name = "GeocoderStatus"
        Me.GeocoderStatus.Size = New System.Drawing.Size(11, 14)
        Me.GeocoderStatus.TabIndex = 10
        Me.GeocoderStatus.Text = "-"
        Me.GeocoderStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(734, 414)
        Me.Controls.Add(Me.GeocoderStatus)
        Me.Controls.Add(Me.GeocoderLabel)
        Me.Controls.Add(Me.MultiUserInfo)
        Me.Controls.Add(Me.EmailStatusStrip)
        Me.Controls.Add(Me.FileStatsGroup)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximumSize = New System.Drawing.Size(1500, 450)
        Me.MinimumSize = New System.Drawing.Size(600, 36)
        Me.Name = "StatsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Statistics"
        CType(Me.ChannelGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.LoadGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.FileStatsGroup.ResumeLayout(False)
        CType(Me.FileStatsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EmailStatusStrip.ResumeLayout(False)
        Me.EmailStatusStrip.PerformLayout()
        Me.MultiUserInfo.ResumeLayout(False)
        Me.MultiUserInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ByteCount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FileStatsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FileStatsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ChannelGrid As System.Windows.Forms.DataGridView
    Friend WithEvents EmailStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents EmailStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MultiUserInfo As System.Windows.Forms.GroupBox
    Friend WithEvents NextRefresh As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MultiInfo As System.Windows.Forms.Label
    Friend WithEvents LoadGraph As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AverageMessageProcessing As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DBrefreshTime As System.Windows.Forms.Label
    Friend WithEvents GeocoderLabel As System.Windows.Forms.Label
    Friend WithEvents GeocoderStatus As System.Windows.Forms.Label
#End Region
End Class
