' Turns a tracked object's data row into a labelled text summary on a background worker, then
' formats it in a RichTextBox and publishes it as RTF for other classes to read.
' ShowThisObjectsInfo hands the row over through ObjectsRow and starts the worker; DoWork copies
' the row, builds the text and sends an InfoResults through ReportProgress; the progress handler
' bolds the labels, colours the input and flag lines, and sets ObjectInformationRTF and
' NewObjectInformation. RunWorkerCompleted then starts any row that arrived in the meantime.
' GetMyGPSinfo builds a similar summary of the own GPS synchronously, and the last two methods
' bind and filter an alert grid. Under Option Compare Text, the = and <> string tests here ignore
' case.
Option Compare Text
Imports GpsToolsNET
Imports Microsoft.VisualBasic.Compatibility

Public Class TrackedObjectInfo


#Region " ----------------------------------------------------------------- Configuration -------------------------------- "
#End Region

#Region " ----------------------------------------------------------------- Init -------------------------------- "


    ''' <summary>
    ''' Handoff from ShowThisObjectsInfo to DoWork; DoWork clears it as soon as it has taken a copy.
    ''' </summary>
    Public ObjectsRow As System.Data.DataRow      'Incoming row to display the info from for that object
    ''' <summary>
    ''' Set to True after each finished build, by both the progress handler and GetMyGPSinfo;
    ''' nothing in this class sets it back to False.
    ''' </summary>
    Public NewObjectInformation As Boolean = False
    Public ObjectInformationRTF As String        'Contains the RTF text for other classes to verify
    Public ObjectTitle As String = ""
    Public ObjectsName As String = ""
    Public ObjectsID As Integer = 0
    ''' <summary>
    ''' Used by both formatters. GetMyGPSinfo disposes it and leaves it Nothing, so the progress
    ''' handler creates a new box when it finds Nothing.
    ''' </summary>
    Friend MyRichTectBox As New RichTextBox
    ''' <summary>
    ''' These four fonts are shared by every build rather than created on each call.
    ''' </summary>
    Private InfoRegularFont As Font = New Font("Verdana", 8, FontStyle.Regular)
    Private InfoBoldFont As Font = New Font("Verdana", 8, FontStyle.Bold)
    Private InfoItalFont As Font = New Font("Verdana", 8, FontStyle.Italic)
    Private InfoTitleFont As Font = New Font("Verdana", 9, FontStyle.Bold)

#End Region

