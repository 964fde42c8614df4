' Log helpers that work through module-level state from Configuration and DataBases: building GPS
' track points from log rows, reading the EntryNum range of the log table, adding rows to the
' in-memory log table, writing export and PRAVE text files, and keeping a rolling error string.
' SaveMessageToLog numbers new rows from TempLogIndex, while GetLogIndexNumbers reads the MIN and
' MAX of EntryNum back through oleLogConn. ExportLoggedData and WritePraveEntry both build paths
' from the shared log_file_path and log_file_name, and WritePraveEntry replaces log_file_name, so
' the export file name depends on which routine set it last. File numbers 12 and 13 are fixed
' rather than taken from FreeFile.
Option Compare Text
Option Explicit On 
Imports GpsShapeNET
Imports System.Data.OleDb
Imports SyveRix.Configuration
Imports SyveRix.DataBases
Imports GpsToolsNET


Module LogFile
    Public Function AddTrackNode(ByVal dr As DataRow) As Boolean
        AddTrackNode = False
        Dim lat As Object, lon As Double
        Dim TrackPoint As GPStrack
        ' The columns of one log row are copied into a GPStrack, which is added to ObjectTracks.
        ' The result is True only when the row exists, is not deleted, and its coordinates pass
        ' LatLonCalculations.ValidatePosition. Otherwise the result is False and nothing is added.
        If Not (dr Is Nothing) Then
            If dr.RowState <> DataRowState.Deleted Then
                With TrackPoint
                    .ID = CType(dr.Item("ID"), Integer)
                    .Inputs = CType(dr.Item("Inputs"), Integer)
                    .Lat = CType(dr.Item("Latitude"), Double)
                    .Lon = CType(dr.Item("Longitude"), Double)
                    .Altitude = CType(dr.Item("Altitude"), Single)
                    .Direction = CType(dr.Item("Direction"), Integer)
                    .LogEntry = CType(dr.Item("EntryNum"), Long)
                    .Name = CType(dr.Item("Name"), String)
                    .RSSI = CType(dr.Item("RSSI"), Integer)
                    .Speed = CType(dr.Item("Speed"), Single)
                    .Temperature = CType(dr.Item("Temperature"), Integer)
                    .Time = CType(dr.Item("EntryTime"), String)
                    .Voltage = CType(dr.Item("Voltage"), Single)
                    ' ShapeID always starts at 0. Location goes through Sub1.GetThisString when
                    ' the item is present and is blank otherwise.
                    .ShapeID = 0
                    If Not dr.Item("Location") Is Nothing Then
                        .Location = Sub1.GetThisString(dr.Item("Location"))
                    Else
                        .Location = ""
                    End If
                End With 'With TrackPoint
                ' Missing or DBNull coordinates fall back to 0,0. That pair then goes to the same
                ' position check as real values.
                If Not dr.Item("Latitude") Is Nothing And Not dr.Item("Longitude") Is Nothing _
                   And Not IsDBNull(dr.Item("Longitude")) And Not IsDBNull(dr.Item("Longitude")) Then
                    lat = LatLonCalculations.ValidateDegree(dr.Item("Latitude"))
                    lon = LatLonCalculations.ValidateDegree(dr.Item("Longitude"))
                Else
                    lat = 0
                    lon = 0
                End If
                If LatLonCalculations.ValidatePosition(lat, lon, 1) Then
                    ObjectTracks.Add(TrackPoint)
                    AddTrackNode = True
                End If
            End If
        End If
    End Function

    Public Sub EraseAllTrackShapes()
    End Sub

    Public Sub AddRandomLogEntries(ByRef Q As Integer)
        'Adds the number of Q random data entries to the log file.
        'Used for testing purposes only.
        Dim n As Integer
        ' Each pass overwrites the same LastMessage fields, so after the loop only the last set of
        ' values remains, and a Q of zero or less changes nothing. Rnd returns values in [0,1),
        ' which gives for example Direction 0 to 359, Lat below 90, Lon below 180, Voltage 10 to
        ' 14 and Quality 0 or 1.
        For n = 1 To Q
            LastMessage.ID = Str(Int(Rnd(1) * 1000))
            LastMessage.Time = CType(TimeOfDay, String)
            LastMessage.Altitude = Int(Rnd(1) * 1000)
            LastMessage.Direction = Int(Rnd(1) * 360)
            LastMessage.DXmoved = Int(Rnd(1) * 10000)
            LastMessage.InputBits = Int(Rnd(1) * 7)
            LastMessage.Lat = Int(Rnd(1) * 90) + Rnd(1)
            LastMessage.Lon = Int(Rnd(1) * 180) + Rnd(1)
            LastMessage.Name = "Dummy Name"
            LastMessage.Quality = Int(Rnd(1) * 2)
            ' Int rounds toward negative infinity, so Rnd times -100 gives whole values from -100
            ' up to 0.
            LastMessage.RSSI = Int(Rnd(1) * -100)
            LastMessage.Sats = CType(Int(Rnd(1) * 20), Short)
            LastMessage.Speed = Int(Rnd(1) * 90)
            LastMessage.Temperature = Int(Rnd(1) * 50)
            LastMessage.TOID = CType(Int(Rnd(1) * 9999), String)
            LastMessage.Voltage = Int(Rnd(1) * 5) + 10
            LastMessage.Status = ""
        Next n
    End Sub

    Public Function GetLogIndexNumbers(ByRef TheFirstIndex As Long, ByRef TheLastIndex As Long) As Integer
        Dim tempDR As DataRow
        Dim TempLongInd, TempFirstInd As Long
        TempLongInd = 0
        TempFirstInd = 0
        ' The result is -1 when the log connection is not usable, and 0 once both queries have
        ' been tried, even if they failed.
        GetLogIndexNumbers = -1
        If Not LogConnectionOK Then
            Return (GetLogIndexNumbers)
        End If
        ' Exit Function here keeps the -1 set above and leaves both arguments untouched.
        If oleLogConn.State = ConnectionState.Closed Then Exit Function
        Dim s As String = "SELECT MAX(EntryNum) as MaxIndex FROM log"
        ' DataSet10 and da10 are shared module-level objects and are replaced on each query.
        DataSet10 = New DataSet()

        Try
            da10 = New OleDb.OleDbDataAdapter(s, oleLogConn)
            da10.Fill(DataSet10, "LogCount")
            tempDR = DataSet10.Tables(0).Rows(0)
            If Not IsDBNull(tempDR.ItemArray(0)) Then
                TempLongInd = (CType(tempDR.ItemArray(0), Long))
            Else
                TempLongInd = 0
            End If
        Catch ex As Exception
            'Fail silently
        End Try
        ' The ByRef arguments change only for positive results. An empty table (DBNull read as 0),
        ' a failed query or a non-positive index leaves the caller's value as it was passed in.
        ' For example, with MAX 250 and MIN -3, TheLastIndex becomes 250 and TheFirstIndex is
        ' untouched.
        If TempLongInd > 0 Then TheLastIndex = TempLongInd
        s = "SELECT MIN(EntryNum) as MinIndex FROM log"
        DataSet10 = New DataSet()

        Try
            da10 = New OleDb.OleDbDataAdapter(s, oleLogConn)
            da10.Fill(DataSet10, "LogCount")
            tempDR = DataSet10.Tables(0).Rows(0)
            If Not IsDBNull(tempDR.ItemArray(0)) Then
                TempFirstInd = (CType(tempDR.ItemArray(0), Long))
            Else
                TempFirstInd = 0
            End If
        Catch ex As Exception
            'Fail silently
        End Try
        If TempFirstInd > 0 Then TheFirstIndex = TempFirstInd
        GetLogIndexNumbers = 0
    End Function

    Public Sub ExportLoggedData(ByRef FileFormat As Short)
        Dim FullFileName As String
        Dim Writeable As Boolean = True

        ' Any error jumps to Err_Trap, which clears Writeable and resumes at the statement after
        ' the one that failed. The routine therefore runs on to FileClose even when the open
        ' fails.
        On Error GoTo Err_Trap

        'FileFormat is the file type of the output:
        '       0: GaldaVik PC file format
        '       1: OziExplorer track point file

        'Fix up filename
        If Right(log_file_path, 1) = "\" Then
            FullFileName = log_file_path + log_file_name + log_file_extention
        Else
            FullFileName = log_file_path + "\" + log_file_name + log_file_extention
        End If

        ' Header lines go out only when the file is new. Later calls append to it without a
        ' header.
        If FileExists(FullFileName) Then
            FileOpen(12, FullFileName, OpenMode.Append)
        Else
            If Not FileExists(log_file_path) Then
                MkDir(log_file_path)
            End If
            FileOpen(12, FullFileName, OpenMode.Output)

            'Write file parameters to first few lines of output file
            Select Case FileFormat
                Case 0
                    'Torneto Track Point File 
                    PrintLine(12, "Torneto GaldaVik Track Point File Version 1.0")
                    PrintLine(12, "Created:" & DateString & "," & TimeString)
                Case 1
                    'OziExplorer Track Point File 
                    PrintLine(12, "OziExplorer Track Point File Version 2.1") 'Line 1
                    PrintLine(12, "WGS 84")                                   'Line 2
                    PrintLine(12, "Altitude is in Feet")                      'Line 3
                    PrintLine(12, "Reserved 3")                               'Line 4
                    'Line 5: Torneto Modems- Unique color for each
                    PrintLine(12, "0,2,128, ID" & Trim(LastMessage.ID) & ", 0, 0, 2, 8421376")
                    PrintLine(12, "0") 'Line 6: Initial Label Position 
            End Select
        End If

        If Writeable Then
            Select Case FileFormat
                ' Format 0 writes only the header and no data line.
                Case 0
                Case 1
                    'OziExplorer Track Point File 
                    'OziExplorer file format: Lat,Lon,x,Alt,x,xxx.xxxx,x,x
                    PrintLine(12, System.Convert.ToString(Str(LastMessage.Lat)) + "," + _
                    System.Convert.ToString(Str(LastMessage.Lon)) + ",0," + System.Convert.ToString(Str(LastMessage.Altitude)) & ",    0.0000000,   ,")
            End Select
        End If

        FileClose(12)
        Exit Sub
