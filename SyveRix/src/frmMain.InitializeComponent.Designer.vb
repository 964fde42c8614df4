Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TrackedObjectsCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShowAll = New System.Windows.Forms.RadioButton
        Me.ObjectView = New System.Windows.Forms.DataGridView
        Me.HideMe = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintGaldaVikScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyScreenSnapshotToAFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ERSIFIlesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadESRIFIleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveESRIShapeFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LodLog = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadTrack = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrackedObjectTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogFile = New System.Windows.Forms.ToolStripMenuItem
        Me.PropertiesMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.configIO = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuReport = New System.Windows.Forms.ToolStripMenuItem
        Me.CurrentAlertsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ComStats = New System.Windows.Forms.ToolStripMenuItem
        Me.FenceMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.POIview = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearTrackDotsFromMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearImportedPointsFromMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Gotomap = New System.Windows.Forms.ToolStripMenuItem
        Me.GeoFenceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListOfUserGroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RouteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplaySystemEventLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListOfTrackedObjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectedObjectInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AlarmsMenuSel = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearAllAlerts = New System.Windows.Forms.ToolStripMenuItem
        Me.DwgToolsSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.EditTrackedObjects = New System.Windows.Forms.ToolStripMenuItem
        Me.MapTools = New System.Windows.Forms.ToolStripMenuItem
        Me.MeasureDX = New System.Windows.Forms.ToolStripMenuItem
        Me.LoginMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DBAdminTool = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearMapAndRedrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.HotKeys = New System.Windows.Forms.ToolStripMenuItem
        Me.about = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MagicButton1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MagicButton2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MagicButton3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusBox = New System.Windows.Forms.TextBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.ObjectInfo = New System.Windows.Forms.GroupBox
        Me.InfoTabs = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ClickedObject = New System.Windows.Forms.RichTextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.NearbyVehicles = New System.Windows.Forms.DataGridView
        Me.AlertTab = New System.Windows.Forms.TabPage
        Me.AlerListForObj = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ObjecListFilter = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.JumpToList = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.MapListCombo = New System.Windows.Forms.ComboBox
        Me.ExternalMap = New System.Windows.Forms.Button
        Me.ZoomCombo = New System.Windows.Forms.ComboBox
        Me.MouseModeList = New System.Windows.Forms.ComboBox
        Me.ViewList = New System.Windows.Forms.ComboBox
        Me.ZoomLabel = New System.Windows.Forms.Label
        Me.MouseTxt = New System.Windows.Forms.Label
        Me.ViewModeHint = New System.Windows.Forms.Label
        Me.Map1 = New GpsViewNET.Map
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.LogTableInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.stMousePosition = New System.Windows.Forms.ToolStripStatusLabel
        Me.stObjectDistance = New System.Windows.Forms.ToolStripStatusLabel
        Me.stCHbutton = New System.Windows.Forms.ToolStripStatusLabel
        Me.GPSbutton = New System.Windows.Forms.ToolStripStatusLabel
        Me.SYSbutton = New System.Windows.Forms.ToolStripStatusLabel
        Me.UserModeText = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStrip = New System.Windows.Forms.StatusStrip
        Me.ClosestIDtext = New System.Windows.Forms.ToolStripStatusLabel
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.ObjectView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ObjectInfo.SuspendLayout()
        Me.InfoTabs.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.NearbyVehicles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AlertTab.SuspendLayout()
        CType(Me.AlerListForObj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShowAll
        '
        Me.ShowAll.BackColor = System.Drawing.SystemColors.Control
        Me.ShowAll.Checked = True
        Me.ShowAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.ShowAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowAll.Location = New System.Drawing.Point(5, 19)
        Me.ShowAll.Name = "ShowAll"
        Me.ShowAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowAll.Size = New System.Drawing.Size(78, 25)
        Me.ShowAll.TabIndex = 15
        Me.ShowAll.TabStop = True
        Me.ShowAll.Text = "Show All"
        Me.ToolTip1.SetToolTip(Me.ShowAll, "Tip 1")
        Me.ShowAll.UseVisualStyleBackColor = False
        '
        'ObjectView
        '
        Me.ObjectView.AllowUserToAddRows = False
        Me.ObjectView.AllowUserToOrderColumns = True
        Me.ObjectView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ObjectView.ColumnHeadersHeight = 20
        Me.ObjectView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        TrackedObjectsCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        TrackedObjectsCellStyle1.BackColor = System.Drawing.SystemColors.Window
        TrackedObjectsCellStyle1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TrackedObjectsCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        TrackedObjectsCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        TrackedObjectsCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        TrackedObjectsCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ObjectView.DefaultCellStyle = TrackedObjectsCellStyle1
        Me.ObjectView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjectView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ObjectView.Location = New System.Drawing.Point(3, 67)
        Me.ObjectView.MultiSelect = False
        Me.ObjectView.Name = "ObjectView"
        Me.ObjectView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ObjectView.Size = New System.Drawing.Size(311, 316)
        Me.ObjectView.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.ObjectView, "Tracked Objects")
        '
        'HideMe
        '
        Me.HideMe.AutoSize = True
        Me.HideMe.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HideMe.Location = New System.Drawing.Point(5, 23)
        Me.HideMe.Name = "HideMe"
        Me.HideMe.Size = New System.Drawing.Size(27, 19)
        Me.HideMe.TabIndex = 33
        Me.HideMe.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.HideMe, "Show/Hide the Object Info Pane")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ViewMenu, Me.ToolsMenu, Me.DisplayMenu, Me.GroupMenu, Me.HelpMenu, Me.HomeToolStripMenuItem, Me.MagicButton1, Me.MagicButton2, Me.MagicButton3})
        Me.MainMenu1.Location = New System.Drawing.Point(1, 1)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1138, 29)
        Me.MainMenu1.TabIndex = 21
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PageSetupToolStripMenuItem, Me.PrintGaldaVikScreenToolStripMenuItem, Me.CopyScreenSnapshotToAFileToolStripMenuItem, Me.ERSIFIlesToolStripMenuItem, Me.LodLog, Me.LoadTrack, Me.ExportToolStripMenuItem, Me.LogFile, Me.PropertiesMenu, Me.configIO, Me.ExitSelection})
        Me.FileMenu.Image = My.Resources.Resources.Folder1
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(53, 25)
        Me.FileMenu.Text = "File"
        '
        'PageSetupToolStripMenuItem
        '
        Me.PageSetupToolStripMenuItem.Image = My.Resources.Resources.Printer
        Me.PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
        Me.PageSetupToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.PageSetupToolStripMenuItem.Text = "Print Map Area"
        '
        'PrintGaldaVikScreenToolStripMenuItem
        '
        Me.PrintGaldaVikScreenToolStripMenuItem.Image = My.Resources.Resources.Printer
        Me.PrintGaldaVikScreenToolStripMenuItem.Name = "PrintGaldaVikScreenToolStripMenuItem"
        Me.PrintGaldaVikScreenToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.PrintGaldaVikScreenToolStripMenuItem.Text = "Print GaldaVik Screen"
        '
        'CopyScreenSnapshotToAFileToolStripMenuItem
        '
        Me.CopyScreenSnapshotToAFileToolStripMenuItem.Image = My.Resources.Resources.Snapshot
        Me.CopyScreenSnapshotToAFileToolStripMenuItem.Name = "CopyScreenSnapshotToAFileToolStripMenuItem"
        Me.CopyScreenSnapshotToAFileToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.CopyScreenSnapshotToAFileToolStripMenuItem.Text = "Copy Screen Snapshot to a File"
        '
        'ERSIFIlesToolStripMenuItem
        '
        Me.ERSIFIlesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadESRIFIleToolStripMenuItem, Me.RemoveESRIShapeFilesToolStripMenuItem})
        Me.ERSIFIlesToolStripMenuItem.Image = My.Resources.Resources.foldopen
        Me.ERSIFIlesToolStripMenuItem.Name = "ERSIFIlesToolStripMenuItem"
        Me.ERSIFIlesToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.ERSIFIlesToolStripMenuItem.Text = "ESRI Files..."
        '
        'LoadESRIFIleToolStripMenuItem
        '
        Me.LoadESRIFIleToolStripMenuItem.Name = "LoadESRIFIleToolStripMenuItem"
        Me.LoadESRIFIleToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.LoadESRIFIleToolStripMenuItem.Text = "Load ESRI Shape File"
        '
        'RemoveESRIShapeFilesToolStripMenuItem
        '
        Me.RemoveESRIShapeFilesToolStripMenuItem.Name = "RemoveESRIShapeFilesToolStripMenuItem"
        Me.RemoveESRIShapeFilesToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.RemoveESRIShapeFilesToolStripMenuItem.Text = "Remove ESRI Shape Files"
        '
        'LodLog
        '
        Me.LodLog.Image = My.Resources.Resources.Replay
        Me.LodLog.Name = "LodLog"
        Me.LodLog.Size = New System.Drawing.Size(244, 22)
        Me.LodLog.Text = "Replay Log File on Map"
        '
        'LoadTrack
        '
        Me.LoadTrack.Image = My.Resources.Resources.foldopen
        Me.LoadTrack.Name = "LoadTrack"
        Me.LoadTrack.Size = New System.Drawing.Size(244, 22)
        Me.LoadTrack.Text = "Import Tracks, Plots, & Waypoints"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrackedObjectTableToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'TrackedObjectTableToolStripMenuItem
        '
        Me.TrackedObjectTableToolStripMenuItem.Name = "TrackedObjectTableToolStripMenuItem"
        Me.TrackedObjectTableToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.TrackedObjectTableToolStripMenuItem.Text = "Tracked Object Table"
        '
        'LogFile
        '
        Me.LogFile.Name = "LogFile"
        Me.LogFile.Size = New System.Drawing.Size(244, 22)
        Me.LogFile.Text = "Manage Log Database"
        '
        'PropertiesMenu
        '
        Me.PropertiesMenu.Image = My.Resources.Resources.R_icon
        Me.PropertiesMenu.Name = "PropertiesMenu"
        Me.PropertiesMenu.Size = New System.Drawing.Size(244, 22)
        Me.PropertiesMenu.Text = "Program Properties"
        '
        'configIO
        '
        Me.configIO.Image = My.Resources.Resources.R_icon
        Me.configIO.Name = "configIO"
        Me.configIO.Size = New System.Drawing.Size(244, 22)
        Me.configIO.Text = "Configure IO"
        '
        'ExitSelection
        '
        Me.ExitSelection.Name = "ExitSelection"
        Me.ExitSelection.Size = New System.Drawing.Size(244, 22)
        Me.ExitSelection.Text = "Exit"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuReport, Me.CurrentAlertsToolStripMenuItem, Me.ComStats, Me.FenceMenu, Me.POIview, Me.ClearTrackDotsFromMapToolStripMenuItem, Me.ClearImportedPointsFromMapToolStripMenuItem, Me.Gotomap, Me.GeoFenceListToolStripMenuItem, Me.ListOfUserGroupsToolStripMenuItem, Me.RouteListToolStripMenuItem, Me.DisplaySystemEventLogFileToolStripMenuItem, Me.ListOfTrackedObjectsToolStripMenuItem, Me.SelectedObjectInformationToolStripMenuItem})
        Me.ViewMenu.Image = My.Resources.Resources.Binocular
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(60, 25)
        Me.ViewMenu.Text = "View"
        '
        'MenuReport
        '
        Me.MenuReport.Image = My.Resources.Resources.Report
        Me.MenuReport.Name = "MenuReport"
        Me.MenuReport.Size = New System.Drawing.Size(245, 22)
        Me.MenuReport.Text = "Reports"
        '
        'CurrentAlertsToolStripMenuItem
        '
        Me.CurrentAlertsToolStripMenuItem.Image = My.Resources.Resources.AlertIcon
        Me.CurrentAlertsToolStripMenuItem.Name = "CurrentAlertsToolStripMenuItem"
        Me.CurrentAlertsToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CurrentAlertsToolStripMenuItem.Text = "Current Alerts"
        '
        'ComStats
        '
        Me.ComStats.Image = My.Resources.Resources.R_icon
        Me.ComStats.Name = "ComStats"
        Me.ComStats.Size = New System.Drawing.Size(245, 22)
        Me.ComStats.Text = "Communication Stats"
        '
        'FenceMenu
        '
        Me.FenceMenu.Image = My.Resources.Resources.Table
        Me.FenceMenu.Name = "FenceMenu"
        Me.FenceMenu.Size = New System.Drawing.Size(245, 22)
        Me.FenceMenu.Text = "Things on the Map"
        '
        'POIview
        '
        Me.POIview.Image = My.Resources.Resources.Table
        Me.POIview.Name = "POIview"
        Me.POIview.Size = New System.Drawing.Size(245, 22)
        Me.POIview.Text = "Points of Interest (POIs) List"
        '
        'ClearTrackDotsFromMapToolStripMenuItem
        '
        Me.ClearTrackDotsFromMapToolStripMenuItem.Name = "ClearTrackDotsFromMapToolStripMenuItem"
        Me.ClearTrackDotsFromMapToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ClearTrackDotsFromMapToolStripMenuItem.Text = "Clear Track Dots from Map"
        '
        'ClearImportedPointsFromMapToolStripMenuItem
        '
        Me.ClearImportedPointsFromMapToolStripMenuItem.Name = "ClearImportedPointsFromMapToolStripMenuItem"
        Me.ClearImportedPointsFromMapToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ClearImportedPointsFromMapToolStripMenuItem.Text = "Clear Imported Points from Map"
        '
        'Gotomap
        '
        Me.Gotomap.Name = "Gotomap"
        Me.Gotomap.Size = New System.Drawing.Size(245, 22)
        Me.Gotomap.Text = "Go to map"
        '
        'GeoFenceListToolStripMenuItem
        '
        Me.GeoFenceListToolStripMenuItem.Image = My.Resources.Resources.Table
        Me.GeoFenceListToolStripMenuItem.Name = "GeoFenceListToolStripMenuItem"
        Me.GeoFenceListToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.GeoFenceListToolStripMenuItem.Text = "Geo Fence List"
        '
        'ListOfUserGroupsToolStripMenuItem
        '
        Me.ListOfUserGroupsToolStripMenuItem.Image = My.Resources.Resources.Groups
        Me.ListOfUserGroupsToolStripMenuItem.Name = "ListOfUserGroupsToolStripMenuItem"
        Me.ListOfUserGroupsToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ListOfUserGroupsToolStripMenuItem.Text = "User Groups List"
        '
        'RouteListToolStripMenuItem
        '
        Me.RouteListToolStripMenuItem.Image = My.Resources.Resources.Table
        Me.RouteListToolStripMenuItem.Name = "RouteListToolStripMenuItem"
        Me.RouteListToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.RouteListToolStripMenuItem.Text = "Route List"
        '
        'DisplaySystemEventLogFileToolStripMenuItem
        '
        Me.DisplaySystemEventLogFileToolStripMenuItem.Image = My.Resources.Resources.Report
        Me.DisplaySystemEventLogFileToolStripMenuItem.Name = "DisplaySystemEventLogFileToolStripMenuItem"
        Me.DisplaySystemEventLogFileToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.DisplaySystemEventLogFileToolStripMenuItem.Text = "Display System Event Log File"
        '
        'ListOfTrackedObjectsToolStripMenuItem
        '
        Me.ListOfTrackedObjectsToolStripMenuItem.Image = My.Resources.Resources.Table
        Me.ListOfTrackedObjectsToolStripMenuItem.Name = "ListOfTrackedObjectsToolStripMenuItem"
        Me.ListOfTrackedObjectsToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ListOfTrackedObjectsToolStripMenuItem.Text = "List of Tracked Objects"
        '
        'SelectedObjectInformationToolStripMenuItem
        '
        Me.SelectedObjectInformationToolStripMenuItem.Image = My.Resources.Resources.InfoIcon
        Me.SelectedObjectInformationToolStripMenuItem.Name = "SelectedObjectInformationToolStripMenuItem"
        Me.SelectedObjectInformationToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.SelectedObjectInformationToolStripMenuItem.Text = "Selected Object Information"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlarmsMenuSel, Me.ClearAllAlerts, Me.DwgToolsSelection, Me.EditTrackedObjects, Me.MapTools, Me.MeasureDX, Me.LoginMenu, Me.ChangePasswordToolStripMenuItem, Me.DBAdminTool, Me.ClearMapAndRedrawToolStripMenuItem})
        Me.ToolsMenu.Image = My.Resources.Resources.tools
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(64, 25)
        Me.ToolsMenu.Text = "Tools"
        '
        'AlarmsMenuSel
        '
        Me.AlarmsMenuSel.Name = "AlarmsMenuSel"
        Me.AlarmsMenuSel.Size = New System.Drawing.Size(209, 22)
        Me.AlarmsMenuSel.Text = "Alarms and Rules"
        '
        'ClearAllAlerts
        '
        Me.ClearAllAlerts.Name = "ClearAllAlerts"
        Me.ClearAllAlerts.Size = New System.Drawing.Size(209, 22)
        Me.ClearAllAlerts.Text = "Clear all Alerts"
        '
        'DwgToolsSelection
        '
        Me.DwgToolsSelection.Name = "DwgToolsSelection"
        Me.DwgToolsSelection.Size = New System.Drawing.Size(209, 22)
        Me.DwgToolsSelection.Text = "Drawing Tools"
        '
        'EditTrackedObjects
        '
        Me.EditTrackedObjects.Name = "EditTrackedObjects"
        Me.EditTrackedObjects.Size = New System.Drawing.Size(209, 22)
        Me.EditTrackedObjects.Text = "Edit/Add Tracked Objects"
        '
        'MapTools
        '
        Me.MapTools.Name = "MapTools"
        Me.MapTools.Size = New System.Drawing.Size(209, 22)
        Me.MapTools.Text = "Map Creation Tool"
        '
        'MeasureDX
        '
        Me.MeasureDX.Name = "MeasureDX"
        Me.MeasureDX.Size = New System.Drawing.Size(209, 22)
        Me.MeasureDX.Text = "Measure Distance"
        '
        'LoginMenu
        '
        Me.LoginMenu.Name = "LoginMenu"
        Me.LoginMenu.Size = New System.Drawing.Size(209, 22)
        Me.LoginMenu.Text = "Login"
        '
        'ChangePasswordToolStripMenuItem
        '
        Me.ChangePasswordToolStripMenuItem.Name = "ChangePasswordToolStripMenuItem"
        Me.ChangePasswordToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ChangePasswordToolStripMenuItem.Text = "Change Password"
        '
        'DBAdminTool
        '
        Me.DBAdminTool.Name = "DBAdminTool"
        Me.DBAdminTool.Size = New System.Drawing.Size(209, 22)
        Me.DBAdminTool.Text = "Database Administration"
        '
        'ClearMapAndRedrawToolStripMenuItem
        '
        Me.ClearMapAndRedrawToolStripMenuItem.Name = "ClearMapAndRedrawToolStripMenuItem"
        Me.ClearMapAndRedrawToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ClearMapAndRedrawToolStripMenuItem.Text = "Clear Map and Redraw"
        '
        'DisplayMenu
        '
        Me.DisplayMenu.Image = My.Resources.Resources.Layers
        Me.DisplayMenu.Name = "DisplayMenu"
        Me.DisplayMenu.Size = New System.Drawing.Size(68, 25)
        Me.DisplayMenu.Text = "Layers"
        '
        'GroupMenu
        '
        Me.GroupMenu.CheckOnClick = True
        Me.GroupMenu.Image = My.Resources.Resources.Groups
        Me.GroupMenu.Name = "GroupMenu"
        Me.GroupMenu.Size = New System.Drawing.Size(99, 25)
        Me.GroupMenu.Text = "User Groups"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HotKeys, Me.about, Me.HelpToolStripMenuItem})
        Me.HelpMenu.Image = My.Resources.Resources.Help
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(60, 25)
        Me.HelpMenu.Text = "Help"
        '
        'HotKeys
        '
        Me.HotKeys.Name = "HotKeys"
        Me.HotKeys.Size = New System.Drawing.Size(158, 22)
        Me.HotKeys.Text = "Shortcut Keys"
        '
        'about
        '
        Me.about.Image = My.Resources.Resources.R_icon
        Me.about.Name = "about"
        Me.about.Size = New System.Drawing.Size(158, 22)
        Me.about.Text = "About GaldaVik"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HomeToolStripMenuItem
        '
        Me.HomeToolStripMenuItem.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.HomeToolStripMenuItem.BackgroundImage = My.Resources.Resources.Button1
        Me.HomeToolStripMenuItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.HomeToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HomeToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HomeToolStripMenuItem.Margin = New System.Windows.Forms.Padding(75, 0, 0, 0)
        Me.HomeToolStripMenuItem.Name = "HomeToolStripMenuItem"
        Me.HomeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(2)
        Me.HomeToolStripMenuItem.Size = New System.Drawing.Size(50, 25)
        Me.HomeToolStripMenuItem.Text = "HOME"
        Me.HomeToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'MagicButton1
        '
        Me.MagicButton1.BackgroundImage = My.Resources.Resources.Button1
        Me.MagicButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MagicButton1.Margin = New System.Windows.Forms.Padding(30, 0, 10, 0)
        Me.MagicButton1.Name = "MagicButton1"
        Me.MagicButton1.Padding = New System.Windows.Forms.Padding(3)
        Me.MagicButton1.Size = New System.Drawing.Size(52, 25)
        Me.MagicButton1.Text = "CLEAR"
        '
        'MagicButton2
        '
        Me.MagicButton2.BackgroundImage = My.Resources.Resources.Button1
        Me.MagicButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MagicButton2.Margin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.MagicButton2.Name = "MagicButton2"
        Me.MagicButton2.Size = New System.Drawing.Size(54, 25)
        Me.MagicButton2.Text = "CLEAR"
        '
        'MagicButton3
        '
        Me.MagicButton3.BackgroundImage = My.Resources.Resources.Button1
        Me.MagicButton3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MagicButton3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MagicButton3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MagicButton3.Margin = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.MagicButton3.Name = "MagicButton3"
        Me.MagicButton3.Size = New System.Drawing.Size(61, 25)
        Me.MagicButton3.Text = "ALERTS"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'StatusBox
        '
        Me.StatusBox.AcceptsReturn = True
        Me.StatusBox.BackColor = System.Drawing.SystemColors.Window
        Me.StatusBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.StatusBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StatusBox.Location = New System.Drawing.Point(8, 600)
        Me.StatusBox.MaxLength = 0
        Me.StatusBox.Name = "StatusBox"
        Me.StatusBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusBox.Size = New System.Drawing.Size(281, 20)
        Me.StatusBox.TabIndex = 1
        Me.StatusBox.Text = "Text1"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(1, 30)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Panel1MinSize = 1
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1138, 536)
        Me.SplitContainer2.SplitterDistance = 317
        Me.SplitContainer2.TabIndex = 26
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.AutoScroll = True
        Me.SplitContainer3.Panel1.AutoScrollMinSize = New System.Drawing.Size(0, 100)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ObjectInfo)
        Me.SplitContainer3.Panel1MinSize = 0
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer3.Panel2MinSize = 1
        Me.SplitContainer3.Size = New System.Drawing.Size(317, 536)
        Me.SplitContainer3.SplitterDistance = 146
        Me.SplitContainer3.TabIndex = 27
        '
        'ObjectInfo
        '
        Me.ObjectInfo.Controls.Add(Me.InfoTabs)
        Me.ObjectInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjectInfo.Location = New System.Drawing.Point(0, 0)
        Me.ObjectInfo.Name = "ObjectInfo"
        Me.ObjectInfo.Size = New System.Drawing.Size(317, 146)
        Me.ObjectInfo.TabIndex = 0
        Me.ObjectInfo.TabStop = False
        Me.ObjectInfo.Text = "Object Info"
        '
        'InfoTabs
        '
        Me.InfoTabs.Controls.Add(Me.TabPage1)
        Me.InfoTabs.Controls.Add(Me.TabPage2)
        Me.InfoTabs.Controls.Add(Me.AlertTab)
        Me.InfoTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoTabs.Location = New System.Drawing.Point(3, 16)
        Me.InfoTabs.Name = "InfoTabs"
        Me.InfoTabs.SelectedIndex = 0
        Me.InfoTabs.Size = New System.Drawing.Size(311, 127)
        Me.InfoTabs.TabIndex = 20
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ClickedObject)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(303, 100)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ClickedObject
        '
        Me.ClickedObject.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClickedObject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ClickedObject.CausesValidation = False
        Me.ClickedObject.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ClickedObject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClickedObject.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClickedObject.Location = New System.Drawing.Point(3, 3)
        Me.ClickedObject.Name = "ClickedObject"
        Me.ClickedObject.ReadOnly = True
        Me.ClickedObject.Size = New System.Drawing.Size(297, 94)
        Me.ClickedObject.TabIndex = 19
        Me.ClickedObject.Text = "RichTextBox1"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.NearbyVehicles)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(303, 101)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Nearby"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'NearbyVehicles
        '
        Me.NearbyVehicles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NearbyVehicles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NearbyVehicles.Location = New System.Drawing.Point(3, 3)
        Me.NearbyVehicles.Name = "NearbyVehicles"
        Me.NearbyVehicles.Size = New System.Drawing.Size(297, 95)
        Me.NearbyVehicles.TabIndex = 0
        Me.NearbyVehicles.VirtualMode = True
        '
        'AlertTab
        '
        Me.AlertTab.Controls.Add(Me.AlerListForObj)
        Me.AlertTab.Location = New System.Drawing.Point(4, 22)
        Me.AlertTab.Name = "AlertTab"
        Me.AlertTab.Size = New System.Drawing.Size(303, 101)
        Me.AlertTab.TabIndex = 2
        Me.AlertTab.Text = "Alerts"
        Me.AlertTab.UseVisualStyleBackColor = True
        '
        'AlerListForObj
        '
        Me.AlerListForObj.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AlerListForObj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlerListForObj.Location = New System.Drawing.Point(0, 0)
        Me.AlerListForObj.Name = "AlerListForObj"
        Me.AlerListForObj.Size = New System.Drawing.Size(303, 101)
        Me.AlerListForObj.TabIndex = 1
        Me.AlerListForObj.VirtualMode = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ObjectView)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(317, 386)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tracked Objects"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ObjecListFilter)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.ShowAll)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(311, 51)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "View"
        '
        'ObjecListFilter
        '
        Me.ObjecListFilter.DropDownHeight = 140
        Me.ObjecListFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjecListFilter.FormattingEnabled = True
        Me.ObjecListFilter.IntegralHeight = False
        Me.ObjecListFilter.Location = New System.Drawing.Point(80, 22)
        Me.ObjecListFilter.MaxDropDownItems = 30
        Me.ObjecListFilter.MaximumSize = New System.Drawing.Size(140, 0)
        Me.ObjecListFilter.MinimumSize = New System.Drawing.Size(140, 0)
        Me.ObjecListFilter.Name = "ObjecListFilter"
        Me.ObjecListFilter.Size = New System.Drawing.Size(140, 22)
        Me.ObjecListFilter.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(110, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 14)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "View Filter"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Frame4)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Navy
        Me.SplitContainer1.Panel2.Controls.Add(Me.Map1)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(817, 536)
        Me.SplitContainer1.SplitterDistance = 54
        Me.SplitContainer1.TabIndex = 26
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.HideMe)
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Controls.Add(Me.JumpToList)
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.Controls.Add(Me.MapListCombo)
        Me.Frame4.Controls.Add(Me.ExternalMap)
        Me.Frame4.Controls.Add(Me.ZoomCombo)
        Me.Frame4.Controls.Add(Me.MouseModeList)
        Me.Frame4.Controls.Add(Me.ViewList)
        Me.Frame4.Controls.Add(Me.ZoomLabel)
        Me.Frame4.Controls.Add(Me.MouseTxt)
        Me.Frame4.Controls.Add(Me.ViewModeHint)
        Me.Frame4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(3, 3)
        Me.Frame4.MaximumSize = New System.Drawing.Size(0, 47)
        Me.Frame4.MinimumSize = New System.Drawing.Size(0, 47)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(811, 47)
        Me.Frame4.TabIndex = 5
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "GaldaVik Operation"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(672, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 14)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Jump To"
        '
        'JumpToList
        '
        Me.JumpToList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JumpToList.FormattingEnabled = True
        Me.JumpToList.Location = New System.Drawing.Point(646, 23)
        Me.JumpToList.Name = "JumpToList"
        Me.JumpToList.Size = New System.Drawing.Size(102, 22)
        Me.JumpToList.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(529, 9)
        Me.Label2.MinimumSize = New System.Drawing.Size(55, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(75, 14)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Map"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MapListCombo
        '
        Me.MapListCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MapListCombo.FormattingEnabled = True
        Me.MapListCombo.Location = New System.Drawing.Point(477, 23)
        Me.MapListCombo.Name = "MapListCombo"
        Me.MapListCombo.Size = New System.Drawing.Size(163, 22)
        Me.MapListCombo.TabIndex = 29
        '
        'ExternalMap
        '
        Me.ExternalMap.BackgroundImage = CType(resources.GetObject("ExternalMap.BackgroundImage"), System.Drawing.Image)
        Me.ExternalMap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ExternalMap.Location = New System.Drawing.Point(754, 20)
        Me.ExternalMap.Name = "ExternalMap"
        Me.ExternalMap.Size = New System.Drawing.Size(54, 24)
        Me.ExternalMap.TabIndex = 27
        Me.ExternalMap.UseVisualStyleBackColor = True
        '
        'ZoomCombo
        '
        Me.ZoomCombo.BackColor = System.Drawing.SystemColors.Window
        Me.ZoomCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ZoomCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZoomCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpNavigator(Me.ZoomCombo, System.Windows.Forms.HelpNavigator.Topic)
        Me.HelpProvider1.SetHelpString(Me.ZoomCombo, "")
        Me.ZoomCombo.Location = New System.Drawing.Point(386, 23)
        Me.ZoomCombo.MinimumSize = New System.Drawing.Size(75, 0)
        Me.ZoomCombo.Name = "ZoomCombo"
        Me.ZoomCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.ZoomCombo, True)
        Me.ZoomCombo.Size = New System.Drawing.Size(76, 22)
        Me.ZoomCombo.TabIndex = 11
        '
        'MouseModeList
        '
        Me.MouseModeList.BackColor = System.Drawing.SystemColors.Window
        Me.MouseModeList.Cursor = System.Windows.Forms.Cursors.Default
        Me.MouseModeList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MouseModeList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MouseModeList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MouseModeList.Location = New System.Drawing.Point(260, 23)
        Me.MouseModeList.MinimumSize = New System.Drawing.Size(100, 0)
        Me.MouseModeList.Name = "MouseModeList"
        Me.MouseModeList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MouseModeList.Size = New System.Drawing.Size(104, 22)
        Me.MouseModeList.TabIndex = 8
        '
        'ViewList
        '
        Me.ViewList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewList.BackColor = System.Drawing.SystemColors.Window
        Me.ViewList.Cursor = System.Windows.Forms.Cursors.Default
        Me.ViewList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ViewList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ViewList.Location = New System.Drawing.Point(55, 23)
        Me.ViewList.MaximumSize = New System.Drawing.Size(175, 0)
        Me.ViewList.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ViewList.Name = "ViewList"
        Me.ViewList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ViewList.Size = New System.Drawing.Size(175, 22)
        Me.ViewList.TabIndex = 4
        '
        'ZoomLabel
        '
        Me.ZoomLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ZoomLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ZoomLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ZoomLabel.Location = New System.Drawing.Point(387, 9)
        Me.ZoomLabel.MinimumSize = New System.Drawing.Size(55, 0)
        Me.ZoomLabel.Name = "ZoomLabel"
        Me.ZoomLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ZoomLabel.Size = New System.Drawing.Size(75, 14)
        Me.ZoomLabel.TabIndex = 10
        Me.ZoomLabel.Text = "Zoom"
        Me.ZoomLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MouseTxt
        '
        Me.MouseTxt.BackColor = System.Drawing.SystemColors.Control
        Me.MouseTxt.Cursor = System.Windows.Forms.Cursors.Default
        Me.MouseTxt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MouseTxt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MouseTxt.Location = New System.Drawing.Point(283, 8)
        Me.MouseTxt.MinimumSize = New System.Drawing.Size(50, 0)
        Me.MouseTxt.Name = "MouseTxt"
        Me.MouseTxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MouseTxt.Size = New System.Drawing.Size(50, 17)
        Me.MouseTxt.TabIndex = 6
        Me.MouseTxt.Text = "Mouse"
        Me.MouseTxt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ViewModeHint
        '
        Me.ViewModeHint.BackColor = System.Drawing.SystemColors.Control
        Me.ViewModeHint.Cursor = System.Windows.Forms.Cursors.Default
        Me.ViewModeHint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewModeHint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ViewModeHint.Location = New System.Drawing.Point(102, 9)
        Me.ViewModeHint.MinimumSize = New System.Drawing.Size(50, 0)
        Me.ViewModeHint.Name = "ViewModeHint"
        Me.ViewModeHint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ViewModeHint.Size = New System.Drawing.Size(50, 14)
        Me.ViewModeHint.TabIndex = 3
        Me.ViewModeHint.Text = "Label1"
        Me.ViewModeHint.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Map1
        '
        Me.Map1.Background = Nothing
        Me.Map1.BackgroundImage = CType(resources.GetObject("Map1.BackgroundImage"), System.Drawing.Image)
        Me.Map1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Map1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.Map1, "Communications")
        Me.HelpProvider1.SetHelpNavigator(Me.Map1, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.Map1.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
        Me.Map1.Location = New System.Drawing.Point(3, 3)
        Me.Map1.Name = "Map1"
        Me.Map1.OffsetX = 0
        Me.Map1.OffsetY = 0
        Me.Map1.Position = Nothing
        Me.Map1.Rotation = 0
        Me.HelpProvider1.SetShowHelp(Me.Map1, True)
        Me.Map1.Size = New System.Drawing.Size(811, 472)
        Me.Map1.TabIndex = 23
        Me.Map1.Text = "Map"
        Me.Map1.UpdateInterval = -1
        Me.Map1.Zoom = 1
        '
        'Timer2
        '
        Me.Timer2.Interval = 20
        '
        'LogTableInfo
        '
        Me.LogTableInfo.AutoSize = False
        Me.LogTableInfo.Margin = New System.Windows.Forms.Padding(0, 3, 20, 2)
        Me.LogTableInfo.Name = "LogTableInfo"
        Me.LogTableInfo.Size = New System.Drawing.Size(250, 17)
        Me.LogTableInfo.Text = "Log Info"
        Me.LogTableInfo.ToolTipText = "Log Table Information"
        '
        'stMousePosition
        '
        Me.stMousePosition.AutoSize = False
        Me.stMousePosition.Name = "stMousePosition"
        Me.stMousePosition.Size = New System.Drawing.Size(250, 17)
        Me.stMousePosition.Text = "Mouse Position"
        '
        'stObjectDistance
        '
        Me.stObjectDistance.AutoSize = False
        Me.stObjectDistance.Name = "stObjectDistance"
        Me.stObjectDistance.Size = New System.Drawing.Size(111, 17)
        Me.stObjectDistance.Text = "Distance "
        '
        'stCHbutton
        '
        Me.stCHbutton.AutoSize = False
        Me.stCHbutton.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.stCHbutton.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stCHbutton.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.stCHbutton.Name = "stCHbutton"
        Me.stCHbutton.Size = New System.Drawing.Size(40, 17)
        Me.stCHbutton.Text = "CH"
        '
        'GPSbutton
        '
        Me.GPSbutton.AutoSize = False
        Me.GPSbutton.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.GPSbutton.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.GPSbutton.Name = "GPSbutton"
        Me.GPSbutton.Size = New System.Drawing.Size(40, 17)
        Me.GPSbutton.Text = "GPS"
        '
        'SYSbutton
        '
        Me.SYSbutton.AutoSize = False
        Me.SYSbutton.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SYSbutton.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.SYSbutton.Name = "SYSbutton"
        Me.SYSbutton.Size = New System.Drawing.Size(40, 17)
        Me.SYSbutton.Text = "SYS"
        '
        'UserModeText
        '
        Me.UserModeText.AutoSize = False
        Me.UserModeText.Name = "UserModeText"
        Me.UserModeText.Size = New System.Drawing.Size(150, 17)
        Me.UserModeText.Text = "ToolStripStatusLabel1"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogTableInfo, Me.stMousePosition, Me.ClosestIDtext, Me.stObjectDistance, Me.stCHbutton, Me.GPSbutton, Me.SYSbutton, Me.UserModeText})
        Me.ToolStrip.Location = New System.Drawing.Point(1, 566)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1138, 22)
        Me.ToolStrip.SizingGrip = False
        Me.ToolStrip.TabIndex = 24
        Me.ToolStrip.Text = "1"
        '
        'ClosestIDtext
        '
        Me.ClosestIDtext.AutoSize = False
        Me.ClosestIDtext.Name = "ClosestIDtext"
        Me.ClosestIDtext.Size = New System.Drawing.Size(120, 17)
        Me.ClosestIDtext.Text = "ID: XXXX"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1140, 589)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.StatusBox)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(11, 37)
        Me.Name = "frmMain"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1"
        CType(Me.ObjectView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.ObjectInfo.ResumeLayout(False)
        Me.InfoTabs.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.NearbyVehicles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AlertTab.ResumeLayout(False)
        CType(Me.AlerListForObj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
