' Runs a background reverse-geocoding loop that keeps a table of object addresses up to date.
' GeoCodeObjects first connects to the database and sets up the geocoder. On each pass it
' snapshots the shared object table and, for every object whose movement time or position changed,
' asks the geocoder for the nearest address. PutLocationInRow and CopyLOCtoLOCtable write each
' result into a private working table and into the shared location table, which is flushed to
' LocationInfo on a timer. StartGEOcodeThread launches the worker; the shared flags
' ShutDownGeocoder, GeoccoderRestart and GeoccoderTableReconnect steer its nested loops, and
' GeoCodeStop sets the shutdown flag and waits for it. With Option Compare Text, string
' comparisons in this file default to case-insensitive.
Option Compare Text

Imports GpsToolsNET


Module GeoCoder

    ''' <summary>
    ''' Distance threshold used by PutLocationInRow when the geocoder gives no valid address. If the
    ''' current position is farther than this from LastLat/LastLon, the address is blanked and
    ''' Radius is set to -1. It is in whatever units Position.Distance returns.
    ''' </summary>
    Public ValidAddressDistance As Single = 300
    ''' <summary>
    ''' Setting this True ends the main loop, so the outer loop re-initializes the geocoder and then
    ''' clears the flag.
    ''' </summary>
    Public GeoccoderRestart As Boolean = False
    ''' <summary>
    ''' Setting this True also ends the main loop. It is cleared inside the connect loop after any
    ''' connection attempt, whether or not the attempt succeeds.
    ''' </summary>
    Public GeoccoderTableReconnect As Boolean = False
    ''' <summary>
    ''' Becomes True only after the connection opens and DataBases.dtLocation is loaded. It is
    ''' cleared again when the database reports it is disconnected or when the periodic flush fails.
    ''' </summary>
    Public geoTableConnectionOK As Boolean = False
    ''' <summary>
    ''' LoopCounter counts passes of the main loop; GeocodeCounter counts accepted geocode results.
    ''' Neither is ever reset here.
    ''' </summary>
    Public LoopCounter As Integer = 0
    Public GeocodeCounter As Integer = 0

    ''' <summary>
    ''' Every loop in the worker checks this flag. GeoCodeStop sets it, and the worker sets it back
    ''' to False on exit, which GeoCodeStop takes as the sign that the worker has finished.
    ''' </summary>
    Public ShutDownGeocoder As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause wires DoWork to GeoCodeObjects, and re-wires
    ''' it whenever StartGEOcodeThread assigns a new instance.
    ''' </summary>
    Public WithEvents BackgroundGEOcode As New System.ComponentModel.BackgroundWorker


    Private daLOC As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Private working copy of dtLocation that holds, per object ID, the last geocode time
    ''' (GeoTime), position and street. It is reset to Nothing on every outer pass, so it is copied
    ''' afresh after each reconnect.
    ''' </summary>
    Private dtLatestLOCInfo As DataTable

    ''' <summary>
    ''' Snapshot of dtObjects taken once per pass, so iterating over it is not disturbed by changes
    ''' made to the shared table.
    ''' </summary>
    Private dtObjectCopy As DataTable

    Private NumberOfUsers As Integer
    Private LastRowValidated As Integer = 0
    Private TimeToRefresh As Boolean = False
    Private WithEvents DBtimer As Threading.Timer

    Public Event GEOcodeDone()
    Public Event GEOcodeNeedInfo()


    ''' <summary>
    ''' Creates a fresh worker on every call, so a finished worker can be started again; any
    ''' exception from starting is reported as False.
    ''' </summary>
    Public Function StartGEOcodeThread() As Boolean
        Try
            BackgroundGEOcode = New ComponentModel.BackgroundWorker
            BackgroundGEOcode.RunWorkerAsync()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Worker body, built as nested loops: an outer loop that runs until shutdown, a connect loop,
    ''' geocoder setup, then the main loop that does one pass per object snapshot. An exception that
    ''' escapes the outer Try sets the status to "No Connection", waits one second and starts the
    ''' cycle again.
    ''' </summary>
    Public Sub GeoCodeObjects(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundGEOcode.DoWork

        Dim SQLConnection1 As OleDb.OleDbConnection
        Dim DistanceMoved As Double

        AddHandler GEOcodeDone, AddressOf GeoCodeComplete
        Dim TableNeedsRefresh As Boolean = False
        Dim ThisObject As DataRow
        Dim ThisLocationRow As DataRow
        Dim LastObjLocation As ObjectLocation
        Dim rowArray(1) As DataColumn
        Dim ThisTime As DateTime
        Dim ThisMP2010Geocoder As MapPoint2010Geocoder
        Dim LastObjectxLocation As GpsToolsNET.Position
        Dim StartTime As DateTime
        Dim TimeOfLastUpdate As DateTime
        Dim xTemp As Date
        Dim xSpan As System.TimeSpan

        ' CheckMoveTime is the per-object decision to geocode. FirstLoop stays True for the first
        ' main pass after each connection, so objects with an empty street are geocoded even when
        ' nothing has changed.
        Dim CheckMoveTime As Boolean = False
        Dim FirstLoop As Boolean = True


        ' Supplies the per-pass copy of dtObjects, taken under a lock.
        Dim ThisTask As GeoCoderTasks = New GeoCoderTasks
        SQLConnection1 = New OleDb.OleDbConnection

        While ShutDownGeocoder = False 'That master loop!


            Try

                DataBaseProcesses.ProcessStatus = "OK"
                StartTime = Now

                TimeOfLastUpdate = Now
                ' Forcing the connection flag False and dropping the working table makes every
                ' outer pass reconnect and rebuild its working copy from dtLocation.
                geoTableConnectionOK = False
                dtLatestLOCInfo = Nothing

                ' Retries until a connection opens and dtLocation exists. Each try waits 500 ms,
                ' plus 2 s if dtLocation is missing or 5 s if opening failed; while the database
                ' reports it is disconnected, only the 500 ms wait applies.
                While geoTableConnectionOK = False And ShutDownGeocoder = False
                    'Connect to the  DB

                    If Configuration.SQLdatabase.ConnectedOK = True Then

                        ' The connection string is rebuilt on every attempt, so configuration
                        ' changes take effect on the next reconnect.
                        DataBases.MyDBinfo = SQLhandler.GetDataBaseType(DataBases.MyDatabaseType)
                        DataBases.MyDBinfo.ConnectionString = SQLhandler.BuildSQLconnectionString(Configuration.MyObjectsDatabase, DataBases.MyDBinfo.ConnectionInfo)

                        Try
                            ' The previous connection is disposed before it is replaced; on the
                            ' first attempt this disposes the never-opened instance created before
                            ' the loop.
                            SQLConnection1.Dispose()
                            SQLConnection1 = New OleDb.OleDbConnection
                            SQLConnection1.ConnectionString = DataBases.MyDBinfo.ConnectionString

                        Catch ex As Exception
                            geoTableConnectionOK = False
                        End Try

                        Try
                            SQLConnection1.Open()
                            geoTableConnectionOK = True
                            FirstLoop = True
                            ' dtLocation is loaded elsewhere; until it is, an open connection is
                            ' still treated as not ready.
                            If DataBases.dtLocation Is Nothing Then
                                geoTableConnectionOK = False
                                Threading.Thread.Sleep(2000)
                            End If

                        Catch ex As Exception

                            geoTableConnectionOK = False
                            Threading.Thread.Sleep(5000)

                        End Try
                        GeoccoderTableReconnect = False
                    End If
                    Threading.Thread.Sleep(500)

                End While

                'Setup geocoder
                Select Case Configuration.ReverseGeocoderToUse
                    ' With no geocoder configured, the main loop condition is False. The outer
                    ' loop then cycles endlessly: it reconnects, sleeps about one second and
                    ' reports "No Connection".
                    Case Configuration.ReverseGeodocers.NONE

                        Threading.Thread.Sleep(1000)

                    Case Configuration.ReverseGeodocers.MAPPOINT2010
                        If ThisMP2010Geocoder Is Nothing Then
                            ThisMP2010Geocoder = New MapPoint2010Geocoder
                        End If

                        ' The geocoder is initialized on first use and again whenever a restart is
                        ' requested.
                        If ThisMP2010Geocoder.IsInitialized = False Or GeoccoderRestart = True Then
                            ThisMP2010Geocoder.Initialize()
                            GeoccoderRestart = False
                        End If

                        ThisMP2010Geocoder.CheckProcessRam()

                End Select

                ' The main loop runs only while all of these conditions hold. A change to any flag
                ' ends it after the current pass, and the outer loop then reconnects.
                While geoTableConnectionOK = True And Configuration.ReverseGeocoderToUse <> Configuration.ReverseGeodocers.NONE And GeoccoderRestart = False And GeoccoderTableReconnect = False And ShutDownGeocoder = False 'MAIN loop

                    ' If the object table is not loaded, the loop is left and the outer loop
                    ' reconnects after one second.
                    If DataBases.dtObjects Is Nothing Then

                        Threading.Thread.Sleep(1000)
                        Exit While

                    Else

                        LoopCounter = LoopCounter + 1
                        Select Case Configuration.ReverseGeocoderToUse
                            Case Configuration.ReverseGeodocers.NONE


                            Case Configuration.ReverseGeodocers.MAPPOINT2010
                                ThisMP2010Geocoder.CheckProcessRam()

                        End Select

                        dtObjectCopy = ThisTask.GetObjectTable()

                        Try
                            ' The working copy is made once per connection. AcceptChanges marks
                            ' its rows Unchanged, and ThisTime starts the flush-interval clock.
                            If dtLatestLOCInfo Is Nothing Then
                                dtLatestLOCInfo = DataBases.dtLocation.Copy
                                dtLatestLOCInfo.AcceptChanges()
                                ThisTime = Now
                            End If

                        Catch ex As Exception

                        End Try


                        Try

                            Dim objectLocationRow As DataRow = Nothing
                            If dtObjectCopy Is Nothing = False Then

                                For Each ThisObject In dtObjectCopy.Rows
                                    Try
                                        CheckMoveTime = False
                                        If ThisObject.RowState <> DataRowState.Deleted Then
                                            If DataBases.dtObjects Is Nothing = False Then
                                                ' Looks up the live object row by ID to read its
                                                ' current position and LastMovement. Rows.Find needs
                                                ' a primary key on dtObjects; any exception leaves
                                                ' the row as Nothing.
                                                objectLocationRow = DataBases.dtObjects.Rows.Find(ThisObject("ID"))
                                            Else
                                                objectLocationRow = Nothing
                                            End If
                                        End If
                                    Catch ex As Exception
                                        objectLocationRow = Nothing
                                    End Try

                                    If objectLocationRow Is Nothing = False Then

                                        'First - see if we have an Address for an Object
                                        Dim ThisObjectxLocation As New GpsToolsNET.Position
                                        ThisObjectxLocation.Longitude = Sub1.GetThisSingle(objectLocationRow("Longitude"))
                                        ThisObjectxLocation.Latitude = Sub1.GetThisSingle(objectLocationRow("Latitude"))

                                        ThisLocationRow = Nothing
                                        Try

                                            ' Finds this object's working row. A missing row means
                                            ' the object is new to the geocoder.
                                            ThisLocationRow = dtLatestLOCInfo.Rows.Find(Sub1.GetThisInt(objectLocationRow("ID")))

                                            ' A new object gets a working row with only its ID,
                                            ' plus a placeholder in dtLocation with zero
                                            ' coordinates and the sentinel GeoTime. Because its
                                            ' position is 0,0, PutLocationInRow sets the distance
                                            ' to 99999, which is above ValidAddressDistance, so
                                            ' the placeholder ends up with a blank address and
                                            ' Radius -1.
                                            If ThisLocationRow Is Nothing Then

                                                ThisLocationRow = dtLatestLOCInfo.NewRow
                                                ThisLocationRow("ID") = objectLocationRow("ID")
                                                dtLatestLOCInfo.Rows.Add(ThisLocationRow)

                                                Dim ThisLocationRowInLocTabl As DataRow = DataBases.dtLocation.NewRow

                                                ThisLocationRowInLocTabl("ID") = objectLocationRow("ID")
                                                LastObjLocation = New ObjectLocation
                                                BlankLocation(LastObjLocation)

                                                ThisLocationRowInLocTabl("GeoTime") = #1/1/2000#
                                                ThisLocationRowInLocTabl("Latitude") = 0
                                                ThisLocationRowInLocTabl("Longitude") = 0


                                                PutLocationInRow(LastObjLocation, ThisLocationRowInLocTabl)
                                                DataBases.dtLocation.Rows.Add(ThisLocationRowInLocTabl)

                                            End If

                                        Catch ex As Exception
                                        End Try


                                        'Make sure there's a row  - in case it's new
                                        Try
                                            ' Defaults for a new working row, so that the GeoTime
                                            ' comparison and the Street length checks below never
                                            ' see DBNull.
                                            If IsDBNull(ThisLocationRow("GeoTime")) Then
                                                ThisLocationRow("GeoTime") = #1/1/2000#

                                            End If

                                            If IsDBNull(ThisLocationRow("Street")) Then
                                                ThisLocationRow("Street") = ""
                                            End If

                                        Catch ex As Exception

                                        End Try


                                        Try

                                            If IsDBNull(objectLocationRow("LastMovement")) = False Then
                                                ' A LastMovement different from the GeoTime stored
                                                ' at the last geocode marks the object as needing a
                                                ' lookup.
                                                If ThisLocationRow("GeoTime") <> objectLocationRow("LastMovement") Then
                                                    CheckMoveTime = True
                                                End If
                                            End If

                                            If Not ThisObjectxLocation Is Nothing Then
                                                LastObjectxLocation = New GpsToolsNET.Position
                                                LastObjectxLocation.Latitude = Sub1.GetThisSingle(ThisLocationRow("Latitude"))
                                                LastObjectxLocation.Longitude = Sub1.GetThisSingle(ThisLocationRow("Longitude"))
                                                ' Distance between the last geocoded position in the
                                                ' working row and the current position.
                                                DistanceMoved = LastObjectxLocation.Distance(ThisObjectxLocation)
                                                ' Small moves with a known street are ignored even
                                                ' if the time changed. For example, a move of 2 with
                                                ' Street "Main St" is not geocoded. An empty street
                                                ' on the first pass after connecting always forces a
                                                ' lookup.
                                                If DistanceMoved < 3 And ThisLocationRow("Street").ToString.Length > 0 Then
                                                    CheckMoveTime = False
                                                End If
                                                If FirstLoop = True And ThisLocationRow("Street").ToString.Length = 0 Then
                                                    CheckMoveTime = True
                                                End If
                                            Else
                                                CheckMoveTime = False
                                            End If

                                        Catch ex As Exception
                                            ' A value of -1 keeps the "moved more than 100"
                                            ' fallback below from accepting a result after a
                                            ' failed distance calculation.
                                            DistanceMoved = -1
                                        End Try


                                        If CheckMoveTime = True And Not ThisLocationRow Is Nothing Then

                                            'Has the object moved since the last time Geo'd?

                                            Try

                                                ' GeoTime is updated before the lookup, so the same
                                                ' movement is not retried on the next pass even if
                                                ' the lookup fails.
                                                ThisLocationRow("GeoTime") = objectLocationRow("LastMovement")

                                                'If it has - find the new address
                                                If ThisMP2010Geocoder Is Nothing = False Then
                                                    LastObjLocation = ThisMP2010Geocoder.GetNearestAddress(ThisObjectxLocation)
                                                End If
                                                ' A result is accepted when it is valid or the
                                                ' object moved more than 100. For example, an
                                                ' invalid result after a move of 150 still stores
                                                ' the new coordinates; PutLocationInRow then blanks
                                                ' the address or keeps it, depending on
                                                ' ValidAddressDistance.
                                                If LastObjLocation.Validity > 0 Or DistanceMoved > 100 Then 'a DISTANCE VALUE 03/2016
                                                    ' Coordinates must be written before
                                                    ' PutLocationInRow, which copies them into
                                                    ' LastLat/LastLon for a valid result or measures
                                                    ' from LastLat/LastLon for an invalid one.
                                                    ThisLocationRow("Latitude") = ThisObjectxLocation.Latitude
                                                    ThisLocationRow("longitude") = ThisObjectxLocation.Longitude

                                                    TimeOfLastUpdate = Now
                                                    PutLocationInRow(LastObjLocation, ThisLocationRow)
                                                    ' Mirrors the working row into the shared
                                                    ' dtLocation, where it stays as a pending change
                                                    ' until the next flush.
                                                    CopyLOCtoLOCtable(ThisLocationRow)

                                                    GeocodeCounter = GeocodeCounter + 1
                                                End If

                                            Catch ex As Exception
                                                LastObjLocation.Validity = 0
                                            End Try


                                        End If
                                    End If

                                    ' A lost database connection does not break out of this pass;
                                    ' the remaining objects are still processed, and the main loop
                                    ' ends afterwards.
                                    If Configuration.SQLdatabase.ConnectedOK = False Then

                                        geoTableConnectionOK = False

                                    End If

                                    ' Throttles the pass: 500 ms per object if no result has been
                                    ' accepted in the last second, otherwise 20 ms. For example,
                                    ' 100 idle objects take about 50 s per pass.
                                    xTemp = Now
                                    xSpan = xTemp.Subtract(TimeOfLastUpdate)
                                    If xSpan.TotalMilliseconds > 1000 Then
                                        Threading.Thread.Sleep(500)
                                    Else
                                        Threading.Thread.Sleep(20)
                                    End If

                                    If ShutDownGeocoder = True Then Exit For
                                Next

                            Else
                                Threading.Thread.Sleep(500)

                            End If

                            If geoTableConnectionOK = True Then

                                xTemp = Now
                                xSpan = xTemp.Subtract(ThisTime)


                                ' Flushes to the database once more than DBrefreshInterval seconds
                                ' have passed since ThisTime. The insert, update and delete
                                ' commands come from a command builder on DataBases.daL, and the
                                ' update applies pending rows in DataSetLoc's LocationInfo table.
                                If xSpan.TotalSeconds > Configuration.DBrefreshInterval Then
                                    Dim SQLConnection4 As OleDb.OleDbConnection
                                    Dim LocAdapterUpdate As OleDb.OleDbDataAdapter
                                    Dim ThisCommandBuilder As OleDb.OleDbCommandBuilder

                                    Try
                                        SQLConnection4 = New OleDb.OleDbConnection

                                        SQLConnection4.ConnectionString = DataBases.MyDBinfo.ConnectionString
                                        SQLConnection4.Open()
                                        If SQLConnection4.State = ConnectionState.Open Then
                                            LocAdapterUpdate = New OleDb.OleDbDataAdapter("SELECT * FROM LocationInfo", SQLConnection4)
                                            ThisCommandBuilder = New OleDb.OleDbCommandBuilder(DataBases.daL)
                                            ThisTime = Now

                                            LocAdapterUpdate.InsertCommand = ThisCommandBuilder.GetInsertCommand()
                                            LocAdapterUpdate.UpdateCommand = ThisCommandBuilder.GetUpdateCommand()
                                            LocAdapterUpdate.DeleteCommand = ThisCommandBuilder.GetDeleteCommand()

                                            ' With ContinueUpdateOnError, a row that fails is
                                            ' marked with a row error and the rest are still
                                            ' written, instead of the whole update throwing.
                                            LocAdapterUpdate.ContinueUpdateOnError = True
                                            LocAdapterUpdate.Update(DataBases.DataSetLoc, "LocationInfo")

                                        End If

                                    Catch ex As Exception
                                        geoTableConnectionOK = False
                                        Threading.Thread.Sleep(100)
                                        ' On failure the pending changes in dtLocation are
                                        ' kept, so a later update writes them. The main
                                        ' loop then exits and reconnects.
                                    End Try

                                    ' Errors from closing and disposing, including those from
                                    ' objects never created when opening failed, are ignored.
                                    Try
                                        SQLConnection4.Close()
                                        LocAdapterUpdate.Dispose()
                                        SQLConnection4.Dispose()

                                    Catch ex As Exception

                                    End Try


                                End If
                            End If


                        Catch ex As Exception

                        End Try

                        Threading.Thread.Sleep(100)

                        ' Only the first pass after a connection counts as FirstLoop.
                        FirstLoop = False


                    End If 'End of main  WHILE


                End While

                DataBaseProcesses.ProcessStatus = "No Connection"

            Catch ex As Exception

                Try

                    Threading.Thread.Sleep(1000)


                    DataBaseProcesses.ProcessStatus = "No Connection"
                Catch ex1 As Exception

                End Try
            End Try
        End While

        ' After shutdown the geocoder is unloaded and released. ShutDownGeocoder is then reset,
        ' which signals GeoCodeStop that the worker has finished.
        Try

            Select Case Configuration.ReverseGeocoderToUse
                Case Configuration.ReverseGeodocers.NONE

                Case Configuration.ReverseGeodocers.MAPPOINT2010
                    If ThisMP2010Geocoder Is Nothing = False Then
                        ThisMP2010Geocoder.UnloadMapPoint()
                        ThisMP2010Geocoder = Nothing
                    End If

            End Select

            ShutDownGeocoder = False

        Catch ex As Exception

        End Try

    End Sub

    Public Sub GeoCodeComplete()

    End Sub

    ''' <summary>
    ''' Asks the worker to stop and polls every 100 ms. It returns once the worker clears the flag,
    ''' or after about 3 seconds otherwise.
    ''' </summary>
    Public Sub GeoCodeStop()
        Dim startTime As Date = Now

        ShutDownGeocoder = True
        While BackgroundGEOcode Is Nothing = False And Now.Subtract(startTime).TotalSeconds < 3 And ShutDownGeocoder = True
            Threading.Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>
    ''' Copies a working row into dtLocation by ID, adding the row if it is missing. Nothing happens
    ''' for an ID of 0 or less, or one that cannot be read.
    ''' </summary>
    Public Sub CopyLOCtoLOCtable(ByRef LocRow As DataRow)

        Dim Newrow As DataRow
        Dim ThisIndex As Integer = 0
        Dim ThisColName As String
        Dim ThisIDX As Integer

        Try
            ThisIndex = LocRow("ID")
        Catch ex As Exception
            ThisIndex = 0

        End Try

        If DataBases.dtLocation Is Nothing = False And ThisIndex > 0 Then

            Newrow = DataBases.dtLocation.Rows.Find(ThisIndex)
            Try 'If row was not found in table - add it
                If Newrow Is Nothing Then
                    Newrow = DataBases.dtLocation.NewRow
                    Newrow("ID") = ThisIndex
                    DataBases.dtLocation.Rows.Add(Newrow)
                End If

            Catch ex As Exception

            End Try

            If Newrow Is Nothing = False Then

                ' Copying happens only if the source has no more columns than the target. For
                ' example, 14 source columns against 15 target columns is copied, but 16 against
                ' 15 is not. Columns are matched by the target's column names, and any column that
                ' fails is skipped.
                If LocRow.ItemArray.Count <= Newrow.ItemArray.Count Then

                    For ThisIDX = 0 To Newrow.ItemArray.Count - 1

                        ThisColName = Newrow.Table.Columns(ThisIDX).ColumnName
                        Try
                            Newrow(ThisColName) = LocRow(ThisColName)
                        Catch ex As Exception

                        End Try

                    Next

                End If
            Else

            End If

        End If


    End Sub


    ''' <summary>
    ''' Resets every address field to empty and Validity to 0, which is what a new object starts
    ''' from.
    ''' </summary>
    Public Sub BlankLocation(ByRef Loc As ObjectLocation)
        Loc.Building = ""
        Loc.City = ""
        Loc.Country = ""
        Loc.FullAddress = ""
        Loc.State = ""
        Loc.Street = ""
        Loc.Validity = 0
        Loc.ZIP = ""
    End Sub

    ''' <summary>
    ''' Writes a geocode result into a location row and always returns True. The row's Latitude,
    ''' Longitude and GeoTime must already hold the current values, because both branches read them.
    ''' </summary>
    Public Function PutLocationInRow(ByRef Loc As ObjectLocation, ByRef dr As DataRow) As Boolean

        PutLocationInRow = True

        Dim DistanceFromObject As Double
        Dim DistanceFromLast As Single
        Dim ThisPosition As GpsToolsNET.Position
        Dim LastPosition As GpsToolsNET.Position

        Try

            ' Valid result: the address is copied, the current coordinates and GeoTime become the
            ' last valid ones, and Radius is set to 0.
            If Loc.Validity > 0 Then

                dr("Street") = Loc.Street
                dr("Building") = Loc.Building
                dr("City") = Loc.City
                dr("Country") = Loc.Country
                dr("State") = Loc.State
                dr("PostalCodeNumber") = Loc.ZIP
                dr("LocationName") = ""
                dr("GeoCoder") = My.Computer.Name.ToString & " MP2010"

                dr("LastLon") = dr("Longitude")
                dr("LastLat") = dr("Latitude")
                dr("LastValidGeoTime") = dr("GeoTime")
                dr("Radius") = 0

            Else
                Try
                    ThisPosition = New GpsToolsNET.Position
                    LastPosition = New GpsToolsNET.Position
                    ThisPosition.Latitude = Sub1.GetThisSingle(dr("Latitude"))
                    ThisPosition.Longitude = Sub1.GetThisSingle(dr("Longitude"))

                    LastPosition.Latitude = Sub1.GetThisSingle(dr("LastLat"))
                    LastPosition.Longitude = Sub1.GetThisSingle(dr("LastLon"))

                    ' A missing or 0,0 position on either side gives the 99999 sentinel, which
                    ' always exceeds the default ValidAddressDistance of 300, so the address is
                    ' blanked.
                    If (LastPosition.Latitude = 0 And LastPosition.Longitude = 0) Or (ThisPosition.Latitude = 0 And ThisPosition.Longitude = 0) Or IsDBNull(dr("Latitude")) Or IsDBNull(dr("Longitude")) Then
                        DistanceFromLast = 99999
                    Else
                        DistanceFromLast = Math.Abs(LastPosition.Distance(ThisPosition))
                    End If

                Catch ex As Exception
                    ' If the distance cannot be computed it counts as 0, so the old address is
                    ' kept with Radius 0.
                    DistanceFromLast = 0
                End Try

                ' Example: a last valid position 1000 away blanks the address and sets Radius -1;
                ' a position 120 away keeps the old address with Radius 120.
                If DistanceFromLast > ValidAddressDistance Then
                    'Invalid Address
                    dr("Street") = ""
                    dr("Building") = ""
                    dr("City") = ""
                    dr("Country") = ""
                    dr("State") = ""
                    dr("PostalCodeNumber") = ""
                    dr("LocationName") = ""
                    dr("Radius") = -1

                Else
                    dr("Radius") = DistanceFromLast

                End If
                dr("GeoCoder") = My.Computer.Name.ToString & " MP2010"

            End If

            ' Fills remaining nulls so the row can be written to the database without empty
            ' required values.
            If IsDBNull(dr("GeoCoder")) Then
                dr("GeoCoder") = ""
            End If

            If IsDBNull(dr("LastLat")) Then
                dr("LastLat") = 0
            End If

            If IsDBNull(dr("LastLon")) Then
                dr("LastLon") = 0
            End If

            If IsDBNull(dr("Radius")) Then
                dr("Radius") = 0
            End If

            If IsDBNull(dr("LastValidGeoTime")) Then
                dr("LastValidGeoTime") = #1/1/2000#
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Builds an ObjectLocation from a location row. FullAddress joins the non-empty Street, City
    ''' and State with ", "; for example, an empty street with City "X" and State "Y" gives "X, Y".
    ''' Validity is 1 when the street or the city is non-empty, and 0 otherwise or on error.
    ''' </summary>
    Public Function PutRowInLocation(ByRef dr As DataRow) As ObjectLocation

        Dim NewLoc As New ObjectLocation

        Try

            NewLoc.Street = Sub1.GetThisString(dr("Street"))
            NewLoc.Building = Sub1.GetThisString(dr("Building"))
            NewLoc.City = Sub1.GetThisString(dr("City"))
            NewLoc.Country = Sub1.GetThisString(dr("Country"))
            NewLoc.State = Sub1.GetThisString(dr("State"))
            NewLoc.ZIP = Sub1.GetThisString(dr("PostalCodeNumber"))
            NewLoc.FullAddress = ""
            NewLoc.Validity = 0
            NewLoc.Radius = Sub1.GetThisSingle(dr("Radius"))

            If NewLoc.Street.Length > 0 Then
                NewLoc.FullAddress = NewLoc.Street

                If NewLoc.City.Length > 0 Then
                    NewLoc.FullAddress = NewLoc.FullAddress & ", " & NewLoc.City
                End If
                If NewLoc.State.Length > 0 Then
                    NewLoc.FullAddress = NewLoc.FullAddress & ", " & NewLoc.State
                End If

            Else
                If NewLoc.City.Length > 0 Then
                    NewLoc.FullAddress = NewLoc.City
                    If NewLoc.State.Length > 0 Then
                        NewLoc.FullAddress = NewLoc.FullAddress & ", " & NewLoc.State
                    End If
                End If

            End If

            If NewLoc.Street.Length > 0 Or NewLoc.City.Length > 0 Then
                NewLoc.Validity = 1
            End If

        Catch ex As Exception

            NewLoc.Validity = 0

        End Try

        Return NewLoc

    End Function

    ''' <summary>
    ''' Returns the stored address for an object ID from dtLocation, or Nothing when no row is
    ''' found.
    ''' </summary>
    Public Function ThisObjectsLocation(ByVal ID As Integer) As ObjectLocation

        Dim ThisRow As DataRow = Nothing
        DataBases.FindDr(Str(ID), ThisRow, DataBases.dtLocation)

        If ThisRow Is Nothing = False Then

            ThisObjectsLocation = PutRowInLocation(ThisRow)
        Else
            ThisObjectsLocation = Nothing

        End If

    End Function

End Module

''' <summary>
''' Copies the shared object table under a lock on this instance, so callers get a snapshot. Returns
''' Nothing if the table is not loaded or the copy fails.
''' </summary>
Public Class GeoCoderTasks

    Public Function GetObjectTable() As DataTable
        SyncLock Me
            Try
                GetObjectTable = DataBases.dtObjects.Copy
            Catch ex As Exception
                GetObjectTable = Nothing
            End Try
        End SyncLock
    End Function
End Class
