Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class dsReporting
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ObjectDataRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Alerts() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.AlertsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Alerts' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.AlertsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LastMovement() As Date
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LastMovementColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastMovement' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LastMovementColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LastPositionTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LastPositionTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastPositionTime' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LastPositionTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LastModifyTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LastModifyTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastModifyTime' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LastModifyTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Speed() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.SpeedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Speed' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.SpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Altitude() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.AltitudeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Altitude' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.AltitudeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Direction() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.DirectionColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Direction' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.DirectionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Sattelites() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.SattelitesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sattelites' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.SattelitesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Voltage() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.VoltageColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Voltage' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.VoltageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Temperature() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.TemperatureColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Temperature' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.TemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RSSI() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.RSSIColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RSSI' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.RSSIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UTCdate() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.UTCdateColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'UTCdate' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.UTCdateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UTCtime() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.UTCtimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'UTCtime' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.UTCtimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Inputs() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.InputsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Inputs' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.InputsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Outputs() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.OutputsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Outputs' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.OutputsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PortNum() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.PortNumColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PortNum' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.PortNumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DistanceMoved() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.DistanceMovedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DistanceMoved' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.DistanceMovedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Logged() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LoggedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Logged' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LoggedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ClosestPOIname() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.ClosestPOInameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClosestPOIname' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.ClosestPOInameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ClosestPOIdistance() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.ClosestPOIdistanceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClosestPOIdistance' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.ClosestPOIdistanceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableObjectData.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsUserGroupNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.UserGroupColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetUserGroupNull()
            Me(Me.tableObjectData.UserGroupColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsStatusNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.StatusColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetStatusNull()
            Me(Me.tableObjectData.StatusColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSatPrecisionNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.SatPrecisionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSatPrecisionNull()
            Me(Me.tableObjectData.SatPrecisionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsIconNameNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.IconNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetIconNameNull()
            Me(Me.tableObjectData.IconNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTrackColorNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.TrackColorColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTrackColorNull()
            Me(Me.tableObjectData.TrackColorColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsEnabledNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.EnabledColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetEnabledNull()
            Me(Me.tableObjectData.EnabledColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTrackedNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.TrackedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTrackedNull()
            Me(Me.tableObjectData.TrackedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRotateNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.RotateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRotateNull()
            Me(Me.tableObjectData.RotateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDisplayedNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.DisplayedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDisplayedNull()
            Me(Me.tableObjectData.DisplayedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsBitsusedNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.BitsusedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetBitsusedNull()
            Me(Me.tableObjectData.BitsusedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMDTNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.MDTColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMDTNull()
            Me(Me.tableObjectData.MDTColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLongitudeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LongitudeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLongitudeNull()
            Me(Me.tableObjectData.LongitudeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLatitudeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LatitudeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLatitudeNull()
            Me(Me.tableObjectData.LatitudeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLastUpdateTimeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LastUpdateTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLastUpdateTimeNull()
            Me(Me.tableObjectData.LastUpdateTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAlertsNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.AlertsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAlertsNull()
            Me(Me.tableObjectData.AlertsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLastMovementNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LastMovementColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLastMovementNull()
            Me(Me.tableObjectData.LastMovementColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLastPositionTimeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LastPositionTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLastPositionTimeNull()
            Me(Me.tableObjectData.LastPositionTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLastModifyTimeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LastModifyTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLastModifyTimeNull()
            Me(Me.tableObjectData.LastModifyTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSpeedNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.SpeedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSpeedNull()
            Me(Me.tableObjectData.SpeedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAltitudeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.AltitudeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAltitudeNull()
            Me(Me.tableObjectData.AltitudeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDirectionNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.DirectionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDirectionNull()
            Me(Me.tableObjectData.DirectionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSattelitesNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.SattelitesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSattelitesNull()
            Me(Me.tableObjectData.SattelitesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsVoltageNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.VoltageColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetVoltageNull()
            Me(Me.tableObjectData.VoltageColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTemperatureNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.TemperatureColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTemperatureNull()
            Me(Me.tableObjectData.TemperatureColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRSSINull() As Boolean
            Return Me.IsNull(Me.tableObjectData.RSSIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRSSINull()
            Me(Me.tableObjectData.RSSIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsUTCdateNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.UTCdateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetUTCdateNull()
            Me(Me.tableObjectData.UTCdateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsUTCtimeNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.UTCtimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetUTCtimeNull()
            Me(Me.tableObjectData.UTCtimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInputsNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.InputsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInputsNull()
            Me(Me.tableObjectData.InputsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsOutputsNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.OutputsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetOutputsNull()
            Me(Me.tableObjectData.OutputsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPortNumNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.PortNumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPortNumNull()
            Me(Me.tableObjectData.PortNumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDistanceMovedNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.DistanceMovedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDistanceMovedNull()
            Me(Me.tableObjectData.DistanceMovedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLoggedNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.LoggedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLoggedNull()
            Me(Me.tableObjectData.LoggedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsClosestPOInameNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.ClosestPOInameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetClosestPOInameNull()
            Me(Me.tableObjectData.ClosestPOInameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsClosestPOIdistanceNull() As Boolean
            Return Me.IsNull(Me.tableObjectData.ClosestPOIdistanceColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetClosestPOIdistanceNull()
            Me(Me.tableObjectData.ClosestPOIdistanceColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class LocationInfoRow
        Inherits Global.System.Data.DataRow
        
        Private tableLocationInfo As LocationInfoDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLocationInfo = CType(Me.Table,LocationInfoDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableLocationInfo.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableLocationInfo.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Building() As String
            Get
                Try 
                    Return CType(Me(Me.tableLocationInfo.BuildingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Building' in table 'LocationInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLocationInfo.BuildingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Street() As String
            Get
                Try 
                    Return CType(Me(Me.tableLocationInfo.StreetColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Street' in table 'LocationInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLocationInfo.StreetColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property City() As String
            Get
                Try 
                    Return CType(Me(Me.tableLocationInfo.CityColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'City' in table 'LocationInfo' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLocationInfo.CityColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
