Option Strict On

Imports System.Drawing

Namespace My.Resources

    ''' <summary>
    ''' The images that the forms and menus name. No art ships with the source, so each one is a
    ''' blank 16 x 16 placeholder.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Friend ReadOnly Property AlertAck As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property AlertIcon As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property AlertIcon1 As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Binocular As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property blocked As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Button1 As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property checked As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property ErrorIcon As Icon = Icon.FromHandle(New Bitmap(16, 16).GetHicon())
        Friend ReadOnly Property file As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property folder As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Folder1 As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property foldopen As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Groups As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Help As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property InfoIcon As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Layers As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property openfile As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Printer As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property R_icon As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Replay As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Report As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Snapshot As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property Table As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property tools As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property unchecked As Bitmap = New Bitmap(16, 16)
    End Module
End Namespace
