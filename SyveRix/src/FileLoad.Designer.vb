<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FileLoad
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents LoadButton As System.Windows.Forms.Button
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents FileDescriptionText As System.Windows.Forms.Label
	Public WithEvents NumOfEntries As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents DatumText As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents FileTypeText As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents FileInfoFrame As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents File1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents DirList As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
	Public WithEvents Drive1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
	Public WithEvents FileTypeCombo As System.Windows.Forms.ComboBox
	Public WithEvents LogDirCaption As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public CD2Open As System.Windows.Forms.OpenFileDialog
	Public CD2Save As System.Windows.Forms.SaveFileDialog
	Public CD2Font As System.Windows.Forms.FontDialog
	Public CD2Color As System.Windows.Forms.ColorDialog
	Public CD2Print As System.Windows.Forms.PrintDialog
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileLoad))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LoadButton = New System.Windows.Forms.Button
        Me.FileInfoFrame = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.FileDescriptionText = New System.Windows.Forms.Label
        Me.NumOfEntries = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.DatumText = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.FileTypeText = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Command1 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.ImportOptionsBox = New System.Windows.Forms.GroupBox
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.ImportAsPOIs = New System.Windows.Forms.RadioButton
        Me.ImportAsCourse = New System.Windows.Forms.RadioButton
        Me.CourseDescription = New System.Windows.Forms.TextBox
        Me.RaceCaptionText = New System.Windows.Forms.Label
        Me.WayPointIconList = New System.Windows.Forms.ComboBox
        Me.File1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me.DirList = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.Drive1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
        Me.FileTypeCombo = New System.Windows.Forms.ComboBox
        Me.LogDirCaption = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CD2Open = New System.Windows.Forms.OpenFileDialog
        Me.CD2Save = New System.Windows.Forms.SaveFileDialog
        Me.CD2Font = New System.Windows.Forms.FontDialog
        Me.CD2Color = New System.Windows.Forms.ColorDialog
        Me.CD2Print = New System.Windows.Forms.PrintDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.FileInfoFrame.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.ImportOptionsBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'LoadButton
        '
        Me.LoadButton.BackColor = System.Drawing.SystemColors.Control
        Me.LoadButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.LoadButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LoadButton.Location = New System.Drawing.Point(293, 542)
        Me.LoadButton.Name = "LoadButton"
        Me.LoadButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LoadButton.Size = New System.Drawing.Size(69, 25)
        Me.LoadButton.TabIndex = 17
        Me.LoadButton.Text = "Load"
        Me.LoadButton.UseVisualStyleBackColor = False
        '
        'FileInfoFrame
        '
        Me.FileInfoFrame.BackColor = System.Drawing.SystemColors.Control
        Me.FileInfoFrame.Controls.Add(Me.Label5)
        Me.FileInfoFrame.Controls.Add(Me.FileDescriptionText)
        Me.FileInfoFrame.Controls.Add(Me.NumOfEntries)
        Me.FileInfoFrame.Controls.Add(Me.Label3)
        Me.FileInfoFrame.Controls.Add(Me.DatumText)
        Me.FileInfoFrame.Controls.Add(Me.Label2)
        Me.FileInfoFrame.Controls.Add(Me.FileTypeText)
        Me.FileInfoFrame.Controls.Add(Me.Label1)
        Me.FileInfoFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileInfoFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileInfoFrame.Location = New System.Drawing.Point(8, 434)
        Me.FileInfoFrame.Name = "FileInfoFrame"
        Me.FileInfoFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.FileInfoFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileInfoFrame.Size = New System.Drawing.Size(505, 102)
        Me.FileInfoFrame.TabIndex = 8
        Me.FileInfoFrame.TabStop = False
        Me.FileInfoFrame.Text = "File Information"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(85, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Descrition:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FileDescriptionText
        '
        Me.FileDescriptionText.BackColor = System.Drawing.SystemColors.Control
        Me.FileDescriptionText.Cursor = System.Windows.Forms.Cursors.Default
        Me.FileDescriptionText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileDescriptionText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileDescriptionText.Location = New System.Drawing.Point(108, 13)
        Me.FileDescriptionText.Name = "FileDescriptionText"
        Me.FileDescriptionText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileDescriptionText.Size = New System.Drawing.Size(397, 31)
        Me.FileDescriptionText.TabIndex = 15
        Me.FileDescriptionText.Text = "Label2"
        '
        'NumOfEntries
        '
        Me.NumOfEntries.BackColor = System.Drawing.SystemColors.Control
        Me.NumOfEntries.Cursor = System.Windows.Forms.Cursors.Default
        Me.NumOfEntries.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumOfEntries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumOfEntries.Location = New System.Drawing.Point(100, 60)
        Me.NumOfEntries.Name = "NumOfEntries"
        Me.NumOfEntries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumOfEntries.Size = New System.Drawing.Size(397, 17)
        Me.NumOfEntries.TabIndex = 14
        Me.NumOfEntries.Text = "Label2"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(89, 17)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Number of entries:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DatumText
        '
        Me.DatumText.BackColor = System.Drawing.SystemColors.Control
        Me.DatumText.Cursor = System.Windows.Forms.Cursors.Default
        Me.DatumText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatumText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DatumText.Location = New System.Drawing.Point(100, 44)
        Me.DatumText.Name = "DatumText"
        Me.DatumText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DatumText.Size = New System.Drawing.Size(333, 21)
        Me.DatumText.TabIndex = 12
        Me.DatumText.Text = "Label2"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(48, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Datum:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FileTypeText
        '
        Me.FileTypeText.BackColor = System.Drawing.SystemColors.Control
        Me.FileTypeText.Cursor = System.Windows.Forms.Cursors.Default
        Me.FileTypeText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileTypeText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FileTypeText.Location = New System.Drawing.Point(100, 76)
        Me.FileTypeText.Name = "FileTypeText"
        Me.FileTypeText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileTypeText.Size = New System.Drawing.Size(397, 17)
        Me.FileTypeText.TabIndex = 10
        Me.FileTypeText.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(73, 17)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "File Type:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(448, 542)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(65, 25)
        Me.Command1.TabIndex = 6
        Me.Command1.Text = "Exit"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ImportOptionsBox)
        Me.Frame1.Controls.Add(Me.File1)
        Me.Frame1.Controls.Add(Me.DirList)
        Me.Frame1.Controls.Add(Me.Drive1)
        Me.Frame1.Controls.Add(Me.FileTypeCombo)
        Me.Frame1.Controls.Add(Me.LogDirCaption)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(517, 416)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "File Importer"
        '
        'ImportOptionsBox
        '
        Me.ImportOptionsBox.Controls.Add(Me.RadioButton2)
        Me.ImportOptionsBox.Controls.Add(Me.ImportAsPOIs)
        Me.ImportOptionsBox.Controls.Add(Me.ImportAsCourse)
        Me.ImportOptionsBox.Controls.Add(Me.CourseDescription)
        Me.ImportOptionsBox.Controls.Add(Me.RaceCaptionText)
        Me.ImportOptionsBox.Controls.Add(Me.WayPointIconList)
        Me.ImportOptionsBox.Location = New System.Drawing.Point(282, 16)
        Me.ImportOptionsBox.Name = "ImportOptionsBox"
        Me.ImportOptionsBox.Size = New System.Drawing.Size(232, 139)
        Me.ImportOptionsBox.TabIndex = 22
        Me.ImportOptionsBox.TabStop = False
        Me.ImportOptionsBox.Text = "Import Options"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(109, 47)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(116, 18)
        Me.RadioButton2.TabIndex = 24
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Import as Graphics"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'ImportAsPOIs
        '
        Me.ImportAsPOIs.AutoSize = True
        Me.ImportAsPOIs.Location = New System.Drawing.Point(7, 47)
        Me.ImportAsPOIs.Name = "ImportAsPOIs"
        Me.ImportAsPOIs.Size = New System.Drawing.Size(96, 18)
        Me.ImportAsPOIs.TabIndex = 23
        Me.ImportAsPOIs.TabStop = True
        Me.ImportAsPOIs.Text = "Import As POIs"
        Me.ImportAsPOIs.UseVisualStyleBackColor = True
        '
        'ImportAsCourse
        '
        Me.ImportAsCourse.AutoSize = True
        Me.ImportAsCourse.Location = New System.Drawing.Point(7, 62)
        Me.ImportAsCourse.Name = "ImportAsCourse"
        Me.ImportAsCourse.Size = New System.Drawing.Size(109, 18)
        Me.ImportAsCourse.TabIndex = 22
        Me.ImportAsCourse.TabStop = True
        Me.ImportAsCourse.Text = "Import as a Route"
        Me.ImportAsCourse.UseVisualStyleBackColor = True
        '
        'CourseDescription
        '
        Me.CourseDescription.Location = New System.Drawing.Point(11, 113)
        Me.CourseDescription.Name = "CourseDescription"
        Me.CourseDescription.Size = New System.Drawing.Size(208, 20)
        Me.CourseDescription.TabIndex = 20
        Me.CourseDescription.Text = "Course Description"
        '
        'RaceCaptionText
        '
        Me.RaceCaptionText.AutoSize = True
        Me.RaceCaptionText.Location = New System.Drawing.Point(27, 96)
        Me.RaceCaptionText.Name = "RaceCaptionText"
        Me.RaceCaptionText.Size = New System.Drawing.Size(65, 14)
        Me.RaceCaptionText.TabIndex = 21
        Me.RaceCaptionText.Text = "Route Name"
        '
        'WayPointIconList
        '
        Me.WayPointIconList.FormattingEnabled = True
        Me.WayPointIconList.Location = New System.Drawing.Point(7, 19)
        Me.WayPointIconList.Name = "WayPointIconList"
        Me.WayPointIconList.Size = New System.Drawing.Size(219, 22)
        Me.WayPointIconList.TabIndex = 19
        '
        'File1
        '
        Me.File1.BackColor = System.Drawing.SystemColors.Window
        Me.File1.Cursor = System.Windows.Forms.Cursors.Default
        Me.File1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.File1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.File1.FormattingEnabled = True
        Me.File1.Location = New System.Drawing.Point(280, 161)
        Me.File1.Name = "File1"
        Me.File1.Pattern = "*.*"
        Me.File1.Size = New System.Drawing.Size(234, 242)
        Me.File1.TabIndex = 7
        '
        'DirList
        '
        Me.DirList.BackColor = System.Drawing.SystemColors.Window
        Me.DirList.Cursor = System.Windows.Forms.Cursors.Default
        Me.DirList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DirList.FormattingEnabled = True
        Me.DirList.IntegralHeight = False
        Me.DirList.Location = New System.Drawing.Point(11, 161)
        Me.DirList.Name = "DirList"
        Me.DirList.Size = New System.Drawing.Size(265, 242)
        Me.DirList.TabIndex = 3
        '
        'Drive1
        '
        Me.Drive1.BackColor = System.Drawing.SystemColors.Window
        Me.Drive1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Drive1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Drive1.FormattingEnabled = True
        Me.Drive1.Location = New System.Drawing.Point(12, 118)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(265, 21)
        Me.Drive1.TabIndex = 2
        '
        'FileTypeCombo
        '
        Me.FileTypeCombo.BackColor = System.Drawing.SystemColors.Window
        Me.FileTypeCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.FileTypeCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileTypeCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FileTypeCombo.Location = New System.Drawing.Point(11, 55)
        Me.FileTypeCombo.Name = "FileTypeCombo"
        Me.FileTypeCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileTypeCombo.Size = New System.Drawing.Size(265, 22)
        Me.FileTypeCombo.TabIndex = 1
        Me.FileTypeCombo.Text = "Combo1"
        '
        'LogDirCaption
        '
        Me.LogDirCaption.BackColor = System.Drawing.SystemColors.Control
        Me.LogDirCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.LogDirCaption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogDirCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LogDirCaption.Location = New System.Drawing.Point(9, 142)
        Me.LogDirCaption.Name = "LogDirCaption"
        Me.LogDirCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LogDirCaption.Size = New System.Drawing.Size(257, 13)
        Me.LogDirCaption.TabIndex = 5
        Me.LogDirCaption.Text = "File Location"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(9, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(145, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "File Type:"
        '
        'FileLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(541, 569)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.FileInfoFrame)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "FileLoad"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Import File, Tracks, or Routes"
        Me.FileInfoFrame.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ImportOptionsBox.ResumeLayout(False)
        Me.ImportOptionsBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WayPointIconList As System.Windows.Forms.ComboBox
    Friend WithEvents RaceCaptionText As System.Windows.Forms.Label
    Friend WithEvents CourseDescription As System.Windows.Forms.TextBox
    Friend WithEvents ImportOptionsBox As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ImportAsPOIs As System.Windows.Forms.RadioButton
    Friend WithEvents ImportAsCourse As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
#End Region 
End Class