#Region " ---------------------------------------------------------- Thread to Show info, Rich Text --------------------------------------- "
    ''' <summary>
    ''' Created on the first call to ShowThisObjectsInfo and reused for every later request.
    ''' </summary>
    Dim WithEvents ShowObjectsInfoWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Holds the newest row that arrived while the worker was busy; RunWorkerCompleted takes it and
    ''' clears it.
    ''' </summary>
    Private PendingObjectsRow As System.Data.DataRow

    Public Sub ShowThisObjectsInfo(ByVal dr As System.Data.DataRow)
        Try
            If ShowObjectsInfoWorker Is Nothing Then
                ShowObjectsInfoWorker = New System.ComponentModel.BackgroundWorker
                ShowObjectsInfoWorker.WorkerReportsProgress = True
            End If
            ShowObjectsInfoWorker.WorkerSupportsCancellation = True
            ' A request that arrives while a build is still running is stored and started when the
            ' running build completes; only the latest such request is kept. DoWork never checks
            ' CancellationPending.
            If ShowObjectsInfoWorker.IsBusy Then
                ShowObjectsInfoWorker.CancelAsync()
            End If
        Catch ex As Exception
        End Try
        Try
            If Not ShowObjectsInfoWorker.IsBusy Then
                ' ObjectsRow must be set before RunWorkerAsync, because DoWork reads it as its
                ' first step.
                ObjectsRow = dr
                ShowObjectsInfoWorker.RunWorkerAsync()
            Else
                Dim EndWaitTime As Date
                EndWaitTime = Now
                PendingObjectsRow = dr
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Drops the handoff row when the worker is disposed, so no row stays referenced.
    ''' </summary>
    Private Sub ShowObjectsInfoWorker_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowObjectsInfoWorker.Disposed
        Try
            ObjectsRow = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowObjectReady()

    End Sub


    Private Sub ShowObjectsInfoWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles ShowObjectsInfoWorker.ProgressChanged
        ' The only UserState reported is the InfoResults from DoWork, so this cast matches the
        ' report sent at 90 percent.
        Dim Results As InfoResults = DirectCast(e.UserState, InfoResults)
        Me.ObjectTitle = Results.Headline
        Me.ObjectsID = Results.ID
        Me.ObjectsName = Results.Name
        Dim RegularFont As Font
        Dim BoldFont As Font
        Dim ItalFont As Font
        Dim TitleFont As Font
        If MyRichTectBox Is Nothing Then
            MyRichTectBox = New RichTextBox
        End If
        RegularFont = InfoRegularFont
        BoldFont = InfoBoldFont
        ItalFont = InfoItalFont
        TitleFont = InfoTitleFont
        Try
            Try
                MyRichTectBox.Visible = False
                MyRichTectBox.Clear()
                ' The lines end in Chr(13), which Mono's box does not break on as Windows' does.
                MyRichTectBox.Text = Results.RichText.Replace(Chr(13), vbLf)
            Catch ex As Exception
            End Try
            Try  'Color and font are read at the cursor and extend to the next change in either
                ' Setting Font on the whole box resets every earlier formatting to the regular
                ' font before the labels are bolded.
                MyRichTectBox.Font = RegularFont
                If Not MyRichTectBox.SelectionFont Is Nothing Then
                    MyRichTectBox.SelectionFont = BoldFont
                End If
                MyRichTectBox.SelectionColor = System.Drawing.Color.Black
            Catch ex As Exception
            End Try
            ' Find selects only the first match. If a label is missing, as "Located : " is when
            ' there is no address, the selection stays where it was and the bold is applied again
            ' to the previous label.
            MyRichTectBox.Find("Located : ", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("ID: ", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Speed: ", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Name:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Heading:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Position:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("RSSI:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Reported at  :", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Last moved at:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Alt:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Distance:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Bearing:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Temp:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Voltage:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Sats:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.DeselectAll()

            ' The input and flag lines are found by their whole text, so they are coloured only
            ' where that exact text first appears. Mono's Find throws on an empty text, where
            ' Windows finds nothing.
            If Len(Results.InputText) > 0 Then MyRichTectBox.Find(Results.InputText, RichTextBoxFinds.MatchCase)
            ' When InputText is empty the Find is skipped, so the italic and blue go to the empty
            ' selection left by DeselectAll.
            MyRichTectBox.SelectionFont = ItalFont
            MyRichTectBox.SelectionColor = Color.Blue
            ' ForeColor stays black for the whole box; only the selected text keeps the blue or
            ' red set just before.
            MyRichTectBox.ForeColor = Color.Black
            If Len(Results.FlagText) > 0 Then MyRichTectBox.Find(Results.FlagText, RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = TitleFont
            MyRichTectBox.SelectionColor = Color.Red
            MyRichTectBox.ForeColor = Color.Black
            MyRichTectBox.Refresh()
            ' Any exception above stores the plain text instead and still sets the flag.
            Me.ObjectInformationRTF = MyRichTectBox.Rtf  'The RTF further formats the text
            Me.NewObjectInformation = True
        Catch ex As Exception
            'This shows the normal text.
            Me.ObjectInformationRTF = Results.RichText
            Me.NewObjectInformation = True
            Exit Try
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It builds the text from a copy of the row, and the progress
    ''' handler does all RichTextBox work.
    ''' </summary>
    Private Sub ShowObjectsInfoWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ShowObjectsInfoWorker.DoWork
        Dim TXT As String = ""
        Dim Bea As String
        Dim Pos As New Position
        Dim AltMtr As String = "?"
        Dim Sat As Integer = 0
        ' UseThisData is set to False on a missing or unreadable position but is never read
        ' afterwards.
        Dim UseThisData As Boolean = True
        Dim Hex As String = ""
        Dim Lat As String = "?"
        Dim Lon As String = "?"
        Dim Dist As String = ""
        Dim HasPos As Boolean = False
        ' TSL gives locked access for the row copy and for the Location lookup, since the shared
        ' tables can change while this runs.
        Dim TSL As New SyncLockedTasks
        Dim InfoResults As New InfoResults
        Dim dRow As System.Data.DataRow = Nothing
        Dim LocationRow As System.Data.DataRow
        Try
            Try
                If Not ObjectsRow Is Nothing Then
                    dRow = TSL.CopyRowSyncLocked(ObjectsRow)   'This frees up data from the original
                    ObjectsRow = Nothing               'so it is not tied up on other classes and can be deleted and re-added
                End If
            Catch ex As Exception
                Exit Sub
            End Try
            If dRow Is Nothing Then Exit Sub      'We don't have to read the location row

            With dRow
                Dim ExtraAddress As ObjectLocation
                Try
                    ' Both sides of And are evaluated. If either coordinate is DBNull, the shared
                    ' selection IDs are reset to 0 and the position fields keep their "?"
                    ' defaults.
                    If Not IsDBNull(.Item("Latitude")) And Not IsDBNull(.Item("Longitude")) Then
                        If ValidatePosition(.Item("Latitude"), .Item("Longitude"), 1) Then
                            Pos.Latitude = CType(.Item("Latitude"), Double)
                            Pos.Longitude = CType(.Item("Longitude"), Double)
                            HasPos = True
                            ' If ValidatePosition fails, Pos keeps its default, Dist stays empty
                            ' and Lat/Lon stay "?", and the bearing below is shown as "?".
                            Dim DX As Integer = CInt(LatLonCalculations.DXfromHome(Pos))
                            Dist = MakeDistance(DX)
                            Lat = RadToString(.Item("Latitude"), "Lat")  'Shows degrees
                            Lon = RadToString(.Item("Longitude"), "Lon")
                            ' The satellite count is read only for a valid position; otherwise it
                            ' stays 0.
                            Sat = GetThisInt(.Item("Sattelites"))
                        End If
                    Else
                        UseThisData = False
                        CurrentSelObjID = 0
                        CurrentObjectShown = 0
                    End If
                Catch ex As Exception
                    UseThisData = False
                    CurrentSelObjID = 0
                    CurrentObjectShown = 0
                End Try

                ' If altitude is DBNull, AltMtr stays "?". If it is 120, the text is "120"
                ' followed by the unit from MorFt.
                If Not IsDBNull(.Item("Altitude")) Then
                    Dim Alt As Integer
                    Alt = GetThisInt(.Item("Altitude"))
                    AltMtr = Alt.ToString & MorFt()
                End If

                Try
                    If Not IsDBNull(.Item("BitsUsed")) Then
                        ' BitsUsed is kept as a decimal integer string. Its low sixteen bits are
                        ' later passed on as an Int16.
                        Hex = CType(GetThisInt(.Item("BitsUsed")), String)
                    Else
                        Hex = CStr(0)
                    End If
                Catch ex As Exception

                End Try
                'The address is in the Location row which for some reason is tied up if you use it from here.
                Try

                    If Not dtLocation Is Nothing Then
                        ' The lookup is keyed by CurrentObjectShown, not by the copied row's ID.
                        ' After a missing coordinate it has just been set to 0.
                        LocationRow = TSL.GetRowSyncLocked(dtLocation, CurrentObjectShown)
                    Else
                        LocationRow = Nothing
                    End If
                    If Not LocationRow Is Nothing Then
                        Dim LB As ObjectLocation
                        LB = PutRowInLocation(LocationRow)  'This takes a row 
                        ExtraAddress.FullAddress = LB.FullAddress
                    Else
                        ExtraAddress.FullAddress = ""
                    End If
                    ' Name and ID sit inside this Try, so a failed address lookup leaves them
                    ' unset in InfoResults.
                    InfoResults.Name = CStr(.Item("Name"))
                    InfoResults.ID = CType(.Item("ID"), Integer)
                Catch ex As Exception
                End Try
                Try
                    ' Str puts a leading space before a non-negative number, so ID 42 gives "ID:
                    ' 42".
                    TXT = "ID: " + Str(.Item("ID")) + "   Name: " & .Item("Name") & Chr(13)
                    ' The "###0" format rounds the heading to a whole number, for example 123.6
                    ' becomes "124".
                    TXT += "Speed: " + CStr(GetThisInt(.Item("Speed"))) + "  Heading: " + Format(GetThisSingle(.Item("Direction")), "###0") + " Alt: " + AltMtr + Chr(13) + "Distance: "
                    TXT += Dist + "  Bearing: "
                    If HasPos Then
                        Bea = MakeBearing(Pos.Bearing(Home, 1))
                    Else
                        Bea = "?"
                    End If
                    TXT += Bea + Chr(13)    'Bearing is in radians and defaults to straight line, Bearing(pos_to, pos_from, rhumb)
                    Try
                        If ExtraAddress.FullAddress.Length > 0 Then TXT += ("Located : " + ExtraAddress.FullAddress + Chr(13))
                    Catch ex As Exception
                    End Try
                    TXT += ("Position: " + Lat + "  " + Lon) + Chr(13)
                    ' Voltage keeps one decimal with a trailing V, for example 12.34 becomes
                    ' "12.3V".
                    TXT += "Temp: " & VB6.Format(GetThisInt(.Item("Temperature")), "###0") + CorF() + "  Voltage: " & VB6.Format(GetThisSingle(.Item("Voltage")), "##0.0V") + Chr(13)
                    TXT += "RSSI: " & (Format(GetThisInt(.Item("RSSI")), "##0") & "dBm Sats: " & Sat.ToString & Chr(13))
                    TXT += ("Reported at  : " + .Item("LastUpdateTime").ToString + Chr(13))
                    TXT += ("Last moved at: " + .Item("LastMovement").ToString + Chr(13))


                    If Not IsDBNull(.Item("Inputs")) Then
                        ' On a little-endian machine, ToInt16 of the Int32 bytes keeps the low two
                        ' bytes. BitsUsed 70000 (hex 11170) gives 4464, and 40000 gives -25536.
                        InfoResults.InputText = ListInputs(GetThisInt(.Item("Inputs")), BitConverter.ToInt16(BitConverter.GetBytes(CInt(Hex)), 0))
                    Else
                        InfoResults.InputText = ""
                    End If
                    TXT += InfoResults.InputText
                    ' A line end is added only when there is input text, so a row with no inputs
                    ' adds no empty line.
                    If InfoResults.InputText.Length > 0 Then
                        TXT += Chr(13)
                    End If

                    Try
                        ' A failed flag lookup gives an empty FlagText, which the progress handler
                        ' then skips in its Find.
                        InfoResults.FlagText = ListFlags(GetThisString(.Item("Status")))
                    Catch ex As Exception
                        InfoResults.FlagText = ""
                    End Try
                    TXT += InfoResults.FlagText
                Catch ex As Exception
                    ' Any exception while building the lines replaces the whole text with "?? "
                    ' and the message; the headline and report still go out.
                    TXT = "?? " + ex.Message
                End Try
                ' If this line or the report throws, the outer handler ends the work silently and
                ' NewObjectInformation is not set for this row.
                InfoResults.Headline = ObjectTypeText + " Info: " & .Item("Name")
                InfoResults.RichText = TXT
                ShowObjectsInfoWorker.ReportProgress(90, InfoResults)
            End With                 'Report back to main program and let it forward to the other classes
        Catch ex As Exception
        End Try
        Try
            dRow = Nothing
            ' Cleared again so a finished build never leaves a row in the handoff field.
            ObjectsRow = Nothing
            Pos = Nothing
            TSL = Nothing
        Catch ex As Exception
        End Try
        '
    End Sub

    ''' <summary>
    ''' The worker is no longer busy when this event is raised, so ShowThisObjectsInfo starts the
    ''' pending row directly instead of storing it again.
    ''' </summary>
    Private Sub ShowObjectsInfoWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ShowObjectsInfoWorker.RunWorkerCompleted
        If Not PendingObjectsRow Is Nothing Then
            Dim NextRow As System.Data.DataRow = PendingObjectsRow
            PendingObjectsRow = Nothing
            ShowThisObjectsInfo(NextRow)
        End If

    End Sub
#End Region
    
#Region " ------------------------------------------------------ Supporting Stuff ----------------------------------- "
    ''' <summary>
    ''' Carries one build's results from DoWork to the progress handler as the report's UserState.
    ''' InputText and FlagText are kept separately so they can be found and coloured.
    ''' </summary>
    Public Class InfoResults
        Public Headline As String
        Public RichText As String
        Public Name As String
        Public ID As Integer
        Public InputText As String
        Public FlagText As String
    End Class
#End Region

    Dim bsAlerts As BindingSource
#Region "----------------------------------------------------------------  Support Form ----------------------------------------------- "

    Private Sub TrackedObjectInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Builds on the calling thread, using a fresh RichTextBox that is disposed at the end, so
    ''' MyRichTectBox is Nothing afterwards.
    ''' </summary>
    Public Sub GetMyGPSinfo()
        Dim TXT As String = ""
        Dim Bea As String = ""
        Dim Tit As String = ""
        Dim Pos As New Position
        Dim Lat As String = "?"
        Dim Lon As String = "?"
        Dim AddressString As String = ""
        Dim HasPos As Boolean = True
        Dim AltDegMtr As String = "?"
        Dim CompassHeading As Single
        Dim Sat As Integer = 0
        If Not MyRichTectBox Is Nothing Then MyRichTectBox.Dispose()
        MyRichTectBox = New RichTextBox

        ' Lat, Lon and altitude are read before the validity test but are shown only when ValidPos
        ' is True.
        Lat = RadToString(MyGPS.Lat, "Lat")
        Lon = RadToString(MyGPS.Lon, "Lon")
        AltDegMtr = CType(MyGPS.Altitude, String)
        CompassHeading = MyGPS.Direction

        TXT = "MY GPS Location " + Chr(13)
        If MyGPS.ValidPos Then
            TXT += ("Position : " + Lat + "  " + Lon) + Chr(13)
            TXT += ("Heading  : " + CompassHeading.ToString) + Chr(13)
            TXT += ("Altitude : " + AltDegMtr.ToString) + Chr(13)
            TXT += ("UTC Time : " + MyGPS.UTCTime) + Chr(13)
            TXT += ("Last NMEA: " + MyGPS.LastUpdate.ToString) + Chr(13)
        Else
            TXT += "Position : ??" & Chr(13)
            TXT += "Heading  : ?" + Chr(13)
            TXT += "Altitude : ?" + Chr(13)
            TXT += ("Last GPS message : " + MyGPS.LastUpdate.ToString) + Chr(13)
        End If
        Dim RegularFont As Font
        Dim BoldFont As Font
        Dim ItalFont As Font
        Dim TitleFont As Font
        RegularFont = InfoRegularFont
        BoldFont = InfoBoldFont
        ItalFont = InfoItalFont
        TitleFont = InfoTitleFont
        Try
            Try
                MyRichTectBox.Visible = True
                MyRichTectBox.Clear()
            Catch ex As Exception
            End Try
            MyRichTectBox.Font = RegularFont
            If Not MyRichTectBox.SelectionFont Is Nothing Then
                MyRichTectBox.SelectionFont = BoldFont
            End If
            MyRichTectBox.SelectionColor = System.Drawing.Color.Black
            ' The text is set after the font and selection settings here, while the progress
            ' handler sets the text first.
            MyRichTectBox.Text = TXT.Replace(Chr(13), vbLf)
            MyRichTectBox.Find("MY GPS Location ", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Position :", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Heading  :", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Altitude :", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("UTC Time :", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Find("Last NMEA:", RichTextBoxFinds.MatchCase)
            MyRichTectBox.SelectionFont = BoldFont
            MyRichTectBox.Refresh()
            Me.ObjectInformationRTF = MyRichTectBox.Rtf  'The RTF further forma,tts the text
            Me.NewObjectInformation = True
        Catch ex As Exception
            'This shows the normal text.
            ObjectInformationRTF = TXT
            NewObjectInformation = True
        End Try
        Try
            MyRichTectBox.Dispose()
            MyRichTectBox = Nothing
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The grid gets the table held by bsAlerts. Adding rows is disabled, and the grid is read-only
    ''' with 15-pixel rows.
    ''' </summary>
    Public Sub InitializeObjectAlertList(ByRef TheDGV As DataGridView)
        bsAlerts = New BindingSource
        bsAlerts.DataSource = dtAlerts
        TheDGV.DataSource = bsAlerts.DataSource
        TheDGV.AllowUserToAddRows = False
        TheDGV.AllowUserToOrderColumns = True
        TheDGV.AllowUserToResizeColumns = True
        TheDGV.ReadOnly = True
        TheDGV.RowTemplate.Height = 15
    End Sub
    Public Sub BuildAlertListForMe(ByVal ID As Integer, ByRef TheDGV As DataGridView)
        Try
            If bsAlerts Is Nothing Then
                InitializeObjectAlertList(TheDGV)
            ElseIf bsAlerts.DataSource.ToString <> dtAlerts.ToString Then
                InitializeObjectAlertList(TheDGV)
            End If
            TheDGV.RowHeadersVisible = False

            ' For ID 7 the filter reads "ID = '7' and ActiveAlert = TRUE".
            bsAlerts.Filter = "ID = '" & ID.ToString & "' and ActiveAlert = TRUE "

            For Each dgc As DataGridViewColumn In TheDGV.Columns
                ' Only the ID, RuleName, InitialTime and Acknowledged columns stay visible; every
                ' other column is hidden.
                If dgc.Name = "ID" Or dgc.Name = "RuleName" Or dgc.Name = "InitialTime" Or dgc.Name = "Acknowledged" Then
                    dgc.Visible = True
                Else
                    dgc.Visible = False
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
#End Region

End Class
