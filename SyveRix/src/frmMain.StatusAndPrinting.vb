' Runs the main form's periodic input pump, its status-bar tooltips and error summary, and its
' screen-capture printing. Timer2_Tick drives data handling: each tick drains every enabled
' channel's input buffer, reopens type-1 channels with many format errors, feeds the terminal
' window and forwards messages. MakeErrorText gathers the program's status flags into one
' timestamped report for the error-log window. Printing is two steps: a Capture routine fills the
' shared memoryImage bitmap from the screen, and PrintPage then scales that bitmap to the page
' width. A capture must come first, because PrintPage reads whatever memoryImage last held.
#Region "Imports"
Imports System.Threading
Imports System
Imports System.Threading.Thread
Imports System.Data.SqlClient
Imports System.Threading.Timer
Imports System.Drawing
Imports GpsViewNET
Imports GpsToolsNET
Imports GpsShapeNET
Imports MapPoint
Imports System.Globalization.CultureInfo
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports SharedDLLpc
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Data
Imports System.Math
Imports WINTRACINTgps
Imports Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        '** This timer is there to set up the serial ports and gather data from them
        '** This code does the major data processing from all serial port and TCPIP data sources

        Dim i As Integer

        Dim T1 As System.DateTime = System.DateTime.Now
        Dim T2 As System.DateTime
        Dim TimeDiff As System.TimeSpan
        ' Static, so it is set on the first tick only and survives between ticks; it marks the
        ' last forced garbage collection.
        Static GBClTime As System.DateTime = Now

        Try    'always do this with every timer to keep it from freezing in case of any error

            ' Channel handling is skipped until start-up has finished or while inputs are paused,
            ' but the message forwarding further down still runs on every tick.
            If Configuration.ProgramInitialized = True And Configuration.PauseInputs = False Then
                ' Channels are numbered from 1, so index 0 of DataChannel and InBuff is never
                ' visited here.
                For i = 1 To MAX_CHANNELS
                    If Configuration.DataChannel(i).Enabled = True Then
                        If Configuration.InBuff(i).Length > 0 Then
                            ' T1 is reset for each channel so that each channel is charged only
                            ' for its own HandleInput time.
                            T1 = System.DateTime.Now() 'used to check process times

                            Try
                                My.Forms.RadioCommunications.HandleInput(i)
                            Catch uax As UnauthorizedAccessException
                            Catch ex As Exception
                            End Try

                            T2 = System.DateTime.Now
                            TimeDiff = T2.Subtract(T1)
                            ' Adds this pass's elapsed time to the channel's running total; for
                            ' example, a HandleInput call taking 12.5 ms raises TimeUsed by 12.5.
                            Configuration.DataChannel(i).TimeUsed = Configuration.DataChannel(i).TimeUsed + TimeDiff.TotalMilliseconds
                        End If
                        ' Type 3 needs no follow-up; a type 1 channel that has built up more than
                        ' 20 format errors is reopened through OpenAChannel.
                        Select Case Configuration.DataChannel(i).Type
                            Case 3
                            Case 1
                                If Configuration.DataChannel(i).FormatErrors > 20 Then
                                    Try
                                        My.Forms.Communications.OpenAChannel(i)
                                    Catch uax As UnauthorizedAccessException
                                    Catch ex As Exception
                                    End Try
                                End If
                        End Select
                    End If
                Next
                ' Text queued for transmit is sent on the terminal's channel only while the
                ' terminal window is shown; once it is hidden, both terminal buffers are emptied.
                If Configuration.TerminalForm.Visible = True Then
                    If Configuration.TerminalTXtext.Length > 0 Then
                        Try
                            My.Forms.Communications.OutputData(Configuration.TerminalForm.ChannelNumber, Configuration.TerminalTXtext)
                        Catch uax As UnauthorizedAccessException
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    Configuration.TerminalRXtext = ""
                    Configuration.TerminalTXtext = ""
                End If
            End If
            Try
                My.Forms.RadioCommunications.ForwardMessages()
            Catch uax As UnauthorizedAccessException
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        Try
            'This little bit of code runs a garbage collect at a longer time interval.
            Dim TimeSinceGBCl As TimeSpan = Now.Subtract(GBClTime)
            ' Forces a collection at most once in any span of more than 60 minutes, however often
            ' the timer ticks.
            If TimeSinceGBCl.TotalMinutes > 60 Then
                GBClTime = Now
                GC.Collect()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MouseModeList_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MouseModeList.SelectedIndexChanged
        Try
            ' Set before the start-up check, so a change made during start-up still marks the
            ' settings file for saving.
            Configuration.UpdateINI = True
            If Configuration.ProgramInitialized = False Then Exit Sub

            ' Keeps the mode in force before this change, so it can be returned to later.
            Configuration.LastCursorMode = Configuration.CursorMode
            ' Indices 0 to 2 map straight to the same cursor mode and close the DX form. Index 3
            ' opens that form before switching to mode 3. Any other index leaves CursorMode as it
            ' was but still records the list index.
            Select Case MouseModeList.SelectedIndex
                Case 0
                    Configuration.CursorMode = 0
                    If My.Forms.DXForm.Visible = True Then My.Forms.DXForm.Hide()
                Case 1
                    Configuration.CursorMode = 1
                    If My.Forms.DXForm.Visible = True Then My.Forms.DXForm.Hide()
                Case 2
                    Configuration.CursorMode = 2
                    If My.Forms.DXForm.Visible = True Then My.Forms.DXForm.Hide()
                Case 3
                    Support.ShowForm(My.Forms.DXForm, 0, Me)
                    Configuration.CursorMode = 3
            End Select
            Configuration.MouseModeListIndex = MouseModeList.SelectedIndex
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ViewList_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewList.SelectedIndexChanged

        Try
            'Do nothing if program not initialized
            If Configuration.ProgramInitialized = False Then Exit Sub
            ' Redraws the object list for the newly chosen view, then moves focus to the zoom box.
            PutObjectListonMAP()
            ZoomCombo.Select()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ObjecListFilter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ObjecListFilter.KeyPress
        ' Swallows every key press, so the filter can only be changed with the mouse.
        e.Handled = True
    End Sub

    Private Sub ObjecListFilter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ObjecListFilter.MouseDown
        Try
            If ObjecListFilter.SelectedIndex > 0 Then
                ShowAll.Checked = False
            Else
                ShowAll.Checked = True
            End If
            ObjecListFilter.ForeColor = Color.Black
            ObjecListFilter.BackColor = Color.White
            ObjecListFilter.Refresh()
            ShowAll.Checked = False
            ObjecListFilter.Enabled = True
        Catch ex As Exception

        End Try
        Try
            If ObjecListFilter.SelectedIndex >= 0 Then
                ' The filter list is rebuilt before indexing it, so the filter string picked up
                ' reflects any edits to the user filters.
                DefineTodaysFilters()  'just in case something has changed in the user filters
                Configuration.CurrentObjectFilter = Configuration.ObjectFilters(ObjecListFilter.SelectedIndex)
                RefreshObjectlist(ObjectFilters(ObjecListFilter.SelectedIndex))
            End If
        Catch ex As Exception
            ' Any failure, such as an index past the end of ObjectFilters, leaves no filter in
            ' force rather than a stale one.
            Configuration.CurrentObjectFilter = ""
        End Try
        ' The map is redrawn only when the view on screen is the filtered view.
        If Configuration.TheFilteredMapView = ViewList.SelectedIndex Then
            PutObjectListonMAP()  ' this is here in case the filter selection changes what is seen in the current map view.
        End If
    End Sub

    Private Sub ClearTrackDotsFromMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearTrackDotsFromMapToolStripMenuItem.Click

        Try
            ' Clears the drawn dots and the stored track data together, so the dots cannot be
            ' redrawn from old data when the layers are refreshed.
            ClearLayer("Plots")
            ClearTrackData()
            Configuration.PlotDataShown = False
            SetViewedLayers()
            If My.Forms.LoadLog.Visible = True Then My.Forms.LoadLog.Activate()
            Me.MagicButton2.Visible = False

            ' The menu item disables itself, because there is nothing left to clear until plots
            ' are shown again.
            Me.ClearTrackDotsFromMapToolStripMenuItem.Enabled = False
        Catch ex As Exception
        End Try

    End Sub

    Private Sub GeoFenceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeoFenceListToolStripMenuItem.Click

        Try
            ' Every property is set before SetUpTableViewer, which runs before Show. Only admins
            ' get the save and delete buttons, and the table stays read-only.
            My.Forms.TableViewer.tvTable = dtFences
            My.Forms.TableViewer.Text = "List of Geo Fences"
            My.Forms.TableViewer.ShowSaveExitButton = Configuration.TheCurrentProgramUser.Admin
            My.Forms.TableViewer.ShowDeleteButton = Configuration.TheCurrentProgramUser.Admin
            My.Forms.TableViewer.FormWidth = 500
            My.Forms.TableViewer.UserCanEdit = False
            ' dtFences is shown through a row filter, so only rows on the Fences layer appear.
            My.Forms.TableViewer.RowFilter = "LAYER = 'Fences'"
            ' A fresh list is used each time, so columns hidden by an earlier use of the shared
            ' viewer do not carry over.
            My.Forms.TableViewer.HiddenColumns = New ArrayList
            My.Forms.TableViewer.HiddenColumns.Add("ID")
            My.Forms.TableViewer.SetUpTableViewer()
            My.Forms.TableViewer.Show()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub POIview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles POIview.Click

        Try
            My.Forms.FenceForm.Show()
            ' The form is shown first and then filled with the Points layer rows.
            My.Forms.FenceForm.LoadUpView("LAYER = 'Points'")
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LogTableInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogTableInfo.Click

    End Sub

    Private Sub LogTableInfo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogTableInfo.MouseHover

        Try
            ' Uses the same 750000-record threshold that MakeErrorText uses for its log-size
            ' warning.
            If Configuration.LogRecordCount > 750000 Then
                LogTableInfo.ToolTipText = "Warning: Log file is becomming large. Trim it for better performance. " & Configuration.LogRecordCount.ToString
            Else
                LogTableInfo.ToolTipText = "Number of records in the Log File: " & Configuration.LogRecordCount.ToString
            End If
            ' The text is attached to the whole ToolStrip through ToolTip1, so it shows wherever
            ' the strip is hovered until another item replaces it.
            ToolTip1.SetToolTip(ToolStrip, LogTableInfo.ToolTipText)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub stMousePosition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles stMousePosition.Click

    End Sub

    Private Sub stMousePosition_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles stMousePosition.MouseHover
        Try
            stMousePosition.ToolTipText = "The position of the mouse pointer on the map."
            ToolTip1.SetToolTip(ToolStrip, stMousePosition.ToolTipText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub stObjectDistance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles stObjectDistance.Click

    End Sub

    Private Sub stObjectDistance_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles stObjectDistance.MouseHover
        Try
            stObjectDistance.ToolTipText = "The distance from HOME to mouse pointer."
            ToolTip1.SetToolTip(ToolStrip, stObjectDistance.ToolTipText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub stCHbutton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles stCHbutton.MouseHover

        Try
            stCHbutton.ToolTipText = "Communication Channel Status. Click to display."
            ToolTip1.SetToolTip(ToolStrip, stCHbutton.ToolTipText)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub GPSbutton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles GPSbutton.MouseHover

        Try
            ' sender is typed as Object, so ToolTipText is reached by late binding.
            sender.ToolTipText = "Local GPS Status."
            ToolTip1.SetToolTip(ToolStrip, sender.ToolTipText)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SYSbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SYSbutton.Click

        Dim ButtonCaption As String = ""
        Dim ButtonColor As Object = Nothing

        Try
            ' Only the report text is used here; the caption and colour worked out by
            ' MakeErrorText are discarded.
            My.Forms.frmErrorLog.ErrorText.Text = MakeErrorText(ButtonCaption, ButtonColor)
            My.Forms.frmErrorLog.Show()
            My.Forms.frmErrorLog.Focus()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The checks run in a fixed order, and each match appends a timestamped line and overwrites
    ''' the caption and colour. The last match therefore decides the button: a local write error
    ''' together with 800000 log records gives "LOG" in light yellow, and an IP problem as well
    ''' turns it into "TCP" in light salmon. If nothing matches, both ByRef values stay as the
    ''' caller passed them. The accumulated ErrorLog is always added at the end. An exception
    ''' returns the text built up to that point.
    ''' </summary>
    Function MakeErrorText(ByRef ButtonCaption As String, ByRef ButtonColor As Color) As String

        Dim ErrorSites() As String
        MakeErrorText = ""

        Try

            If LocalWriteError Then
                MakeErrorText = MakeErrorText & Now.ToString & "  Error writing to local disk. Security or OS restricted? " & vbCrLf
                ButtonCaption = "OS"
                ButtonColor = Color.LightYellow
            End If

            If MP2010Enabled And Not userMapOK Then
                MakeErrorText = MakeErrorText & Now.ToString & "  Error with MapPoint map.  GaldaVik cannot communicate with it. " & vbCrLf
                ButtonCaption = "MAP"
                ButtonColor = Color.LightYellow
            End If

            If UpdateReadErrors > 0 Then
                MakeErrorText = MakeErrorText & Now.ToString & "  Database connection error.  Cannot connect to the 'TrackedObjects' database.  This error must be corrected for the program to properly operate. " & vbCrLf
                ButtonCaption = "Data"
                ButtonColor = Color.LightSalmon
            End If

            If LogRecordCount > 750000 Then
                MakeErrorText = MakeErrorText & Now.ToString & "  Log Database Is getting too large. You should delete old log entries." & vbCrLf
                ButtonCaption = "LOG"
                ButtonColor = Color.LightYellow
            End If

            ' Either a failed connection or a failed connection test gives the red Data state,
            ' with the database error text and server details added to the report.
            If SQLdatabase.ConnectedOK = False Or ConnectionTestOK = False Then
                MakeErrorText = MakeErrorText & Now.ToString & "  " & SQLdatabase.ErrorText & vbNewLine
                MakeErrorText = MakeErrorText & "Server info  : " & My.Forms.DBAdminForm.OurDatabaseInfo() & vbNewLine
                ButtonCaption = "Data"
                ButtonColor = Color.Red
            End If

            ' The length thresholds here and below ignore very short status strings, so only real
            ' messages are reported.
            If LOGbackupStatus.Length > 4 Then
                MakeErrorText = MakeErrorText & Now.ToString & "  " & LOGbackupStatus & vbNewLine
                ButtonCaption = "LOG"
                ButtonColor = Color.LightYellow
            End If

            If My.Forms.SocialTwitter.TwitterServerError.Length > 2 Then
                MakeErrorText = MakeErrorText & Now.ToString & "  " & My.Forms.SocialTwitter.TwitterServerError & vbNewLine
                ButtonCaption = "NET"
                ButtonColor = Color.LightYellow
            End If

            If IPAddressProblem.Length > 1 Then
                MakeErrorText = MakeErrorText & Now.ToString & "  " & IPAddressProblem & vbCrLf
                ButtonCaption = "TCP"
                ButtonColor = Color.LightSalmon
            End If

            MakeErrorText = MakeErrorText & ErrorLog

        Catch ex As Exception
        End Try

    End Function

    Private Sub SYSbutton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SYSbutton.MouseHover
        Try
            sender.ToolTipText = "System Status."
            ToolTip1.SetToolTip(ToolStrip, sender.ToolTipText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UserModeText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserModeText.Click

    End Sub

    Private Sub UserModeText_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserModeText.MouseHover
        Try
            ' The user name is read from TheUser at the current user index; a bad index is
            ' absorbed by the Catch.
            sender.ToolTipText = "Current User: " & Configuration.TheUser(Configuration.TheCurrentUserIndex).UserName
            ToolTip1.SetToolTip(ToolStrip, sender.ToolTipText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Map1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map1.MouseHover

        Dim TheMap As GpsViewNET.Map
        Dim pos As GpsToolsNET.Position
        Dim pt As New GpsViewNET.Point
        Dim sp As System.Drawing.Point

        Try
            ' The map reports positions in its own pixel space, with its current Position at the
            ' centre of the control.
            TheMap = CType(sender, GpsViewNET.Map)
            If Not TheMap Is Nothing Then
                ' MousePosition is on the screen. The map takes points in its own pixels, where its
                ' position lies at the middle of the control.
                sp = TheMap.PointToClient(MousePosition)
                pt = Map1.Position2Point(Map1.Position)
                ' Shifts the centre point by the mouse's offset from the middle of the control. On
                ' an 800 by 600 map with the mouse at client point (500, 200), X moves by 500 -
                ' 400 = +100 and Y moves by 200 - 300 = -100.
                pt.X = pt.X + sp.X - Map1.Width \ 2
                pt.Y = pt.Y + sp.Y - Map1.Height \ 2

                pos = Map1.Point2Position(pt)
                ' CShort throws for an ID outside the Short range; the Catch then leaves the
                ' previous ID text showing.
                ClosestIDtext.Text = "ID: " & CShort(FindNearestID(pos)).ToString
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Map1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map1.MouseMove
    End Sub

    Private Sub ClosestIDtext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosestIDtext.Click
    End Sub

    Private Sub ClosestIDtext_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClosestIDtext.MouseHover
        Try
            sender.ToolTipText = "Closest object to mose position"
            ToolTip1.SetToolTip(ToolStrip, sender.ToolTipText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintFormMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub PageSetupToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        Try
            PageSetupDialog1.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintSetup_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage


        ' Vertical offset of the image, in scaled units, which leaves room for the header line at
        ' the top.
        Dim vertloc As Integer = 30

        Dim printwidth As Single
        Dim ratio As Single = 1
        Dim offset As Integer
        Dim Area As RectangleF

        Try
            ' Mono leaves PrintableArea empty; the whole paper, upright as PrintableArea is, stands in.
            Area = e.PageSettings.PrintableArea
            If Area.IsEmpty Then Area = New RectangleF(0, 0, e.PageSettings.PaperSize.Width, e.PageSettings.PaperSize.Height)
            ' In landscape the upright printable area is turned, so its height, less the top and
            ' bottom margins, is the usable width.
            If e.PageSettings.Landscape = True Then
                printwidth = Area.Height - e.PageSettings.Margins.Top - e.PageSettings.Margins.Bottom
            Else
                printwidth = Area.Width - e.PageSettings.Margins.Left - e.PageSettings.Margins.Right
            End If

            offset = e.Graphics.ClipBounds.X

            ' Scales the captured bitmap to fit the usable width. For example, an 850-unit width
            ' with 100-unit left and right margins leaves 650; a 1300-pixel-wide capture then
            ' gives a ratio of 0.5.
            ratio = printwidth / memoryImage.Width

            ' The header is drawn before the scale transform, so it prints at full size whatever
            ' the ratio.
            e.Graphics.DrawString(ProgramName & "  " & Now.ToString, SystemFonts.CaptionFont, Brushes.Black, 0, 0)

            e.Graphics.ScaleTransform(ratio, ratio)

            ' Drawn under the transform, so the 30-unit offset also shrinks; at a ratio of 0.5 the
            ' image starts 15 units down. HasMorePages is left at its default, so this prints one
            ' page.
            e.Graphics.DrawImage(memoryImage, 0 * ratio, vertloc)
            ' The transform is reset after drawing so that the scaling does not stay on the
            ' Graphics object.
            e.Graphics.ResetTransform()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the screen pixels inside the form's bounds, so anything lying on top of the form is
    ''' captured with it.
    ''' </summary>
    Private Sub CaptureScreen(ByVal TheForm As Form)

        Dim myGraphics As Graphics = TheForm.CreateGraphics()

        Dim s As Size = TheForm.Size

        Try
            myGraphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
            ' The bitmap is created from the form's Graphics so that it takes on the display's
            ' resolution.
            memoryImage = New Bitmap(s.Width, s.Height, myGraphics)
            Dim memoryGraphics As Graphics = Graphics.FromImage(memoryImage)
            memoryGraphics.CopyFromScreen(TheForm.Location.X, TheForm.Location.Y, 0, 0, s)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works out the map panel's screen rectangle from the form's position and its layout. The
    ''' width and height are Panel2 of SplitContainer1 plus 2 and 4 pixels.
    ''' </summary>
    Private Sub CaptureMap()
        Dim myGraphics As Graphics = Me.CreateGraphics
        Dim s As Size

        Dim location As System.Drawing.Point

        Try
            s.Width = SplitContainer1.Panel2.Width + 2
            s.Height = SplitContainer1.Panel2.Height + 4

            location = Me.Location + SplitContainer2.Location
            ' X adds the form's left padding, the width of the left panel and Panel2's left margin
            ' to the container's offset.
            location.X += Me.Padding.Left + SplitContainer2.Panel1.Width + SplitContainer2.Panel2.Margin.Left
            ' Y moves below the menu bar and the upper panel; Panel2's right margin is added here
            ' as well.
            location.Y += MainMenu1.Size.Height + SplitContainer1.Panel1.Height + SplitContainer2.Panel2.Margin.Right

            memoryImage = New Bitmap(s.Width, s.Height, myGraphics)

            Dim memoryGraphics As Graphics = Graphics.FromImage(memoryImage)
            memoryGraphics.CopyFromScreen(location.X, location.Y, 0, 0, s)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Captures one split container at its full size. Its screen position is taken from the form's
    ''' location plus the container's offset, the form's padding and the menu bar height.
    ''' </summary>
    Private Sub CaptureContainer(ByVal SC As SplitContainer)
        Dim myGraphics As Graphics = Me.CreateGraphics
        Dim s As Size

        Dim location As System.Drawing.Point

        Try
            s.Width = SC.Width
            s.Height = SC.Height

            location = Me.Location + SC.Location
            location.X += Me.Padding.Left
            location.Y += Me.Padding.Top
            location.Y += MainMenu1.Size.Height

            memoryImage = New Bitmap(s.Width, s.Height, myGraphics)

            Dim memoryGraphics As Graphics = Graphics.FromImage(memoryImage)
            memoryGraphics.CopyFromScreen(location.X, location.Y, 0, 0, s)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintFormToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub PageSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PageSetupToolStripMenuItem.Click
        Try
            ' Captures the map area into memoryImage, then passes it to PrintTheCapture; this menu
            ' item prints rather than opening page setup.
            CaptureMap()
            PrintTheCapture()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintGaldaVikScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintGaldaVikScreenToolStripMenuItem.Click
        Try
            ' Captures the whole main form rather than only the map before printing.
            CaptureScreen(Me)
            PrintTheCapture()
        Catch ex As Exception
        End Try
    End Sub

End Class
