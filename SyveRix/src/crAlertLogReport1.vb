' Exposes a second embedded report layout as a typed report class, paired with a component that
' supplies it to the engine's report cache. crAlertLogReport1 fixes the resource the engine loads
' its layout from. It gives seven of the layout's sections readable names based on their index.
' CachedcrAlertLogReport1 answers the cache's questions with constants: cacheable, logon info not
' shared, default timeout. It hands out a new crAlertLogReport1 each time the cache needs one.
Option Compare Text
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

'''''<summary>
''''' Summary description for crAlertLogReport1.
'''''</summary>
Public Class crAlertLogReport1
    Inherits ReportClass
    
    ''' <summary>
    ''' The setters ignore assigned values, so both resource names stay fixed and the same layout is
    ''' loaded every time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "crAlertLogReport1.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overrides Property FullResourceName() As String
        Get
            ' The layout is looked up under this fully qualified resource name, so it must agree
            ' with the namespace the .rpt was embedded under.
            Return "SyveRix.crAlertLogReport1.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Sections are fetched by index, not by name, so these properties depend on the section order
    ''' in the layout file.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 2 is the group header and index 4 is the group footer, so Section3 at index 3
            ' sits between them.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 6 is the highest one used, so the layout must contain at least seven sections
            ' for every accessor to work.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
End Class

'''''<summary>
''''' Summary description for CachedcrAlertLogReport1.
'''''</summary>
<Global.System.Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedcrAlertLogReport1
    Inherits Component
    Implements ICachedReport
    
    ''' <summary>
    ''' True lets the cache hold on to reports built by CreateReport and serve them again.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' False keeps each cached report's database logon information to itself instead of
            ' sharing it.
            Return False
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Expiry follows the library default, and the setter ignores attempts to change it.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do Nothing
        End Set
    End Property
    
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Each call constructs a new report and gives it this component's Site, which is Nothing
        ' when the component is not hosted in a container.
        Dim report As crAlertLogReport1 = New crAlertLogReport1()
        report.Site = Site
        Return report
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' key is never assigned a value, so the request argument is not consulted and Nothing is
        ' returned every time.
        Dim key As String = Nothing
        'The default cache key is generated by ReportClientDocument based on the logic
        'defined in CrystalDecisions.ReportSource.CachedReportHelper.CreateCacheKey.
        'Do your own logic to return a customized key based on RequestContext and 
        'return nothing if you want to use the default cache key.
        Return key
    End Function
End Class
