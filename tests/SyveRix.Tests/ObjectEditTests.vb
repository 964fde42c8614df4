Imports System.Windows.Forms
Imports SyveRix
Imports Xunit

''' <summary>
''' Changes to the objects and things on the map that reach the databases: the object editor,
''' moving a thing on the map, and the multi-user sync of the object table.
''' </summary>
Public Class ObjectEditTests
    Private Editor As EditObjectData

    ''' <summary>
    ''' The editor as Tools > Edit/Add Tracked Objects opens it.
    ''' </summary>
    Private Sub OpenTheEditor()
        Main.EditTrackedObjects.PerformClick()
        Editor = Global.SyveRix.My.MyProject.Forms.EditObjectData
    End Sub

    ''' <summary>
    ''' Add, with this text typed into the ID prompt and OK pressed; returns the message boxes.
    ''' </summary>
    Private Function Add(ByVal ID As String) As List(Of String)
        Dim Boxes As List(Of String) = Nothing
        WhileShown("SimpleInput", Sub(Prompt)
                                      CType(Prompt, SimpleInput).InputText.Text = ID
                                      CType(Prompt, SimpleInput).OKbutton.PerformClick()
                                  End Sub, Sub() Boxes = Answering("OK", Sub() Editor.AddButton.PerformClick()))
        Return Boxes
    End Function

    <Fact>
    Public Sub TheEditorAddsEditsAndDeletesObjectsInTheDatabase()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        PutObject(12, "Van 12", 33.22, -117.6)
        LoadObjects()
        OpenTheEditor()
        Assert.Equal("11", Editor.IDbox.Text)

        Editor.Command2.PerformClick()
        Assert.Equal("12", Editor.IDbox.Text)
        Assert.Equal({"Are you sure you want to delete this object's data?"}, Answering("Yes", Sub() Editor.DelButton.PerformClick()))
        Assert.Equal("11", Editor.IDbox.Text)
        Editor.ObjectField(1).Text = "Tow Truck 11"
        Editor.DisplayedCheck.Checked = False
        Editor.Command3.PerformClick()
        Assert.Empty(Add("21"))
        Assert.Equal("21", Editor.IDbox.Text)
        Editor.ObjectField(1).Text = "Bus 21"
        Editor.Command5.PerformClick()

        Assert.Equal({11, 21}, GridIDs())
        Assert.Null(IconOf(11))
        SaveAsTheTimerDoes()
        Dim Saved As DataTable = SavedObjects()
        Assert.Equal(2, Saved.Rows.Count)
        Assert.Equal("Tow Truck 11", Saved.Rows(0)("Name"))
        Assert.False(CBool(Saved.Rows(0)("Displayed")))
        Assert.Equal(21, CInt(Saved.Rows(1)("ID")))
        Assert.Equal("Bus 21", Saved.Rows(1)("Name"))
    End Sub

    <Fact>
    Public Sub TheEditorRefusesAnIDInUseOrOutOfRange()
        NewMainWindow()
        PutObject(11, "Truck 11", 33.19, -117.66)
        LoadObjects()
        OpenTheEditor()

        Assert.Equal({"Error. Cannot add this ID."}, Add("11"))
        Assert.Equal({"Error. Invalid ID.  Number must be between 1 and 9999"}, Add("10000"))
        Editor.Command5.PerformClick()
        Assert.Equal({11}, GridIDs())
        Assert.Equal("Truck 11", Row(11)("Name"))
    End Sub
End Class
