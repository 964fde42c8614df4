<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DXForm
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
	Public WithEvents SegmentLength As System.Windows.Forms.Label
	Public WithEvents SegmentLenCaption As System.Windows.Forms.GroupBox
	Public WithEvents DXdone As System.Windows.Forms.Button
	Public WithEvents SegDirection As System.Windows.Forms.Label
	Public WithEvents DirectionFrame As System.Windows.Forms.GroupBox
	Public WithEvents Tdistance As System.Windows.Forms.Label
	Public WithEvents DistBox As System.Windows.Forms.GroupBox
	Public WithEvents ZeroButton As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DXForm))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.ZeroButton = New System.Windows.Forms.Button
Me.SegmentLenCaption = New System.Windows.Forms.GroupBox
Me.SegmentLength = New System.Windows.Forms.Label
Me.DXdone = New System.Windows.Forms.Button
Me.DirectionFrame = New System.Windows.Forms.GroupBox
Me.SegDirection = New System.Windows.Forms.Label
Me.DistBox = New System.Windows.Forms.GroupBox
Me.Tdistance = New System.Windows.Forms.Label
Me.SegmentLenCaption.SuspendLayout()
Me.DirectionFrame.SuspendLayout()
Me.DistBox.SuspendLayout()
Me.SuspendLayout()
'
'ZeroButton
'
Me.ZeroButton.BackColor = System.Drawing.SystemColors.Control
Me.ZeroButton.Cursor = System.Windows.Forms.Cursors.Default
Me.ZeroButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ZeroButton.ForeColor = System.Drawing.SystemColors.ControlText
Me.ZeroButton.Location = New System.Drawing.Point(320, 8)
Me.ZeroButton.Name = "ZeroButton"
Me.ZeroButton.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ZeroButton.Size = New System.Drawing.Size(45, 25)
Me.ZeroButton.TabIndex = 0
Me.ZeroButton.Text = "Zero"
Me.ToolTip1.SetToolTip(Me.ZeroButton, "Zero the total distance")
Me.ZeroButton.UseVisualStyleBackColor = False
'
'SegmentLenCaption
'
Me.SegmentLenCaption.BackColor = System.Drawing.SystemColors.Control
Me.SegmentLenCaption.Controls.Add(Me.SegmentLength)
Me.SegmentLenCaption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.SegmentLenCaption.ForeColor = System.Drawing.SystemColors.WindowText
Me.SegmentLenCaption.Location = New System.Drawing.Point(116, 0)
Me.SegmentLenCaption.Name = "SegmentLenCaption"
Me.SegmentLenCaption.Padding = New System.Windows.Forms.Padding(0)
Me.SegmentLenCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.SegmentLenCaption.Size = New System.Drawing.Size(101, 33)
Me.SegmentLenCaption.TabIndex = 6
Me.SegmentLenCaption.TabStop = False
Me.SegmentLenCaption.Text = "Distance"
'
'SegmentLength
'
Me.SegmentLength.BackColor = System.Drawing.SystemColors.Control
Me.SegmentLength.Cursor = System.Windows.Forms.Cursors.Default
Me.SegmentLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.SegmentLength.ForeColor = System.Drawing.SystemColors.ControlText
Me.SegmentLength.Location = New System.Drawing.Point(9, 14)
Me.SegmentLength.Name = "SegmentLength"
Me.SegmentLength.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.SegmentLength.Size = New System.Drawing.Size(89, 17)
Me.SegmentLength.TabIndex = 7
Me.SegmentLength.Text = "Label1"
'
'DXdone
'
Me.DXdone.BackColor = System.Drawing.SystemColors.Control
Me.DXdone.Cursor = System.Windows.Forms.Cursors.Default
Me.DXdone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.DXdone.ForeColor = System.Drawing.SystemColors.ControlText
Me.DXdone.Location = New System.Drawing.Point(368, 8)
Me.DXdone.Name = "DXdone"
Me.DXdone.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.DXdone.Size = New System.Drawing.Size(45, 25)
Me.DXdone.TabIndex = 5
Me.DXdone.Text = "Done"
Me.DXdone.UseVisualStyleBackColor = False
'
'DirectionFrame
'
Me.DirectionFrame.BackColor = System.Drawing.SystemColors.Control
Me.DirectionFrame.Controls.Add(Me.SegDirection)
Me.DirectionFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.DirectionFrame.ForeColor = System.Drawing.SystemColors.WindowText
Me.DirectionFrame.Location = New System.Drawing.Point(228, 0)
Me.DirectionFrame.Name = "DirectionFrame"
Me.DirectionFrame.Padding = New System.Windows.Forms.Padding(0)
Me.DirectionFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.DirectionFrame.Size = New System.Drawing.Size(81, 33)
Me.DirectionFrame.TabIndex = 2
Me.DirectionFrame.TabStop = False
Me.DirectionFrame.Text = "Dirction"
'
'SegDirection
'
Me.SegDirection.BackColor = System.Drawing.SystemColors.Control
Me.SegDirection.Cursor = System.Windows.Forms.Cursors.Default
Me.SegDirection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.SegDirection.ForeColor = System.Drawing.SystemColors.ControlText
Me.SegDirection.Location = New System.Drawing.Point(21, 14)
Me.SegDirection.Name = "SegDirection"
Me.SegDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.SegDirection.Size = New System.Drawing.Size(57, 17)
Me.SegDirection.TabIndex = 4
Me.SegDirection.Text = "Label1"
'
'DistBox
'
Me.DistBox.BackColor = System.Drawing.SystemColors.Control
Me.DistBox.Controls.Add(Me.Tdistance)
Me.DistBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.DistBox.ForeColor = System.Drawing.SystemColors.WindowText
Me.DistBox.Location = New System.Drawing.Point(4, 0)
Me.DistBox.Name = "DistBox"
Me.DistBox.Padding = New System.Windows.Forms.Padding(0)
Me.DistBox.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.DistBox.Size = New System.Drawing.Size(101, 33)
Me.DistBox.TabIndex = 1
Me.DistBox.TabStop = False
Me.DistBox.Text = "Total Dist."
'
'Tdistance
'
Me.Tdistance.BackColor = System.Drawing.SystemColors.Control
Me.Tdistance.Cursor = System.Windows.Forms.Cursors.Default
Me.Tdistance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Tdistance.ForeColor = System.Drawing.SystemColors.ControlText
Me.Tdistance.Location = New System.Drawing.Point(9, 14)
Me.Tdistance.Name = "Tdistance"
Me.Tdistance.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Tdistance.Size = New System.Drawing.Size(89, 17)
Me.Tdistance.TabIndex = 3
Me.Tdistance.Text = "Label1"
'
'DXForm
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(417, 36)
Me.Controls.Add(Me.SegmentLenCaption)
Me.Controls.Add(Me.DXdone)
Me.Controls.Add(Me.DirectionFrame)
Me.Controls.Add(Me.DistBox)
Me.Controls.Add(Me.ZeroButton)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(4, 30)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "DXForm"
Me.Opacity = 0.95
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowIcon = False
Me.Text = "Measure Distance"
Me.TopMost = True
Me.SegmentLenCaption.ResumeLayout(False)
Me.DirectionFrame.ResumeLayout(False)
Me.DistBox.ResumeLayout(False)
Me.ResumeLayout(False)

End Sub
#End Region 
End Class
