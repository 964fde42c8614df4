' Builds database-specific SQL text and connection strings for the supported back ends, choosing
' syntax from the type held in DataBases.MyDBinfo or DataBases.MyDatabaseType. InitializeDatabase
' fills the SupportedDataBases table, and GetDataBaseType copies one entry, filling in its
' connection strings via BuildSQLconnectionString and its group filter via MakeAlist. The other
' helpers return SQL fragments or whole statements for the active type, and SQLRenameTable also
' runs its statements through DataBases.ExecuteLogCommand. Because Option Compare Text is on,
' every =, Select Case and InStr on strings here ignores case.
Option Compare Text

Imports SyveRix.Configuration
Imports System.Drawing
Imports System.Collections

Public Module SQLhandler

    Public Const MAX_DB_TYPES As Integer = 10
    Public Const CONNECTION_TIMEOUT As Integer = 15
    Public Const DB_TYPE_ACCESS As String = "ACCESS"
    Public Const DB_TYPE_MSSQL2005 As String = "MSSQL2005"
    Public Const DB_TYPE_MYSQL As String = "MYSQL"
    Public Const DB_TYPE_PERVASIVE_10 As String = "PERVASIVE 10"

    Public Const DB_NAME As String = "GaldaVik"

    ''' <summary>
    ''' Per-back-end settings: column type names, command keywords, connection strings and the WHERE
    ''' fragment that limits object rows by user group.
    ''' </summary>
    Public Structure DBinformation
        Public DatabaseType As String
        Public DatabaseDescription As String
        Public Provider As String
        Public ConnectionString As String
        Public LogConnectionString As String
        Public AutoIncrementCommand As String
        Public DeleteAllCommand As String
        Public DropTableCommand As String
        Public BooleanField As String
        Public ShortStringField As String
        Public LongStringField As String
        Public SingleField As String
        Public DoubleField As String
        Public AutoNumberField As String
        Public StringEqualOperator As String
        ''' <summary>
        ''' Readable description of the connection, written back by BuildSQLconnectionString through
        ''' its ByRef argument.
        ''' </summary>
        Public ConnectionInfo As String
        Public ErrorText As String
        Public ObjectSelectCommand As String
        ''' <summary>
        ''' WHERE fragment without the WHERE keyword; GetDataBaseType replaces the default built
        ''' here with one built from the configured group list.
        ''' </summary>
        Public ObjectRestrictFilter As String
        Public SelectTopOneCommand As String

    End Structure


