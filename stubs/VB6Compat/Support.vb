' Stand-in of the VB6 compatibility library's Support module: twips and pixels, VB6's Format, font changes,
' item data of list and combo boxes, and ShowForm. Written from SyveRix's calls.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Public Module Support

    Private ReadOnly ItemDataTables As New ConditionalWeakTable(Of Control, Dictionary(Of Integer, Integer))

    ' A twip is 1/1440 inch, so the screen's dots per inch give the pixels.
    Private Function ScreenDpi() As SizeF
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return New SizeF(g.DpiX, g.DpiY)
        End Using
    End Function

    Public Function TwipsToPixelsX(X As Double) As Double
        Return X * ScreenDpi().Width / 1440
    End Function

    Public Function TwipsToPixelsY(Y As Double) As Double
        Return Y * ScreenDpi().Height / 1440
    End Function

    Public Function PixelsToTwipsX(X As Double) As Double
        Return X * 1440 / ScreenDpi().Width
    End Function

    Public Function PixelsToTwipsY(Y As Double) As Double
        Return Y * 1440 / ScreenDpi().Height
    End Function

    ''' <summary>VB6's Format. There h and hh are hours of the 24-hour clock unless the style has an
    ''' AM/PM part, where .NET reads them as the 12-hour clock, so a date's style says H then.</summary>
    Public Function Format(Expression As Object, Optional Style As String = "") As String
        If TypeOf Expression Is Date AndAlso Style.IndexOf("AM", StringComparison.OrdinalIgnoreCase) < 0 AndAlso
                Style.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) < 0 Then
            Style = Style.Replace("h"c, "H"c)
        End If
        Return Strings.Format(Expression, Style)
    End Function

    Public Function FontChangeSize(CurrentFont As Font, Size As Single) As Font
        Return New Font(CurrentFont.Name, Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont)
    End Function

    Public Function FontChangeName(CurrentFont As Font, Name As String) As Font
        Return New Font(Name, CurrentFont.Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont)
    End Function

    Public Function FontChangeBold(CurrentFont As Font, Bold As Boolean) As Font
        Return New Font(CurrentFont, If(Bold, CurrentFont.Style Or FontStyle.Bold, CurrentFont.Style And Not FontStyle.Bold))
    End Function

    ''' <summary>Keeps a number with the item at Index of a ListBox or ComboBox, as VB6's ItemData did.</summary>
    Public Sub SetItemData(Ctl As Control, Index As Integer, ItemData As Integer)
        ItemDataTables.GetOrCreateValue(Ctl)(Index) = ItemData
    End Sub

    ''' <summary>The number kept with the item at Index; 0 where none was set, as in VB6.</summary>
    Public Function GetItemData(Ctl As Control, Index As Integer) As Integer
        Dim Value As Integer
        ItemDataTables.GetOrCreateValue(Ctl).TryGetValue(Index, Value)
        Return Value
    End Function

    ''' <summary>The text shown for the item at Index of a ListBox or ComboBox.</summary>
    Public Function GetItemString(Ctl As Control, Index As Integer) As String
        Dim Items As IList
        If TypeOf Ctl Is ComboBox Then
            Items = DirectCast(Ctl, ComboBox).Items
        Else
            Items = DirectCast(Ctl, ListBox).Items
        End If
        Return DirectCast(Ctl, ListControl).GetItemText(Items(Index))
    End Function

    ''' <summary>Modal 1 (VB6's vbModal) shows the form as a dialog, 0 shows it beside its owner.</summary>
    Public Sub ShowForm(Form As Form, Optional Modal As Integer = 0, Optional OwnerForm As Form = Nothing)
        If Modal = 1 Then
            Form.ShowDialog(OwnerForm)
        Else
            Form.Show(OwnerForm)
        End If
    End Sub

End Module
