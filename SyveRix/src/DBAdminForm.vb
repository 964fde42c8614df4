Option Compare Text

''' <summary>
''' Chooses where the tracked objects and the log are kept: Access files in the data folder or a
''' database server. Connect takes the choice over and tries a connection with it.
''' </summary>
Public Class DBAdminForm

    ''' <summary>
    ''' The tracked objects' database: the data folder for Access, else the server.
    ''' </summary>
    Public Function OurDatabaseInfo() As String
        If DataBases.MyDatabaseType = DB_TYPE_ACCESS Then Return Configuration.TrackedObjectsPath
        Return DataBases.DBServerName
    End Function

    ''' <summary>
    ''' The log's database: the log file for Access, else the server.
    ''' </summary>
    Public Function OurLogTableInfo() As String
        If DataBases.MyDatabaseType = DB_TYPE_ACCESS Then Return Configuration.MyLogFile
        Return DataBases.DBServerName
    End Function

    Private Sub DBAdminForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DBTypeCombo.Items.Clear()
        For Each db As DBinformation In DataBases.SupportedDataBases
            If Len(db.DatabaseType) > 0 Then DBTypeCombo.Items.Add(db.DatabaseType)
        Next
        DBTypeCombo.SelectedItem = DataBases.MyDatabaseType
        ' ServerName keeps the default that load_defaults put there until a server is configured.
        If Len(DataBases.DBServerName) > 0 Then ServerName.Text = DataBases.DBServerName
        UserNameBox.Text = DataBases.DBusername
        PasswordBox.Text = DataBases.DBpassword
        WinLoginCheck.Checked = DataBases.DBuseWinLogin
    End Sub

    Private Sub ConnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectButton.Click
        Try
            DataBases.MyDatabaseType = DBTypeCombo.Text
            DataBases.DBServerName = ServerName.Text
            DataBases.DBusername = UserNameBox.Text
            DataBases.DBpassword = PasswordBox.Text
            DataBases.DBuseWinLogin = WinLoginCheck.Checked
            UpdateINI = True
            DataBases.TryTheDatabaseType()
            ConnectionStatusText.Text = "Connected. " & DataBases.MyDBinfo.ConnectionInfo
        Catch ex As Exception
            ConnectionStatusText.Text = "Cannot connect. " & ex.Message
        End Try
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Hide()
    End Sub
End Class
