' Stand-in of the VB6 compatibility library's file controls: a list of the files in a folder, a list of
' folders to move through, and a list of the drives.
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CompilerServices

''' <summary>Lists the names of the files in Path that match Pattern (such as "*.gpx"; case is ignored).</summary>
Public Class FileListBox
    Inherits ListBox

    Private PathValue As String = Directory.GetCurrentDirectory()
    Private PatternValue As String = "*.*"

    Public Property Path As String
        Get
            Return PathValue
        End Get
        Set(value As String)
            PathValue = value
            ListFiles()
        End Set
    End Property

    Public Property Pattern As String
        Get
            Return PatternValue
        End Get
        Set(value As String)
            PatternValue = value
            ListFiles()
        End Set
    End Property

    ''' <summary>The selected file's name, without its folder; "" with none selected.</summary>
    Public ReadOnly Property FileName As String
        Get
            If SelectedIndex < 0 Then Return ""
            Return CStr(Items(SelectedIndex))
        End Get
    End Property

    ''' <summary>As on Windows, where a file also answers to its 8.3 name, an extension of exactly three
    ''' characters also finds the longer ones that begin with it: "*.map" lists "worldmap2.maplib".</summary>
    Private Sub ListFiles()
        Dim Match As String = PatternValue
        If Match Like "*.[!*?][!*?][!*?]" Then Match &= "*"
        Items.Clear()
        For Each File As String In Directory.GetFiles(PathValue)
            Dim Name As String = System.IO.Path.GetFileName(File)
            If LikeOperator.LikeString(Name, Match, CompareMethod.Text) Then Items.Add(Name)
        Next
    End Sub
End Class

''' <summary>Shows the folders above Path and the folders in it; a double-click on one makes it the Path.
''' Change is raised whenever Path is set.</summary>
Public Class DirListBox
    Inherits ListBox

    Public Event Change As EventHandler

    Private PathValue As String
    Private ReadOnly Folders As New List(Of String)

    Public Sub New()
        Path = Directory.GetCurrentDirectory()
    End Sub

    Public Property Path As String
        Get
            Return PathValue
        End Get
        Set(value As String)
            PathValue = value
            ListFolders()
            RaiseEvent Change(Me, EventArgs.Empty)
        End Set
    End Property

    Private Sub ListFolders()
        Items.Clear()
        Folders.Clear()
        ' The program writes Windows paths; here they are read with this system's separator.
        Dim Folder As New DirectoryInfo(PathValue.Replace("\"c, System.IO.Path.DirectorySeparatorChar))
        Dim Above As New List(Of DirectoryInfo)
        Dim d As DirectoryInfo = Folder
        While d IsNot Nothing
            Above.Insert(0, d)
            d = d.Parent
        End While
        For Each d In Above
            Items.Add(New String(" "c, 2 * Folders.Count) & d.Name)
            Folders.Add(d.FullName)
        Next
        Dim Depth As Integer = Folders.Count
        For Each Name As String In Directory.GetDirectories(Folder.FullName)
            Items.Add(New String(" "c, 2 * Depth) & System.IO.Path.GetFileName(Name))
            Folders.Add(Name)
        Next
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        If SelectedIndex >= 0 Then Path = Folders(SelectedIndex)
    End Sub
End Class

''' <summary>Lists the drives (on Unix, the mounted file systems).</summary>
Public Class DriveListBox
    Inherits ComboBox

    Public Sub New()
        Items.AddRange(Directory.GetLogicalDrives())
    End Sub
End Class
