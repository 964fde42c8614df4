<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigForm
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
    Public CD2Font As System.Windows.Forms.FontDialog
    Public CD2Color As System.Windows.Forms.ColorDialog
    Public WithEvents ExitButton As System.Windows.Forms.Button
    Public WithEvents MinLogDX As System.Windows.Forms.TextBox
    Public WithEvents LogMovingCheck As System.Windows.Forms.CheckBox
    Public WithEvents LogCheckBox As System.Windows.Forms.CheckBox
    Public WithEvents Units As System.Windows.Forms.Label
    Public WithEvents LogFrame As System.Windows.Forms.GroupBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents HomeLonBox As System.Windows.Forms.TextBox
    Public WithEvents HomeLatBox As System.Windows.Forms.TextBox
    Public WithEvents FixedFrame As System.Windows.Forms.GroupBox
    Public WithEvents _Option1_1 As System.Windows.Forms.RadioButton
    Public WithEvents _Option1_0 As System.Windows.Forms.RadioButton
    Public WithEvents HomeFrame As System.Windows.Forms.GroupBox
    Public WithEvents MapName As System.Windows.Forms.TextBox
    Public WithEvents MapFileListBox As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents LogCommentText As System.Windows.Forms.TextBox
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    Public WithEvents ObjectTypeTextBox As System.Windows.Forms.TextBox
    Public WithEvents AutoAddBox As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents TrackedObjectsFrame As System.Windows.Forms.GroupBox
    Public WithEvents _ConfigTab_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents InputTree As System.Windows.Forms.TreeView
    Public WithEvents Frame12 As System.Windows.Forms.GroupBox
    Public WithEvents HighlightCheck As System.Windows.Forms.CheckBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents _ConfigTab_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents ShellWarning As System.Windows.Forms.Label
    Public WithEvents ShellTest_1 As System.Windows.Forms.Button
    Public WithEvents ShellProgram1 As System.Windows.Forms.TextBox
    Public WithEvents _ShellText_0 As System.Windows.Forms.Label
    Public WithEvents _Frame7_0 As System.Windows.Forms.GroupBox
    Public WithEvents ShellProgram2 As System.Windows.Forms.TextBox
    Public WithEvents ShellTest_2 As System.Windows.Forms.Button
    Public WithEvents _ShellText_2 As System.Windows.Forms.Label
    Public WithEvents _Frame7_1 As System.Windows.Forms.GroupBox
    Public WithEvents _ConfigTab_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents ChangeFontBut As System.Windows.Forms.Button
    Public WithEvents FontNameBox As System.Windows.Forms.TextBox
    Public WithEvents FontSizeBox As System.Windows.Forms.TextBox
    Public WithEvents cx1 As System.Windows.Forms.TextBox
    Public WithEvents cx2 As System.Windows.Forms.TextBox
    Public WithEvents C1 As System.Windows.Forms.Button
    Public WithEvents C2 As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents ShowTheLabels As System.Windows.Forms.CheckBox
    Public WithEvents POIicon As System.Windows.Forms.ComboBox
    Public WithEvents Frame11 As System.Windows.Forms.GroupBox
    Public WithEvents DotDX As System.Windows.Forms.TextBox
    Public WithEvents _TrackCheck_1 As System.Windows.Forms.CheckBox
    Public WithEvents _TrackCheck_0 As System.Windows.Forms.CheckBox
    Public WithEvents DotDXunits As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents TrackFrame As System.Windows.Forms.GroupBox
    Public WithEvents MapCenterCheck As System.Windows.Forms.CheckBox
    Public WithEvents MapCenterFrame As System.Windows.Forms.GroupBox
    Public WithEvents IconOffsetY As System.Windows.Forms.Label
    Public WithEvents IconOffsetX As System.Windows.Forms.Label
    Public WithEvents LabelOffset As System.Windows.Forms.GroupBox
    Public WithEvents _CenterCircle_2 As System.Windows.Forms.RadioButton
    Public WithEvents _CenterCircle_1 As System.Windows.Forms.RadioButton
    Public WithEvents _CenterCircle_0 As System.Windows.Forms.RadioButton
    Public WithEvents CircleFrame As System.Windows.Forms.GroupBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents _ConfigTab_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents ConfigTab As System.Windows.Forms.TabControl
    Public WithEvents CenterCircle As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents Label3 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Option1 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents ShellText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents SysLogCheckbox As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents TrackCheck As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents EsriTab As System.Windows.Forms.TabPage
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents ESRIminPixel As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents ESRIcaptionFontSize As System.Windows.Forms.ComboBox
    Public WithEvents ESRIshowcaptions As System.Windows.Forms.CheckBox
    Public WithEvents ESRIgraphic_options As System.Windows.Forms.GroupBox
    Public WithEvents ESRItransparentPloygons As System.Windows.Forms.CheckBox
    Public WithEvents ERSIlabelboxed As System.Windows.Forms.CheckBox
    Public WithEvents ESRIcaptionoverlap As System.Windows.Forms.CheckBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents ESRIdbfcolumn As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents ViewSpeedLimit As System.Windows.Forms.MaskedTextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents ViewVoltageLimit As System.Windows.Forms.MaskedTextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents ViewIdleTime As System.Windows.Forms.MaskedTextBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents UserGroupList As System.Windows.Forms.ComboBox
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents FileNetTab As System.Windows.Forms.TabPage
    Public WithEvents DatabaseBox As System.Windows.Forms.GroupBox
    Public WithEvents TrackedObjectsDirectoryName As System.Windows.Forms.TextBox
    Public WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents EmailGroup As System.Windows.Forms.GroupBox
    Public WithEvents EmailingEnabledCheck As System.Windows.Forms.CheckBox
    Public WithEvents EmailPortBox As System.Windows.Forms.TextBox
    Public WithEvents SSLBox As System.Windows.Forms.CheckBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents EmailServerBox As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents EmailPasswordBox As System.Windows.Forms.TextBox
    Public WithEvents EmailUserNameBox As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents TestEmailButton As System.Windows.Forms.Button
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents EmailSendToBox As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents FromAddressBox As System.Windows.Forms.TextBox
    Public WithEvents TestEmailStatus As System.Windows.Forms.TextBox
    Public WithEvents Multiuserbox As System.Windows.Forms.GroupBox
    Public WithEvents MultiUserButton As System.Windows.Forms.RadioButton
    Public WithEvents DBintervalCaption As System.Windows.Forms.Label
    Public WithEvents IntervalUpDown As System.Windows.Forms.NumericUpDown
    Public WithEvents SingleUserButton As System.Windows.Forms.RadioButton
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents PlotDotSizeUD As System.Windows.Forms.NumericUpDown
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents DegMinSecButton As System.Windows.Forms.RadioButton
    Public WithEvents DegMinButton As System.Windows.Forms.RadioButton
    Public WithEvents DegButton As System.Windows.Forms.RadioButton
    Public WithEvents LonFormatLabel As System.Windows.Forms.Label
    Public WithEvents LatFormatLabel As System.Windows.Forms.Label
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents UserLoginGroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents UserMustLogin As System.Windows.Forms.CheckBox
    Public WithEvents SetRightsGrouping As System.Windows.Forms.GroupBox
    Public WithEvents ProgramUserListBox As System.Windows.Forms.ComboBox
    Public WithEvents ReportPrintCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents AdminCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents EditBasicCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents ImporterCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents AckAlertsCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents ExitProgramCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents EditUserCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents GenerateKMLfile As System.Windows.Forms.CheckBox
    Public WithEvents GoogleIcon1 As System.Windows.Forms.ComboBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents EsriShapeLineColor As System.Windows.Forms.Button
    Public WithEvents EsriTextColorLabel As System.Windows.Forms.Label
    Public WithEvents EsriTextColor As System.Windows.Forms.Button
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents IconYoffset As System.Windows.Forms.NumericUpDown
    Public WithEvents IconXoffset As System.Windows.Forms.NumericUpDown
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents ChangePassButton As System.Windows.Forms.Button
    Public WithEvents DXunitsCombo As System.Windows.Forms.ComboBox
    Public WithEvents AlertGroup As System.Windows.Forms.GroupBox
    Public WithEvents AutoRemoveCheck As System.Windows.Forms.CheckBox
    Public WithEvents dbConfigButton As System.Windows.Forms.Button
    Public WithEvents Options As System.Windows.Forms.TabPage
    Public WithEvents GeocodingGroup As System.Windows.Forms.GroupBox
    Public WithEvents ExternalProgGroup As System.Windows.Forms.GroupBox
    Public WithEvents GeoCoderItems As System.Windows.Forms.ComboBox
    Public WithEvents MP2010Displayed As System.Windows.Forms.CheckBox
    Public WithEvents ManageLogCheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents SaveExitButton As System.Windows.Forms.Button
    Public WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Public WithEvents RestrictDbCheck As System.Windows.Forms.CheckBox
    Public WithEvents GroupRestrictionsListbox As System.Windows.Forms.CheckedListBox
    Public WithEvents MyDirectionArrow As System.Windows.Forms.CheckBox
    Public WithEvents MP2010Autostart As System.Windows.Forms.CheckBox
    Public WithEvents SystemIDbox As System.Windows.Forms.GroupBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents SystemID As System.Windows.Forms.TextBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents GpsGatePasswordBox As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents MinTimeToLogCheck As System.Windows.Forms.CheckBox
    Public WithEvents MinLogTime As System.Windows.Forms.TextBox
    Public WithEvents IgnitionBox As System.Windows.Forms.GroupBox
    Public WithEvents IgnitionInListBox As System.Windows.Forms.ComboBox
#End Region
End Class
