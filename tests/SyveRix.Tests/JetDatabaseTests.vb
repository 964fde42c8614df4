Imports SyveRix
Imports Xunit

Public Class JetDatabaseTests
    ''' <summary>
    ''' A saved object that changes is written back in its own row, through the command builder's
    ''' update, as the database refresh saves DataSet2's changes.
    ''' </summary>
    <Fact>
    Public Sub AChangedObjectIsUpdatedInItsRow()
        NewDataFolder()
        DataBases.load_tracked_objects()
        DataBases.AddNewID(7, "Truck 7")
        DataBases.SaveThisObjectData(DataBases.DataSet2.GetChanges(), "ObjectData")
        DataBases.DataSet2.AcceptChanges()

        DataBases.dtObjects.Rows.Find(7)("Name") = "Tanker 7"
        Assert.True(DataBases.SaveThisObjectData(DataBases.DataSet2.GetChanges(), "ObjectData"))
        DataBases.load_tracked_objects()

        Assert.Equal(1, DataBases.dtObjects.Rows.Count)
        Assert.Equal("Tanker 7", DataBases.dtObjects.Rows.Find(7)("Name"))
    End Sub
End Class
