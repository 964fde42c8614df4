Option Compare Text

Partial Public Class dsReporting
    Inherits Global.System.Data.DataSet
    
    Partial Public Class dtUsageDataTable
        Inherits Global.System.Data.TypedTableBase(Of dtUsageRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LastMovementColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLastMovement
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ReportsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReports
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LatitudeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLatitude
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property LongitudeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLongitude
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TotalTimeMovingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalTimeMoving
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TotalTimeReportingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalTimeReporting
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TotalTimeIdleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTotalTimeIdle
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PreviousReportTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPreviousReportTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PreviousReportSpeedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPreviousReportSpeed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PeriodDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPeriodDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PeriodColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPeriod
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Default Public ReadOnly Property Item(ByVal index As Integer) As dtUsageRow
            Get
                Return CType(Me.Rows(index),dtUsageRow)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AdddtUsageRow(ByVal row As dtUsageRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AdddtUsageRow( _
                    ByVal ID As Integer,  _
                    ByVal Name As String,  _
                    ByVal _Date As Date,  _
                    ByVal FirstReport As Date,  _
                    ByVal FirstMovement As Date,  _
                    ByVal TotalDistance As Single,  _
                    ByVal MaxSpeed As Short,  _
                    ByVal MaxAltitude As Single,  _
                    ByVal LastReport As Date,  _
                    ByVal LastMovement As String,  _
                    ByVal Reports As Long,  _
                    ByVal Latitude As Single,  _
                    ByVal Longitude As Single,  _
                    ByVal TotalTimeMoving As TimeSpan,  _
                    ByVal TotalTimeReporting As TimeSpan,  _
                    ByVal TotalTimeIdle As TimeSpan,  _
                    ByVal PreviousReportTime As Date,  _
                    ByVal PreviousReportSpeed As Short,  _
                    ByVal PeriodDescription As String,  _
                    ByVal Period As Long) As dtUsageRow
            Dim rowdtUsageRow As dtUsageRow = CType(Me.NewRow,dtUsageRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, ID, Name, _Date, FirstReport, FirstMovement, TotalDistance, MaxSpeed, MaxAltitude, LastReport, LastMovement, Reports, Latitude, Longitude, TotalTimeMoving, TotalTimeReporting, TotalTimeIdle, PreviousReportTime, PreviousReportSpeed, PeriodDescription, Period}
            rowdtUsageRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowdtUsageRow)
            Return rowdtUsageRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As dtUsageDataTable = CType(MyBase.Clone,dtUsageDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New dtUsageDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnEntryNum = MyBase.Columns("EntryNum")
            Me.columnID = MyBase.Columns("ID")
            Me.columnName = MyBase.Columns("Name")
            Me.columnDate = MyBase.Columns("Date")
            Me.columnFirstReport = MyBase.Columns("FirstReport")
            Me.columnFirstMovement = MyBase.Columns("FirstMovement")
            Me.columnTotalDistance = MyBase.Columns("TotalDistance")
            Me.columnMaxSpeed = MyBase.Columns("MaxSpeed")
            Me.columnMaxAltitude = MyBase.Columns("MaxAltitude")
            Me.columnLastReport = MyBase.Columns("LastReport")
            Me.columnLastMovement = MyBase.Columns("LastMovement")
            Me.columnReports = MyBase.Columns("Reports")
            Me.columnLatitude = MyBase.Columns("Latitude")
            Me.columnLongitude = MyBase.Columns("Longitude")
            Me.columnTotalTimeMoving = MyBase.Columns("TotalTimeMoving")
            Me.columnTotalTimeReporting = MyBase.Columns("TotalTimeReporting")
            Me.columnTotalTimeIdle = MyBase.Columns("TotalTimeIdle")
            Me.columnPreviousReportTime = MyBase.Columns("PreviousReportTime")
            Me.columnPreviousReportSpeed = MyBase.Columns("PreviousReportSpeed")
            Me.columnPeriodDescription = MyBase.Columns("PeriodDescription")
            Me.columnPeriod = MyBase.Columns("Period")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnEntryNum = New Global.System.Data.DataColumn("EntryNum", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEntryNum)
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnDate = New Global.System.Data.DataColumn("Date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.columnDate.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "DateColumn")
            Me.columnDate.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnDate")
            Me.columnDate.ExtendedProperties.Add("Generator_UserColumnName", "Date")
            MyBase.Columns.Add(Me.columnDate)
            Me.columnFirstReport = New Global.System.Data.DataColumn("FirstReport", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstReport)
            Me.columnFirstMovement = New Global.System.Data.DataColumn("FirstMovement", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstMovement)
            Me.columnTotalDistance = New Global.System.Data.DataColumn("TotalDistance", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalDistance)
            Me.columnMaxSpeed = New Global.System.Data.DataColumn("MaxSpeed", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaxSpeed)
            Me.columnMaxAltitude = New Global.System.Data.DataColumn("MaxAltitude", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaxAltitude)
            Me.columnLastReport = New Global.System.Data.DataColumn("LastReport", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastReport)
            Me.columnLastMovement = New Global.System.Data.DataColumn("LastMovement", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastMovement)
            Me.columnReports = New Global.System.Data.DataColumn("Reports", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReports)
            Me.columnLatitude = New Global.System.Data.DataColumn("Latitude", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLatitude)
            Me.columnLongitude = New Global.System.Data.DataColumn("Longitude", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLongitude)
            Me.columnTotalTimeMoving = New Global.System.Data.DataColumn("TotalTimeMoving", GetType(TimeSpan), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalTimeMoving)
            Me.columnTotalTimeReporting = New Global.System.Data.DataColumn("TotalTimeReporting", GetType(TimeSpan), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalTimeReporting)
            Me.columnTotalTimeIdle = New Global.System.Data.DataColumn("TotalTimeIdle", GetType(TimeSpan), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalTimeIdle)
            Me.columnPreviousReportTime = New Global.System.Data.DataColumn("PreviousReportTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPreviousReportTime)
            Me.columnPreviousReportSpeed = New Global.System.Data.DataColumn("PreviousReportSpeed", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPreviousReportSpeed)
            Me.columnPeriodDescription = New Global.System.Data.DataColumn("PeriodDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPeriodDescription)
            Me.columnPeriod = New Global.System.Data.DataColumn("Period", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPeriod)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("dtUsageKey1", New Global.System.Data.DataColumn() {Me.columnEntryNum}, false))
            Me.columnEntryNum.AutoIncrement = true
            Me.columnEntryNum.AutoIncrementSeed = -1
            Me.columnEntryNum.AutoIncrementStep = -1
            Me.columnEntryNum.AllowDBNull = false
            Me.columnEntryNum.Unique = true
            Me.columnID.AllowDBNull = false
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewdtUsageRow() As dtUsageRow
            Return CType(Me.NewRow,dtUsageRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New dtUsageRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(dtUsageRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.dtUsageRowChangedEvent) Is Nothing) Then
                RaiseEvent dtUsageRowChanged(Me, New dtUsageRowChangeEvent(CType(e.Row,dtUsageRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.dtUsageRowChangingEvent) Is Nothing) Then
                RaiseEvent dtUsageRowChanging(Me, New dtUsageRowChangeEvent(CType(e.Row,dtUsageRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.dtUsageRowDeletedEvent) Is Nothing) Then
                RaiseEvent dtUsageRowDeleted(Me, New dtUsageRowChangeEvent(CType(e.Row,dtUsageRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.dtUsageRowDeletingEvent) Is Nothing) Then
                RaiseEvent dtUsageRowDeleting(Me, New dtUsageRowChangeEvent(CType(e.Row,dtUsageRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovedtUsageRow(ByVal row As dtUsageRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsReporting = New dsReporting()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "dtUsageDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ObjectDataRow
        Inherits Global.System.Data.DataRow
        
        Private tableObjectData As ObjectDataDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableObjectData = CType(Me.Table,ObjectDataDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableObjectData.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableObjectData.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Name' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UserGroup() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.UserGroupColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'UserGroup' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.UserGroupColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Status() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.StatusColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Status' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.StatusColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SatPrecision() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.SatPrecisionColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SatPrecision' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.SatPrecisionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IconName() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.IconNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IconName' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.IconNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TrackColor() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.TrackColorColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TrackColor' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.TrackColorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Enabled() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.EnabledColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Enabled' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.EnabledColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Tracked() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.TrackedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Tracked' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.TrackedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Rotate() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.RotateColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Rotate' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.RotateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Displayed() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.DisplayedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Displayed' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.DisplayedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Bitsused() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.BitsusedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Bitsused' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.BitsusedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MDT() As String
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.MDTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MDT' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.MDTColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Longitude() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LongitudeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Longitude' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LongitudeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Latitude() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LatitudeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Latitude' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LatitudeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LastUpdateTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableObjectData.LastUpdateTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastUpdateTime' in table 'ObjectData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableObjectData.LastUpdateTimeColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
