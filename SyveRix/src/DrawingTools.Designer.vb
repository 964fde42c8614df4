<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DrawingTools
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
                Form_Terminate()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ddIcons As System.Windows.Forms.ComboBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public CDialogColor As System.Windows.Forms.ColorDialog
    Public WithEvents PenColorButton As System.Windows.Forms.Button
    Public WithEvents SelectedColor As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents DrawTypes As System.Windows.Forms.ComboBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents rbDraw As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrawingTools))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.rbDrawPOI = New System.Windows.Forms.RadioButton
        Me.rbDrawPolygon = New System.Windows.Forms.RadioButton
        Me.rbDrawRectangle = New System.Windows.Forms.RadioButton
        Me.rbDrawCircle = New System.Windows.Forms.RadioButton
        Me.rbDrawEllipse = New System.Windows.Forms.RadioButton
        Me.rbDrawLine = New System.Windows.Forms.RadioButton
        Me.ddIcons = New System.Windows.Forms.ComboBox
        Me.rbDrawRoute = New System.Windows.Forms.RadioButton
        Me.CDialogColor = New System.Windows.Forms.ColorDialog
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.PenColorButton = New System.Windows.Forms.Button
        Me.SelectedColor = New System.Windows.Forms.Button
        Me.DrawTypes = New System.Windows.Forms.ComboBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbDraw = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LineWidthBox = New System.Windows.Forms.NumericUpDown
        Me.SegmentNumber = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.rbDraw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.LineWidthBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.rbDrawPOI)
        Me.Frame1.Controls.Add(Me.rbDrawPolygon)
        Me.Frame1.Controls.Add(Me.rbDrawRectangle)
        Me.Frame1.Controls.Add(Me.rbDrawCircle)
        Me.Frame1.Controls.Add(Me.rbDrawEllipse)
        Me.Frame1.Controls.Add(Me.rbDrawLine)
        Me.Frame1.Controls.Add(Me.ddIcons)
        Me.Frame1.Controls.Add(Me.rbDrawRoute)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 52)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(149, 194)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Select Drawing Mode"
        '
        'rbDrawPOI
        '
        Me.rbDrawPOI.AutoSize = True
        Me.rbDrawPOI.Location = New System.Drawing.Point(9, 136)
        Me.rbDrawPOI.Name = "rbDrawPOI"
        Me.rbDrawPOI.Size = New System.Drawing.Size(70, 18)
        Me.rbDrawPOI.TabIndex = 20
        Me.rbDrawPOI.TabStop = True
        Me.rbDrawPOI.Text = "Place POI"
        Me.rbDrawPOI.UseVisualStyleBackColor = True
        '
        'rbDrawPolygon
        '
        Me.rbDrawPolygon.AutoSize = True
        Me.rbDrawPolygon.Location = New System.Drawing.Point(9, 115)
        Me.rbDrawPolygon.Name = "rbDrawPolygon"
        Me.rbDrawPolygon.Size = New System.Drawing.Size(93, 18)
        Me.rbDrawPolygon.TabIndex = 19
        Me.rbDrawPolygon.TabStop = True
        Me.rbDrawPolygon.Text = "Draw Polygon"
        Me.rbDrawPolygon.UseVisualStyleBackColor = True
        '
        'rbDrawRectangle
        '
        Me.rbDrawRectangle.AutoSize = True
        Me.rbDrawRectangle.Location = New System.Drawing.Point(9, 74)
        Me.rbDrawRectangle.Name = "rbDrawRectangle"
        Me.rbDrawRectangle.Size = New System.Drawing.Size(103, 18)
        Me.rbDrawRectangle.TabIndex = 18
        Me.rbDrawRectangle.TabStop = True
        Me.rbDrawRectangle.Text = "Draw Rectangle"
        Me.rbDrawRectangle.UseVisualStyleBackColor = True
        '
        'rbDrawCircle
        '
        Me.rbDrawCircle.AutoSize = True
        Me.rbDrawCircle.Location = New System.Drawing.Point(9, 54)
        Me.rbDrawCircle.Name = "rbDrawCircle"
        Me.rbDrawCircle.Size = New System.Drawing.Size(82, 18)
        Me.rbDrawCircle.TabIndex = 17
        Me.rbDrawCircle.TabStop = True
        Me.rbDrawCircle.Text = "Draw Circle"
        Me.rbDrawCircle.UseVisualStyleBackColor = True
        '
        'rbDrawEllipse
        '
        Me.rbDrawEllipse.AutoSize = True
        Me.rbDrawEllipse.Location = New System.Drawing.Point(9, 34)
        Me.rbDrawEllipse.Name = "rbDrawEllipse"
        Me.rbDrawEllipse.Size = New System.Drawing.Size(85, 18)
        Me.rbDrawEllipse.TabIndex = 16
        Me.rbDrawEllipse.TabStop = True
        Me.rbDrawEllipse.Text = "Draw Ellipse"
        Me.rbDrawEllipse.UseVisualStyleBackColor = True
        '
        'rbDrawLine
        '
        Me.rbDrawLine.AutoSize = True
        Me.rbDrawLine.Location = New System.Drawing.Point(9, 16)
        Me.rbDrawLine.Name = "rbDrawLine"
        Me.rbDrawLine.Size = New System.Drawing.Size(75, 18)
        Me.rbDrawLine.TabIndex = 15
        Me.rbDrawLine.TabStop = True
        Me.rbDrawLine.Text = "Draw Line"
        Me.rbDrawLine.UseVisualStyleBackColor = True
        '
        'ddIcons
        '
        Me.ddIcons.BackColor = System.Drawing.SystemColors.Window
        Me.ddIcons.Cursor = System.Windows.Forms.Cursors.Default
        Me.ddIcons.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddIcons.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ddIcons.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ddIcons.Location = New System.Drawing.Point(7, 169)
        Me.ddIcons.Name = "ddIcons"
        Me.ddIcons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ddIcons.Size = New System.Drawing.Size(133, 22)
        Me.ddIcons.TabIndex = 10
        '
        'rbDrawRoute
        '
        Me.rbDrawRoute.BackColor = System.Drawing.SystemColors.Control
        Me.rbDrawRoute.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbDrawRoute.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDrawRoute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbDrawRoute.Location = New System.Drawing.Point(9, 95)
        Me.rbDrawRoute.Name = "rbDrawRoute"
        Me.rbDrawRoute.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbDrawRoute.Size = New System.Drawing.Size(117, 17)
        Me.rbDrawRoute.TabIndex = 13
        Me.rbDrawRoute.TabStop = True
        Me.rbDrawRoute.Text = "Draw Route"
        Me.rbDrawRoute.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.PenColorButton)
        Me.Frame2.Controls.Add(Me.SelectedColor)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 252)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(149, 45)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Draw Color"
        '
        'PenColorButton
        '
        Me.PenColorButton.BackColor = System.Drawing.SystemColors.Control
        Me.PenColorButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenColorButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PenColorButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PenColorButton.Location = New System.Drawing.Point(36, 16)
        Me.PenColorButton.Name = "PenColorButton"
        Me.PenColorButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenColorButton.Size = New System.Drawing.Size(80, 26)
        Me.PenColorButton.TabIndex = 5
        Me.PenColorButton.Text = "Pen Color"
        Me.PenColorButton.UseVisualStyleBackColor = False
        '
        'SelectedColor
        '
        Me.SelectedColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.SelectedColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.SelectedColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectedColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectedColor.Location = New System.Drawing.Point(8, 16)
        Me.SelectedColor.Name = "SelectedColor"
        Me.SelectedColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SelectedColor.Size = New System.Drawing.Size(17, 17)
        Me.SelectedColor.TabIndex = 4
        Me.SelectedColor.UseVisualStyleBackColor = False
        '
        'DrawTypes
        '
        Me.DrawTypes.BackColor = System.Drawing.SystemColors.Window
        Me.DrawTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.DrawTypes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DrawTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DrawTypes.Location = New System.Drawing.Point(8, 24)
        Me.DrawTypes.Name = "DrawTypes"
        Me.DrawTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DrawTypes.Size = New System.Drawing.Size(145, 22)
        Me.DrawTypes.TabIndex = 1
        Me.DrawTypes.Text = "Combo1"
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(83, 352)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(69, 25)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "Close"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Type of object to draw:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LineWidthBox)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 299)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(144, 47)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Line Width"
        '
        'LineWidthBox
        '
        Me.LineWidthBox.Location = New System.Drawing.Point(32, 19)
        Me.LineWidthBox.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.LineWidthBox.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LineWidthBox.Name = "LineWidthBox"
        Me.LineWidthBox.Size = New System.Drawing.Size(37, 20)
        Me.LineWidthBox.TabIndex = 1
        Me.LineWidthBox.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'SegmentNumber
        '
        Me.SegmentNumber.AutoSize = True
        Me.SegmentNumber.Location = New System.Drawing.Point(12, 359)
        Me.SegmentNumber.Name = "SegmentNumber"
        Me.SegmentNumber.Size = New System.Drawing.Size(39, 14)
        Me.SegmentNumber.TabIndex = 8
        Me.SegmentNumber.Text = "Label2"
        '
        'DrawingTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(157, 379)
        Me.Controls.Add(Me.SegmentNumber)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.DrawTypes)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DrawingTools"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Drawing Tools"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.rbDraw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.LineWidthBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents rbDrawRoute As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LineWidthBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents SegmentNumber As System.Windows.Forms.Label
    Friend WithEvents rbDrawLine As System.Windows.Forms.RadioButton
    Friend WithEvents rbDrawEllipse As System.Windows.Forms.RadioButton
    Friend WithEvents rbDrawRectangle As System.Windows.Forms.RadioButton
    Friend WithEvents rbDrawCircle As System.Windows.Forms.RadioButton
    Friend WithEvents rbDrawPOI As System.Windows.Forms.RadioButton
    Friend WithEvents rbDrawPolygon As System.Windows.Forms.RadioButton
#End Region
End Class
