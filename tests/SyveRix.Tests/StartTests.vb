Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

Public Class StartTests
    ''' <summary>
    ''' Shows the main window as My.Application does, so Main_Load runs the start on a data folder
    ''' laid out as the README's start command lays it out. The message boxes it raises are answered
    ''' with OK: on a start without a licence key the refusal of the licence is the only one.
    ''' </summary>
    <Fact>
    Public Sub TheMainWindowOpensTheMapAndTheThreeDatabases()
        Dim Shipped As String = AppDomain.CurrentDomain.BaseDirectory
        Dim Boxes As New List(Of Form)
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main As frmMain = Global.SyveRix.My.MyProject.Forms.frmMain

        ' load_defaults names the data folder; the start below names the same one again.
        Configuration.load_defaults()
        For Each Folder As String In {"Data", "data", "Maps", "Logfiles"}
            If IO.Directory.Exists(Configuration.UserAppDataDir & Folder) Then IO.Directory.Delete(Configuration.UserAppDataDir & Folder, True)
        Next
        For Each Folder As String In {"Data", "Maps"}
            IO.Directory.CreateDirectory(Configuration.UserAppDataDir & Folder)
            For Each Source As String In IO.Directory.GetFiles(IO.Path.Combine(Shipped, Folder))
                IO.File.Copy(Source, Configuration.UserAppDataDir & Folder & "\" & IO.Path.GetFileName(Source))
            Next
        Next

        AddHandler Answer.Tick, Sub()
                                    For Each Box As Form In New ArrayList(Application.OpenForms)
                                        If Box.Visible AndAlso Box.GetType.Name = "MessageBoxForm" Then
                                            Boxes.Add(Box)
                                            Box.Close()
                                        End If
                                    Next
                                End Sub
        Answer.Start()
        Main.Show()
        Answer.Stop()
        Main.Timer1.Enabled = False
        Main.Timer2.Enabled = False
        ' A box left to the finalizers would lay out its owner after the fonts are gone.
        For Each Box As Form In Boxes
            Box.Dispose()
        Next

        Assert.Equal(1, Boxes.Count)
        Assert.Equal(-1, Configuration.LicenseType)
        Assert.True(Main.Map1.MapLib.MapDataCount > 0)
        Assert.True(Main.Map1.MapLib.IconDataCount > 0)
        Assert.True(Configuration.SQLdatabase.ConnectedOK)
        Assert.True(Configuration.SystemDatabase.ConnectedOK)
        Assert.True(Configuration.LogConnectionOK)
        Assert.True(Configuration.ProgramInitialized)
    End Sub
End Class
