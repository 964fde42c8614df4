Option Compare Text

Public Class ObjectInfoForm
    Friend BoxText As String
    Friend Percent As Integer = 100

    Public Sub UpdateTextBox(ByVal t As String)
        Try
            BoxText = t
            ' Invalid RTF makes the Rtf setter throw. The error is swallowed and the box keeps its
            ' old content.
            RichTextBox.Rtf = ChangeRTFFontSize(t, Percent) ' Must be rich text

        Catch e As Exception

        End Try
    End Sub

    Public Function ChangeRTFFontSize(ByVal RTFIn As String, ByVal Amount As Integer) As String
        Try
            Dim NewRTF As String = ""
            Dim Loc1 As Integer
            Dim Loc2 As Integer
            Dim Loc3 As Integer
            Dim OldFont As String
            Dim NewFont As String
            Dim FontSize As Integer
            Dim tempShift As Integer
            Dim NewString As String
            Dim RemainingRTF As Integer

            For Loc1 = 1 To Len(RTFIn)            ' Adjust Fonts
                Loc1 = InStr(Loc1, RTFIn, "\fs", vbTextCompare)
                If Loc1 > 0 Then
                    FontSize = 0
                    ' Reads at most four digits after \fs. A word with no digit, such as the font
                    ' family \fswiss, is kept as it is.
                    For Loc3 = Loc1 + 3 To Loc1 + 6
                        If IsNumeric(Mid(RTFIn, Loc3, 1)) = True Then
                            FontSize = FontSize + 1
                        Else
                            Exit For
                        End If
                    Next
                    OldFont = Mid(RTFIn, Loc1, FontSize + 3)
                    ' Scales the size by Amount percent and rounds it, so \fs24 at 150 becomes
                    ' \fs36.
                    NewFont = OldFont
                    If FontSize > 0 Then NewFont = Mid(RTFIn, Loc1, 3) & CInt(CInt(Mid(RTFIn, Loc1 + 3, FontSize)) * Amount / 100)
                    tempShift = tempShift + Len(NewFont) - Len(OldFont)
                    NewString = Replace(Mid(RTFIn, Loc2 + 1, Loc1 + 3 + FontSize - Loc2), OldFont, NewFont)
                    NewRTF = NewRTF + NewString

                End If
                ' InStr returns 0 once no match remains, which ends the scan.
                If Loc1 <= Loc2 Then Exit For
                Loc2 = Loc1 + 3 + FontSize
            Next
            ' This is the length of the input tail not yet copied. tempShift removes the length
            ' that rescaled sizes added to NewRTF.
            RemainingRTF = Len(RTFIn) - Len(NewRTF) + tempShift
            If RemainingRTF > 0 Then
                NewRTF = NewRTF & Microsoft.VisualBasic.Right(RTFIn, RemainingRTF)
            End If

            Return NewRTF

        Catch e As Exception
            Return RTFIn
        End Try
    End Function

    Private Sub ObjectInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            UpdateTextBox(frmMain.MyTOinfo.ObjectInformationRTF)
            Me.Text = "Information on:  " & frmMain.MyTOinfo.ObjectsName
            ObjectIDlabel.Text = CStr(frmMain.MyTOinfo.ObjectsID)
            ObjectNameLabel.Text = frmMain.MyTOinfo.ObjectsName
        Catch w As Exception

        End Try
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub ObjectInfoForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' A width of 450 gives 150.
            Percent = CInt(Me.Width / 300 * 100)  '<---300 is 100% After this is set the Percent will represent the percent of the original size.
            If Percent < 10 Or Percent > 1000 Then Exit Sub ' So don't let the user get too small or too big
            ' Scales from BoxText, the unscaled text, so repeated resizes do not compound.
            RichTextBox.Rtf = ChangeRTFFontSize(BoxText, Percent) ' Update with the original text and the new percent size.
        Catch ex As Exception
        End Try
    End Sub
End Class
