Imports SyveRix

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh data folder for one test, laid out as load_defaults lays out the program's own, with
''' copies of the shipped databases; the program's settings point at it.
''' </summary>
Module DataFolder
    Public Sub NewDataFolder()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SyveRix.Tests", Guid.NewGuid.ToString) & "\"
        IO.Directory.CreateDirectory(Folder & "Data")
        For Each Mdb As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data"), "*.mdb")
            IO.File.Copy(Mdb, Folder & "Data\" & IO.Path.GetFileName(Mdb))
        Next
        Configuration.RavConfig = Folder & "data\galdavik.ini"
        Configuration.RavConfigBackup = Folder & "data\galdavik-backup.ini"
        Configuration.log_file_path = Folder & "Logfiles\"
        Configuration.TrackedObjectsPath = Folder & "Data\"
        Configuration.TheSystemDatabaseFileName = Folder & "Data\RTsystem.mdb"
        Configuration.MyLogFile = Folder & "Data\TrackLog.mdb"
        Configuration.RestrictedGroupList = New ArrayList
        DataBases.MyDatabaseType = SQLhandler.DB_TYPE_ACCESS
        SQLhandler.InitializeDatabase()
    End Sub
End Module
