Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents MapTools As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MeasureDX As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LoginMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HotKeys As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents about As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents StatusBox As System.Windows.Forms.TextBox

End Class
