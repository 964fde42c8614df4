' Event handlers on the configuration form for label colors, the center circle choice and the
' label font. Each handler seeds a common dialog from stored values, shows it, then copies the
' result into swatches or shared settings. All errors are swallowed.
Option Strict Off
Option Explicit On

Imports System.Drawing.Color
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class ConfigForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dialog's result is not checked, so Cancel leaves the seeded OLE color and the cx1 swatch
    ''' just shows ObjForeColor again.
    ''' </summary>
    Private Sub C1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1.Click
        Try
            CD2Color.Color = System.Drawing.ColorTranslator.FromOle(ObjForeColor)

            CD2Color.ShowDialog()
            cx1.BackColor = CD2Color.Color

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as C1, but it seeds from ObjAlertColor and paints the cx2 swatch.
    ''' </summary>
    Private Sub C2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C2.Click
        Try
            CD2Color.Color = System.Drawing.ColorTranslator.FromOle(ObjAlertColor)

            CD2Color.ShowDialog()
            cx2.BackColor = CD2Color.Color
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CenterCircle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CenterCircle.CheckedChanged
        Try
            ' Only the newly checked button in the array sets CircleType, so the unchecking event
            ' from the old button changes nothing.
            If CBool(eventSender.Checked) Then
                Dim Index As Short = CenterCircle.GetIndex(eventSender)
                CircleType = Index
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub ChangeFontBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChangeFontBut.Click
        Try
            ' Size and then name are applied, so the dialog opens on the current label font.
            CD2Font.Font = VB6.FontChangeSize(CD2Font.Font, LabelSize)
            CD2Font.Font = VB6.FontChangeName(CD2Font.Font, LabelFont)
            CD2Font.ShowDialog()

            LabelFont = CD2Font.Font.Name
            FontNameBox.Text = LabelFont
            LabelSize = CD2Font.Font.Size
            ' Str puts a leading space before positive numbers, so 10 shows as " 10".
            FontSizeBox.Text = Str(LabelSize)
            ' The map objects are rebuilt and redrawn so they use the new font.
            PutObjectListonMAP()
            frmMain.Map1.UpdateAsync()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClearStartCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try

        Catch ex As Exception

        End Try
    End Sub

End Class