Err_Trap:
        Writeable = False
        Resume Next

    End Sub

    Public Sub SaveMessageToLog(ByRef LogEntryType As String, ByRef Description As String, _
                            ByRef RuleName As String, ByVal Mydr As DataRow, ByVal Spare1Text As String)
        'The following conditional statement is designed to
        'ignore log entry requests that take place before the
        'the GPSTrackers datatable has been setup.
        If dtLog Is Nothing Then Exit Sub
        ' Returns early until dtLog exists and has columns.
        If dtLog.Columns.Count = 0 Then Exit Sub
        Dim dr3 As DataRow
        Dim NewDR As DataRow

        If SystemLogging Then
            Try
                NewDR = dtLog.NewRow
                ' UpdateINI is raised for every attempted entry. EntryNum comes from TempLogIndex,
                ' which counts down, so successive rows get numbers such as 5, 4, 3. The decrement
                ' happens even if the row is later not added.
                UpdateINI = True
                NewDR.Item("EntryNum") = TempLogIndex
                TempLogIndex -= 1
                NewDR.Item("ID") = Mydr.Item("ID")
                NewDR.Item("Name") = Mydr.Item("Name")
                Try
                    NewDR.Item("EntryType") = LogEntryType
                    NewDR.Item("Spare1") = Spare1Text
                    NewDR.Item("Spare2") = ""
                    NewDR.Item("MessageText") = ""
                    NewDR.Item("MessagePriority") = ""
                    NewDR.Item("Outputs") = 0
                    NewDR.Item("RuleName") = RuleName
                    ' Description is passed ByRef, so the 100-character cut also shortens the
                    ' caller's string.
                    If Len(Description) > 100 Then
                        Description = Left(Description, 100)
                    End If
                    NewDR.Item("Description") = Description
                Catch
                End Try

                'Save Alert, Speed, Temperature, RSSI, Safety, & Other Cellular "Spare Data" Information
                Try
                    ' The check uses LastMessage's position. When it passes, the coordinates
                    ' copied are those of Mydr; otherwise 0,0 is stored.
                    If LatLonCalculations.ValidatePosition(LastMessage.Lat, LastMessage.Lon, 1) Then
                        NewDR.Item("Latitude") = Mydr.Item("Latitude")
                        NewDR.Item("Longitude") = Mydr.Item("Longitude")
                    Else
                        NewDR.Item("Latitude") = 0
                        NewDR.Item("Longitude") = 0
                    End If
                Catch
                End Try


                ' A failure in any assignment of this group skips the rest of the group and the
                ' Rows.Add, so no row is stored. Failures in the earlier groups only leave their
                ' own columns unset.
                Try

                    NewDR.Item("Altitude") = Mydr.Item("Altitude")
                    NewDR.Item("EntryTime") = Mydr.Item("LastUpdateTime")
                    NewDR.Item("Alerts") = Mydr.Item("Alerts")
                    NewDR.Item("Speed") = Mydr.Item("Speed")
                    NewDR.Item("Direction") = Mydr.Item("Direction")
                    NewDR.Item("Inputs") = Mydr.Item("Inputs")
                    NewDR.Item("Satellites") = Mydr.Item("Sattelites")
                    NewDR.Item("UTCTime") = Mydr.Item("UTCtime")
                    NewDR.Item("Voltage") = Mydr.Item("Voltage")
                    NewDR.Item("Temperature") = Mydr.Item("Temperature")
                    NewDR.Item("RSSI") = Mydr.Item("RSSI")
                    ' Only the last 16 characters of Status are kept.
                    NewDR.Item("Status") = Right(GetThisString(Mydr.Item("Status")), 16)
                    NewDR.Item("Comment") = Trim(Configuration.MyLogComment)
                    If Not dtLocation Is Nothing Then
                        ' Rows.Find looks up dtLocation by its primary key using the tracker ID.
                        ' With no match, Location is stored as an empty string.
                        dr3 = dtLocation.Rows.Find(NewDR.Item("ID"))
                    Else
                        dr3 = Nothing
                    End If
                    If Not dr3 Is Nothing Then
                        NewDR.Item("Location") = (GeoCoder.PutRowInLocation(dr3)).FullAddress
                    Else
                        NewDR.Item("Location") = ""
                    End If
                    Try
                        dtLog.Rows.Add(NewDR)
                    Catch
                    End Try
                Catch
                End Try
            Catch
            End Try
            ' NewLogEntry is set whenever system logging is on, whether or not the row was stored.
            NewLogEntry = True
        End If
    End Sub

    Public Sub WritePraveEntry(ByRef Etext As String)
        Dim FullFileName As String
        Dim Writeable As Boolean = True
        Dim FileFormat As Short

        ' File 13 is closed first, so a handle left open by an earlier call does not block the
        ' open below.
        FileClose(13)

        ' The rotation rules are the same as for the RT- program log, with a PRAVE prefix and a
        ' .txt extension. The name is written into the shared log_file_name.
        Select Case NewSystemLogTime
            'Standardize file name
            Case 0 '  0: One large system log file
                log_file_name = "PRAVELOG"
            Case 1 '  1: New file every day
                log_file_name = "PRAVE-" + DateString
            Case 2 '  2: New file every week
                log_file_name = "PRAVE-" + Trim(Str(Int(Sub1.Date2Julian(Today) / 7))) + _
                    "-" + Trim(CType(Year(Today), String))
            Case 3 '  3: New file every month
                log_file_name = "PRAVE-" + Trim(CType(Month(Today), String)) + _
                    "-" + Trim(CType(Year(Today), String))
            Case 4 '  4: New file every year
                log_file_name = "PRAVE-" + CType(Year(Today), String)
        End Select

        Try
            'Fix up filename
            If Right(log_file_path, 1) = "\" Then
                FullFileName = log_file_path + log_file_name + ".txt"
            Else
                FullFileName = log_file_path + "\" + log_file_name + ".txt"
            End If

            If FileExists(FullFileName) Then
                FileOpen(13, FullFileName, OpenMode.Append)
            Else
                If Not FileExists(log_file_path) Then
                    IO.Directory.CreateDirectory(log_file_path)
                End If
                FileOpen(13, FullFileName, OpenMode.Output)
            End If

            ' Etext is written as given, with no timestamp added, and any failure here is ignored.
            PrintLine(13, Etext)
        Catch ex As Exception
        End Try

        FileClose(13)

    End Sub


    Public Sub SaveError(ByVal Etext As String)
        Dim ErrEntry As String
        ErrEntry = DateString & ", " & TimeString & ", " & Etext & vbCrLf
        ' ErrorLog is a rolling in-memory buffer. Once it reaches MAX_ERRLOG_LEN, the new entry's
        ' length plus 10 characters are dropped from the front before appending. With a
        ' 1000-character log and a 40-character entry, the last 950 characters are kept and the
        ' result is 990. The cut can fall inside an older entry.
        If ErrorLog.Length >= MAX_ERRLOG_LEN Then
            ErrorLog = Right(ErrorLog, ErrorLog.Length - (ErrEntry.Length + 10))
        End If
        ErrorLog = ErrorLog & ErrEntry
    End Sub

    Public Function FindLogLineType(ByRef L As String) As Short
        FindLogLineType = 0
        ' L is passed ByRef, so the caller's string is trimmed too. Lines of 10 characters or
        ' fewer give 0. Under Option Compare Text the prefix match ignores case, so
        ' "objectpos,12,34" gives 1, and any other line gives 0.
        L = Trim(L)
        If Len(L) <= 10 Then Exit Function
        If Left(L, 9) = "OBJECTPOS" Then
            FindLogLineType = 1
            Exit Function
        End If
    End Function

End Module
