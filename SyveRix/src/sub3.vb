' Rebuilds the main form's object grid. It binds dtObjects through a fresh BindingSource, then
' hides, shows and relabels the generated columns by name. Next it adds the unbound IdleTime,
' Street and City columns when they are absent. Last, it applies the saved widths and display
' order. It returns True only when all of this finished; otherwise the grid may be left partly
' configured.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Module sub3


    Public Function InitializeObjectView() As Boolean


        InitializeObjectView = False
        ' Without a database connection the grid is not touched and False is returned.
        If SQLdatabase.ConnectedOK = False Then Exit Function

        Try

            ' Clearing the columns first means the columns generated from the new binding match
            ' the current dtObjects schema.
            frmMain.ObjectView.Columns.Clear()
            frmMain.ObjectView.RowTemplate.Height = 20
            Bindingsource2 = Nothing
            Bindingsource2 = New BindingSource
            Bindingsource2.DataSource = dtObjects
            frmMain.ObjectView.DataSource = Bindingsource2
            Dim TheCount As Integer = frmMain.ObjectView.ColumnCount

            With frmMain.ObjectView
                .ColumnHeadersHeight = 20
                .RowHeadersVisible = False

                If TheCount = 0 Then
                End If

                ' Each lookup by name needs dtObjects to have that column. A missing name returns
                ' Nothing, and setting a property on it throws, which skips the rest, shows the
                ' message and returns False.
                .Columns("Status").Visible = True
                .Columns("Status").HeaderText = "Stat"
                .Columns("SatPrecision").Visible = False
                .Columns("IconName").Visible = False
                .Columns("TrackColor").Visible = False
                .Columns("Bitsused").Visible = False
                .Columns("UTCdate").Visible = False
                .Columns("Enabled").Visible = False
                .Columns("MDT").Visible = False
                .Columns("Rotate").Visible = False

                .Columns("Displayed").Visible = True
                ' Gives the Displayed column check-box cells, so its values show as check boxes.
                Dim DisplayCheck As New DataGridViewCheckBoxCell

                .Columns("Displayed").CellTemplate = DisplayCheck

                .Columns("ID").AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                .Columns("ID").Frozen = True

                .Columns("Name").HeaderText = "Name"
                .Columns("UserGroup").Visible = True
                .Columns("UserGroup").HeaderText = "User Group"
                .Columns("LastUpdateTime").HeaderText = "Time & Date"
                .Columns("LastUpdateTime").Width = 100
                .Columns("LastUpdateTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("Latitude").HeaderText = "Latitude"
                .Columns("Longitude").HeaderText = "Longitude"
                .Columns("Altitude").HeaderText = "Alt."
                .Columns("Speed").HeaderText = "Speed"
                .Columns("Alerts").HeaderText = "Alerts"
                .Columns("Direction").HeaderText = "Heading"
                .Columns("Sattelites").HeaderText = "Sats"
                .Columns("RSSI").HeaderText = "RSSI"
                .Columns("Temperature").HeaderText = "Temp"
                .Columns("UTCtime").HeaderText = "UTC Time"
                .Columns("Inputs").HeaderText = "Ins"
                .Columns("PortNum").HeaderText = "Chan"
                .Columns("Voltage").HeaderText = "Volts"
                .Columns("Outputs").HeaderText = "Outs"
                .Columns("LastMovement").HeaderText = "Last Motion On"

                .Columns("LastPositionTime").Visible = True

                '----------POI related -----------------
                .Columns("ClosestPOIname").Visible = True
                .Columns("ClosestPOIdistance").Visible = True
                .Columns("ClosestPOIname").HeaderText = "Nearest POI"
                .Columns("ClosestPOIdistance").HeaderText = "Distance to POI"


                ' Columns.Add creates an unbound text column that holds no data from dtObjects.
                ' The test keeps a bound column if dtObjects already has one of that name and
                ' avoids adding a duplicate.
                If IsNothing(.Columns("IdleTime")) Then
                    .Columns.Add("IdleTime", "Idling(hours)")
                    .Columns("IdleTime").Width = 70
                End If

                If IsNothing(.Columns("Street")) Then
                    .Columns.Add("Street", "Street")
                    .Columns("Street").Width = 150
                End If

                If IsNothing(.Columns("City")) Then
                    .Columns.Add("City", "City")
                    .Columns("City").Width = 150
                End If

                ' Saved widths and display indexes are read by column position. They override the
                ' widths set above. A position with no saved entry throws and keeps its current
                ' width and position. A saved display index of 0 leaves the column where it is.
                For i As Integer = 0 To .Columns.Count - 1
                    Try
                        .Columns(i).ReadOnly = True
                        .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        .Columns(i).Width = ObjectViewWidth(i)
                        ' Position 0 keeps its Frozen setting and place. Every other column is
                        ' unfrozen before its saved display index is applied.
                        If i > 0 Then
                            .Columns(i).Frozen = False
                            If ObjectviewDisplayIndex(i) > 0 Then
                                .Columns(i).DisplayIndex = ObjectviewDisplayIndex(i)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next i

                .Columns("Displayed").ReadOnly = True
            End With

        Catch ex As Exception
            ' The user sees the error text, and the caller gets False.
            MsgBox("Error refreshing database window. " & ex.Message)
            Return False
        End Try
        InitializeObjectView = True

    End Function

End Module
