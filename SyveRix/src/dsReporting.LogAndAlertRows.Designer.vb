Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class dsReporting
    Inherits Global.System.Data.DataSet
    
    Partial Public Class LogRow
        Inherits Global.System.Data.DataRow
        
        Private tableLog As LogDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLog = CType(Me.Table,LogDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMessagePriorityNull()
            Me(Me.tableLog.MessagePriorityColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableLog.DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDescriptionNull()
            Me(Me.tableLog.DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRuleNameNull() As Boolean
            Return Me.IsNull(Me.tableLog.RuleNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRuleNameNull()
            Me(Me.tableLog.RuleNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCommentNull() As Boolean
            Return Me.IsNull(Me.tableLog.CommentColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCommentNull()
            Me(Me.tableLog.CommentColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLongitudeNull() As Boolean
            Return Me.IsNull(Me.tableLog.LongitudeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLongitudeNull()
            Me(Me.tableLog.LongitudeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLatitudeNull() As Boolean
            Return Me.IsNull(Me.tableLog.LatitudeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLatitudeNull()
            Me(Me.tableLog.LatitudeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEntryTimeNull() As Boolean
            Return Me.IsNull(Me.tableLog.EntryTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEntryTimeNull()
            Me(Me.tableLog.EntryTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSpeedNull() As Boolean
            Return Me.IsNull(Me.tableLog.SpeedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSpeedNull()
            Me(Me.tableLog.SpeedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSatellitesNull() As Boolean
            Return Me.IsNull(Me.tableLog.SatellitesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSatellitesNull()
            Me(Me.tableLog.SatellitesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsUTCtimeNull() As Boolean
            Return Me.IsNull(Me.tableLog.UTCtimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetUTCtimeNull()
            Me(Me.tableLog.UTCtimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInputsNull() As Boolean
            Return Me.IsNull(Me.tableLog.InputsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInputsNull()
            Me(Me.tableLog.InputsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsOutputsNull() As Boolean
            Return Me.IsNull(Me.tableLog.OutputsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetOutputsNull()
            Me(Me.tableLog.OutputsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAltitudeNull() As Boolean
            Return Me.IsNull(Me.tableLog.AltitudeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAltitudeNull()
            Me(Me.tableLog.AltitudeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDirectionNull() As Boolean
            Return Me.IsNull(Me.tableLog.DirectionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDirectionNull()
            Me(Me.tableLog.DirectionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVoltageNull() As Boolean
            Return Me.IsNull(Me.tableLog.VoltageColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVoltageNull()
            Me(Me.tableLog.VoltageColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTemperatureNull() As Boolean
            Return Me.IsNull(Me.tableLog.TemperatureColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTemperatureNull()
            Me(Me.tableLog.TemperatureColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRSSINull() As Boolean
            Return Me.IsNull(Me.tableLog.RSSIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRSSINull()
            Me(Me.tableLog.RSSIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLocationNull() As Boolean
            Return Me.IsNull(Me.tableLog.LocationColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLocationNull()
            Me(Me.tableLog.LocationColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class AlertingObjectsRow
        Inherits Global.System.Data.DataRow
        
        Private tableAlertingObjects As AlertingObjectsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableAlertingObjects = CType(Me.Table,AlertingObjectsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EventIndex() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.EventIndexColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EventIndex' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.EventIndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RuleName() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.RuleNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RuleName' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.RuleNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property InitialTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.InitialTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InitialTime' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.InitialTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ID' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ObjectName() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.ObjectNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ObjectName' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.ObjectNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AlertType() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.AlertTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AlertType' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.AlertTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ShapeName() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.ShapeNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ShapeName' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.ShapeNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ActiveAlert() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.ActiveAlertColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ActiveAlert' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.ActiveAlertColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Acknowledged() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.AcknowledgedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Acknowledged' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.AcknowledgedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AckTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.AckTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AckTime' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.AckTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AckBy() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.AckByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AckBy' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.AckByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ClearedTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.ClearedTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClearedTime' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.ClearedTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ClearedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.ClearedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClearedBy' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.ClearedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Spare1() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.Spare1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Spare1' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.Spare1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AlertText() As String
            Get
                Try 
                    Return CType(Me(Me.tableAlertingObjects.AlertTextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AlertText' in table 'AlertingObjects' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableAlertingObjects.AlertTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEventIndexNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.EventIndexColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEventIndexNull()
            Me(Me.tableAlertingObjects.EventIndexColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRuleNameNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.RuleNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRuleNameNull()
            Me(Me.tableAlertingObjects.RuleNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInitialTimeNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.InitialTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInitialTimeNull()
            Me(Me.tableAlertingObjects.InitialTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsIDNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.IDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetIDNull()
            Me(Me.tableAlertingObjects.IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsObjectNameNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.ObjectNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetObjectNameNull()
            Me(Me.tableAlertingObjects.ObjectNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAlertTypeNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.AlertTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAlertTypeNull()
            Me(Me.tableAlertingObjects.AlertTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsShapeNameNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.ShapeNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetShapeNameNull()
            Me(Me.tableAlertingObjects.ShapeNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsActiveAlertNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.ActiveAlertColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetActiveAlertNull()
            Me(Me.tableAlertingObjects.ActiveAlertColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAcknowledgedNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.AcknowledgedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAcknowledgedNull()
            Me(Me.tableAlertingObjects.AcknowledgedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAckTimeNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.AckTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAckTimeNull()
            Me(Me.tableAlertingObjects.AckTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAckByNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.AckByColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAckByNull()
            Me(Me.tableAlertingObjects.AckByColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsClearedTimeNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.ClearedTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetClearedTimeNull()
            Me(Me.tableAlertingObjects.ClearedTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsClearedByNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.ClearedByColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetClearedByNull()
            Me(Me.tableAlertingObjects.ClearedByColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSpare1Null() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.Spare1Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSpare1Null()
            Me(Me.tableAlertingObjects.Spare1Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAlertTextNull() As Boolean
            Return Me.IsNull(Me.tableAlertingObjects.AlertTextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAlertTextNull()
            Me(Me.tableAlertingObjects.AlertTextColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class dtUsageRow
        Inherits Global.System.Data.DataRow
        
        Private tabledtUsage As dtUsageDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabledtUsage = CType(Me.Table,dtUsageDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property EntryNum() As Long
            Get
                Return CType(Me(Me.tabledtUsage.EntryNumColumn),Long)
            End Get
            Set
                Me(Me.tabledtUsage.EntryNumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tabledtUsage.IDColumn),Integer)
            End Get
            Set
                Me(Me.tabledtUsage.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Name' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Date() As Date
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.DateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Date' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.DateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FirstReport() As Date
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.FirstReportColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FirstReport' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.FirstReportColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FirstMovement() As Date
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.FirstMovementColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FirstMovement' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.FirstMovementColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TotalDistance() As Single
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.TotalDistanceColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TotalDistance' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.TotalDistanceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MaxSpeed() As Short
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.MaxSpeedColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MaxSpeed' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.MaxSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MaxAltitude() As Single
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.MaxAltitudeColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MaxAltitude' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.MaxAltitudeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LastReport() As Date
            Get
                Try 
                    Return CType(Me(Me.tabledtUsage.LastReportColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastReport' in table 'dtUsage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledtUsage.LastReportColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
