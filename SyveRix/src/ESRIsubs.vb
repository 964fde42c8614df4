' Loads an ESRI shape file chosen by the user onto the map as a layer named "ERSI", and removes
' that layer again. LoadShapeFile opens the file read-only and assigns a datum or grid when the
' file carries none. It then builds the label pen, label template and outline brush from settings
' on ConfigForm, attaches the file to frmMain.Map1 and redraws. UnloadShapeFile finds the same
' layer by name, so the two methods must keep the layer name identical.
Option Explicit On
Module ESRIsubs
    Private FileDialog As New OpenFileDialog()
    Sub UnloadShapeFile()
        Dim gl As GpsViewNET.Layer
        Dim Ls As GpsViewNET.Layers
        Dim Lname As String = "ERSI"

        Ls = frmMain.Map1.Layers
        gl = Ls.GetByName(Lname)
        ' When no layer has that name, nothing was loaded and the call does nothing.
        If gl IsNot Nothing Then

            Ls.Delete(gl)
            frmMain.Map1.UpdateAsync()
        End If
    End Sub
    Sub LoadShapeFile()
        Dim OK As Boolean = True
        Dim Lname As String = "ERSI"
        Dim shapeFile As GpsShapeNET.ShapeFile = Nothing
        ' Set once the map holds the shape file; after that the outer handler must not close it.
        Dim attached As Boolean = False
        Try
            ' If selecting the layer throws, the title and filter below are skipped but the dialog
            ' still opens.
            frmMain.Map1.ActiveLayer(Lname)
            FileDialog.Title = "Open ESRI Shape File *.shp"
            FileDialog.Filter = "Shape files (*.shp)|*.shp|All files (*.*|*.*"

        Catch ex As Exception

        End Try

        Try
            If (FileDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                shapeFile = New GpsShapeNET.ShapeFile()
                Try
                    shapeFile.Open(FileDialog.FileName, GpsShapeNET.FileMode.ReadOnly)
                Catch ex As Exception
                    ' Something went wrong opening specified file
                    OK = False
                    MessageBox.Show("Unable to open shape file: " & ex.Message)
                End Try
                ' Only files that bring no datum or grid of their own reach the guess below, and a
                ' failed open skips it because OK is False.
                If OK AndAlso shapeFile.DatumGridTemplate Is Nothing Then

                    Dim bbWest, bbEast, bbSouth, bbNorth As Double
                    Dim bbZmin, bbZmax, bbMmin, bbMmax As Double
                    shapeFile.GetBoundingBox(bbWest, bbEast, bbSouth, bbNorth, bbZmin, bbZmax, bbMmin, bbMmax)

                    Dim datumName As String = ""
                    Dim datumGridTemplate As New GpsToolsNET.Position

                    ' A box inside latitude and longitude limits is taken as geographic. West -95,
                    ' east -94, south 29 and north 30 passes and gives WGS84, while projected
                    ' coordinates such as an east of 500000 fail and fall to the fixed UTM zone.
                    If bbNorth <= 90 And bbSouth >= -90 And bbEast <= 180 And bbWest >= -180 Then

                        datumGridTemplate.Datum = GpsToolsNET.Datum.gtWGS84
                        datumName = datumGridTemplate.Datum.ToString()

                    Else
                        datumGridTemplate.Grid = GpsToolsNET.Grid.gtUTM
                        datumGridTemplate.Zone = "15"
                        datumName = datumGridTemplate.Grid.ToString()

                    End If

                    shapeFile.DatumGridTemplate = datumGridTemplate
                    MessageBox.Show("No projection data was found. Assuming the projection as a " & datumName)
                End If
                If OK Then
                    Dim b As New GpsViewNET.Brush()
                    Dim p As New GpsViewNET.Pen()
                    ' text
                    Dim dt As New GpsViewNET.LabelTemplate()

                    Try
                        With p

                            ' The text colour setting is copied channel by channel; if reading it
                            ' throws, the fixed colour in the handler is used instead.
                            .Red = ConfigForm.EsriTextColor.BackColor.R
                            .Green = ConfigForm.EsriTextColor.BackColor.G
                            .Blue = ConfigForm.EsriTextColor.BackColor.B

                            .Width = 4
                        End With


                    Catch ex As Exception
                        p.Red = 22
                        p.Green = 22
                        p.Blue = 44
                        p.Width = 4
                    End Try

                    ' A non-numeric font size or column index throws outside the inner handlers;
                    ' the outer handler reports it and no layer is added.
                    dt.TextFont.Size = Convert.ToInt16(ConfigForm.ESRIcaptionFontSize.SelectedValue)
                    ' The label text reuses this pen, so labels take the configured text colour.
                    dt.TextFont.Color = p

                    dt.TextFont.Bold = False
                    dt.Overlapping = ConfigForm.ESRIcaptionoverlap.Checked
                    ' Boxed labels get an opaque background and unboxed ones stay transparent.
                    dt.Transparent = Not (ConfigForm.ERSIlabelboxed.Checked)
                    dt.ColumnIndex = Convert.ToInt16(ConfigForm.ESRIdbfcolumn.Text)

                    Dim mapshpFile = frmMain.Map1.NewMapShapeFile(shapeFile, Lname)
                    ' From here the map holds the file, which is why the outer handler checks this
                    ' flag before closing it.
                    attached = True
                    mapshpFile.LabelTemplate = dt

                    Try
                        ' Val returns 0 for text that is not a number instead of throwing; if the
                        ' assignment itself throws, ShowLabels is left unset as well.
                        mapshpFile.Resolution = Val(ConfigForm.ESRIminPixel.Text)
                        mapshpFile.ShowLabels = ConfigForm.ESRIshowcaptions.Checked
                    Catch ex As Exception

                    End Try
                    Try


                        With b
                            .Green = ConfigForm.EsriShapeLineColor.BackColor.G
                            .Red = ConfigForm.EsriShapeLineColor.BackColor.R
                            .Blue = ConfigForm.EsriShapeLineColor.BackColor.B
                            ' Shapes are drawn as outlines only, in the configured line colour;
                            ' the handler falls back to green.
                            .Style = GpsViewNET.BrushStyle.gvNoBrush
                            .Transparent = ConfigForm.ESRItransparentPloygons.Checked

                        End With
                    Catch ex As Exception
                        b.Green = 255
                        b.Red = 0
                        b.Blue = 0
                        b.Style = GpsViewNET.BrushStyle.gvNoBrush
                        b.Transparent = True
                    End Try

                    mapshpFile.Background = b
                    frmMain.Map1.UpdateInterval = 1000
                    frmMain.Map1.UpdateAsync()
                End If
            End If
        Catch ex As Exception
            ' Closes the file only when it opened and was never handed to the map.
            If shapeFile IsNot Nothing AndAlso OK AndAlso Not attached Then shapeFile.Close()
            MessageBox.Show("Unable to load shape file: " & ex.Message)
        End Try
    End Sub

End Module
