Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Printing the map or the window, and the snapshot of the screen. The printer is CUPS' PDF
''' printer (cups-pdf), the default one, which writes each job to $HOME/PDF; pdftoppm
''' (poppler-utils) reads the printed page back.
''' </summary>
Public Class MapPrintTests
    ''' <summary>
    ''' Clicks the menu item, answers the page setup and print dialogs with OK, and returns the
    ''' page that the printer wrote, as an image.
    ''' </summary>
    Private Function Printed(ByVal Item As ToolStripMenuItem) As Drawing.Bitmap
        Dim Folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        IO.Directory.CreateDirectory(Folder)
        Dim Before As New List(Of String)(IO.Directory.GetFiles(Folder, "*.pdf"))
        Dim Dialogs As New List(Of String)
        Dim Press As New DialogStep("DialogForm", Sub(Dialog)
                                                      Dialogs.Add(Dialog.Text)
                                                      Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                  End Sub)
        Answering("OK", AddressOf Item.PerformClick, Press, Press)
        Assert.Equal({"Page Setup", "Print"}, Dialogs)
        Dim Pdf As String = Nothing
        WaitFor(Function()
                    Pdf = IO.Directory.GetFiles(Folder, "*.pdf").FirstOrDefault(Function(f) Not Before.Contains(f))
                    Return Pdf IsNot Nothing AndAlso New IO.FileInfo(Pdf).Length > 0
                End Function)
        Threading.Thread.Sleep(500)
        Dim Png As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString)
        Process.Start("pdftoppm", "-r 30 -png -singlefile """ & Pdf & """ """ & Png & """").WaitForExit()
        Return New Drawing.Bitmap(Png & ".png")
    End Function

    ''' <summary>
    ''' The share of the image's pixels in the map's sea blue.
    ''' </summary>
    Private Function Sea(ByVal Image As Drawing.Bitmap) As Double
        Dim Count As Integer = 0
        For x As Integer = 0 To Image.Width - 1
            For y As Integer = 0 To Image.Height - 1
                Dim c As Drawing.Color = Image.GetPixel(x, y)
                If c.B > c.R + 40 AndAlso c.B > 150 Then Count += 1
            Next
        Next
        Return Count / (Image.Width * Image.Height)
    End Function

    <Fact>
    Public Sub PrintingTheMapAreaOrTheWindowPutsTheMapOnThePage()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        LoadObjects()
        Main.Map1.Update()
        Application.DoEvents()

        Dim MapPage As Drawing.Bitmap = Printed(Main.PageSetupToolStripMenuItem)
        Assert.True(MapPage.Width > MapPage.Height)
        Assert.InRange(Sea(MapPage), 0.1, 0.6)
        Dim WindowPage As Drawing.Bitmap = Printed(Main.PrintGaldaVikScreenToolStripMenuItem)
        Assert.InRange(Sea(WindowPage), 0.05, Sea(MapPage))
    End Sub

    <Fact>
    Public Sub TheSnapshotSavesTheScreenToTheFileNamed()
        NewMainWindow()
        LoadObjects()
        Dim File As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".jpg")

        Answering(File, AddressOf Main.CopyScreenSnapshotToAFileToolStripMenuItem.PerformClick)

        Using Shot As New Drawing.Bitmap(File)
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, Shot.Size)
            ' The screen is black but for the main window, which the snapshot shows.
            Dim Window As Drawing.Rectangle = Main.Bounds
            Assert.Equal(Drawing.Color.FromArgb(255, 0, 0, 0), Shot.GetPixel(Window.Right + 5, Window.Bottom + 5))
            Dim Menu As Drawing.Point = Main.MainMenu1.PointToScreen(New Drawing.Point(2, 2))
            Assert.Equal(Main.MainMenu1.BackColor.ToArgb, Shot.GetPixel(Menu.X, Menu.Y).ToArgb)
        End Using
    End Sub
End Class
