Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoWindow
#Region "Windows Form Designer generated code "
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
    Public WithEvents LastClickCaption As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InfoWindow))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.LastClickCaption = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Text = "Click Info"
		Me.ClientSize = New System.Drawing.Size(226, 150)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.Icon = CType(resources.GetObject("InfoWindow.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "InfoWindow"
		Me.LastClickCaption.Text = "Last Click:"
		Me.LastClickCaption.Size = New System.Drawing.Size(169, 77)
		Me.LastClickCaption.Location = New System.Drawing.Point(32, 16)
		Me.LastClickCaption.TabIndex = 0
		Me.LastClickCaption.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LastClickCaption.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LastClickCaption.BackColor = System.Drawing.SystemColors.Control
		Me.LastClickCaption.Enabled = True
		Me.LastClickCaption.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LastClickCaption.Cursor = System.Windows.Forms.Cursors.Default
		Me.LastClickCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LastClickCaption.UseMnemonic = True
		Me.LastClickCaption.Visible = True
		Me.LastClickCaption.AutoSize = False
		Me.LastClickCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.LastClickCaption.Name = "LastClickCaption"
		Me.Controls.Add(LastClickCaption)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