#Region "SQL TYPES"

    ''' <summary>
    ''' These names are the keys GetTypeString accepts; DATA_INTEGER is also returned as-is as a
    ''' column type.
    ''' </summary>
    Public Const DATA_SHORTSTRING As String = "SHORTSTRING"
    Public Const DATA_LONGSTRING As String = "LONGSTRING"
    Public Const DATA_BOOLEAN As String = "BOOLEAN"
    Public Const DATA_INTEGER As String = "INTEGER"

    ''' <summary>
    ''' Fills slots 1 and 2 of SupportedDataBases; slot 0 is left untouched and is what
    ''' GetDataBaseType falls back to when no type matches.
    ''' </summary>
    Friend Sub InitializeDatabase()
        Dim W As Integer = 1

        ' Access entry: both string sizes map to the same type, the delete command keeps the "*"
        ' form, and strings compare with "=".
        DataBases.SupportedDataBases(W).DatabaseDescription = "Microsoft Access"
        DataBases.SupportedDataBases(W).Provider = "Microsoft.JET.OLEDB.4.0"
        DataBases.SupportedDataBases(W).DatabaseType = DB_TYPE_ACCESS
        DataBases.SupportedDataBases(W).ConnectionString = ""
        DataBases.SupportedDataBases(W).LogConnectionString = ""

        DataBases.SupportedDataBases(W).ShortStringField = "String"
        DataBases.SupportedDataBases(W).LongStringField = "String"
        DataBases.SupportedDataBases(W).BooleanField = "Bit"
        DataBases.SupportedDataBases(W).SingleField = "Single"
        DataBases.SupportedDataBases(W).DoubleField = "Double"

        DataBases.SupportedDataBases(W).AutoIncrementCommand = "AUTOINCREMENT"
        DataBases.SupportedDataBases(W).DeleteAllCommand = "Delete * From"
        DataBases.SupportedDataBases(W).DropTableCommand = "DROP TABLE"
        DataBases.SupportedDataBases(W).StringEqualOperator = "="
        DataBases.SupportedDataBases(W).ObjectSelectCommand = "SELECT * FROM ObjectData"
        DataBases.SupportedDataBases(W).ObjectRestrictFilter = " UserGroup IN ('Everyone')"
        DataBases.SupportedDataBases(W).SelectTopOneCommand = "SELECT TOP 1 * FROM "

        W = W + 1
        ' SQL Server entry: short strings are Varchar(80), long ones Varchar(255), floats use 24
        ' and 53 bit precision, and strings compare with LIKE.
        DataBases.SupportedDataBases(W).DatabaseDescription = "Microsoft SQL 2005/2008"
        DataBases.SupportedDataBases(W).Provider = "SQLOLEDB"
        DataBases.SupportedDataBases(W).DatabaseType = DB_TYPE_MSSQL2005
        DataBases.SupportedDataBases(W).ConnectionString = ""
        DataBases.SupportedDataBases(W).LogConnectionString = ""
        DataBases.SupportedDataBases(W).ShortStringField = "Varchar(" & 80 & ")"
        DataBases.SupportedDataBases(W).LongStringField = "Varchar(" & 255 & ")"
        DataBases.SupportedDataBases(W).BooleanField = "Bit"
        DataBases.SupportedDataBases(W).SingleField = "Float(24)"
        DataBases.SupportedDataBases(W).DoubleField = "Float(53)"

        DataBases.SupportedDataBases(W).AutoIncrementCommand = "INT IDENTITY"
        DataBases.SupportedDataBases(W).DeleteAllCommand = "Delete From"
        DataBases.SupportedDataBases(W).DropTableCommand = "DROP TABLE"
        DataBases.SupportedDataBases(W).StringEqualOperator = "LIKE"
        DataBases.SupportedDataBases(W).ObjectSelectCommand = "SELECT * FROM ObjectData"
        DataBases.SupportedDataBases(W).ObjectRestrictFilter = " UserGroup IN ('Everyone')"
        DataBases.SupportedDataBases(W).SelectTopOneCommand = "SELECT TOP 1 * FROM "
    End Sub

    ' Returns a comma delimited list from an ArrayList object using SQL Syntax
    Public Function MakeAlist(ByRef arl As ArrayList) As String
        ' b is True only before the first item, so a comma goes between items and never before the
        ' first one.
        Dim b As Boolean = True
        Dim alist As String = ""
        Dim itemString As String
        ' A Nothing list leaves the result empty; an item that cannot be converted to String ends
        ' the loop in the catch, returning what was built up to that point.
        Try
            If arl Is Nothing Then
                Exit Try
            End If
            For Each itemString In arl
                If Not b Then
                    alist = alist + ","
                End If
                b = False
                ' Each item is quoted and its single quotes doubled, so {"Ops", "A'B"} gives
                ' 'Ops','A''B'.
                alist = alist + "'" & Replace(itemString, "'", "''") & "'"
            Next
        Catch ex As Exception

        End Try
        Return alist
    End Function

    ''' <summary>
    ''' Maps a generic column type name to the DDL type of the active back end in MyDBinfo; "INT"
    ''' always yields INTEGER and any unknown name yields Text. tp must not be Nothing, since
    ''' ToUpper is called on it.
    ''' </summary>
    Public Function GetTypeString(ByVal tp As String) As String
        Dim reslt As String = ""
        tp = tp.ToUpper.Trim
        Select Case tp
            Case "AUTONUM"
                reslt = MyDBinfo.AutoIncrementCommand
            Case "INT"
                reslt = DATA_INTEGER
            Case "DOUBLE"
                reslt = MyDBinfo.DoubleField
            Case "SINGLE"
                reslt = MyDBinfo.SingleField
            Case DATA_BOOLEAN
                reslt = MyDBinfo.BooleanField
            Case DATA_SHORTSTRING
                reslt = MyDBinfo.ShortStringField
            Case DATA_LONGSTRING
                reslt = MyDBinfo.LongStringField
            Case "STRING"
                reslt = MyDBinfo.LongStringField
            Case "TIME"
                reslt = "DATETIME"
            Case Else
                reslt = "Text"
        End Select
        GetTypeString = reslt
    End Function

    ''' <summary>
    ''' Returns a copy of the SupportedDataBases entry whose type matches dbType, or slot 0 when
    ''' none matches, with its connection strings and group filter filled in.
    ''' </summary>
    Public Function GetDataBaseType(ByVal dbType As String) As DBinformation
        Dim ConnectInfo As String = ""
        Dim b As DBinformation
        Dim TEMPB As DBinformation = SupportedDataBases(0)

        ' Option Compare Text makes this match ignore case, and the first match wins.
        For Each b In SupportedDataBases
            If b.DatabaseType = dbType Then
                TEMPB = b
                Exit For
            End If
        Next
        ' BuildSQLconnectionString picks its format from DataBases.MyDBinfo, not from dbType, so
        ' the strings follow the type already active there; TEMPB.ConnectionInfo receives the
        ' description by reference.
        TEMPB.ConnectionString = BuildSQLconnectionString(Configuration.MyObjectsDatabase, TEMPB.ConnectionInfo)
        ' The log description goes into a local that is then dropped, so only the objects database
        ' description is kept.
        TEMPB.LogConnectionString = BuildSQLconnectionString(Configuration.MyLogFile, ConnectInfo)
        Try
            ' An empty or Nothing group list makes ListString empty, giving the filter " UserGroup
            ' IN ()".
            Dim ListString As String = MakeAlist(Configuration.RestrictedGroupList)
            With DataBases.MyDBinfo
                Select Case .DatabaseType
                    Case DB_TYPE_ACCESS
                        TEMPB.ObjectRestrictFilter = " UserGroup IN (" & ListString & ")"
                    Case DB_TYPE_MSSQL2005
                        TEMPB.ObjectRestrictFilter = " UserGroup IN (" & ListString & ")"
                    Case DB_TYPE_MYSQL
                        TEMPB.ObjectRestrictFilter = " UserGroup IN (" & ListString & ")"
                    Case Else

                        TEMPB.ObjectRestrictFilter = " UserGroup IN (" & ListString & ")"
                End Select
            End With
        Catch ex As Exception

        End Try
        Return TEMPB
    End Function

    ''' <summary>
    ''' Column list for a SELECT of the user-editable object columns.
    ''' </summary>
    Public Function ListOfUserEditFields() As String
        ListOfUserEditFields = "ID, Name, UserGroup, IconName, TrackColor, Enabled, Tracked, Displayed, Bitsused, Logged, Rotate, LastModifyTime"
    End Function

    ''' <summary>
    ''' Column list for a SELECT of the object status columns.
    ''' </summary>
    Public Function ListOfStatusFields() As String
        ListOfStatusFields = "ID, Status, SatPrecision, Longitude, Latitude, LastUpdateTime, Alerts, LastMovement, LastPositionTime, Speed, Altitude, Direction, Sattelites, Voltage, Temperature, RSSI, UTCdate, UTCtime, Inputs, Outputs, PortNum, DistanceMoved, ClosestPOIname, ClosestPOIdistance"
    End Function


    ''' <summary>
    ''' Returns a single space, so a caller joining it into a SELECT gets no columns from it.
    ''' </summary>
    Public Function ListOfLocationFields() As String
        ListOfLocationFields = " "
    End Function

    ''' <summary>
    ''' Wraps a date/time literal in the delimiter of the active type: a value v becomes #v# for
    ''' Access and 'v' for all others.
    ''' </summary>
    Public Function SQLformatTIMEDATE(ByVal TD As String) As String
        Dim reslt As String
        Select Case DataBases.MyDatabaseType
            Case DB_TYPE_ACCESS
                reslt = "#"
            Case DB_TYPE_MSSQL2005
                reslt = "'"
            Case DB_TYPE_MYSQL
                reslt = "'"
            Case Else
                reslt = "'"
        End Select
        SQLformatTIMEDATE = reslt & TD & reslt
    End Function

    ''' <summary>
    ''' Pulls the two date literals that follow "EntryTime" in a WHERE clause and parses them into
    ''' BeginDate and EndDate; returns True only when both parse. The delimiter matches the one
    ''' SQLformatTIMEDATE writes.
    ''' </summary>
    Public Function ParseQSLdates(ByVal SQLtext As String, ByRef BeginDate As Date, ByRef EndDate As Date) As Boolean
        Dim delim As String
        Select Case DataBases.MyDatabaseType
            Case DB_TYPE_ACCESS
                delim = "#"
            Case DB_TYPE_MSSQL2005
                delim = "'"
            Case DB_TYPE_MYSQL
                delim = "'"
            Case Else
                delim = "'"
        End Select
        Dim reslt As Boolean = False
        Try
            Dim ET, j, z As Integer
            Dim temp, tempd, s1, s2 As String

            ET = InStr(SQLtext, "EntryTime")
            If ET > 0 Then
                ' temp runs from the first letter of "EntryTime" to the end of the text.
                temp = Right(SQLtext, SQLtext.Length - ET + 1)
                ' z is the length from "EntryTime" up to, but not including, the first ")" after
                ' it; with no ")" InStr gives 0 and z becomes -1.
                z = (InStr(temp, ")")) - 1
                ' Clauses shorter than 31 characters are ignored and the result stays False.
                If z > 30 Then
                    tempd = Mid(SQLtext, ET, z)
                    If tempd.Length > 0 Then
                        ' s1 is the text between the first and second delimiter; for tempd =
                        ' "EntryTime >= 'X' AND EntryTime <= 'Y'" s1 is X.
                        j = InStr(tempd, delim) + 1
                        s1 = Mid(tempd, j)
                        j = InStr(s1, delim)
                        s1 = Mid(s1, 1, j - 1)
                        ' Skips the opening delimiter, s1 and its closing delimiter, then takes
                        ' the text between the next pair of delimiters, which gives Y in the
                        ' example above.
                        s2 = Mid(tempd, InStr(tempd, delim) + s1.Length + 2)
                        j = InStr(s2, delim) + 1
                        s2 = Mid(s2, j)
                        j = InStr(s2, delim)
                        s2 = Mid(s2, 1, j - 1)
                    End If
                    ' Both literals need more than six characters; if either delimiter is missing,
                    ' Mid gets a negative length and throws, and the outer catch leaves the result
                    ' False.
                    If (s1.Length > 6) And (s2.Length > 6) Then
                        Try

                            ' Date.Parse uses the current culture, and BeginDate may already be
                            ' updated when parsing EndDate fails.
                            BeginDate = Date.Parse(s1)
                            EndDate = Date.Parse(s2)
                            reslt = True

                        Catch ex As Exception
                            reslt = False

                        End Try
                    End If
                Else
                End If
            End If
        Catch ex As Exception

        End Try
        Return reslt
    End Function


    ' Rename table T1 to T2
    Public Function SQLRenameTable(ByVal T1 As String, ByVal T2 As String) As String
        ' Runs the rename against the database through DataBases.ExecuteLogCommand, choosing the
        ' statement by the active type.
        Dim reslt, temp As String

        With DataBases.MyDBinfo

            Select Case .DatabaseType

                Case DB_TYPE_ACCESS
                    ' Access has no rename statement, so the table is copied into T2 first and
                    ' only then is T1 dropped; reversing the order would lose the data.
                    temp = "SELECT * INTO " & T2 & " FROM " & T1 & ""
                    DataBases.ExecuteLogCommand(temp)
                    temp = "DROP TABLE " & T1
                    DataBases.ExecuteLogCommand(temp)

                Case DB_TYPE_MSSQL2005
                    ' EXEC sp_rename 'dbo.videos', 'films', 'OBJECT';
                    temp = "EXEC sp_rename '" & T1 & "', '" & T2 & "'"
                    DataBases.ExecuteLogCommand(temp)

                Case DB_TYPE_MYSQL
                    temp = "ALTER TABLE " & T1 & " RENAME TO " & T2
                    DataBases.ExecuteLogCommand(temp)
                ' Any other type gets the same ALTER TABLE ... RENAME TO form as MySQL.
                Case Else
                    ' UNKNOWN TYPE.. DEFAULT TO MYSQL FORMAT
                    temp = "ALTER TABLE " & T1 & " RENAME TO " & T2
                    DataBases.ExecuteLogCommand(temp)
            End Select
        End With
        Return reslt
    End Function

    ''' <summary>
    ''' Builds, but does not run, the statement that switches explicit identity inserts for
    ''' TableName; OnOff is appended verbatim, for example "ON" or "OFF".
    ''' </summary>
    Public Function SQLSetIdentityInsert(ByVal TableName As String, ByVal OnOff As String) As String
        Dim reslt As String
        With DataBases.MyDBinfo
            Select Case .DatabaseType
                Case DB_TYPE_ACCESS
                    ' Access gets an empty string, so callers have to skip running it.
                    reslt = ""

                Case DB_TYPE_MSSQL2005
                    reslt = "SET IDENTITY_INSERT " & TableName & " " & OnOff
                Case DB_TYPE_MYSQL
                    reslt = "SET IDENTITY_INSERT " & TableName & " " & OnOff
                Case Else
                    reslt = "SET IDENTITY_INSERT " & TableName & " " & OnOff
            End Select
        End With
        SQLSetIdentityInsert = reslt

    End Function

    ''' <summary>
    ''' Builds a query for the first N rows of the log table; N = 10 gives "SELECT TOP 10 * FROM
    ''' log". Every branch produces the same text.
    ''' </summary>
    Public Function SQLLoadRowsString(ByVal N As Integer) As String
        Dim reslt As String
        With DataBases.MyDBinfo

            Select Case .DatabaseType
                Case DB_TYPE_ACCESS
                    ' TOP 10 would be ACCESS syntax. TOP 10 does not exist in ANSI SQL standard.
                    reslt = "SELECT TOP " & N.ToString & " * FROM log"

                Case DB_TYPE_MSSQL2005
                    ' TOP 10 would be ACCESS syntax. TOP 10 does not exist in ANSI SQL standard.
                    reslt = "SELECT TOP " & N.ToString & " * FROM log"
                Case DB_TYPE_MYSQL
                    ' TOP 10 would be ACCESS syntax. TOP 10 does not exist in ANSI SQL standard.
                    reslt = "SELECT TOP " & N.ToString & " * FROM log"

                Case Else
                    reslt = ""

                    reslt = "SELECT TOP " & N.ToString & " * FROM log"

            End Select
        End With
        SQLLoadRowsString = reslt

    End Function

    ''' <summary>
    ''' Builds an OLE DB connection string for the type in DataBases.MyDBinfo and writes a readable
    ''' description into ConnectInfo. strpath is used only for Access; the server types take server,
    ''' login and credentials from DataBases.
    ''' </summary>
    Public Function BuildSQLconnectionString(ByVal strpath As String, ByRef ConnectInfo As String) As String
        Dim reslt As String
        Dim errorCond As Boolean = False
        reslt = ""
        With DataBases.MyDBinfo
            Select Case .DatabaseType
                Case DB_TYPE_ACCESS
                    reslt = "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & strpath & ";"
                    ' Besides building the string, the Access branch resets
                    ' Configuration.MyObjectsDatabase from the tracked objects path.
                    Configuration.MyObjectsDatabase = DataBases.GetTheTrackedObjectsFilename(Configuration.TrackedObjectsPath)
                    ConnectInfo = "Microsoft Access Database, Data Source=" & strpath

                Case DB_TYPE_MSSQL2005
                    ' DBuseWinLogin chooses Windows authentication; otherwise the stored user name
                    ' and password are put into the string.
                    If DataBases.DBuseWinLogin Then
                        ' "Provider=SQLOLEDB; Data Source=YourServerName; Initial Catalog=DATABASENAME; Integrated Security=SSPI;"
                        reslt = "Provider=" & DataBases.MyDBinfo.Provider & "; Server=" & DataBases.DBServerName & "; Database=GaldaVik; Trusted_Connection=yes;"
                    Else
                        ' "Provider=SQLOLEDB;Server=ServerName;USER ID=uid;Password=pwd;"
                        reslt = "Provider=" & DataBases.MyDBinfo.Provider & ";Server=" & DataBases.DBServerName & ";USER ID=" & DataBases.DBusername & ";Password=" & DataBases.DBpassword & ";"
                    End If
                    ' Both SQL Server forms end with ";", so the timeout is appended as its own
                    ' key, here 15 seconds.
                    reslt = reslt & "ConnectionTimeout = " & CONNECTION_TIMEOUT.ToString
                    ConnectInfo = "Microsoft SQL Server,  Database=GaldaVik Server=" & DataBases.DBServerName

                Case DB_TYPE_MYSQL
                    If DataBases.DBuseWinLogin Then
                        ' "Provider=SQLOLEDB; Data Source=YourServerName; Initial Catalog=DATABASENAME; Integrated Security=SSPI;"
                        reslt = "Provider=" & DataBases.MyDBinfo.Provider & "; Server=" & DataBases.DBServerName & "; Database=GaldaVik; Trusted_Connection=yes;"
                    Else
                        ' "Provider=SQLOLEDB;Database=db_name;server=servername;user id=username;password=pwd;"
                        reslt = "Provider=SQLOLEDB; server=" & DataBases.DBServerName & ";database=tornedex_GaldaVik;  User Id =" & DataBases.DBusername & "; Password=" & DataBases.DBpassword & ";"
                    End If
                    ConnectInfo = "MySQL Server,  Database=GaldaVik Server=" & DataBases.DBServerName
                ' An unknown type returns Nothing rather than an empty string.
                Case Else
                    ' bad database type
                    reslt = Nothing
                    ConnectInfo = "Unknown Type"
            End Select
        End With
        If errorCond Then
            MsgBox("ERROR 26. Serious Database Error. No File." & Configuration.TheSystemDatabaseFileName, MsgBoxStyle.Critical)
            EventLogger.WriteLogEntry("Fatal Error. Tracked Objects Database file name has Zero Length.")
        End If
        BuildSQLconnectionString = reslt
    End Function

    ''' <summary>
    ''' Returns a WHERE fragment testing bit flags in FieldName: BitsH needs at least one of its
    ''' bits set, BitsL needs at least one of its bits clear. All listed types build the same text.
    ''' </summary>
    Public Function BuildDigitalSQLlogic(ByVal Bits As Integer, ByVal BitsH As Integer, ByVal BitsL As Integer, ByVal FieldName As String) As String
        ' SELECT * FROM custTable WHERE nbitfield & X'4' > 0
        ' BIT 2 set when set to zero
        ' DECLARE @avgResult INT SET @avgResult = (SELECT AVG(colexample) FROM tblExample WHERE xbitmask | 1 = xbitmask)
        Dim err As Boolean = False
        ' Both parts start empty, so a mask of 0 or less adds no test, and an unknown type yields
        ' an empty fragment.
        Dim sLeft As String = ""
        Dim sRight As String = ""
        Try
            Select Case DataBases.MyDBinfo.DatabaseType
                Case DB_TYPE_ACCESS
                    If BitsH > 0 Then
                        sLeft = "(" & FieldName & " & " & BitsH.ToString & " > 0) "
                    End If
                    If BitsL > 0 Then
                        sRight = "( ~" & FieldName & " & " & BitsL.ToString & " > 0) "
                    End If
                Case DB_TYPE_MSSQL2005
                    If BitsH > 0 Then
                        sLeft = "(" & FieldName & " & " & BitsH.ToString & " > 0) "
                    End If
                    If BitsL > 0 Then
                        sRight = "( ~" & FieldName & " & " & BitsL.ToString & " > 0) "
                    End If
                Case DB_TYPE_MYSQL
                    If BitsH > 0 Then
                        sLeft = "(" & FieldName & " & " & BitsH.ToString & " > 0) "
                    End If
                    If BitsL > 0 Then
                        sRight = "( ~" & FieldName & " & " & BitsL.ToString & " > 0) "
                    End If
                Case Else
                    ' not supported
            End Select

            ' When both tests exist they are joined with AND; FieldName "Inputs", BitsH 4, BitsL 1
            ' gives "( ~Inputs & 1 > 0)  AND (Inputs & 4 > 0) ".
            If Len(sRight) > 0 And Len(sLeft) > 0 Then
                ' need an AND logic
                BuildDigitalSQLlogic = sRight & " AND " & sLeft
            Else
                ' With only one test present, or none, plain concatenation returns that test or an
                ' empty string.
                BuildDigitalSQLlogic = sRight & sLeft
            End If
        Catch ex As Exception
            BuildDigitalSQLlogic = ""
        End Try
    End Function

#End Region
End Module
