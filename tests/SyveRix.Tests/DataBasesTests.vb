Imports SyveRix
Imports Xunit

Public Class DataBasesTests
    <Fact>
    Public Sub LoadsTheTrackedObjectsKeyedOnID()
        NewDataFolder()

        ' load_tracked_objects returns "OK" on success and other text on failure, which the next
        ' test relies on.
        Assert.Equal("OK", DataBases.load_tracked_objects())

        Assert.True(Configuration.SQLdatabase.ConnectedOK)
        ' Both tables are keyed on ID, so rows can be found by ID.
        Assert.Equal("ID", DataBases.dtObjects.PrimaryKey(0).ColumnName)
        Assert.Equal("ID", DataBases.dtLocation.PrimaryKey(0).ColumnName)
        Assert.True(DataBases.dtObjects.Columns.Contains("ClosestPOIdistance"))
    End Sub

    <Fact>
    Public Sub AMissingDatabaseIsReportedForTryAgain()
        NewDataFolder()
        ' Appending a folder that does not exist to the path makes opening the database fail.
        Configuration.TrackedObjectsPath = Configuration.TrackedObjectsPath & "missing\"

        Assert.NotEqual("OK", DataBases.load_tracked_objects())

        Assert.False(Configuration.SQLdatabase.ConnectedOK)
    End Sub

    <Fact>
    Public Sub ASavedObjectLoadsBack()
        NewDataFolder()
        DataBases.load_tracked_objects()

        DataBases.AddNewID(7, "Truck 7")
        ' GetChanges copies only the added or changed rows, here the one new object, into DataSet9
        ' for saving.
        DataBases.DataSet9 = DataBases.DataSet2.GetChanges()
        Assert.True(DataBases.SaveThisObjectData(DataBases.DataSet9, "ObjectData"))
        ' Reloading reads from the database, so finding the row afterwards shows it was written.
        DataBases.load_tracked_objects()

        Dim Row As DataRow = Nothing
        ' Str(7) gives " 7", with a leading space for the sign, and that string is the key FindDr
        ' is given.
        Assert.True(DataBases.FindDr(Str(7), Row, DataBases.dtObjects))
        Assert.Equal("Truck 7", Row("Name"))
        ' AddNewID gave the object the group "Everyone", and the saved row keeps it.
        Assert.Equal("Everyone", Row("UserGroup"))
    End Sub

    <Fact>
    Public Sub ALoggedReportIsFoundByALogQuery()
        NewDataFolder()
        DataBases.load_tracked_objects()
        Dim Truck As DataRow = DataBases.AddNewID(7, "Truck 7")
        Assert.True(DataBases.InitializeLogConnections(Configuration.MyLogFile))
        Assert.True(DataBases.LoadTheLog(SQLhandler.SQLLoadRowsString(1)))
        ' The save at 222 is done by a background worker, so the workers must be running first.
        RunTheWorkers()

        LogFile.SaveMessageToLog(Configuration.LOG_ENTRY_UPDATE, "Stopped at the depot", "", Truck, "")
        DataBases.StoreNewLogEntries()
        ' Waits until the worker clears the SaveLogEntries flag, meaning the entry has been
        ' written.
        WaitFor(Function() Not DataBaseProcesses.SaveLogEntries)
        ' Saved rows are dropped from dtLog, which is why its count is 0 while the query still
        ' finds the entry.
        DataBases.RemoveSavedEntries(DataBases.dtLog)

        Assert.True(DataBases.LoadTheLogQuery(" WHERE ID = 7", "Log"))
        Assert.Equal(1, DataBases.dtLogQuery.Rows.Count)
        Assert.Equal("Stopped at the depot", DataBases.dtLogQuery.Rows(0)("Description"))
        Assert.Equal(0, DataBases.dtLog.Rows.Count)
    End Sub
End Class
