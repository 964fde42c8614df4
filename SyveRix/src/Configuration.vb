Option Compare Text

Module Configuration
    Public Const MAXMESSAGELEN As Short = 200
    Public LastMessage As POS_MESSAGE       'Last received message (TEST ONLY)
    Public MyLastNMEA As POS_MESSAGE         'Holds the last published object position
    Public LicenseKey As String
    Public GaldaVikKey As String
    Public LicenseType As Short
    Public Const NEW_INSTALL_IXKEY As String = "VB.NET" 'The constant value of the compiled key to report in the On Boot dialog 
    Public Const LICENSE_TRIAL As Short = 0     'We are in a trail version
    Public Const LICENSE_LIMITED As Short = 1    'We have a limted subscription
    Public Const LICENSE_UNLIMITED As Short = 2  'WE have a full key
    Public Const LICENSE_INVALID As Short = -1   'WE have an invalid key
    Public Const LICENSE_TRIAL_EXPIRED As Short = -2   'WE have an expired version
    Public Const MAX_KEY_LEN As Short = 50
    Public Const MIN_LEY_LEN As Short = 10
    Public Const MAX_FILTERS As Short = 50
    Public Const MAX_PROGRAM_USERS As Short = 20
    Public Const USER_INDEX_ADMIN As Short = 1   'Slot 0 means no user was found (FindAUserNameIndex)
    Public Const MAX_NEARBY_OBJECTS As Integer = 1000        'Max number of object we can checl for being near
    Public Const MAX_NEARBY_DISPLAYED As Integer = 20        'Max number of object we can checl for being near
    Public Const DEFAULT_LAST_MOVEMENT As String = "12:00:00 1/1/2000" 'Default last movement time
    Public Const MIN_DX_FOR_DOTS As Integer = 10             'A new plot dot is added when DX moved is greater than this value
    Public Const MAX_GROUPS As Short = 255
    Public Const MAX_FLAGS As Short = 255
    Public Const INPUT_NORMAL As Short = 0       'Normal size for simple input
    Public Const INPUT_WIDE As Short = 1         'Wide size for simple input

    'Limits for the software types
    Public Const MAX_TRIAL_OBJECTS As Short = 10
    Public Const MAX_LTD_OBJECTS As Short = 12
    Public Const MAX_UNLIMITED_OBJECTS As Short = 9999

    Public Const MAX_ID_VALUE As Integer = 9999
    Public Const TRIAL_NAME As String = "Trial version"
    Public Const LTD_NAME As String = "Limited version"
    Public Const UNLIMITED_NAME As String = "Pro version"
    Public Const MaxViewModes As Short = 9

    Public Const IDLEIMER_MAX As Integer = 999999        'Max value for the idle timers.
    Public Const DEMOCHANNEL As Short = 1
    Public Const DEFAULT_POI_ICON As String = "Default"       'Default icon for tracked objects
    Public Const MAX_SQLWAIT As Integer = 900       '15 minutes max wait for a sql database failure.
    Public Const MAX_LAYERS As Integer = 50

    Public Const VIEW_OVERALL As Short = 0
    Public Const VIEW_WO_FENCES As Short = 1
    Public Const VIEW_FENCES As Short = 2
    Public Const VIEW_TRACKED_OBJECTS As Short = 3
    Public Const VIEW_POI As Short = 4
    Public Const VIEW_TRACKS As Short = 5
    Public Const VIEW_FILTERED As Short = 6
    Public Const VIEW_IMPORTED As Short = 7
    Public Const VIEW_ROUTES As Short = 8

    Public Const SYSTEM_CLEARED As String = "SYSTEM"             'Object name and type for clearing misc. alarms
    Public Const DB_PORT_NUM As Short = 0

    ' Program Configuration Globals
    Public ProgramName As String
    Public TimeStartedUp As Date
    Public ConnectionTestOK As Boolean                      'True if database connection OK thread is running
    Public SimpleText As String                             'Text shown in the simple input diolog
    Public ProgramInitialized As Boolean                 'True when the program has fully started
    Public SQLdatabase As DBStatus                       'Sates of the SQL databas
    Public SystemDatabase As DBStatus                       'States of the access system database
    Public ValidObject As Boolean                           'True when a valid object is selected
    Public CurrentObjectShown As Integer                    'Object being edited
    Public RavConfig As String
    Public RavConfigBackup As String
    Public TheFullMapfileName As String       'Filename of the current map file (if any)
    Public TheSystemDatabaseFileName As String

    ' Additional globals I am migrating from GaldaVik (DOS)
    Public DisplayUpdateTimer As Short
    Public Const DISPLAY_UPDATE_RATE As Short = 2000
    Public Const TORNETO_TRACK_HEADER As String = "Torneto GaldaVik Track Point File Version 1.0"

    Public UpdateMap As Boolean                 'Global signal to update map markers
    Public DrawTrackDots As Boolean             'True to plot a dot every NN meters
    Public RSSI_dots As Boolean                 'TRUE=Change dot color based on RSSI level
    Public Dot_distance As Single               'Meters to plot a new dot based on DX traveled
    Public Const LOG_CHECK_INTERVAL As Integer = 5             'Check DB status every 5 seconds
    Public CommunicationsPaused As Boolean              'True if incoming communications stopped
    Public MapLibFile As String                         'The file name of the map library that we are currently operating on
    Public MapDir As String                             'Path to where maps are stored
    Public UserAppDataDir As String                  'Path data directory - provisioned by the OS

    'For idle monitoring
    Public PanTimer As Single                   'Time after map pans and we let auto centering take place
    Public PanningNow As Boolean                'True if PC mouse is down outside of an icon
    Public IdleTicker As Single                 'Timer for incrementing idle status
    Public IdleRuleTimer As Single              'Timer for checking rules that may be time dependent
    Public Const IDLE_TICK_RATE As Short = 2       'Idle routine runs every N seconds
    Public Const CHECK_IDLE_RATE As Short = 10      'Check rules every N seconds
    Public SimpleButton As Short                'Button number that activated a simple input
    Public AutoAdd As Boolean                   'Auto add new units when communicated with
    Public DemoMode As Boolean                  'True to publish random locations for all devices
    Public DefaultPOIicon As String
    Public NoActivityWarning As Single             'Time since last movement that triggers a warning in objectlist. Could be used for other things.
    Public SimpleInputSize As Short
    Public ObjectTypeText As String
    Public ShowPoiLabels As Boolean             'Set true to show poi labels on map
    Public Layer_Locate_visible As Boolean      'True to display the location circles

    'Object filters
    Public SpeedLimitFilter As Single
    Public VoltageLimitFilter As Single
    Public IdleLimitFilter As Single

    'User groups
    Public Const GROUP_EVERYONE As String = "Everyone"    'This has acces to all rows
    Friend RestrictedGroupList As ArrayList   'List of groups we are allowed to see
    Public TheFilteredMapView As Integer        'Last filter selected on main menu, also last updater
    Public TheFilteredAlertView As Integer      'Last filter selected on the Alert view
    Public LastUpdateFilterIndex As Integer     'Index of the UPDATE list item
    Public LastReadTime As Date                 'Last time we did force a re-read of entire database
    Public LastUpdateTimeSaved As Date          'Last time we updated the ini file for reporting
    Public LastModifyWeRead As Date             'Last datetime stamp on our .ini file. When changed, we re-read it
    Public ErrorLog As String                   'Append errors here to record them

    Public TheCurrentProgramUser As ProgramUser 'Last user identified by name and passord
    Public MainHeight As Integer
    Public MainWidth As Integer
    Public MainXpos As Integer
    Public MainYpos As Integer

    Public Const MESSAGE_NULL As Short = 0              'Marks this entry as not in use
    Public Const MESSAGE_READYTOSEND As Short = 1       'Read to send
    Public Const MESSAGE_SENT As Short = 2              'Successfully sent to modem, no radio error reporting
    Public Const MESSAGE_DELIVERED As Short = 3         'The OTAs was sent
    Public Const MESSAGE_OPERATOR_ACK As Short = 4      'Operator acknowledged the message
    Public Const MESSAGE_NO_RESPONSE As Short = 5       'No response from modem. Message failed
    Public Const MESSAGE_FAILED_TO_SEND As Short = 6    'The modem could not send the message

    'Define which type of messages we want to see
    Public Const MESSAGE_NEWRECEIVED As Short = 1        'Display only new messages
    Public Const MessageType_Nothing As String = "Nothing"
    Public Const MessageType_Email As String = "Email"
    Public Const MessageType_Twitter As String = "Twitter"

    Public Const DEFAULT_DB_REFRESH_INTERVAL As Integer = 15 'Check the databse every this many seconds
    Public Const FIND_BEST_MATCH As String = "Best Match"

    Public EmailPortNum As Short

    'Configure all 6 incoming data channels
    Public Const MAX_CHANNELS As Short = 6

    'Communications globals
    Public Const MAX_DEVTYPES As Short = 4                                   'We will allow setting up to 4 differnet serial devices
    Public Const MAX_COMDEV As Short = 4                                     'Max number of devices we will track
    Public Const CHAN_RS232 As Short = 1
    Public Const CHAN_UDP As Short = 2
    Public Const CHAN_TCP As Short = 3
    Public Const CHAN_TCP_TALK As Short = 4
    Public Const MAXCOMPORTS As Short = 16
    Public Const DEFAULT_COMPORT As Short = 3
    Public FirstComFound As Short

    Public Const CHANNEL_OBJECT_BASE As Short = 9000 'Object IDs of this range are reporting by computers ON THE NETWORK
    Public Const MAX_FORMAT_ERRORS As Integer = 20           'Disconnect port if more than this many errors occur

    Public Const KEEP_ALIVE_INTERVAL As Single = 15          'Send a keepalive pulse every n seconds
    Public Const REOPEN_COM_TIME As Integer = 600         'Try to open the com port if no data recevied for this many seconds

    Public Const DEVICE_RVM7UC_38400 As Short = 1
    Public Const DEVICE_NMEA_4800 As Short = 2
    Public Const DEVICE_NMEA_38400 As Short = 3
    Public Const DEVICE_GPSGATE As Short = 4
    Public Const MAX_INBUFF As Short = 10000
    Public Const MAX_MESSAGE_LEN As Short = 500

    Public TotalMessages As Integer
    Public NMEAmessages As Integer
    Public PRAVEmessages As Long
    Public BadPraveMessages As Long
    Public BadNMEAchecksums As Integer
    Public MYGPSTimer As Single
    Public ComWatchdogTime As Single
    Public LastChannel As Short
    Public MyGPSTime As String
    Public MyGPS As GPSinfo

    Public Cksum_in As String
    Public Cksum_calc As String

    Public TerminalRXtext As String
    Public TerminalTXtext As String

    'Fences
    Public Const MAX_FENCES As Short = 100
    Public Const MAX_NAME_LEN As Short = 20
    Public Const MIN_OBJECT_ID As Short = 1
    ''' <summary>
    ''' 65535 is the largest unsigned 16-bit value.
    ''' </summary>
    Public Const MAX_OBJECT_ID As Integer = 65535
    Public Const VM_FENCES As Short = 0
    Public Const VM_POI As Short = 1
    Public dtFencedObjects As DataTable
    Public Const MAX_OLDFENCE As Integer = 10

    'Cursor modes.
    Public CursorMode As Short
    Public Const C_MODE_CENTER As Short = 0
    Public Const C_MODE_INFO As Short = 1
    Public Const C_MODE_PAN As Short = 2
    Public Const C_MODE_MEASURE_DX As Short = 3

    'Zooming
    Public Const MAX_ZOOM_VALUE As Long = 100000
    Public Const MIN_ZOOM_VALUE As Short = 1
    Public Const ZOOM_RATE As Double = 0.2
    Public Const Xofset As Short = 0
    Public Const Yofset As Short = 0
    Public FenceWidth As Double
    Public FenceHeight As Double
    Public LastClickPos As GpsToolsNET.Position
    Public PlotDataShown As Boolean
    Public CurrentViewMode As Short
    Public CurrentZoomValue As Single
    Public MapRotationAngle As Short
    Public CircleType As Short
    Public LocateColor As Color
    Public Const CIRCLE_NONE As Short = 0
    Public Const CIRCLE_CENTER As Short = 1          'Center map on selected object
    Public Const CIRCLE_HOME As Short = 2
    ''' <summary>
    ''' This value is above both MAX_OBJECT_ID (65535) and MAX_ID_VALUE (9999).
    ''' </summary>
    Public Const HOME_CIRCLE_ID As Integer = 990000
    Public Const HOME_ARROW As String = "Arrow-blue"
    Public Const RANGE_COLOR As Integer = 16384
    Public Const RANGE_PIXELS As Short = 150
    Public RangeDistance As Integer
    Public Const MaxMouseModes As Short = 4
    Public Const MAX_INPUTS As Short = 8

    'Rules
    Public CurrentRuleID As Short
    Public CurrentRuleType As Short
    Public HighlightAlerts As Boolean
    Public Const MAX_RULES As Short = 100
    Public Const COMP_EQUAL As String = "EQUAL"
    Public Const COMP_NOTEQUAL As String = "NOT_EQUAL"
    Public Const COMP_GT As String = "GREATER_THAN"
    Public Const COMP_LT As String = "LESS_THAN"
    Public Const COMP_INSIDE As String = "INSIDE FENCE"
    Public Const COMP_OUTSIDE As String = "OUTSIDE FENCE"
    Public Const COMP_EXITS As String = "EXITS FENCE"
    Public Const COMP_ENTERS As String = "ENTERS FENCE"
    Public Const COMP_BITSET As String = "BIT IS 1"
    Public Const COMP_BITCLR As String = "BIT IS 0"
    Public Const COMP_BITTEST As String = "BIT TEST"
    Public Const COMP_FENCE_SPEEDING As String = "SPEEDING IN FENCE"
    Public Const COMP_EVERYWHERE As String = "EVERYWHERE"
    Public Const DEFAULT_BITS_ENABLED As Short = 3
    ''' <summary>
    ''' This equals the highest RULE_TYPE_ value (9). RuleTypeText therefore has slots 0 to 9, and
    ''' every slot is filled.
    ''' </summary>
    Public Const MAX_RULE_TYPES As Short = 9
    Public Const RULE_TYPE_NOPARM As Short = 0
    Public Const RULE_TYPE_SPEED As Short = 1
    Public Const RULE_TYPE_IDLING As Short = 2
    Public Const RULE_TYPE_DXHOME As Short = 3
    Public Const RULE_TYPE_DXOBJECT As Short = 4
    Public Const RULE_TYPE_INPUT As Short = 5
    Public Const RULE_TYPE_DXPOI As Short = 6
    Public Const RULE_TYPE_VOLTAGE As Short = 7
    Public Const RULE_TYPE_MISSING As Short = 8
    Public Const RULE_TYPE_FENCESPEED As Short = 9
    Public Const LOG_ENTRY_UPDATE As String = "Update"
    Public Const LOG_ENTRY_ALERT As String = "AlertSet"
    Public Const LOG_ENTRY_CLEARED As String = "AlertCleared"
    Public Const LOG_ENTRY_NOTICE As String = "AlertNotice"
    Public Const ACTION_ALERTOPER As String = "ALERT_OPERATOR"
    Public Const ACTION_PLAYWAV As String = "PLAY_SOUND"
    Public Const MAX_ALERTSHOW As Short = 60

    'Colors to show the the columns for each different types of object we track.
    Public ObjAlertColor As Object
    Public ObjForeColor As Object

    'System colors
    Public Const DisabledColor As Integer = &H808080   'Grayed out object color

    ' Shell program stuff
    Public Const MAX_SHELLS As Short = 2
    Public ShellWarningText As String

    Public RangeID1 As Integer           'Shape ID of range circle
    Public RangeTextID1 As Integer       'Label ID of circle label
    Public RangeID2 As Integer           'Shape ID of range circle
    Public RangeTextID2 As Integer       'Label ID of circle label
    Public ShowRangeCircles As Boolean   'TRUE if we are to print range cocircles on the display
    Public RangeCircleCenter As GpsToolsNET.Position 'This is were the circles for the geo fence are centered

    'Assign layer names. Just Easier to work with these strongly type defined things
    Public Const LAYER_FENCES As String = "Fences"
    Public Const LAYER_POINTS As String = "Points"
    Public Const LAYER_GRAPHICS As String = "Graphics"
    Public Const LAYER_HOME As String = "Home"
    Public Const LAYER_OBJECTS As String = "Objects"
    Public Const LAYER_DX As String = "Measure"
    Public Const SYSTEM_OBJ_NAME As String = "System"
    Public Const LAYER_ALARMS As String = "Alarms"
    Public Const LAYER_LOCATE As String = "Locate"
    Public Const LAYER_PLOTS As String = "Plots"
    Public Const LAYER_RANGE As String = "Range"
    Public Const LAYER_FILTERED As String = "Filter"
    Public Const LAYER_ERSI As String = "ERSI"
    Public Const LAYER_ROUTES As String = "Routes"
    Public Const LAYER_MYGPS As String = "MyGPS"

    Public Const LISTITEM_USERGROUP As String = "USERGROUP"

    Public MyLastGPS As GpsToolsNET.Position

    'Tracks
    Public Const MAX_TRACK_LEN As Short = 8000    'Max size of an object track
    Public Const MAX_DTLOG_RECORDS As Long = 200000 'Max size of the log kept in SQL memory. Should be able to fit in RAM!
    Public ObjectTracks As ArrayList
    Public LastDotNum As Integer                        'Index of last dot added
    Public FileEntries As Integer                       'Number of track entries read
    Public MyTrackFileFormat As Short                   'What file we are working with
    Public TheLastPos As POS_MESSAGE
    Public Const ImportIcon As String = "plotdot"
    Public Const MAX_LOG_ENTRIES_TO_LOAD As Integer = 1000
    Public Const LOG_UPDATE_INTERVAL As Integer = 5
    Public dtRouteList As DataTable

    'Description of file types for plots and waypoints
    Public Const MAX_FILE_TYPES As Short = 5
    Public Const RAV_PLT As Short = 0
    Public Const RAV_PLT_NAME As String = "RAV_PLT"
    Public Const OZI_PLT As Short = 1
    Public Const OZI_PLT_NAME As String = "OZI_PLT"
    Public Const OZI_WPT As Short = 2
    Public Const OZI_WPT_NAME As String = "OZI_WPT"
    Public Const UPT_PLT As Short = 3
    Public Const UPT_PLT_NAME As String = "UPT_PLT"
    Public Const RAV_LOG As Short = 4
    Public Const RAV_LOG_NAME As String = "RAV_LOG"
    Public Const GAR_GPX As Short = 5
    Public Const GAR_GPX_NAME As String = "GAR_GPX"

    'Plot drawing stuff
    Public Const PLOT_DOT_SIZE As Short = 4              'Size of the raw plots
    Public Const RSSI_DOT_SIZE As Short = 8              'Size of the RSSI plots 
    Public FileFormatDescription As String                  'What file format we are working with
    Public DataDatum As String             'CAPTION ON THE FILE
    Public FileDescription As String      'Label for the name of the file
    Public FileLoadStatus As Boolean                        'TRUE is the file load is in process
    Public FileExpectedEntries As Integer   'Number of entries expected in this file
    Public OnlyLogMoving As Boolean         'True to write to the log only when moving
    Public MinDistanceToLog As Short          'Do not log movement if less than this amount (feet)
    Public MinTimeBetweenLogs As Integer               'Minimum time between log entries (seconds)
    Public MyLogComment As String               'Comment added in the database when we log position
    Public DefaultWaveFile As String
    Public LastSound As Single                  'Timer for sounding off alarm every 30 seconds
    Public WavDir As String                     'Path to wav files
    Public RuleViolationWAV As String         'Wav file for violations (if TYPE_PLAYWAV is selected)

    ' Waypoint file reading
    Public Const MAX_WPT_LEN As Short = 1000    'Max size of an object track
    Public Waypoint_Icon As Short         'Default icon to use when displaying a waypoint on the map

    'Where is home located?
    Public FixedHomeLat As String         'Lat and long of home in DM format
    Public FixedHomeLon As String         'Lat and long of home in DM format
    Public FixedHomePos As Boolean        'True to use the home target lat/lon
    Public DrawDistance As Integer         'Size to draw circle if distance measurement
    Public LineSegmentLength As Integer    'Used for the line drawing segment length
    Public TotalMeasured As Integer        'Total distance measured for all segments entered
    Public Metric As Boolean               'False for 'Small' and feet
    Public OnMap As Boolean                'True if submap is currently displayed (uses much memory!)
    Public DrawState As Short              'Step number of process of drawing a fence object (GraphicForm1)
    Public SegBearing As Short             'The bear in degree from calculatin DX

    'Information for main form
    Public CenterOnMyGPS As Boolean               'True to auto center on my GPS location
    Public SatellitesInView As Short             'Holds the number of satellites in view or '-1 if not being used.
    Public Continer2Width As Integer
    Public Maximized As Boolean    'Size of the container 2 window

    Public CurrentSelObjID As Integer             'Holds the ID of the currently selected object on the map
    Public CurrentObjectFilter As String            'One of the above filters

    'Dataview stuff for pointingobject
    Public EditedDataRow As DataRow  'When point is clicked in the dataview, this variable holds the information of the dataview elements

    'Declare the main views for the data
    Public Const voALL As Short = 0
    Public Const voALERTS As Short = 1
    Public Const voMOVING As Short = 2
    Public Const voSTOPPED As Short = 3

    'Store database fields for display
    Public Const NUMBER_OF_OBJECT_FIELDS As Short = 13
    Public Const NUMBER_OF_OBECT_COLS As Short = 9
    Public Const NUMBER_OF_OBJECT_BOOLEANS As Short = 2
    Public Const MAX_VIEWERS As Short = 20
    Public Const BACKDOORPASS As String = "<BACKDOOR_PASSWORD>"
    Public Const OBJECTVIEW_ROWHEIGHT As Integer = 20

    'Set the basic configuration for SyveRix
    Public LabelFont As String
    Public LabelSize As Short
    Public LineSegNumber As Short           'Index of last line segment drawn

    'Support up to 100 tool tips for the interface
    Public Const MaxTips As Short = 100

    ' Declare a bunch of stuff for the logging functions that logs each entry into a permanent file. Useful for debugging
    Public track_file_prefix As String        'Prefix in front of each unit name for the log file.
    Public log_file_path As String          'Path to logfiles
    Public log_file_name As String          'Extension for permanent logfile
    Public log_file_extention As String     'Extension for each log file
    Public MyLogFile As String

    Public Const SHORT_STRING_LENGTH As Integer = 80
    Public Const LONG_STRING_LENGTH As Integer = 255
    Public Const DATABASE_NAME As String = "GaldaVik"
    Public Const DEFAULT_TRK_NAME As String = "TRK"

    ' Database table names
    Public Const TABLE_OBJECTDATA As String = "ObjectData"
    Public Const TABLE_LOCATION As String = "LocationInfo"
    Public Const TABLE_LOG As String = "Log"
    Public Const TABLE_RULES As String = "AlarmRules"
    ''' <summary>
    ''' Alerts and log entries share the same "Log" table, so they are told apart by entry type, for
    ''' example LOG_ENTRY_ALERT.
    ''' </summary>
    Public Const TABLE_ALERTS As String = "Log"
    Public Const TABLE_GROUPS As String = "Groups"

    Public NewSystemLogTime As Short      'How often a new logfile is created
    Public Const NEWFILE_NEVER As Short = 0     'Log enabled, but never creates a new file
    Public Const NEWFILE_DAILY As Short = 1
    Public Const NEWFILE_WEEKLY As Short = 2
    Public Const NEWFILE_MONTHLY As Short = 3
    Public Const NEWFILE_YEARLY As Short = 4

    'File code. Tell us what kind of line it is
    Public Const LOGLINE_INVALID As Short = 0     'A bad reading occured
    Public Const LOGLINE_OBJPOS As Short = 1      'This line is the position of a tracked object
    Public Const LOGLINE_ALARM As Short = 2       'A tracked object caused an alarm
    Public Const LOGLINE_OPERATOR As Short = 1    'A tracked object cause an operator defined alarm

    Public Const LOGFILE_SIZE_FOR_WARNING As Integer = 750000        'kbytes to allow before display a backup warning
    Public Const MAX_LOG_TABLE_SIZE As Integer = 200         'When screen displayed, limi the drop box to 200 elements

    Public Const MAX_POIS As Short = 9999    'Max number of waypoints supported
    Public Const MAX_COMMENT_LEN As Short = 50     'Max size of name of waypoint
    Public Const MAX_DESCRIPTION_LEN As Short = 100     'Max size of the waypoint description

    Public Const MaxColors As Short = 8     'We have a total of 8 colors
    Public CurrentDrawColor As Color        'The color current set for drawing shapes
    Public CurrentDrawLayer As String       'Holds one of Fence, Point, or Graphic
    Public CurrentShape As String           'Holds type of shape selected by ToolDraw: SHAPE_LINE, SHAPE_ELLIPSE, SHAPE_POLYGON, SHAPE_RECTANGLE
    Public DrawingNow As Boolean            'A drawing modeis active
    Public CurrentIconID As Integer         'The icos ID number of the poi icon being placed
    Public objShape As GpsShapeNET.Shape    'Shep and mapshape object for interacting
    Public objMapShape As GpsViewNET.MapShape   'with the shape library AND the map library

    ' Hold dialog strings
    Public new_file_never As String
    Public new_file_daily As String         'Language strings for each type of report break
    Public new_file_weekly As String
    Public new_file_monthly As String
    Public new_file_yearly As String
    Public dt_graphic As String             '"Map graphic"              'Text names of data table files
    Public dt_fence As String               '"Virtual Fence"
    Public dt_point As String               '"Points of Interest"
    Public dt_route As String             '"Waypoint Route"

    'Used for DRAWING (GraphicForm1)
    Public FirstClick As GpsToolsNET.Position         'Location of first click in the X,Y and Lat/Lon
    Public ReleasedClick As GpsToolsNET.Position      'Location of released click
    Public SecondClick As GpsToolsNET.Position        'Second click
    Public ClickCount As Short              'Keep track of the number of clicks recorded
    Public DrawingMode As Short       'OFF=Nothing, 1=Line, 2=Ellipse, 3=Circle, 4=Square/Rectangle, 5=Poi, 6=Polygon, or 7=Route.
    Public CurrentIcon As Short

    ' Shape names. These are what get shown when the shape is selected for editing. They are not arbitrary names but are 
    ' used in the COMMENT field of the shape library
    Public CurrentIconType As String        'Type of icon to place
    Public Const Draw_Nothing As Short = 0
    Public Const Draw_Line As Short = 1
    Public Const Draw_Ellips As Short = 2
    Public Const Draw_Circle As Short = 3
    Public Const Draw_Rectangle As Short = 4
    Public Const Draw_POI As Short = 5
    Public Const Draw_Polygon As Short = 6
    Public Const Draw_Route As Short = 7
    Public Const MAX_POLY_POINTS As Short = 16  'Number of points allowed in drawing a polygon
    Public Const MAXNODES As Short = MAX_POLY_POINTS
    Public Const MAX_ROUTE_WPTS As Integer = 1001
    Public Const SHAPE_LINE As String = "LINE"
    Public Const SHAPE_RECTANGLE As String = "RECTANGE"
    Public Const SHAPE_ELLIPSE As String = "ELLIPSE"
    Public Const SHAPE_POLYGON As String = "POLYGON"
    Public Const SHAPE_POI As String = "POI"
    Public Const SHAPE_NONE As String = "NONE"
    Public Const SHAPE_ROUTE As String = "ROUTE"
    Public LastCursorMode As Short        'Last mode before we entered draw mode
    Public CurrentEditID As Integer      'Shape ID of the current shape being edited
    Public LineSegID As Integer           'Shape ID of the above shape (for line drawing)
    Public LastLabelID As Integer       'Label ID of the last POI/map object label
    ''' <summary>
    ''' These codes match the Windows Forms Keys values: F2 = 113 up to F12 = 123, with Delete = 46,
    ''' Escape = 27 and Enter = 13. Each F key is bound only once.
    ''' </summary>
    Public Const POINT_TO_KEY As Short = 113  'Point to nearest tracked object (F2)
    Public Const CIRCLE_IT_KEY As Short = 114 'Center on nerest poi (F3)
    Public Const HOME_KEY As Short = 115      'Center on HOME
    Public Const RANGE_KEY As Short = 116     'Draw 4 range circles at 25,50,75,100 percent of max range
    Public Const NEARPOI_KEY As Short = 117   'Find closest object or poi
    Public Const NEAROBJ_KEY As Short = 118   'Find closest object or poi
    Public Const CLEARALARM_KEY As Short = 120 'Clear alarm
    Public Const DISPLAY_OBJECT As Short = 121 'Display the object state
    Public Const DEMO_MODE_KEY As Short = 119 'Enable the DEMO mode to generate random lat/lon/speed data
    Public Const MESSAGE_KEY As Short = 122    'Send message to selected object
    Public Const NEWMEASURE_KEY As Short = 123    'Used for ending a measurement session adn getting ready to start nother one
    Public Const DELETE_KEY As Short = 46   'Delte key
    Public Const ESC_KEY As Short = 27    'Escape KEY
    Public Const ENTER_KEY As Short = 13  'Enter KEY
    Public Const DEFAULT_KEYCODE As String = "<DEFAULT_KEYCODE>"

    Public CurrentPoiName As String
    Public CurrentObjName As String
    Public ClosestName As String
    Public DXtoPOI As Double
    Public HeadingtoPOI As Double
    Public MessagingEnabled As Boolean
    Public OutBoundMessage As Message
    Public InBoundMessage As Message

    Public Const MESSAGE_IS_TEXT As Short = 1    'Messages are TEXT type

    Public PauseInputs As Boolean               'Sete as TRUE when we pause polling to allow
    ' a single command to execute (testing only)

    'Beginning of the house keeping on the OTA stuff
    Public Const WMX_S1 As Short = 33
    Public Const WMX_S2 As Short = 35
    Public Const WMX_SOH As Short = &H1
    Public Const WMX_SOT As Short = &H2
    Public Const WMX_ETX As Short = &H3
    Public Const WMX_EOT As Short = &H4
    Public Const WMX_DLE As Short = &H7F
    Public Const WMX_TX As Short = 64
    Public Const MAX_WMX_LEN As Short = 500
    Public NextSeqNumber As Short
    Public Const MAXSeq As Short = 255

    'M7 RF transceiver.
    Public Const MaxLong As Double = &H7FFFFFFF
    ''' <summary>
    ''' 32767 is the largest Short.
    ''' </summary>
    Public Const MaxInteger As Short = 32767
    Public Const MAX_M7COMMANDS As Short = 20
    Public Const M7MAXTIME As Short = 5
    Public Const MAX_MEASSAGES As Integer = 32       'Max number of messages to hold in the channel queue
    Public MessageUIDlist As ArrayList      'A linked list of pending message IDs
    Public MQ As ArrayList

    'Default interface strings and constants
    Public Const PHRASE_DEFAULT As String = "DEFAULT"   'Default configuration name for data entry
    Public LastBackupTime As Date                   'Last time we backed up the databae
    Public LastPruneTime As Date                    'Last time we prunes the databae
    Public Const PRUNE_INTERVAL As Integer = 12         'Prune the databae every 12 hours 
    Public Const MIN_BACKUP_TIME As Integer = 60        'Only check every hour
    Public Const LOG_BACKUP_PREFIX As String = "Log_"

    'Image keys for the tree view
    Public Const IMG_FOLDER As String = "FOLDER"
    Public Const IMG_OPENFOLDER As String = "OPENFOLDER"
    Public Const IMG_CHECKED As String = "CHECKED"
    Public Const IMG_UNCHECKED As String = "UNCHECKED"
    Public Const IMG_FILE As String = "FILE"
    Public Const IMG_BLOCKED As String = "BLOCKED"
    Public Const MP1020TEXT As String = "MP 2010"

    Public MainObjectList As ObjectListForm
    Public MainObjectInfo As ObjectInfoForm
    Public RuleMonitorForms() As RuleMonitor
    Private aaaa As Short

    Public EventLogger As New EventLogHandler
    ''' <summary>
    ''' This starts equal to NEW_INSTALL_IXKEY, the value that marks a new install.
    ''' </summary>
    Public IxKey As String = NEW_INSTALL_IXKEY          'This variable tells us if we have compiled the program recently
    Public DaysLeftOnTrial As Long = 0                   'Days lelt in the trial period
    Public MySystemID As String = ""
    Public GpsGatePassword As String = "password"
    Public MyDotNetVersion As Single = 0

    ''' <summary>
    ''' The array has slots 0 to MAX_LAYERS (51 entries), of which load_defaults fills 14.
    ''' </summary>
    Public DisplayLayers(MAX_LAYERS) As DisplayLayer
    Public IPAddressProblem As String = ""
    Public MyObjectsDatabase As String = ""
    Public UpdateINI As Boolean = False
    Public LogRecordCount As Long = -1
    Public LogConnectionOK As Boolean = False
    Public NewLogEntry As Boolean = False
    Public DemoOffsetLat(10) As Single
    Public DemoOffsetLon(10) As Single

    'Filters to build
    Public ObjectFilters(MAX_FILTERS) As String

    'User groups
    Public TheUserGroups(MAX_GROUPS) As UserGroup
    Public RestrictData As Boolean = False      'TRUE if we only display the rows in the restricted group list. FALSE if disabled
    Public LocalWriteError As Boolean = False    'Set to true if cannot write to ini or data file
    Public MAX_ERRLOG_LEN As Integer = 20000        'Warn us when the errlog gets to big
    Public MAX_LOG_RECORDS As Long = 300000       'When the log gets to big. Should be close to the entries that will fit in RAM

    Public TheDegreeFormat As LATLONFORMAT = LATLONFORMAT.DEGMIN 'Display format for latitude/longiture (min, degrees or degrees-minsec)
    ''' <summary>
    ''' The array has MAX_PROGRAM_USERS + 1 = 21 slots.
    ''' </summary>
    Public TheUser(MAX_PROGRAM_USERS) As ProgramUser            'This indexed array holds the users
    Public TheCurrentUserIndex As Integer = 0   'Currently logged in user
    Public RequireLoginAtBoot As Boolean = False
    Public TheCurrentUserName As String = ""
    Public MouseModeListIndex As Integer = 0    'Current index of the mouse mode list
    Public MainIsMaximized As Boolean = False   'TRUE is main window is maximized
    Public ToolsInstalled As Boolean = True     'TRUE is the full version of gis toolset is installed. Not really use at the moment
    Public dtNearbyObjectTable As New DataTable   'Holds object detail for closet objects over POI or object
    Public MapHasShapes As Boolean = False
    Public MultiUser As Boolean = False         'TRUE is we are to download the object data table for sharing
    Public DBrefreshInterval As Integer = 15      'Default refresh rate of database.mdf between computers
    Public DatabaseRefreshTimer As Single = 0 'Current go-out-and-get-the-stuff timer
    Public BackgroundTimer As Integer = 0       'Used for timing two minutes to complete a backgrrund routine
    Public GenerateKML As Boolean = False       'TRUE if we are reporting location info to a KML file
    Public DefaultGoogleIcon As String = "Best Match"     'This is for mapping the tracked object to a KML icon

    'Set up the email engine
    Public EmailMessagesSent As Long = 0
    Public EmailErrors As Long = 0
    Public EmailUseSSL As Boolean = False
    Public EmailServerName As String = ""
    Public EmailUserName As String = ""
    Public EmailPassword As String = ""
    Public EmailDefaultTo As String = ""
    Public EmailDefaultFrom As String = ""
    Public EmailingEnabled As String = False
    Public EmailSubject As String = ""
    Public EmailErrorMessage As String = ""

    ''' <summary>
    ''' The array has slots 0 to MAX_CHANNELS. Channels are used from 1 to 6.
    ''' </summary>
    Public DataChannel(MAX_CHANNELS) As IOchannel
    Public ChanTypeName(MAX_DEVTYPES) As String
    Public GpsDevice(MAX_COMDEV) As CommunicationDevice
    Public NoComportMessage As String = "No COM ports"                          'Help message to user because no serial ports found on system

    ' Configure 6 input buffer strings
    Public InBuff(MAX_CHANNELS) As String             'Input NMEA strings incoming
    Public ComTimer(MAX_CHANNELS) As Single           'Timers used to delay execution
    Public CHANTimer(MAX_CHANNELS) As Single
    Public CheckNMEAChecksum As Boolean = True    'Set true to enable filtering on NMEA checksums

    'TCP/IP interchange.
    Public DiscoveredUpdates As Long = 0    'Keep count of network updates we get 
    Public ExchangedInfo(MAX_CHANNELS) As COMPUTER_INTERCHANGE

    'Tags for putting view mode in the map window
    Public ViewModeText(MaxViewModes) As String

    'Set arrow for direction of home
    Public ShowDirectionArrow As Boolean = False
    Public DirectionArrowIconID As Integer = 0
    Public MyHomeDirection As Single = 0.0

    Public CENTER_COLOR As Color = Color.Blue    'Fix the color of the center dot circle

    'List of units captured/added to the object database. Maximum of 10000.
    Public ObjectMapInfo(9999) As TrackedObjectOnMap

    'Stores the amount of time the last N messages took to process
    Public MessageProcessTime As New ArrayList

    'Cursor modes.
    Public txtFollowSelected As String = "Follow Selected"
    Public MapFollowSelected As Boolean = False 'TRUE to constantly center on the selected object

    ''' <summary>
    ''' The array has MaxMouseModes + 1 = 5 slots. LoadLanguage fills only 0 to 3.
    ''' </summary>
    Public MouseModeText(MaxMouseModes) As String

    ' Display Tags for digital inputs and flags
    Public MaxDigitalInputs As Short = 3                  'How many digital inputs does this vehicle have (max of 8)
    Public IgnitionInput As Short = 0               'Which input is used to signal possible alarms
    Public InputTagLow(MAX_INPUTS) As String
    Public InputTagHigh(MAX_INPUTS) As String
    Public InputFunction(MAX_INPUTS) As String        'Input function names
    Public RuleTypeText(MAX_RULE_TYPES) As String
    Public FlagText(MAX_FLAGS) As String
    Public AlarmForeColor As Color = Color.White               'Forecolor of the object label when alarmed
    Public AlarmBackColor As Color = Color.Red                 'Backcolor of the object label when alarmed
    Public ObjBackColor As Color = Color.White                 'BackColor of the object label

    'Remove cleared alerts
    Public RemovedClearedAlerts As Boolean = False

    Public ShellPrograms(MAX_SHELLS) As String

    ''' <summary>
    ''' The array has MAX_TRACK_LEN + 2 = 8002 slots, 0 to 8001.
    ''' </summary>
    Public TrackData(MAX_TRACK_LEN + 1) As GPStrack        'Temporary storage for the track from the database or selected messages from the comm port

    'These are for buiding tracks based on log entries and communications
    Public TempLogIndex As Long = -1                    'Least log index number read into the tracks
    Public PLOT_DOT_COLOR As Color = Color.Red

    Public FileType(MAX_FILE_TYPES) As GPSDataFile
    Public AlertEventIndex As Integer = 0

    ''' <summary>
    ''' The array has MAX_WPT_LEN + 2 = 1002 slots, 0 to 1001.
    ''' </summary>
    Public WptData(MAX_WPT_LEN + 1) As WptDataStructure 'Temporary storage when reading a waipoint file

    Public Home As New GpsToolsNET.Position

    Public PlotDotSize As Integer = PLOT_DOT_SIZE    'Set to default

    Public ViewerForms(MAX_VIEWERS) As ObjectViewer         'Array to hold a number of independent object viewers
    Public NeedViewerList As New ArrayList            'List of views that need updating

    Public ObjectViewWidth(60) As Integer             'Width for display
    Public ObjectviewDisplayIndex(60) As Integer      'Display order of the fields
    Public ObjectViewFieldName(60) As String         'Name for the controls
    Public NearbyVehiclesWidth(10) As Integer   'Width of nearby list
    Public NearbyVehiclesIndex(10) As Integer   'Display column of nearby list
    Public NearbyVehiclesName(10) As String     'Display names of columns

    Public ToolTip(MaxTips) As String

    Public FullLogFileName As String = ""
    Public ReportDirectory As String = ""
    Public TrackedObjectsPath As String = ""
    Public SystemLogging As Boolean = True         'Create file logging
    Public PraveLogging As Boolean = False         'Create file logging
    Public ProgramLogging As Boolean = True        'Create file logging

    ''' <summary>
    ''' The array has MaxColors + 1 = 9 slots.
    ''' </summary>
    Public DrawOptions(MaxColors) As OurColors

    Public M7Responses(MAX_CHANNELS) As String      'Incoming RF responses

    'Globals for keeping track of M7 objects
    Public CommandMode(MAX_CHANNELS) As Boolean            'The indexed state
    Public Tasks(MAX_CHANNELS) As MyTCPio                   'Threads that communicate with boomerang stations
    ''' <summary>
    ''' The size is (MAX_CHANNELS + 1) by (MAX_MEASSAGES + 1), which is 7 × 33 entries.
    ''' </summary>
    Public MessageQueue(MAX_CHANNELS, MAX_MEASSAGES) As Messages  'We can have a n-message in  the queue
    Public MessageQueueCount As Integer = 0 'Index to the oldest or newest

    ''' <summary>
    ''' This holds the enum member name, not its number.
    ''' </summary>
    Public MyBackupInterval As String = BackupInterval.MANUAL.ToString
    Public MaxLogDays As Integer = 0                                    'Zero days to save. DELETE ALL RECORDS REGARDLESS OF TIME STAMP
    Public MaxLogTableBackups As Integer = 100     'Keep 100 backup installed on the hard drive.
    Public LogManagementEnabled As Boolean = True

    Public CurrentM7Command(MAX_CHANNELS) As String        'Last M7 command sent
    Public M7state(MAX_CHANNELS) As Short
    Public M7timer(MAX_CHANNELS) As Single

    'Temporary array to define transreceiver values read via the M7UI software
    Public CommandList(MAX_M7COMMANDS) As RadioCommand
    Public M7CommandText(MAX_M7COMMANDS) As String

    Public TerminalForm As New Terminal          'M7UI screen for user to directly input M7 commands from COM port

    Public ImageListSmall As ImageList = New ImageList  'Hold the small images for tree control
    Public ImageListLarge As ImageList = New ImageList  'Holds the large images for list views
    Public ReverseGeocoderToUse As ReverseGeodocers = ReverseGeodocers.NONE

    ''' <summary>
    ''' Sets the tool tips on three main form controls. It must run after frmMain's controls exist.
    ''' The ToolStrip tip is copied from LogTableInfo's current ToolTipText, so later changes to
    ''' that text are not carried over.
    ''' </summary>
    Public Sub ConfigureTips()
        ToolTip(0) = "Click to show all objects in the database"
        ToolTip(1) = "Click to enable the selected filter"
        ToolTip(2) = "Click to center the map on the HOME location"
        With frmMain
            .ToolTip1.SetToolTip(.ShowAll, ToolTip(0))
            .ToolTip1.SetToolTip(.ObjecListFilter, ToolTip(1))
            .ToolTip1.SetToolTip(.ToolStrip, .LogTableInfo.ToolTipText)
        End With
    End Sub


    ' This is actually the real LoadDataConfig routine in the original GaldaVik.
    Sub load_defaults()

        ' Configure program name and other defaults
        Try
            ' load_defaults fills every global with its built-in default. Each block has its own
            ' Try with an empty Catch, so an exception skips only the rest of that block and later
            ' blocks still run. Some later blocks overwrite values set by earlier ones, so the
            ' last assignment in this routine is the one in effect.
            CurrentZoomValue = 100
            DBrefreshInterval = 10             '10 second refresh
            ProgramName = "GaldaVik PC   GPS Tracking System"
            frmMain.Text = ProgramName
            CursorMode = C_MODE_CENTER

            Metric = False
            MainWidth = 1200
            MainHeight = 700
            Continer2Width = 300
        Catch ex As Exception

        End Try

        ' Configure all the file saving information
        Try                'Define the files we will allow opening
            Dim concatItems(4) As String
            ' The result is CommonApplicationData\CompanyName\AssemblyName\. This folder is shared
            ' by all Windows users of the machine, not kept per user.
            concatItems(0) = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            concatItems(1) = "\"                                'Add the folde separator hree
            concatItems(2) = My.Application.Info.CompanyName   'Company name
            concatItems(3) = "\"                                'Add the folde separator hree
            concatItems(4) = My.Application.Info.AssemblyName  'Application name
            UserAppDataDir = concatItems(0) & concatItems(1) & concatItems(2) & concatItems(3) & concatItems(4)

            'Make sure thre is a "\" on the end
            UserAppDataDir = UserAppDataDir.Trim
            ' Every path built below is plain concatenation onto UserAppDataDir, so it must end in
            ' "\".
            Dim IsMatch As Boolean = (Microsoft.VisualBasic.Right(UserAppDataDir, 1) = "\")
            If Not IsMatch Then
                UserAppDataDir = UserAppDataDir & "\"     'Add Sep if not there
            End If
            RavConfig = UserAppDataDir & "data\galdavik.ini"
            ReDim concatItems(5)
            concatItems(0) = UserAppDataDir
            concatItems(1) = "data\galdavik"
            concatItems(2) = Now.Year.ToString
            concatItems(3) = "-"
            concatItems(4) = Now.Month.ToString
            concatItems(5) = ".ini"           'Note: the wellknown ini file is the primary one. This on is used on for backup
            ' The month is not zero-padded, so the backup name changes each month. A March run
            ' gives "galdavik<year>-3.ini" and an October run gives "galdavik<year>-10.ini".
            RavConfigBackup = concatItems(0) & concatItems(1) & concatItems(2) & concatItems(3) & concatItems(4) & concatItems(5)

            WavDir = UserAppDataDir & "Sounds"        'Path to wav files

            log_file_path = UserAppDataDir & "Logfiles\"
            ReportDirectory = UserAppDataDir & "Reports\"
            TrackedObjectsPath = UserAppDataDir & "Data\"
            MyLogFile = UserAppDataDir & "Data\TrackLog.mdb"
            TheSystemDatabaseFileName = UserAppDataDir & "Data\RTsystem.mdb"
            MapDir = UserAppDataDir & "Maps\"
            ' This second assignment, with the trailing "\", is the WavDir value left after
            ' load_defaults.
            WavDir = UserAppDataDir & "Sounds\"
            log_file_name = "RT-"
            log_file_extention = ".log"
            MapLibFile = "worldmap2.maplib"
            NoActivityWarning = 20
            DefaultWaveFile = "Notify.wav"
            RuleViolationWAV = DefaultWaveFile
        Catch ex As Exception

        End Try

        ' Configure
        Try
            SimpleInputSize = INPUT_NORMAL
            ShowRangeCircles = False
            SystemLogging = True
            NewSystemLogTime = NEWFILE_WEEKLY
            MaxDigitalInputs = 3
            ObjectTypeText = "Vehicle"
            ObjAlertColor = LONG_STRING_LENGTH
            ObjForeColor = &H8000   'Green
            SpeedLimitFilter = 55
            VoltageLimitFilter = 11.5
            IdleLimitFilter = 1
            CheckNMEAChecksum = True
        Catch ex As Exception

        End Try

        ' Configure
        Try
        Catch ex As Exception

        End Try

        ' Configure proprietary program variables
        Try
            MapRotationAngle = 0
            CurrentViewMode = VIEW_OVERALL
            CurrentZoomValue = 100
            FixedHomeLat = "33 11.000N"
            FixedHomeLon = "117 40.000W"
            MyLastGPS = Home
            ' FixedHomeLat and FixedHomeLon are given in degrees, decimal minutes and hemisphere,
            ' as in "33 11.000N". Any replacement value has to keep that layout for StrToRad.
            Home.Latitude = StrToRad(FixedHomeLat, "lat")        'Configure the home position
            Home.Longitude = StrToRad(FixedHomeLon, "lon")          'Configure the home position
            HighlightAlerts = True
            FixedHomePos = True
            ' OLE colour 0 is black.
            CurrentDrawColor = System.Drawing.ColorTranslator.FromOle(0)
            CurrentDrawLayer = ""
            LabelFont = "Arial Black"
            LabelSize = 10
            DrawingMode = Draw_Nothing
            ShowRangeCircles = False
            Maximized = False
        Catch ex As Exception

        End Try
        ' Configure proprietary program variables
        Try
            Dim channel As Short
            ' Channels are numbered 1 to MAX_CHANNELS (6). Slot 0 of every per-channel array is
            ' left unused throughout this routine.
            For channel = 1 To MAX_CHANNELS
                ' The port per channel is 53884 + channel: channel 1 gives 53885 and channel 6
                ' gives 53890. The channel reset further down sets IPPort back to 0 and RemoteIP
                ' back to empty, so these values do not survive load_defaults.
                DataChannel(channel).IPPort = 53884 + channel   'The port number for each channel
                DataChannel(channel).RemoteIP = "0.0.0.0"       'Initialize IP addresses
                DataChannel(channel).ServerIP = "0.0.0.0"       'Initialize IP addresses
                DataChannel(channel).RemotePort = DB_PORT_NUM       'Remote port of connected socket
                CHANTimer(channel) = 0
            Next channel
            ComWatchdogTime = REOPEN_COM_TIME
            CircleType = CIRCLE_CENTER
            CommunicationsPaused = False
            PanningNow = False
            CenterOnMyGPS = True
            MyTrackFileFormat = RAV_PLT
            MyLogComment = ""
        Catch ex As Exception

        End Try

        ' Configure input and alert flag tags
        Try
            Dim i As Short
            For i = 1 To MaxDigitalInputs
                ' Str puts a leading space before positive numbers, so input 1 reads "Input  1 is
                ' low." with two spaces. Only inputs 1 to MaxDigitalInputs get tags. Slot 0 and
                ' the slots above 3, up to MAX_INPUTS (8), stay Nothing.
                InputTagLow(i) = "Input " & Str(i) & " is low."
                InputTagHigh(i) = "Input " & Str(i) & " is high."
                InputFunction(i) = "Input " & Str(i)
            Next i
            DrawTrackDots = False              'True to plot a dot every NN meters
            RSSI_dots = False                 'TRUE=Change dot color based on RSSI level
            Dot_distance = 1000              'Meters to plot a new dot based on DX traveled
            MinDistanceToLog = MAX_LAYERS  'we want to move a small distance before logging
            MinTimeBetweenLogs = -1       'We always want to log
            OnlyLogMoving = True             'We do not want to log stopped objects
            AutoAdd = True                   'Auto add new units when communicated with
            DefaultPOIicon = "1-RED"
            LicenseType = LICENSE_TRIAL
            ObjectTypeText = "Vehicles"
            ShowPoiLabels = True
            MessagingEnabled = False
            ' These OLE colour values replace the ObjAlertColor and ObjForeColor values set in an
            ' earlier block of this routine.
            ObjAlertColor = System.Drawing.ColorTranslator.ToOle(Color.Red)
            ObjForeColor = System.Drawing.ColorTranslator.ToOle(Color.Black)
            Layer_Locate_visible = True    'Display the location circles
        Catch ex As Exception

        End Try

        ' Configure the data channels
        Try
            Dim I As Short
            For I = 1 To MAX_CHANNELS
                CommandMode(I) = False
                DataChannel(I).Enabled = False
                DataChannel(I).Type = CHAN_RS232
                DataChannel(I).Device = DEVICE_NMEA_4800
                DataChannel(I).ThreadState = Threading.ThreadState.Unstarted
                DataChannel(I).ForwardedMessages = 0
                DataChannel(I).Duplicates = 0
                DataChannel(I).Bytecount = 0
                DataChannel(I).ComName = ""              'Holds name of COM port or IP address 
                DataChannel(I).ExistsHere = False                'True if communication channel exists in system
                DataChannel(I).NoCommunications = False
                DataChannel(I).Connected = False
                DataChannel(I).FormatErrors = 0
                DataChannel(I).IPPort = 0
                DataChannel(I).Locked = False
                DataChannel(I).Messages = 0
                DataChannel(I).OpenTries = 0
                DataChannel(I).PRAVEcount = 0
                DataChannel(I).RemoteIP = ""
                DataChannel(I).RemotePort = 0
                DataChannel(I).Settings = ""
                DataChannel(I).TCPconnectionState = TCPIOstates.NONEXISTANT
                DataChannel(I).ThreadID = 0
                DataChannel(I).ThreadState = Threading.ThreadState.Unstarted
                DataChannel(I).TimeUsed = 0
                DataChannel(I).KeepAliveTimer = 0
                DataChannel(I).MyIPaddress = ""
                ExchangedInfo(I).NewInfo = False
                InBuff(I) = ""
            Next I                    'Configure all the COM CHANNELS
        Catch ex As Exception

        End Try
        ' Set group 0 as Everyone
        For group As Integer = 0 To MAX_GROUPS
            TheUserGroups(group).GroupName = ""
            TheUserGroups(group).OTAgroupNumber = 0
            TheUserGroups(group).Displayed = True
        Next
        ' GROUP_INDEX.EVERYONE is the slot that holds the Everyone group. RebuildMainScreen skips
        ' this name, so it never appears as a separate group filter.
        TheUserGroups(GROUP_INDEX.EVERYONE).GroupName = GROUP_EVERYONE
        TheUserGroups(GROUP_INDEX.EVERYONE).Displayed = True

        'Initialize the email unit
        Try
            EmailingEnabled = False
            EmailPassword = ""
            EmailPortNum = 25
            EmailServerName = "your.smtp.server"
            EmailSubject = "GaldaVik PC Alert"
            EmailUserName = "UserName"
            EmailUseSSL = False
            EmailDefaultTo = "name@somedomain.com"
            EmailDefaultFrom = "name@somedomain.com"

            'Pre-build the ESRI program things
            ConfigForm.ESRIcaptionFontSize.FindString("10")
            ConfigForm.ESRIcaptionoverlap.Checked = True
            ConfigForm.ESRIdbfcolumn.FindString("1")
            ConfigForm.ESRIminPixel.FindString("1")
            ConfigForm.ESRItransparentPloygons.Checked = True
            ConfigForm.EsriShapeLineColor.BackColor = Color.DarkGreen
            ConfigForm.EsriTextColor.BackColor = Color.Black
            ConfigForm.SystemID.Text = ""

        Catch ex As Exception

        End Try

        'Make sure reporting is up-to-date 
        Try
            ' A string assigned to a Date is converted with the current culture. Day and month are
            ' both 1, so the result is the same date under month-first and day-first cultures.
            LastUpdateTimeSaved = "1/1/2000 1:00:00"  'Set the time so we update the INI file with new stats
            LastModifyWeRead = "1/1/2000 1:00:00"
            TheCurrentUserName = ""                 'Default configurationuser
            TheCurrentUserIndex = 0
            Dim I As Short
            ' The loop covers slots 0 to MAX_PROGRAM_USERS, which is 21 users. The admin slot, set
            ' below, is the only one left with Admin = True.
            For I = 0 To MAX_PROGRAM_USERS
                TheUser(I).Admin = False                'Default configuration
                TheUser(I).UserName = " "
                TheUser(I).UserPassword = " "
            Next I
            TheUser(USER_INDEX_ADMIN).Admin = True
            TheUser(USER_INDEX_ADMIN).UserName = "Admin"
            TheUser(USER_INDEX_ADMIN).UserPassword = "Admin"
            ' ProgramUser is a Structure, so this copies the admin entry. Later changes to
            ' TheUser(USER_INDEX_ADMIN) do not show up in TheCurrentProgramUser until it is
            ' assigned again.
            TheCurrentProgramUser = TheUser(USER_INDEX_ADMIN)      'Start up as administrator
            TheCurrentUserName = TheCurrentProgramUser.UserName
        Catch ex As Exception
        End Try

        Try
            ConfigForm.IconYoffset.Value = 15
            ConfigForm.IconXoffset.Value = 0

            MessageUIDlist = New ArrayList
            'Initialize the message waiting queue
            Dim I As Short
            Dim channel As Integer
            For channel = 1 To MAX_CHANNELS
                ' Each channel row has MAX_MEASSAGES + 1 = 33 slots (0 to 32), and all of them are
                ' reset here. Row 0 of the queue is never touched, in the same way as channel 0
                ' elsewhere.
                For I = 0 To MAX_MEASSAGES
                    MessageQueue(channel, I).MessageText = ""
                    MessageQueue(channel, I).Processed = True
                Next I
            Next channel
        Catch ex As Exception

        End Try

        'Configure all the file types for import/export of plot and waypoint data
        FileType(RAV_PLT).Description = "- Undefined -"
        FileType(RAV_PLT).DefaultDir = ""
        FileType(RAV_PLT).Extension = ".plt"
        FileType(RAV_PLT).MaxRecords = 10000
        FileType(RAV_PLT).Driver = OZI_PLT
        FileType(RAV_PLT).Name = RAV_PLT_NAME

        FileType(OZI_PLT).Description = "Plot File - Ozi Explorer (.plt)"
        FileType(OZI_PLT).DefaultDir = ""
        FileType(OZI_PLT).Extension = ".plt"
        FileType(OZI_PLT).MaxRecords = 10000
        FileType(OZI_PLT).Driver = OZI_PLT
        FileType(OZI_PLT).Name = OZI_PLT_NAME

        FileType(OZI_WPT).Description = "Waypoint File - Ozi Explorer (.wpt)"
        FileType(OZI_WPT).DefaultDir = ""
        FileType(OZI_WPT).Extension = ".wpt"
        FileType(OZI_WPT).MaxRecords = 10000
        FileType(OZI_WPT).Driver = OZI_WPT
        FileType(OZI_WPT).Name = OZI_WPT_NAME

        FileType(UPT_PLT).Description = "Waypoint File - Garmin (.upt)"
        FileType(UPT_PLT).DefaultDir = ""
        FileType(UPT_PLT).Extension = ".upt"
        FileType(UPT_PLT).MaxRecords = 10000
        FileType(UPT_PLT).Driver = UPT_PLT
        FileType(UPT_PLT).Name = UPT_PLT_NAME

        FileType(RAV_LOG).Description = "$PRAVE Capture File - Torneto"
        FileType(RAV_LOG).DefaultDir = ""
        ' ".*" allows any extension for capture files.
        FileType(RAV_LOG).Extension = ".*"
        FileType(RAV_LOG).MaxRecords = 4000
        FileType(RAV_LOG).Driver = RAV_LOG
        FileType(RAV_LOG).Name = RAV_LOG_NAME
        FileType(GAR_GPX).Description = "GPX Track file - Garmin (.gpx)"
        FileType(GAR_GPX).DefaultDir = ""
        FileType(GAR_GPX).Extension = ".GPX"
        FileType(GAR_GPX).MaxRecords = 4000
        FileType(GAR_GPX).Driver = GAR_GPX
        FileType(GAR_GPX).Name = GAR_GPX_NAME

        'Initialize SQL server database access. Set the defaults
        DBAdminForm.ServerName.Text = "SERVER1\SQLexpress"

        ' NEW 3.1.2 - Reset the column width on the log view
        Try
            DataBases.MyDatabaseType = "ACCESS"
            Dim index As Short
            ' ObjectViewWidth has 61 slots (0 to 60), and all of them are reset to 20.
            For index = 0 To ObjectViewWidth.Length - 1
                ObjectViewWidth(index) = 20
            Next
            SQLdatabase.DatabaseName = "TORNETO Tracked Objects"
            SQLdatabase.ConnectedOK = False
            SQLdatabase.ErrorText = "Error. Cannot connect to the tracked objects database"
            ' For a Date, Nothing is the default value (Date.MinValue), which marks that no open
            ' attempt has been made yet.
            SQLdatabase.LastOpenAttempt = Nothing
            SQLdatabase.OpenTries = 0
            SystemDatabase.DatabaseName = "Galdavik system database"
            SystemDatabase.ConnectedOK = False
            SystemDatabase.ErrorText = "Cannot connect to the system database."
            SystemDatabase.LastOpenAttempt = Nothing
            SystemDatabase.OpenTries = 0
            ReverseGeocoderToUse = ReverseGeodocers.NONE

            'Initializing the layer names and descriptions
            index = 0
            DisplayLayers(index).LayerName = LAYER_ALARMS
            DisplayLayers(index).LayerDescription = LAYER_ALARMS
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_DX
            DisplayLayers(index).LayerDescription = "Distance Measurements"
            DisplayLayers(index).Displayed = False
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_ERSI
            DisplayLayers(index).LayerDescription = "ESRI Shapes"
            DisplayLayers(index).Displayed = False
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_FENCES
            DisplayLayers(index).LayerDescription = "Geo Fences"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_FILTERED
            DisplayLayers(index).LayerDescription = "Filtered Objects"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_GRAPHICS
            DisplayLayers(index).LayerDescription = "Map Graphics"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_HOME
            DisplayLayers(index).LayerDescription = "Home Location"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_LOCATE
            DisplayLayers(index).LayerDescription = "Location Circles"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_OBJECTS
            DisplayLayers(index).LayerDescription = "Tracked Objects"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_PLOTS
            DisplayLayers(index).LayerDescription = "Tracks"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_POINTS
            DisplayLayers(index).LayerDescription = "Points of Interest"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_RANGE
            DisplayLayers(index).LayerDescription = "Range Circles"
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_ROUTES
            DisplayLayers(index).LayerDescription = LAYER_ROUTES
            DisplayLayers(index).Displayed = True
            index = index + 1
            DisplayLayers(index).LayerName = LAYER_MYGPS
            DisplayLayers(index).LayerDescription = "My GPS Location"
            DisplayLayers(index).Displayed = True

            ' Set up fence information
            dtFencedObjects = New DataTable
            dtFencedObjects.Columns.Add("ID")                               ' Object ID
            dtFencedObjects.Columns("ID").DataType() = Type.GetType("System.Int32")
            dtFencedObjects.Columns.Add("FenceName")                        ' name of fence
            dtFencedObjects.Columns("FenceName").DataType() = Type.GetType("System.String")
            dtFencedObjects.Columns.Add("Inside")                           'Boolean TRUE if inside
            dtFencedObjects.Columns("Inside").DataType() = Type.GetType("System.Boolean")
            dtFencedObjects.Columns.Add("EnteredAt")                           'Time the object entered
            dtFencedObjects.Columns("EnteredAt").DataType() = Type.GetType("System.DateTime")
            dtFencedObjects.Columns.Add("ExitedAt")                           'Time the object exited
            dtFencedObjects.Columns("ExitedAt").DataType() = Type.GetType("System.DateTime")

        Catch ex As Exception

        End Try
        Dim MyColumns(2) As DataColumn
        Try
            RestrictedGroupList = New ArrayList

            ' The receiver's own position starts at 0,0 with ValidPos False and an old LastUpdate,
            ' so it is not treated as a fix until real data arrives.
            MyGPS.Lat = 0
            MyGPS.Lon = 0
            MyGPS.Altitude = 0
            MyGPS.UTCTime = "000000"
            MyGPS.ValidPos = False
            ' Day and month are both 1 here as well, so the parse does not depend on the culture's
            ' date order.
            MyGPS.LastUpdate = Date.Parse("1/1/2000")
            MyGPS.Speed = 0
            MyGPS.Direction = 0
        Catch ex As Exception

        End Try

    End Sub

    ' Change the view list to reflect the current view mode.
    Public Sub DisplayViewMode()
        ' This uses the list index as the view mode, so the order of ViewList items set in
        ' LoadScreens must match the VIEW_ constants. It throws if CurrentViewMode is outside 0 to
        ' 8, or if LoadScreens has not filled the list yet.
        frmMain.ViewList.SelectedIndex = CurrentViewMode
        frmMain.ViewModeHint.Text = "View:"
    End Sub

    ' This procedure is used to load the language configuration for the program. This program is Englisch
    ' but can be changed to any language.
    Public Sub LoadLanguage()
        'Extension names
        new_file_never = "Never. Use same file at all times."
        ' LoadLanguage fills every display text array: log break names, view names, mouse modes,
        ' rule types, devices and flags. LoadScreens copies these texts into the main screen
        ' lists, so LoadLanguage must run first. It also sets TheFilteredMapView, which
        ' LoadScreens overrides.
        new_file_daily = "Daily. Start a new file every day."
        new_file_weekly = "Weekly. Start a new file every week."
        new_file_monthly = "Monthly.Start a new file every month."
        new_file_yearly = "Yearly. Start a new file every year."
        dt_graphic = "Map graphic"
        dt_fence = "Virtual fence"
        dt_point = "Points of Interest"
        dt_route = "Waypoint Route"

        ' Names of the different views
        ViewModeText(VIEW_OVERALL) = "Overall System"
        ViewModeText(VIEW_WO_FENCES) = "Hide Fences"
        ViewModeText(VIEW_FENCES) = "Fences and Zones"
        ViewModeText(VIEW_TRACKED_OBJECTS) = "Tracked Objects"
        ViewModeText(VIEW_POI) = "Points of Interest (POIs)"
        ViewModeText(VIEW_TRACKS) = "Objects and Tracks"
        ViewModeText(VIEW_FILTERED) = "Filtered Objects in Window"
        ViewModeText(VIEW_IMPORTED) = "Imported Tracks and Points"
        ViewModeText(VIEW_ROUTES) = "Routes Only"
        TheFilteredMapView = VIEW_TRACKS

        ' Descriptions for the different mouse modes.
        MouseModeText(C_MODE_CENTER) = "Center Map"
        MouseModeText(C_MODE_INFO) = "Object Info"
        MouseModeText(C_MODE_PAN) = "Pan Map"
        MouseModeText(C_MODE_MEASURE_DX) = LAYER_DX

        ' Text for the rule types
        RuleTypeText(RULE_TYPE_NOPARM) = "EVERY REPORT"
        RuleTypeText(RULE_TYPE_SPEED) = "SPEED"
        RuleTypeText(RULE_TYPE_IDLING) = "IDLE TIME"
        RuleTypeText(RULE_TYPE_DXHOME) = "DISTANCE FROM HOME"
        RuleTypeText(RULE_TYPE_DXOBJECT) = "DISTANCE FROM OBJECT"
        RuleTypeText(RULE_TYPE_DXPOI) = "DISTANCE FROM POI"
        RuleTypeText(RULE_TYPE_INPUT) = "DIGITAL INPUTS"
        RuleTypeText(RULE_TYPE_VOLTAGE) = "DC VOLTAGE"
        RuleTypeText(RULE_TYPE_MISSING) = "NO REPORTS"
        RuleTypeText(RULE_TYPE_FENCESPEED) = "SPEED IN FENCE"

        ' GPS descriptions
        GpsDevice(0).TypeText = "Torneto RV-M7 (38.4k baud)"
        GpsDevice(1).TypeText = "NMEA 183 GPS  (4800 baud)"
        GpsDevice(2).TypeText = "NMEA 183 GPS  (38.4k baud)"
        GpsDevice(3).TypeText = "GPSGate Server"
        GpsDevice(0).DeviceDriver = DEVICE_RVM7UC_38400
        GpsDevice(1).DeviceDriver = DEVICE_NMEA_4800
        GpsDevice(2).DeviceDriver = DEVICE_NMEA_38400
        GpsDevice(3).DeviceDriver = DEVICE_GPSGATE

        ' Warning messages for shell executions
        ShellWarningText = "Caution.  Improper configuration of shell program execution may " & _
        "cause this program to become unstable or stop running.  Configration of shell " & _
        "program execution should only be cone by personnel familiar with command-line " & _
        "execution of programs."

        ' Tags for the status flags
        ' &H41&,&H43&,&H49&,&H50&,&H53&,&H56&  'allowed flags: A=Alert, C=Critical, I=Impact, P=Proximity, S=Service, V=Vibration
        FlagText(&H50&) = "Proximity"
        FlagText(&H4D&) = "Man Down"              'M
        FlagText(&H43&) = "Critical Alert"        'C
        FlagText(&H56&) = "Vibration"             'v
        FlagText(&H49&) = "Impact"                'i
        FlagText(&H53&) = "Service"               'S
        FlagText(&H41&) = "Alert Activated"     'A

        ' TreeView image list, Small imges
        Dim imgDefault As Image
        ' Images are stored under the IMG_ constants. A tree node asking for a key that was never
        ' added here gets no image.
        imgDefault = My.Resources.folder
        ImageListSmall.Images.Add(IMG_FOLDER, imgDefault)
        imgDefault = My.Resources.foldopen
        ImageListSmall.Images.Add(IMG_OPENFOLDER, imgDefault)
        imgDefault = My.Resources.file
        ImageListSmall.Images.Add(IMG_FILE, imgDefault)
        imgDefault = My.Resources.checked
        ImageListSmall.Images.Add(IMG_CHECKED, imgDefault)
        imgDefault = My.Resources.blocked
        ImageListSmall.Images.Add(IMG_BLOCKED, imgDefault)
    End Sub

    ' This does the same for menu screens as the previous functions does for configuration
    Public Sub LoadScreens()

        'Default to Track View
        Try
            ' This overrides the VIEW_TRACKS value set in LoadLanguage. Whichever routine runs
            ' last decides the starting filtered view.
            TheFilteredMapView = VIEW_FILTERED

            ' Setup the mouse modes available to he user
            frmMain.MouseModeList.Items.Add(MouseModeText(C_MODE_CENTER))
            frmMain.MouseModeList.Items.Add(MouseModeText(C_MODE_INFO))
            frmMain.MouseModeList.Items.Add(MouseModeText(C_MODE_PAN))
            frmMain.MouseModeList.Items.Add(MouseModeText(C_MODE_MEASURE_DX))
        Catch ex As Exception

        End Try

        Try
            ' Setup the view modes
            frmMain.ViewList.Items.Insert(VIEW_OVERALL, ViewModeText(VIEW_OVERALL))         '0
            frmMain.ViewList.Items.Insert(VIEW_WO_FENCES, ViewModeText(VIEW_WO_FENCES))     '1
            frmMain.ViewList.Items.Insert(VIEW_FENCES, ViewModeText(VIEW_FENCES))           '2
            frmMain.ViewList.Items.Insert(VIEW_TRACKED_OBJECTS, ViewModeText(VIEW_TRACKED_OBJECTS))         '3
            frmMain.ViewList.Items.Insert(VIEW_POI, ViewModeText(VIEW_POI))                 '4
            frmMain.ViewList.Items.Insert(VIEW_TRACKS, ViewModeText(VIEW_TRACKS))           '5
            frmMain.ViewList.Items.Insert(VIEW_FILTERED, ViewModeText(VIEW_FILTERED))       '6
            frmMain.ViewList.Items.Insert(VIEW_IMPORTED, ViewModeText(VIEW_IMPORTED))       '7
            frmMain.ViewList.Items.Insert(VIEW_ROUTES, ViewModeText(VIEW_ROUTES))           '8
        Catch ex As Exception

        End Try

        Try
            ' Setup ZoomCombo list
            frmMain.ZoomCombo.Items.Add("1")
            frmMain.ZoomCombo.Items.Add("2")
            frmMain.ZoomCombo.Items.Add("5")
            frmMain.ZoomCombo.Items.Add("10")
            frmMain.ZoomCombo.Items.Add("25")
            frmMain.ZoomCombo.Items.Add("50")
            frmMain.ZoomCombo.Items.Add("75")
            frmMain.ZoomCombo.Items.Add("100")
            frmMain.ZoomCombo.Items.Add("150")
            frmMain.ZoomCombo.Items.Add("200")
            frmMain.ZoomCombo.Items.Add("300")
            frmMain.ZoomCombo.Items.Add("400")
            frmMain.ZoomCombo.Items.Add("500")
            frmMain.ZoomCombo.Items.Add("750")
            frmMain.ZoomCombo.Items.Add("1000")
            frmMain.ZoomCombo.Items.Add("1500")
            frmMain.ZoomCombo.Items.Add("2000")
            frmMain.ZoomCombo.Items.Add("4000")
            frmMain.ZoomCombo.Items.Add("8000")
            frmMain.ZoomCombo.Items.Add("12000")
            frmMain.ZoomCombo.Items.Add("20000")
            frmMain.ZoomCombo.Items.Add("40000")
            frmMain.ZoomCombo.Items.Add("70000")
            frmMain.ZoomCombo.Items.Add("100000")
            ' FindString returns the first item that starts with "100". "100" comes before "1000"
            ' and "100000" in the list, so this selects index 7, which matches CurrentZoomValue =
            ' 100.
            frmMain.ZoomCombo.SelectedIndex = frmMain.ZoomCombo.FindString("100")
        Catch ex As Exception

        End Try

        Try
            'This is the filter list for tracked objects.
            RebuildMainScreen()
        Catch ex As Exception

        End Try

        ' Set some buttons
        Try
            frmMain.MainMenu1.ShowItemToolTips = True
            frmMain.MagicButton1.AutoToolTip = False
            frmMain.HomeToolStripMenuItem.ToolTipText = "Center map on HOME location"

            frmMain.MagicButton2.AutoToolTip = False
            frmMain.MagicButton3.AutoToolTip = False
            frmMain.LogTableInfo.AutoToolTip = False
        Catch ex As Exception

        End Try

    End Sub     'Loadscreens()

    ''' <summary>
    ''' Rebuilds the object filter combo and the Display and Group menus. Each combo item index
    ''' equals the index of its expression in ObjectFilters, so items and filters must always be
    ''' added in pairs. The speed, voltage and idle thresholds and the idle cutoff time are fixed
    ''' into the text when this runs. Call it again after any of them change.
    ''' </summary>
    Public Sub RebuildMainScreen()
        Dim LastAlarmState As DateTime = DateTime.Now
        Try
            Dim I As Integer = 0
            Dim IdleCutoffTime As DateTime
            ' This is added to most filters below, so those filters leave out disabled objects.
            ' "View All", the two ObjectTypeText filters and the user group filters do not add it,
            ' so they also match disabled objects.
            Dim GroupFilter As String = " AND Enabled = True"     'Filter for minus fo the filter selected

            'Reset the filters
            frmMain.ObjecListFilter.Items.Clear()

            'Load the filters that allow users to isolate certain objects
            frmMain.ObjecListFilter.Items.Add("View All")
            ObjectFilters(I) = ""
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Moving")
            ' Moving needs SPEED > 1 and Stopped needs SPEED = 0. An object that reports a speed
            ' above 0 and up to 1 matches neither filter.
            ObjectFilters(I) = "SPEED > 1" & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Stopped")
            ObjectFilters(I) = "SPEED = 0" & GroupFilter
            I = I + 1
            ' The threshold is written into both the item text and the expression. Both stay as
            ' they are until the next rebuild.
            frmMain.ObjecListFilter.Items.Add("Speeding (>" & SpeedLimitFilter.ToString & ")")
            ObjectFilters(I) = "SPEED > " & SpeedLimitFilter.ToString & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Alerts")
            ObjectFilters(I) = "len(Alerts) > 0" & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("No Alerts")
            ObjectFilters(I) = "len(Alerts) = 0" & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Idling > " & IdleLimitFilter.ToString & " hours")
            LastAlarmState = DateTime.Now            'Get the lacal timee we pressed the button
            ' The cutoff is computed once, when the list is built, and does not move forward while
            ' the program runs. For example, with IdleLimitFilter = 1 and a build at 14:30, the
            ' cutoff is 13:30, and "Idling" matches objects whose last movement is before 13:30.
            IdleCutoffTime = LastAlarmState.AddHours(-IdleLimitFilter)        'Subtract the numnber of hours to create a filter tge
            ObjectFilters(I) = "LastMovement < #" & IdleCutoffTime.ToString & "#" & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Active. Moved in < " & IdleLimitFilter.ToString & " hours")
            LastAlarmState = DateTime.Now            'Get the lacal timee we pressed the button
            IdleCutoffTime = LastAlarmState.AddHours(-IdleLimitFilter)        'Subtract the numnber of hours to create a filter tge
            ObjectFilters(I) = "LastMovement > #" & IdleCutoffTime.ToString & "#" & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Low Voltage (< " & VoltageLimitFilter.ToString & "V)")
            ObjectFilters(I) = "Voltage < " & VoltageLimitFilter.ToString & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Reported Today")
            ' Midnight of the day the list was built is the boundary for "today". This filter and
            ' the next one go stale after midnight until the list is rebuilt.
            ObjectFilters(I) = "LastUpdateTime >= ' 0:00:00 " & Today.Date.Date & "'" & GroupFilter
            ' This remembers where "Reported Today" landed. The combo is set to this item when the
            ' rebuild ends, so moving it changes the default filter.
            LastUpdateFilterIndex = I
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Did Not Report Today")
            ObjectFilters(I) = "LastUpdateTime < '" & Today.Date & "'" & GroupFilter
            I = I + 1
            frmMain.ObjecListFilter.Items.Add(ObjectTypeText & " Not Enabled")
            ' This filter and the next one match on their own field alone, without the Enabled
            ' condition.
            ObjectFilters(I) = "Enabled  = False"
            I = I + 1
            frmMain.ObjecListFilter.Items.Add(ObjectTypeText & " Icon Displayed")
            ObjectFilters(I) = "Displayed  = True"
            I = I + 1
            frmMain.ObjecListFilter.Items.Add("Status Flags Sent")
            ObjectFilters(I) = "len(Status) > 0" & GroupFilter
            I = I + 1

            'Add support of group filtering
            Dim group As UserGroup
            For Each group In TheUserGroups
                If I < MAX_LAYERS And Len(group.GroupName) > 0 And Not group.GroupName = GROUP_EVERYONE Then
                    frmMain.ObjecListFilter.Items.Add("User Group = " & group.GroupName)
                    ' Single quotes in the group name are doubled so the name stays one string
                    ' literal inside the filter expression.
                    ObjectFilters(I) = "UserGroup = '" & group.GroupName.ToString.Replace("'", "''") & "'"
                    I = I + 1
                End If
            Next

            'Default to update
            frmMain.ObjecListFilter.SelectedIndex = LastUpdateFilterIndex
        Catch ex As Exception

        End Try

        Try
            ' This is a pixel height for the drop-down list.
            frmMain.ObjecListFilter.DropDownHeight = MAX_LOG_TABLE_SIZE
            'Turn off nearby list
            NearbyObjects.EraseNearbyList()

            Dim menutree As ToolStripMenuItem
            Dim newmenu As ToolStripDropDown

            menutree = frmMain.DisplayMenu
            newmenu = menutree.DropDown
            BuildLayerList(newmenu)
            menutree.DropDown = newmenu

            menutree = frmMain.GroupMenu
            newmenu = menutree.DropDown
            BuildGroupList(newmenu)
            menutree.DropDown = newmenu
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MyBackupInterval stores the member name as text, for example "MANUAL". Renaming a member
    ''' changes the stored text, and existing settings will no longer match it.
    ''' </summary>
    Public Enum BackupInterval
        MANUAL
        DAILY
        WEEKLY
        MONTHLY
        QUARTERLY
        YEARLY
    End Enum

    'Allow us to answer query if someone asks: Who else is here
    Public Structure COMPUTER_INTERCHANGE
        Dim Channel As Integer
        Dim UserName As String
        Dim ComputerName As String
        Dim SoftwareVersion As String
        Dim NewInfo As Boolean
        Dim SenderIP As String      'We grab it, don't send it
        Dim SoftwareKey As String
    End Structure

    Structure CommunicationDevice
        Dim TypeText As String
        Dim Baudrate As Short
        Dim DefPortNum As Short
        Dim DeviceDriver As Short
    End Structure

    Structure DBStatus
        Dim ConnectedOK As Boolean
        Dim DatabaseName As String
        Dim ErrorText As String
        Dim OpenTries As Integer
        Dim LastOpenAttempt As Date
    End Structure

    Structure DisplayLayer
        Dim LayerIndex As Integer
        Dim LayerName As String
        Dim LayerDescription As String
        Dim Displayed As Boolean
    End Structure

    Structure FenceData
        Dim Name As String
        Dim ID As Integer
        Dim Color As Drawing.Color
        Dim Enabled As Boolean
        Dim Pos1Lat As Double
        Dim Pos1Lon As Double
        Dim Pos2Lat As Double
        Dim Pos2Lon As Double
        Dim Brush As GpsViewNET.Brush
        Dim Shape As String
        Dim Width As Integer
        Dim Height As Integer
    End Structure

    ' Description of what file driver was used to save a GPS File.
    Structure GPSDataFile
        Dim Name As String      'RAV_PLT
        Dim Description As String   '- Undefined -
        Dim Extension As String     '.plt
        Dim MaxRecords As Integer     '10000
        Dim DefaultDir As String    'Empty
        Dim Driver As Short
    End Structure

    Structure GPSinfo
        Dim Lat As Double
        Dim Lon As Double
        Dim Location As String
        Dim Altitude As Single
        Dim Speed As Single
        Dim Direction As Integer
        Dim UTCTime As String
        Dim UTCdate As String
        Dim ValidPos As Boolean
        Dim LastUpdate As Date
    End Structure

    ' Structure used to hold data for an object as it is being received
    Structure GPStrack
        Dim ID As Integer
        Dim Name As String
        Dim Lat As Double
        Dim Lon As Double
        Dim Location As String
        Dim Altitude As Single
        Dim Speed As Single
        Dim Direction As Integer
        Dim Temperature As Integer
        Dim Voltage As Single
        Dim Time As String
        Dim RSSI As Integer
        Dim Inputs As Integer
        Dim ICONID As Integer
        Dim LogEntry As Long          'Associated log entry
        Dim ShapeID As Integer
        Dim NodeNum As Integer      'Tree node index
    End Structure

    ''' <summary>
    ''' IOchannel is a Structure. DataChannel(I).Field writes go straight into the array element,
    ''' but a copy taken into a local variable must be stored back to change the channel.
    ''' </summary>
    Structure IOchannel
        Dim Enabled As Boolean
        Dim Connected As Boolean
        Dim Type As Short
        Dim ComName As String
        Dim ExistsHere As Boolean
        Dim NoCommunications As Boolean
        Dim Device As Short
        Dim Bytecount As Long
        Dim Messages As Integer
        Dim PRAVEcount As Integer
        Dim LastMsg As String
        Dim MyGPS As Boolean
        Dim NMEAtracking As Boolean
        Dim ObjID As Integer
        Dim ConnectID As Integer
        Dim RemoteIP As String
        Dim ServerIP As String
        Dim RemotePort As Integer
        Dim MyIPaddress As String
        Dim IPPort As Integer
        Dim OpenErr As Boolean
        Dim OpenTries As Short
        Dim FormatErrors As Integer
        Dim Settings As String
        Dim Locked As Boolean
        Dim TimeUsed As Single
        Dim TCPconnectionState As TCPIOstates
        Dim ThreadState As System.Threading.ThreadState
        Dim ThreadID As Integer
        Dim ForwardedMessages As Long
        Dim Duplicates As Long
        Dim KeepAliveTimer As Single
    End Structure

    Public Enum LATLONFORMAT
        DEGREES
        DEGMIN
        DEGMINSEC
        Decimal_Degrees = DEGREES
        [Decimal] = DEGREES
        DecDegrees = DEGREES
        Degrees_Minutes = DEGMIN
        DMM = DEGMIN
        MinutesDecimal = DEGMIN
        Degrees_Minutes_Seconds = DEGMINSEC
        DMS = DEGMINSEC
        DegreeMinSec = DEGMINSEC
    End Enum

    Public Enum M7INDEX
        READ_RSSI
        READ_FREQ
        READ_TEMPFREQ
        READ_ALL
    End Enum

    ''' <summary>
    ''' IDLESTATE is 0, so a cleared entry of the Short M7state array reads as idle.
    ''' </summary>
    Public Enum M7STATES
        IDLESTATE
        ENTERCOMMANDMODE
        WAITINGFORFIRSTOK
        READY
        SENDINGCOMMAND
        WAITFORRESPONSE
        RESPONDED
        NORESPONSE
    End Enum

    Structure Message
        Dim DestID As String
        Dim SourceID As String
        Dim Type As Short
        Dim Sequence As Short
        Dim MessageText As String
        Dim Status As Short
        Dim Beep As Boolean
        Dim Priority As Short
        Dim Port As Short
        Dim Response As String
        Dim OKtoForward As Boolean
    End Structure

    Structure Messages
        Dim MessageText As String
        Dim MessageUID As Long
        Dim Port As Integer
        Dim Processed As Boolean
    End Structure

    Structure OurColors
        Dim Colorname As String
        Dim VBcolor As String
    End Structure

    ''' <summary>
    ''' LastMessage, MyLastNMEA and TheLastPos are Structure copies of this type, so changing one
    ''' does not affect the others.
    ''' </summary>
    Structure POS_MESSAGE
        Dim Name As String
        Dim ID As String
        Dim TOID As String
        Dim PortNumber As Integer
        Dim MessageIn As String
        Dim Waypoint As Integer
        Dim Lat As Double
        Dim Lon As Double
        Dim Altitude As Double
        Dim Time As String
        Dim UTCTime As Double
        Dim UTCDate As Integer
        Dim Speed As Single
        Dim Direction As Single
        Dim Sats As Short
        Dim Quality As Single
        Dim InputBits As Single
        Dim Temperature As Single
        Dim Voltage As Single
        Dim RSSI As Single
        Dim Alerts As String
        Dim NewMessage As Boolean
        Dim Proximity As Boolean
        Dim Status As String
        Dim DXmoved As Single
        Dim ReportInterval As Integer
        Dim LogEntryNum As Integer
        Dim TrackColor As Integer
        Dim OKtoForward As Boolean
    End Structure

    Structure ProgramUser
        Dim UserName As String
        Dim UserPassword As String
        Dim Admin As Boolean
        Dim ReportPrint As Boolean
        Dim EditBasic As Boolean
        Dim EditObjects As Boolean
        Dim Importer As Boolean
        Dim AckAlerts As Boolean
        Dim ExitProgram As Boolean
        Dim ManageLog As Boolean
    End Structure

    Structure RadioCommand
        Dim Index As Short
        Dim Description As String
        Dim Command As String
        Dim ParmType As Short
        Dim Units As String
    End Structure

    Public Enum ReverseGeodocers
        NONE
        MP1020
        MAPPOINT2010 = MP1020
    End Enum

    ''' <summary>
    ''' NONEXISTANT is 0, the value a new IOchannel gets before any reset.
    ''' </summary>
    Public Enum TCPIOstates
        NONEXISTANT
        UNUSED
        STOPPED
        RESTART
        WAITFORDATA
        WAITING
        RUNNING
        REFUSED
        NOT_STARTED = NONEXISTANT
        CONNECTING = WAITING
        CONNECTED = RUNNING
        LISTENING = WAITFORDATA
        CONNECT_REFUSED = REFUSED
        RESTARTING = RESTART
        STOPPING = STOPPED
    End Enum

    ' Device drivers (GpsDevice().DeviceDriver) and channel types (DataChannel().Type) by the
    ' names the radio and channel code uses.
    Public Enum DEVICES
        TORNETO
        BASE_OR_MOBILE_RADIO = DEVICE_RVM7UC_38400
    End Enum

    Public Enum GpsReceiverDriver
        GPSGATE = DEVICE_GPSGATE
    End Enum

    ' The message queue's channels (BLUETOOTH) are the TCP talkers, the relays whose task sends
    ' what ForwardMessages hands it.
    Public Enum CHANTYPES
        COM_PORT = CHAN_RS232
        BLUETOOTH = CHAN_TCP_TALK
        EXTERNAL
    End Enum

    Public Enum SerialOrTCP
        RS232 = CHAN_RS232
        TCP_Server = CHAN_TCP
        TCP_Client = CHAN_TCP_TALK
    End Enum

    ' States of OutBoundMessage (MESSAGE_NULL, MESSAGE_READYTOSEND; then as MessageForm shows them)
    Public Enum MSGS
        FREE = MESSAGE_NULL
        QUEUED = MESSAGE_READYTOSEND
        SENT
    End Enum

    Public Enum MeasureTypes
        ctDistance = C_MODE_MEASURE_DX
    End Enum

    Public Enum LicenseTypes
        SingleUser = LICENSE_LIMITED
        MultiUser = LICENSE_UNLIMITED
    End Enum

    Public Enum LicenseRestrictions
        ViewOnlyLicense = LICENSE_INVALID
    End Enum

    Public Enum GROUP_INDEX
        EVERYONE = 0
    End Enum

    Public Enum RuleType
        GeneralPlaceHolder = RULE_TYPE_NOPARM
    End Enum

    Structure TrackedObjectOnMap
        Dim ID As Integer
        Dim IconID As Integer
        Dim LabelID As Integer
        Dim FilteredLabelID As Integer
        Dim FilteredIconID As Integer
    End Structure

    Structure UserGroup
        Dim GroupName As String
        Dim OTAgroupNumber As Integer
        Dim Displayed As Boolean
    End Structure

    'Used for drawing to store a temporary waypoint
    Structure WptDataStructure
        Dim Lat As Double
        Dim Lon As Double
        Dim ID As Integer
        Dim Tagname As String
        Dim Color As Color
    End Structure
End Module
