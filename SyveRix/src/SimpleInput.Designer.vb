Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimpleInput
	Inherits System.Windows.Forms.Form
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents OKbutton As System.Windows.Forms.Button
	Public WithEvents InputText As System.Windows.Forms.TextBox
	Public WithEvents InputPrompt As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SimpleInput))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Command1 = New System.Windows.Forms.Button
		Me.OKbutton = New System.Windows.Forms.Button
		Me.InputText = New System.Windows.Forms.TextBox
		Me.InputPrompt = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.Text = "User Input Required"
		Me.ClientSize = New System.Drawing.Size(179, 101)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Icon = CType(resources.GetObject("SimpleInput.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "SimpleInput"
		Me.Command1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.Command1.Text = "Cancel"
		Me.Command1.Size = New System.Drawing.Size(53, 29)
		Me.Command1.Location = New System.Drawing.Point(120, 68)
		Me.Command1.TabIndex = 3
		Me.Command1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.CausesValidation = True
		Me.Command1.Enabled = True
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.TabStop = True
		Me.Command1.Name = "Command1"
		Me.OKbutton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.OKbutton.Text = "OK"
		Me.OKbutton.Size = New System.Drawing.Size(53, 29)
		Me.OKbutton.Location = New System.Drawing.Point(4, 68)
		Me.OKbutton.TabIndex = 2
		Me.OKbutton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKbutton.BackColor = System.Drawing.SystemColors.Control
		Me.OKbutton.CausesValidation = True
		Me.OKbutton.Enabled = True
		Me.OKbutton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKbutton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKbutton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKbutton.TabStop = True
		Me.OKbutton.Name = "OKbutton"
		Me.InputText.AutoSize = False
		Me.InputText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.InputText.Size = New System.Drawing.Size(169, 29)
		Me.InputText.Location = New System.Drawing.Point(4, 36)
		Me.InputText.TabIndex = 0
		Me.InputText.AcceptsReturn = True
		Me.InputText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.InputText.BackColor = System.Drawing.SystemColors.Window
		Me.InputText.CausesValidation = True
		Me.InputText.Enabled = True
		Me.InputText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.InputText.HideSelection = True
		Me.InputText.ReadOnly = False
		Me.InputText.MaxLength = 0
		Me.InputText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.InputText.Multiline = False
		Me.InputText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.InputText.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.InputText.TabStop = True
		Me.InputText.Visible = True
		Me.InputText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.InputText.Name = "InputText"
		Me.InputPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.InputPrompt.Text = "Label1"
		Me.InputPrompt.Size = New System.Drawing.Size(161, 29)
		Me.InputPrompt.Location = New System.Drawing.Point(8, 4)
		Me.InputPrompt.TabIndex = 1
		Me.InputPrompt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.InputPrompt.BackColor = System.Drawing.SystemColors.Control
		Me.InputPrompt.Enabled = True
		Me.InputPrompt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.InputPrompt.Cursor = System.Windows.Forms.Cursors.Default
		Me.InputPrompt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.InputPrompt.UseMnemonic = True
		Me.InputPrompt.Visible = True
		Me.InputPrompt.AutoSize = False
		Me.InputPrompt.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.InputPrompt.Name = "InputPrompt"
		Me.Controls.Add(Command1)
		Me.Controls.Add(OKbutton)
		Me.Controls.Add(InputText)
		Me.Controls.Add(InputPrompt)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
