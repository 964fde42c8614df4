Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ERSIFIlesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadESRIFIleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveESRIShapeFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents ShowAll As System.Windows.Forms.RadioButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents ZoomCombo As System.Windows.Forms.ComboBox
    Public WithEvents MouseModeList As System.Windows.Forms.ComboBox
    Public WithEvents ViewList As System.Windows.Forms.ComboBox
    Public WithEvents ZoomLabel As System.Windows.Forms.Label
    Public WithEvents MouseTxt As System.Windows.Forms.Label
    Public WithEvents ViewModeHint As System.Windows.Forms.Label
    Friend WithEvents Map1 As GpsViewNET.Map
    Friend WithEvents HomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MagicButton1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MagicButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Public WithEvents ObjectInfo As System.Windows.Forms.GroupBox
    Public WithEvents ClickedObject As System.Windows.Forms.RichTextBox
    Public WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ObjecListFilter As System.Windows.Forms.ComboBox
    Friend WithEvents ClearTrackDotsFromMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeoFenceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogTableInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stMousePosition As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stObjectDistance As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stCHbutton As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GPSbutton As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SYSbutton As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UserModeText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ClosestIDtext As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PageSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintGaldaVikScreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentAlertsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MagicButton3 As System.Windows.Forms.ToolStripMenuItem
End Class
