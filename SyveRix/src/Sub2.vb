' Reads alert and fence rows to feed the main form and the map. Option Compare Text makes the
' string tests here, including the Select Case on units, ignore case. Errors are swallowed
' throughout, so a caller can get a partial count, an unchanged form or a partly built shape
' instead of an exception.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Module Sub2

    ''' <summary>
    ''' Gives the time from TheTime to now, so a past TheTime yields a positive value; for example,
    ''' TheTime 90 minutes ago with Units "h" returns 1.5. A unit not listed below leaves the Double
    ''' at its default, so it returns 0.
    ''' </summary>
    Public Function ComputeDeltaTime(ByVal TheTime As Date, ByVal Units As String) As Double

        Dim CurrentTime As Date = Date.Now
        CurrentTime = TheTime
        Dim NowTime As Date = Date.Now
        Dim delta As TimeSpan = NowTime.Subtract(CurrentTime)
        Units = Units.ToUpper
        Select Case Units
            Case "HOURS" : Return delta.TotalHours
            Case "H" : Return delta.TotalHours
            Case "MINUTES" : Return delta.TotalMinutes
            Case "M" : Return delta.TotalMinutes
            Case "MIN" : Return delta.TotalMinutes
        End Select

    End Function


    ''' <summary>
    ''' Counts dtAlerts rows with this ID and ActiveAlert True. Deleted rows are skipped because
    ''' reading their values throws. If a row still throws, the count reached so far is returned.
    ''' </summary>
    Public Function GetAlertCount(ByVal ID As Integer) As Integer

        Try
            GetAlertCount = 0
            For Each dr As DataRow In DataBases.dtAlerts.Rows
                If dr.RowState <> DataRowState.Deleted Then
                    If GetThisInt(dr("ID")) = ID And dr("ActiveAlert") = True Then GetAlertCount += 1
                End If
            Next
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Builds one line of InitialTime and RuleName for each active alert of the object in dr. If
    ''' only the header remains, no alert matched and the ClickedObject panel is hidden.
    ''' </summary>
    Public Sub ShowAlertInfo(ByVal dr As DataRow)


        Dim ObjectName, AlertString As String

        Try
            ObjectName = Trim(dr("Name"))
            AlertString = "List of Active Alerts for this object:" & vbCr

            For Each md As DataRow In DataBases.dtAlerts.Rows
                ' The per-row Try skips a row that cannot be read without losing the rows after
                ' it.
                Try
                    If md("ID") = dr("ID") And md("ActiveAlert") = True Then
                        AlertString += md("InitialTime") & "  " & md("RuleName") & vbCrLf
                    End If
                Catch ex As Exception

                End Try
            Next

            If AlertString = "List of Active Alerts for this object:" & vbCr Then
                frmMain.ClickedObject.Visible = False
            Else
                frmMain.ClickedObject.Visible = True
                frmMain.ObjectInfo.Text = "Object Info: " & ObjectName
                frmMain.ClickedObject.Text = AlertString

            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Adds the fence's positions as nodes of objMapShape.Shape in column order: Position1,
    ''' Position2, then PolyPoint3 to PolyPoint15. A null in either of the first two positions adds
    ''' nothing.
    ''' </summary>
    Public Sub BuildFencePolygon(ByVal dr As DataRow)

        Dim ColName As String
        Dim PointNumber, i As Integer
        Dim PointOK As Boolean
        Dim P1, P2 As GpsToolsNET.Position

        P1 = New GpsToolsNET.Position
        P2 = New GpsToolsNET.Position

        PointNumber = 1
        i = 0
        PointOK = True

        Try

            If IsDBNull(dr("Position1Lat")) Or IsDBNull(dr("Position1Lon")) Or IsDBNull(dr("Position2Lat")) Or IsDBNull(dr("Position2Lon")) Then
                Exit Sub
            End If
            P1.Latitude = dr("Position1Lat")
            P1.Longitude = dr("Position1Lon")
            objMapShape.Shape.NewNode(-1)
            objMapShape.Shape.Position = P1

            P2.Latitude = dr("Position2Lat")
            P2.Longitude = dr("Position2Lon")
            objMapShape.Shape.NewNode(-1)
            objMapShape.Shape.Position = P2

        Catch ex As Exception
            PointOK = False
        End Try

        i = DataBases.dtFences.Columns("PolyPoint3Lat").Ordinal


        ' Extra points are optional. A point is added only when both its Lat and Lon are non-null
        ' and ValidPosition accepts them. A missing column throws, and only that point is skipped.
        For PointNumber = 3 To 15

            Try
                ColName = "PolyPoint" & Trim(PointNumber.ToString) & "Lat"
                If dr(ColName) IsNot Nothing Then
                    If IsDBNull(dr(ColName)) = False Then
                        P1.Latitude = dr(ColName)

                        ColName = "PolyPoint" & Trim(PointNumber.ToString) & "Lon"
                        If dr(ColName) IsNot Nothing Then
                            If IsDBNull(dr(ColName)) = False Then
                                P1.Longitude = dr(ColName)
                                If LatLonCalculations.ValidPosition(P1) = True Then
                                    objMapShape.Shape.NewNode(-1)
                                    objMapShape.Shape.Position = P1
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub
End Module
