<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RouteForm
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.DataGridView = New System.Windows.Forms.DataGridView
        Me.IconDropDown = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.LineWidthUD = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.RouteColorButton = New System.Windows.Forms.Button
        Me.RouteDisplayedCheck = New System.Windows.Forms.CheckBox
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListOfRoutes = New System.Windows.Forms.ComboBox
        Me.ExitButton = New System.Windows.Forms.Button
        Me.CDialogColor = New System.Windows.Forms.ColorDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToGPXFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CD2Save = New System.Windows.Forms.SaveFileDialog
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineWidthUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.IconDropDown)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LineWidthUD)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RouteColorButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.RouteDisplayedCheck)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DeleteButton)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListOfRoutes)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ExitButton)
        Me.SplitContainer1.Size = New System.Drawing.Size(689, 210)
        Me.SplitContainer1.SplitterDistance = 151
        Me.SplitContainer1.TabIndex = 0
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToOrderColumns = True
        Me.DataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.Size = New System.Drawing.Size(689, 151)
        Me.DataGridView.TabIndex = 0
        '
        'IconDropDown
        '
        Me.IconDropDown.BackColor = System.Drawing.SystemColors.Window
        Me.IconDropDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.IconDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IconDropDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IconDropDown.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IconDropDown.Location = New System.Drawing.Point(261, 31)
        Me.IconDropDown.Name = "IconDropDown"
        Me.IconDropDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IconDropDown.Size = New System.Drawing.Size(129, 22)
        Me.IconDropDown.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(332, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Line Width"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LineWidthUD
        '
        Me.LineWidthUD.Location = New System.Drawing.Point(300, 8)
        Me.LineWidthUD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.LineWidthUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LineWidthUD.Name = "LineWidthUD"
        Me.LineWidthUD.Size = New System.Drawing.Size(33, 20)
        Me.LineWidthUD.TabIndex = 7
        Me.LineWidthUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(430, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Route Color"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RouteColorButton
        '
        Me.RouteColorButton.Location = New System.Drawing.Point(409, 9)
        Me.RouteColorButton.Name = "RouteColorButton"
        Me.RouteColorButton.Size = New System.Drawing.Size(21, 21)
        Me.RouteColorButton.TabIndex = 5
        Me.RouteColorButton.UseVisualStyleBackColor = True
        '
        'RouteDisplayedCheck
        '
        Me.RouteDisplayedCheck.AutoSize = True
        Me.RouteDisplayedCheck.Location = New System.Drawing.Point(412, 36)
        Me.RouteDisplayedCheck.Name = "RouteDisplayedCheck"
        Me.RouteDisplayedCheck.Size = New System.Drawing.Size(92, 17)
        Me.RouteDisplayedCheck.TabIndex = 4
        Me.RouteDisplayedCheck.Text = "Display Route"
        Me.RouteDisplayedCheck.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Location = New System.Drawing.Point(516, 32)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(88, 24)
        Me.DeleteButton.TabIndex = 3
        Me.DeleteButton.Text = "Delete Route"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(43, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Route to Display in List"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ListOfRoutes
        '
        Me.ListOfRoutes.FormattingEnabled = True
        Me.ListOfRoutes.Location = New System.Drawing.Point(12, 29)
        Me.ListOfRoutes.Name = "ListOfRoutes"
        Me.ListOfRoutes.Size = New System.Drawing.Size(186, 21)
        Me.ListOfRoutes.TabIndex = 1
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(619, 31)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(67, 26)
        Me.ExitButton.TabIndex = 0
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(689, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToGPXFileToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ExportToolStripMenuItem.Text = "Export..."
        '
        'ExportToGPXFileToolStripMenuItem
        '
        Me.ExportToGPXFileToolStripMenuItem.Name = "ExportToGPXFileToolStripMenuItem"
        Me.ExportToGPXFileToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ExportToGPXFileToolStripMenuItem.Text = "Export to .GPX File"
        '
        'RouteForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 234)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "RouteForm"
        Me.Text = "Route Waypoints"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineWidthUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents ListOfRoutes As System.Windows.Forms.ComboBox
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RouteDisplayedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RouteColorButton As System.Windows.Forms.Button
    Public WithEvents CDialogColor As System.Windows.Forms.ColorDialog
    Friend WithEvents LineWidthUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents IconDropDown As System.Windows.Forms.ComboBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToGPXFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CD2Save As System.Windows.Forms.SaveFileDialog
End Class
