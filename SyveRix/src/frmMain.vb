Option Compare Text

Imports System.Threading 'supports doing repeated timed things
Imports System.IO 'supports opening and reading serial port files and data streams
Imports System.data 'supports database classes and calls
Imports System.data.Odbc 'supports odbc database connect and read commands
Imports GpsToolsNET.Conversions
Imports GpsToolsNET.Points
Imports GpsToolsNET.Position
Imports GpsToolsNET.FileFilters
Imports GpsViewNET
Imports GpsViewNET.CDrawingObject
Imports System.Collections.Generic
Imports GpsToolsNET.FileFilters.SpFilters
Imports MapPoint
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.ComponentModel.Design
Imports System.Net.Mail


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' As a Short, this counter's range tops out at 32767.
	''' </summary>
	Dim MoveCount As Short
	Public FirstPos As GpsToolsNET.Position
	Public SecondPos As GpsToolsNET.Position
	Public panPos As GpsToolsNET.Position
	Dim isPanning As Boolean = False
    Dim IsInitializing As Boolean
    Public MapPointMapApp As ExternalMapPoint2010
    Public MyTOinfo As TrackedObjectInfo
    Public MySounds As SoundProccessing
    ''' <summary>
    ''' This starts at row 0, so it names the first row until a click sets it.
    ''' </summary>
    Dim ContextRowClicked As Integer = 0 'use to see what row user has clicked on in the tracked object list
    Private memoryImage As Bitmap ' previous screenshot placeholder
    ''' <summary>
    ''' MyTotalAlerts only counts up. MyActiveAlerts counts alerts still in progress and should fall
    ''' as they end, so it never exceeds MyTotalAlerts.
    ''' </summary>
    Dim MyTotalAlerts As Integer = 0 'counts total alerts generated
    Dim MyActiveAlerts As Integer = 0 'counts active alerts that are in progress
    Dim AlertsAreRefreshed As Boolean = False
    Dim KMLisSaved As Boolean = False
    Dim ObjectClickedOn As Boolean = False 'true if user points mouse to object on map and clicks mouse button. Used to 'see if user clicked close to and fairly quickly after a removal to add something back to the map
    Dim SelectedShape As GpsViewNET.MapShape
    Dim SelectedNode As Integer
    Dim SelectedThing As GpsViewNET.IDrawObject
    Dim SelectedNodeIndex As Integer
    Dim SelectedLabelID As Integer
    Dim CurrentRouteName As String = "" 'used to see if user has loaded the same layer again
    Dim CurrentRouteShape As GpsViewNET.MapShape
    Dim CurrentLabelShapeID As Integer 'stores the selected file selected from the layers list
    Dim UserLine As GpsViewNET.Line 'holds custom drawn line (route)
    Dim ZommingNow As Boolean = False 'used to see if zooming is happening to make drawing red rectangle and dialog on MousDown event more responsive
    Dim LogUpdateTime As Integer = 0
    Dim SelectedItemLocation As ObjectLocation
    ''' <summary>
    ''' The first step is 1, not 0.
    ''' </summary>
    Dim LoadingStep As Integer = 1
    Dim DebugVar As Integer = 0
    Dim OldSplitDistance As Integer = 0
    Private bmpScreenshot As System.Drawing.Bitmap
    Private gfxScreenshot As System.Drawing.Graphics
    ''' <summary>
    ''' Busy is Friend, so other classes in this assembly can read and set it as well as this form.
    ''' </summary>
    Friend Busy As Boolean = False

	''' <summary>
	''' Builds the form's controls. Map and data setup belong in later handlers, not here.
	''' </summary>
	Public Sub New()
		' The base Form constructor must run before anything else touches the form or its
		' controls.
		MyBase.New()

		' IsInitializing is True only while InitializeComponent runs. Control setup can raise
		' events such as TextChanged or SelectedIndexChanged, and this flag lets those handlers
		' tell designer setup apart from user actions. Any code that sets control properties
		' should come after it is set back to False.
		IsInitializing = True
		' This call is required by the Windows Form Designer.

		InitializeComponent()
		' This must stay after InitializeComponent. If it ran earlier, events raised while the
		' designer builds the controls would look like user input.
		IsInitializing = False

	End Sub
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is False when the call comes from the finalizer. Then other managed objects
		' may already be finalized, so the component container is touched only on an explicit
		' Dispose.
		If Disposing Then
			' components stays Nothing if the designer never created the container, for example
			' when the form has no such components.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' This is called on both paths, outside the If, so the base form always releases its own
		' window handle and resources.
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This is declared without WithEvents, so no Handles clause can bind to its events.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents LoadTrack As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LodLog As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LogFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PropertiesMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents configIO As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ExitSelection As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuReport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ComStats As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents FenceMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Gotomap As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents POIview As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AlarmsMenuSel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ClearAllAlerts As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DwgToolsSelection As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents EditTrackedObjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearImportedPointsFromMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents NearbyVehicles As System.Windows.Forms.DataGridView
    Friend WithEvents ChangePasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents RouteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExternalMap As System.Windows.Forms.Button
    Friend WithEvents MapListCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DBAdminTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JumpToList As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DisplayMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplaySystemEventLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlertTab As System.Windows.Forms.TabPage
    Friend WithEvents AlerListForObj As System.Windows.Forms.DataGridView
    Friend WithEvents ListOfUserGroupsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListOfTrackedObjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectedObjectInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideMe As System.Windows.Forms.Label
    Friend WithEvents CopyScreenSnapshotToAFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearMapAndRedrawToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrackedObjectTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
