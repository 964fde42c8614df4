' Writes a DataTable of positions out as a KML file for map display. WriteKML emits the XML
' header, then a fixed set of named icon styles through MakeStyle, then one Placemark per visible
' row, through one StreamWriter. WriteQuoted and writeXMLparm do the low-level text output and
' never escape anything. Errors are swallowed, so a failure leaves a partial or missing file and
' no signal to the caller.
Option Compare Text

Module KMLsubs


    Public Sub WriteKML(ByRef dt As DataTable, ByVal KMLfilename As String)

        Dim dr As DataRow
        Dim Parm As String
        Dim pallets As Int32 = 4
        Dim DefaultIcon As Int32 = 62
        Dim u_DefaultGoogleIcon As String
        Dim o1, o2 As Int32

        ' A null table returns before any file is created or overwritten.
        If dt Is Nothing Then Return

        Try

            Using sw As New IO.StreamWriter(KMLfilename)
                sw.Write("<?xml version=")
                WriteQuoted("1.0", sw)
                sw.Write(" encoding=")
                WriteQuoted("UTF-8", sw)
                sw.WriteLine("?>", sw)
                sw.Write("<kml xmlns=")
                WriteQuoted("http://www.opengis.net/kml/2.2", sw)
                sw.WriteLine(">")
                sw.WriteLine("  <Document>")

                ' Option Compare Text makes this comparison case-insensitive. Both branches start
                ' from pallet 4 and icon 62, so any text that fails to parse falls back to those.
                If Configuration.DefaultGoogleIcon = "Best Match" Then
                    pallets = 4 : DefaultIcon = 62
                Else
                    pallets = 4 : DefaultIcon = 62
                    Try
                        ' The pallet tests run in order, so the last "PalletN" found wins.
                        If InStr(Configuration.DefaultGoogleIcon, "Pallet2", CompareMethod.Text) > 0 Then pallets = 2
                        If InStr(Configuration.DefaultGoogleIcon, "Pallet3", CompareMethod.Text) > 0 Then pallets = 3
                        If InStr(Configuration.DefaultGoogleIcon, "Pallet4", CompareMethod.Text) > 0 Then pallets = 4
                        If InStr(Configuration.DefaultGoogleIcon, "Pallet5", CompareMethod.Text) > 0 Then pallets = 5
                        u_DefaultGoogleIcon = Configuration.DefaultGoogleIcon.ToUpper
                        o1 = InStr(Configuration.DefaultGoogleIcon, ".PNG", CompareMethod.Text)
                        o2 = InStr(Configuration.DefaultGoogleIcon, "ICON", CompareMethod.Text)
                        ' The icon number is the text between "ICON" and ".PNG". For example, in
                        ' "Pallet2 icon7.png", o2 is 9 and o1 is 14, so Mid(s, 13, 1) gives "7". A
                        ' non-numeric value throws, which leaves DefaultIcon at 62.
                        If o1 > 0 Then DefaultIcon = Convert.ToInt16(Mid(Configuration.DefaultGoogleIcon, o2 + 4, o1 - o2 - 4))

                    Catch ex As Exception
                    End Try
                End If
                MakeStyle("Default", Color.GreenYellow, pallets, DefaultIcon, sw)
                MakeStyle("DefaultAlert", Color.Red, pallets, DefaultIcon, sw)
                MakeStyle("Dot", Color.Blue, 3, 49, sw)
                MakeStyle("Car", Color.Blue, 4, 15, sw)
                MakeStyle("Truck", Color.Blue, 2, 27, sw)
                MakeStyle("Droplet", Color.Blue, 4, 62, sw)
                MakeStyle("Flag", Color.LightSkyBlue, 4, 21, sw)
                MakeStyle("Circle", Color.Red, 4, 25, sw)
                MakeStyle("Box", Color.Red, 4, 25, sw)
                MakeStyle("Airplane", Color.Blue, 2, 48, sw)

                ' Each row has its own Try, so an exception abandons the rest of that row and the
                ' loop moves on to the next.
                For Each dr In dt.Rows
                    Try
                        If dr.RowState <> DataRowState.Deleted Then
                            ' The non-short-circuit And evaluates all three tests on every row.
                            If GetThisBoolean(dr("Displayed"), True) And GetThisBoolean(dr("Enabled"), True) And MyGroupDisplayed(dr("UserGroup")) Then
                                sw.WriteLine("  <Placemark>")
                                Parm = GetThisString(dr("Name"))
                                writeXMLparm(4, System.Security.SecurityElement.Escape(Parm), "name", sw)
                                Try
                                    ' A blank or whitespace-only Alerts value selects the green
                                    ' style, and anything else selects the red alert style.
                                    If Trim(GetThisString(dr("Alerts"))).Length = 0 Then
                                        writeXMLparm(4, "#Default", "styleUrl", sw)
                                    Else
                                        writeXMLparm(4, "#DefaultAlert", "styleUrl", sw)
                                    End If
                                Catch ex As Exception
                                End Try
                                writeXMLparm(4, System.Security.SecurityElement.Escape("ID:" & dr("ID") & " from GaldaVik PC on " & dr("LastUpdateTime")), "description", sw)
                                sw.WriteLine("      <Point>")
                                ' KML expects longitude, latitude, altitude in that order. The
                                ' invariant culture keeps '.' as the decimal separator whatever
                                ' the machine locale.
                                Parm = Convert.ToString(dr("longitude"), Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(dr("latitude"), Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(dr("altitude"), Globalization.CultureInfo.InvariantCulture)
                                writeXMLparm(8, Parm, "coordinates", sw)
                                sw.WriteLine("      </Point>")
                                sw.WriteLine("  </Placemark>")
                            End If
                        End If

                    Catch ex As Exception
                    End Try
                Next
                sw.WriteLine("  </Document>")
                sw.WriteLine("</kml>")
                sw.Close()
            End Using
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The value is wrapped in double quotes without escaping, so it must not itself contain a
    ''' quote.
    ''' </summary>
    Public Sub WriteQuoted(ByRef str As String, ByRef mysw As IO.StreamWriter)
        mysw.Write(Chr(34) & str & Chr(34))
    End Sub
    ''' <summary>
    ''' The indent is taken from a 50-space string, so values above 50 give 50 spaces. The value is
    ''' written raw, which lets MakeStyle nest an href element, but it means callers must escape any
    ''' text content.
    ''' </summary>
    Public Sub writeXMLparm(ByRef indent As Int32, ByRef parm As String, ByVal parmtag As String, ByVal mysw As IO.StreamWriter)

        Dim out As String = Left("                                                  ", indent) & "<" & parmtag & ">"
        mysw.Write(out)
        mysw.Write(parm)
        mysw.WriteLine("</" & parmtag & ">")
    End Sub
    Public Sub MakeStyle(ByVal StyleName As String, ByVal MyColor As Color, ByVal pallet As Int32, ByVal icon As Int32, ByVal mysw As IO.StreamWriter)

        ' This builds an Int32 in KML's aabbggrr order with the top byte set. For Red, 255 -
        ' 16777216 = -16776961, and Hex turns that into FF0000FF.
        Dim num1 As Int32 = MyColor.B * 256 * 256 + MyColor.G * 256 + MyColor.R - 16777216
        mysw.Write("  <Style id=")
        WriteQuoted(StyleName, mysw)
        mysw.WriteLine(">")
        mysw.WriteLine("    <IconStyle>")

        writeXMLparm(6, Hex(num1).ToString, "color", mysw)

        writeXMLparm(6, "1.1", "scale", mysw)
        writeXMLparm(6, "<href>http://maps.google.com/mapfiles/kml/pal" & Trim(pallet.ToString) & "/icon" & Trim(icon.ToString) & ".png</href>", "icon", mysw)

        mysw.WriteLine("    </IconStyle>")
        mysw.WriteLine("  </Style>")
    End Sub


End Module
