<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class AdvancedForm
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
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents PortNumText As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents StatusText As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AdvancedForm))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Timer1 = New System.Windows.Forms.Timer(components)
        Me.Command2 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Command3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PortNumText = New System.Windows.Forms.Label
        Me.StatusText = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        ' 
        'ToolTip1
        ' 
        Me.ToolTip1.Active = True
        ' 
        'Form1
        ' 
        Me.Text = "Form1"
        Me.ClientSize = New System.Drawing.Size(323, 166)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.ControlBox = False
        Me.KeyPreview = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Enabled = True
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "AdvancedForm"
        ' 
        'Timer1
        ' 
        Me.Timer1.Interval = 200
        Me.Timer1.Enabled = True
        ' 
        'Command2
        ' 
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Command2.Text = "Exit"
        Me.Command2.Size = New System.Drawing.Size(81, 21)
        Me.Command2.Location = New System.Drawing.Point(236, 140)
        Me.Command2.TabIndex = 1
        Me.Command2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.CausesValidation = True
        Me.Command2.Enabled = True
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.TabStop = True
        Me.Command2.Name = "Command2"
        ' 
        'Frame1
        ' 
        Me.Frame1.Text = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(313, 134)
        Me.Frame1.Location = New System.Drawing.Point(4, 4)
        Me.Frame1.TabIndex = 0
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Enabled = True
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Visible = True
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Name = "Frame1"
        ' 
        'Combo1
        ' 
        Me.Combo1.Size = New System.Drawing.Size(201, 21)
        Me.Combo1.Location = New System.Drawing.Point(12, 52)
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.TabIndex = 6
        Me.Combo1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.CausesValidation = True
        Me.Combo1.Enabled = True
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.IntegralHeight = True
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Sorted = False
        Me.Combo1.TabStop = True
        Me.Combo1.Visible = True
        Me.Combo1.Name = "Combo1"
        ' 
        'RichTextBox1
        ' 
        Me.RichTextBox1.Size = New System.Drawing.Size(293, 33)
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 92)
        Me.RichTextBox1.TabIndex = 5
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Both
        Me.RichTextBox1.Rtf = resources.GetString("RichTextBox1.TextRTF")
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.RichTextBox1.Name = "RichTextBox1"
        ' 
        'Command3
        ' 
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Command3.Text = "Execute"
        Me.Command3.Size = New System.Drawing.Size(81, 41)
        Me.Command3.Location = New System.Drawing.Point(220, 44)
        Me.Command3.TabIndex = 2
        Me.Command3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.CausesValidation = True
        Me.Command3.Enabled = True
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.TabStop = True
        Me.Command3.Name = "Command3"
        ' 
        'Label2
        ' 
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label2.Text = "Choose Function"
        Me.Label2.Size = New System.Drawing.Size(129, 17)
        Me.Label2.Location = New System.Drawing.Point(48, 36)
        Me.Label2.TabIndex = 7
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Enabled = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.UseMnemonic = True
        Me.Label2.Visible = True
        Me.Label2.AutoSize = False
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label2.Name = "Label2"
        ' 
        'Label1
        ' 
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.Text = "Port:"
        Me.Label1.Size = New System.Drawing.Size(45, 17)
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Enabled = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.UseMnemonic = True
        Me.Label1.Visible = True
        Me.Label1.AutoSize = False
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Name = "Label1"
        ' 
        'PortNumText
        ' 
        Me.PortNumText.Text = "Label1"
        Me.PortNumText.Size = New System.Drawing.Size(33, 13)
        Me.PortNumText.Location = New System.Drawing.Point(56, 16)
        Me.PortNumText.TabIndex = 3
        Me.PortNumText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumText.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.PortNumText.BackColor = System.Drawing.SystemColors.Control
        Me.PortNumText.Enabled = True
        Me.PortNumText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortNumText.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortNumText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortNumText.UseMnemonic = True
        Me.PortNumText.Visible = True
        Me.PortNumText.AutoSize = False
        Me.PortNumText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PortNumText.Name = "PortNumText"
        ' 
        'StatusText
        ' 
        Me.StatusText.Text = "Label3"
        Me.StatusText.Size = New System.Drawing.Size(225, 21)
        Me.StatusText.Location = New System.Drawing.Point(4, 140)
        Me.StatusText.TabIndex = 8
        Me.StatusText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusText.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.StatusText.BackColor = System.Drawing.SystemColors.Control
        Me.StatusText.Enabled = True
        Me.StatusText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StatusText.Cursor = System.Windows.Forms.Cursors.Default
        Me.StatusText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusText.UseMnemonic = True
        Me.StatusText.Visible = True
        Me.StatusText.AutoSize = False
        Me.StatusText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusText.Name = "StatusText"
        Me.Controls.Add(Command2)
        Me.Controls.Add(Frame1)
        Me.Controls.Add(StatusText)
        Me.Frame1.Controls.Add(Combo1)
        Me.Frame1.Controls.Add(RichTextBox1)
        Me.Frame1.Controls.Add(Command3)
        Me.Frame1.Controls.Add(Label2)
        Me.Frame1.Controls.Add(Label1)
        Me.Frame1.Controls.Add(PortNumText)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
