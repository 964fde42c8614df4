Imports SyveRix
Imports Xunit

Public Class DBAdminTests
    ''' <summary>
    ''' Tools > Database administration, as the program shows it, on a fresh data folder.
    ''' </summary>
    Private Function ShowDBAdmin() As DBAdminForm
        ' Each call starts a new main window, and the form is opened through its menu item.
        NewMainWindow()
        Main.DBAdminTool.PerformClick()
        Return Forms.DBAdminForm
    End Function

    <Fact>
    Public Sub TheAccessDatabaseConnects()
        Dim Admin As DBAdminForm = ShowDBAdmin()

        Admin.ConnectButton.PerformClick()
        Admin.Hide()

        ' With nothing chosen, the combo shows the Access database type.
        Assert.Equal(SQLhandler.DB_TYPE_ACCESS, Admin.DBTypeCombo.Text)
        Assert.StartsWith("Connected. Microsoft Access Database", Admin.ConnectionStatusText.Text)
        ' For Access, the database info is the tracked objects path, and the log info is the log
        ' file.
        Assert.Equal(Configuration.TrackedObjectsPath, Admin.OurDatabaseInfo())
        Assert.Equal(Configuration.MyLogFile, Admin.OurLogTableInfo())
    End Sub

    <Fact>
    Public Sub AServerThatIsNotThereIsReported()
        Dim Admin As DBAdminForm = ShowDBAdmin()
        Admin.DBTypeCombo.SelectedItem = SQLhandler.DB_TYPE_MSSQL2005
        Admin.ServerName.Text = "dbserver\SQLexpress"

        Admin.ConnectButton.PerformClick()
        Admin.Hide()

        Assert.StartsWith("Cannot connect.", Admin.ConnectionStatusText.Text)
        ' A failed connection still records the chosen type and server, and it sets UpdateINI so
        ' the settings are saved.
        Assert.Equal(SQLhandler.DB_TYPE_MSSQL2005, DataBases.MyDatabaseType)
        Assert.Equal("dbserver\SQLexpress", Admin.OurDatabaseInfo())
        Assert.True(Configuration.UpdateINI)
    End Sub
End Class
