' Shows one object row from the shared dtObjects table in this form and records what the user
' changes. FillObjectForm copies a row into the controls. SaveObjectDataToRecord copies the
' controls back into a row. RememberEdits stores one edited copy per ID in dtEdits, and Command5
' hands dtEdits to SaveUserEdits. Every control-change handler routes through DataChange, which
' keeps the unsaved-edits flag and the ID box colour in step. Option Compare Text makes the string
' comparisons here case-insensitive, and editing buttons are enabled only for users with Admin or
' EditObjects rights.
Option Compare Text

Imports System.Math
Imports GpsToolsNET
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class EditObjectData
    Inherits System.Windows.Forms.Form

    Dim ObjectEdited As Boolean 'a flag to track when data in the Edit Object form changes and is not yet saved
    Dim NewObjAdded As Boolean
    ''' <summary>
    ''' Set only by the colour picker and cleared when a row is filled, added or the screen is
    ''' built; SaveObjectDataToRecord calls ChangeDotColor only while it is True.
    ''' </summary>
    Dim DotColorChanged As Boolean
    ''' <summary>
    ''' Holds one edited copy per object ID, with the schema and key of dtObjects; it lives across
    ''' several saves until Command5 passes it to SaveUserEdits and drops it.
    ''' </summary>
    Dim dtEdits As DataTable


    ''' <summary>
    ''' Save-and-close path: it snapshots the current form, hands all gathered snapshots to
    ''' SaveUserEdits, then refreshes the list and map. Refresh failures are swallowed so the form
    ''' still hides.
    ''' </summary>
    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        If TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects Then RememberEdits()
        If Not dtEdits Is Nothing And (TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects) Then
            SaveUserEdits(dtEdits)
        End If
        ' Dropping the table means the next editing session starts with no leftover snapshots.
        dtEdits = Nothing
        Try
            RefreshObjectlist(CurrentObjectFilter)
            PutObjectListonMAP()
        Catch ex As Exception
        End Try
        EditedDataRow = Nothing
        Call DataChange(False)
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Prompts for a new ID, refuses one already in dtObjects or outside 1 to 9999, and otherwise
    ''' creates the row, applies defaults and shows it.
    ''' </summary>
    Private Sub AddButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddButton.Click

        EditedDataRow = Nothing
        DotColorChanged = False
        SimpleInputSize = 0
        SimpleInput.InputText.Text = "xx"
        SimpleInput.Text = "Object ID:"
        SimpleInput.InputPrompt.Text = "Enter the ID of the object to add to the database." & vbCrLf & "Number must be between " & 1 & _
                                        " and " & 9999
        SimpleInput.ShowDialog()
        Dim ID As Integer = -1
        ' A SimpleButton value of 2 is the cancel path; any other value goes on to validate the
        ' text.
        If SimpleButton <> 2 Then
            If Len(SimpleInput.InputText.Text) > 0 Then
                ID = GetThisInt(SimpleInput.InputText.Text)
                If ID >= 1 And ID <= 9999 Then
                    ' A True result means the ID is already in use, so the add is refused. For
                    ' example, entering 12 when row 12 exists shows the error and leaves ID at -1.
                    If FindDtObjectByID(ID, EditedDataRow) Then 'check if this ID has already been used
                        ID = -1
                        MsgBox("Error. Cannot add this ID.", MsgBoxStyle.Critical)
                    Else
                        Try
                            EditedDataRow = AddNewID(ID, "Name") 'record has been added
                            If Not EditedDataRow Is Nothing Then
                                InitializeToDefaults(EditedDataRow)
                                CurrentEditID = ID
                                FillObjectForm(EditedDataRow)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    MsgBox("Error. Invalid ID.  Number must be between " & 1 & " and " & 9999, MsgBoxStyle.Critical)
                    ID = -1
                End If
            End If
        Else
            ID = -1      'they canceled the add
        End If
        SimpleInput.Hide()
        ' Runs on every path, including cancel and errors, so the ID box turns light blue even
        ' when nothing was added.
        DataChange(True)
        Me.Focus()
        Me.Refresh()
    End Sub
    Private Sub ClearAlertsButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ObjectField(11).Text = ""
        ' The ID is parsed from the ID box text, so the alerts cleared belong to whatever object
        ' the form is showing.
        ClearAlerts(GetThisInt(IDbox.Text))
        Call DataChange(True)
    End Sub
    ''' <summary>
    ''' Stores the current form as a snapshot in dtEdits but does not call SaveUserEdits, so
    ''' snapshots pile up until Command5. The button is disabled in BuildEditScreen for users
    ''' without edit rights.
    ''' </summary>
    Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        RememberEdits()
        RefreshObjectlist(CurrentObjectFilter)
        PutObjectListonMAP()
        EditedDataRow = Nothing
        DataChange(False)
    End Sub
    ''' <summary>
    ''' Builds an edited copy instead of changing the dtObjects row. It clones the row's values into
    ''' a new dtEdits row, replaces any earlier copy for the same ID, then writes the form fields
    ''' into that copy.
    ''' </summary>
    Private Sub RememberEdits()
        Dim drNew As DataRow
        Dim drOld As DataRow
        Dim iID As Integer
        Try
            ' Val reads the leading number of the text, so an empty or non-numeric box gives 0.
            ' Rows.Find needs the table's primary key, and any exception it throws is caught by
            ' the outer Try.
            iID = Val(IDbox.Text)
            EditedDataRow = dtObjects.Rows.Find(iID)
            If EditedDataRow Is Nothing Then Exit Sub
            If Not IsDBNull(EditedDataRow) Then
                If dtEdits Is Nothing Then
                    dtEdits = New DataTable
                    ' Clone copies the schema, including the primary key, but no rows. That key
                    ' lets dtEdits.Rows.Find look up snapshots by ID.
                    dtEdits = dtObjects.Clone
                End If
                drNew = dtEdits.NewRow
                drNew.ItemArray = EditedDataRow.ItemArray.Clone
                Try
                    drOld = dtEdits.Rows.Find(iID)
                    ' Removing the earlier copy first keeps one snapshot per ID. Adding a second
                    ' row with the same key would otherwise raise a constraint error.
                    If Not drOld Is Nothing Then dtEdits.Rows.Remove(drOld)
                Catch ex As Exception
                End Try
                dtEdits.Rows.Add(drNew)
                ' AcceptChanges marks the copy Unchanged. The writes that follow then make it
                ' Modified, with the dtObjects values as its original version.
                drNew.AcceptChanges()
                SaveObjectDataToRecord(drNew)
                RefreshObjectlist(CurrentObjectFilter)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Closes without calling SaveUserEdits and without clearing dtEdits, so snapshots gathered so
    ''' far wait for a later Command5.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Hide()
        EditedDataRow = Nothing
        PutObjectListonMAP()
        frmMain.Activate()
    End Sub
    Private Sub DelButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DelButton.Click
        NewObjAdded = False
        Dim ID As Integer = GetThisSingle(IDbox.Text)
        ' Deletion runs only for an ID that is found, and only after the user answers Yes.
        EditedDataRow = dtObjects.Rows.Find(ID)
        If Not EditedDataRow Is Nothing Then
            If MsgBox("Are you sure you want to delete this object's data?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                DeleteObject(ID)
            End If
        End If
        RefreshObjectlist(CurrentObjectFilter)
        PutObjectListonMAP()
        frmMain.Refresh()
        ' After the list refresh the form moves to the first row of dtObjects. A deleted row stays
        ' in Rows with state Deleted until changes are accepted, and in that case the form hides
        ' and returns focus to the main window.
        If dtObjects.Rows.Count > 0 Then
            EditedDataRow = dtObjects.Rows(0)
            If EditedDataRow.RowState <> DataRowState.Deleted Then
                FillObjectForm(EditedDataRow)
                Me.Focus()
            Else
                Me.Hide()
                frmMain.Focus()
            End If
        End If
        EditedDataRow = Nothing
    End Sub
    Private Sub DisplayedCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DisplayedCheck.CheckStateChanged
        DataChange(True)
    End Sub
    Private Sub EnabledCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EnabledCheck.CheckStateChanged
        Call DataChange(True)
    End Sub
    Private Sub EditObjectData_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
    End Sub
    Private Sub EditObjectData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' The modifier keys sit in the upper 16 bits of KeyData, so the integer division by 65536
        ' leaves only those bits.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Every key that reaches this handler marks the form as edited, including Escape.
        Call DataChange(True)
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Escape
                Me.Hide()
                frmMain.Activate()
                NewObjAdded = False
        End Select
    End Sub
    ''' <summary>
    ''' Swallows single quotes, ampersands and double quotes, so these three characters never reach
    ''' the focused control. The Name field repeats the same filter.
    ''' </summary>
    Private Sub EditObjectData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Select Case e.KeyChar
            Case "'"c
                e.Handled = True
            Case "&"c
                e.Handled = True
            Case """"c
                e.Handled = True
        End Select
    End Sub
    Private Sub EditObjectData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        BuildEditScreen()
    End Sub

    ''' <summary>
    ''' Loads the icon names from the map's icon library, fills the user-group list, and enables the
    ''' editing controls by the current user's rights. It ends with the form marked unedited.
    ''' </summary>
    Public Sub BuildEditScreen()
        Dim i As Integer
        Dim MaxDataIndex As Integer
        Dim size As GpsViewNET.Point
        Dim myIcons As GpsViewNET.MapLib
        Dim thisIcon As GpsViewNET.IconData
        Dim ug As UserGroup
        DotColorChanged = False
        'sets the form up
        myIcons = frmMain.Map1.MapLib()
        'load the combobox
        With IconDropDown
            .Items.Clear()
            MaxDataIndex = myIcons.IconDataCount
            ' The library is walked by index from 1 to IconDataCount.
            For i = 1 To MaxDataIndex
                thisIcon = myIcons.GetIconDataByIndex(i)
                .Items.Add((thisIcon.Name))
                size = thisIcon.Size
            Next i
            ' Sorting after the adds reorders the list alphabetically, so list positions do not
            ' match library indexes. FillObjectForm therefore looks icons up by name.
            .Sorted = True
            .SelectedIndex = 0
        End With
        Command3.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        DelButton.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        AddButton.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        Command4.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        EnabledCheck.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        DisplayedCheck.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        LoggedCheck.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects

        NewObjAdded = False
        ' Selecting index 0 above fires the icon change handler. This call clears the edited flag
        ' it set.
        Call DataChange(False)

        ' One click toggles an input bit, rather than a first click that only selects the item.
        InputBitsUsed.CheckOnClick = True
        UserGroupCombo.Items.Clear()
        UserGroupCombo.Items.Add("Everyone")
        For Each ug In TheUserGroups
            ' With Option Compare Text, "Everyone" is skipped in any letter case. It is always
            ' item 0, the fallback for unknown or null groups. Names FindStringExact already finds
            ' are not added again.
            If ug.GroupName <> "" And Not ug.GroupName Is Nothing And ug.GroupName <> "Everyone" And UserGroupCombo.FindStringExact(ug.GroupName) < 0 Then UserGroupCombo.Items.Add(ug.GroupName)
        Next
        UserGroupCombo.SelectedIndex = 0



    End Sub
    ''' <summary>
    ''' Copies one row into the controls. A Nothing row clears the display and, for users with edit
    ''' rights, bolds and focuses the Add button. Each group of fields has its own Try, so a bad
    ''' value in one group leaves the other groups filled.
    ''' </summary>
    Function FillObjectForm(ByVal dr As DataRow) As Boolean
        Dim UTC As String
        Dim datestring As String
        Dim pos As New Position
        Dim ok As Boolean
        Dim thistime As Date
        Dim BitsUsed As Integer
        Dim j As Short
        Dim i As Integer

        ok = True
        ObjectEdited = False
        DotColorChanged = False
        UserGroupCombo.Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
        With dr
            If Not dr Is Nothing Then
                Try
                    IDbox.Text = .Item("ID")
                    ObjectField(1).Text = .Item("Name").ToString
                    ObjectField(1).Enabled = TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects
                    If ObjectField(1).Enabled Then ObjectField(1).Focus()
                    eo_lastreport.Text = (.Item("LastUpdateTime")).ToString
                    eo_utc.Text = GetThisString(.Item("UTCTime")) + " (UTC time)"
                    If Not IsDBNull(.Item("Longitude")) And Not IsDBNull(.Item("Latitude")) Then
                        If ValidatePosition(.Item("Latitude"), .Item("Longitude"), 1) Then
                            Try
                                ' Here datestring holds the longitude text and UTC the latitude
                                ' text.
                                datestring = LatLonCalculations.RadToString(.Item("Longitude"), "Lon") 'get longitude
                                UTC = LatLonCalculations.RadToString(.Item("Latitude"), "Lat") 'get latitude
                                eo_lat.Text = "Lat: " & UTC
                                eo_lon.Text = "Lon: " & datestring
                                pos.Latitude = .Item("Latitude")
                                pos.Longitude = .Item("Longitude")
                            Catch ex As Exception
                                ' A conversion failure zeroes the position, and that later blanks
                                ' the bearing line.
                                pos.Latitude = 0
                                pos.Longitude = 0
                                eo_lat.Text = ""
                                eo_lon.Text = ""
                            End Try
                        Else
                            eo_lat.Text = ""
                            eo_lon.Text = ""
                        End If
                    End If
                Catch
                End Try

                Try
                    EO_heading.Text = GetThisString(.Item("Direction"))
                    eo_speed.Text = GetThisString(.Item("Speed")) & SpeedUnits()
                    eo_altitude.Text = DistanceString(GetThisSingle(.Item("Altitude")), 0)
                    eo_voltage.Text = Format(GetThisSingle(.Item("Voltage")), "####.0")
                    eo_temperature.Text = Format(GetThisSingle(.Item("Temperature")), "###0")
                    eo_rssi.Text = Format(GetThisSingle(.Item("RSSI")), "####") & "dBm"
                    If Not IsDBNull(pos.Latitude) Then
                        ' Either coordinate being exactly 0 blanks the bearing. An object whose
                        ' latitude reads exactly 0 therefore shows no bearing or distance.
                        If pos.Latitude <> 0 And pos.Longitude <> 0 Then
                            eo_bearing.Text = MakeBearing(pos.Bearing(Home, 1)) & _
                                                "degrees   " & MakeDistance(DXfromHome(pos))
                        Else
                            eo_bearing.Text = ""
                        End If
                    Else
                        eo_bearing.Text = ""
                    End If
                Catch
                End Try

                datestring = ""
                Try
                    ' A null icon falls back to the first item whose name starts with "Default",
                    ' or to item 0. Only this branch writes the chosen index into field 8.
                    If IsDBNull(.Item("IconName")) Then
                        i = IconDropDown.FindString("Default")
                        If i < 0 Then
                            IconDropDown.SelectedIndex = 0
                            i = 0
                        End If
                        ObjectField(8).Text = i.ToString
                    Else
                        ' FindString matches the first item that begins with the stored name,
                        ' ignoring case. An unknown name falls back the same way a null one does.
                        i = IconDropDown.FindString(.Item("IconName"))
                        If i < 0 Then
                            i = IconDropDown.FindString("Default")
                            If i < 0 Then
                                IconDropDown.SelectedIndex = 0
                                i = 0
                            End If
                        End If
                        j = i
                    End If
                    If i >= 0 Then
                        IconDropDown.SelectedIndex = (i)
                    End If
                Catch
                End Try

                Try
                    If Not IsDBNull(.Item("UserGroup")) Then
                        ' Needs an exact, case-insensitive match. An unknown or null group selects
                        ' item 0, "Everyone".
                        i = UserGroupCombo.FindStringExact(.Item("UserGroup"))
                        If i >= 0 Then
                            UserGroupCombo.SelectedIndex = i
                        Else
                            UserGroupCombo.SelectedIndex = 0
                        End If
                    Else
                        UserGroupCombo.SelectedIndex = 0
                    End If
                    TrackDotsCheck.Checked = IsTrue(GetThisBoolean(dr.Item("Tracked"), False))
                    EnabledCheck.CheckState = IsTrue(GetThisBoolean(dr.Item("Enabled"), True))
                    DisplayedCheck.CheckState = IsTrue(GetThisBoolean(dr.Item("Displayed"), True))
                    LoggedCheck.CheckState = IsTrue(GetThisBoolean(dr.Item("Logged"), True))
                    RotateIconCheck.CheckState = IsTrue(GetThisBoolean(dr.Item("Rotate"), True))
                    AddButton.Font = VB6.FontChangeBold(AddButton.Font, False)
                    ' When TrackColor is null the swatch keeps whatever colour the previous row
                    ' left on it.
                    If Not IsDBNull(.Item("TrackColor")) Then
                        Try
                            SelectedColor.BackColor = ColorTranslator.FromOle(.Item("TrackColor"))
                        Catch ex As Exception
                            SelectedColor.BackColor = System.Drawing.Color.Blue
                        End Try
                    End If
                    BitsUsed = GetThisInt(dr.Item("BitsUsed"))
                    InputBitsUsed.Items.Clear()
                    For i = 1 To MaxDigitalInputs
                        ' Bit i-1 of BitsUsed checks the i-th input. For example, BitsUsed = 5
                        ' (binary 101) checks inputs 1 and 3.
                        If (BitsUsed And (2 ^ (i - 1))) > 0 Then
                            InputBitsUsed.Items.Add(InputFunction(i), True)
                        Else
                            InputBitsUsed.Items.Add(InputFunction(i), False)
                        End If
                    Next i
                Catch
                End Try
            Else
                Try
                    IDbox.Text = ""
                    datestring = ""
                    Label1(1).Text = "Name"
                    eo_lastreport.Text = ""
                    eo_utc.Text = ""
                    eo_lat.Text = ""
                    eo_lon.Text = ""
                    EO_heading.Text = ""
                    eo_speed.Text = ""
                    eo_altitude.Text = ""
                    eo_voltage.Text = ""
                    eo_temperature.Text = ""
                    eo_rssi.Text = ""
                    eo_bearing.Text = ""
                    DisplayedCheck.CheckState = CheckState.Unchecked
                    EnabledCheck.CheckState = CheckState.Unchecked
                    LoggedCheck.CheckState = CheckState.Unchecked
                    ObjectField(1).Text = ""
                    If TheCurrentProgramUser.Admin Or TheCurrentProgramUser.EditObjects Then
                        AddButton.Enabled = True
                        AddButton.Visible = True
                        AddButton.Focus()
                        AddButton.Font = VB6.FontChangeBold(AddButton.Font, True)
                    End If
                Catch
                End Try
            End If
        End With
        FillObjectForm = True
        dr = Nothing
        ' Setting the controls above fires their change handlers, which set the edited flag.
        ' Clearing it last makes a freshly loaded row read as unedited.
        ObjectEdited = False
        DataChange(False)
    End Function
    ''' <summary>
    ''' Writes the form fields into the given row. It is called by RememberEdits on the dtEdits
    ''' copy, not on the dtObjects row. Three separate Try blocks keep a failure in one group from
    ''' skipping the group, colour and bit writes.
    ''' </summary>
    Sub SaveObjectDataToRecord(ByRef dr As DataRow)
        Dim TempBits As Integer
        Dim bit As Object
        If Not dr Is Nothing Then
            With dr
                Try
                    .Item("Name") = Trim$(ObjectField(1).Text)
                    .Item("displayed") = IsAone(DisplayedCheck.CheckState)
                    .Item("Enabled") = IsAone(EnabledCheck.CheckState)
                    .Item("Logged") = IsAone(LoggedCheck.CheckState)
                    .Item("Tracked") = IsAone(TrackDotsCheck.CheckState)
                    .Item("Rotate") = RotateIconCheck.Checked
                    ' This overwrites the Logged value written just above with a plain True or
                    ' False from the checked state.
                    If LoggedCheck.CheckState = CheckState.Checked Then
                        .Item("Logged") = True
                    Else
                        .Item("Logged") = False
                    End If
                    ' Stores the selected item itself, which is an icon name string added in
                    ' BuildEditScreen.
                    .Item("IconName") = IconDropDown.SelectedItem
                Catch ex As Exception
                End Try
                Try
                    If Len(UserGroupCombo.Text) >= 0 Then
                        .Item("UserGroup") = UserGroupCombo.Text
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' Stored in OLE colour form, which FillObjectForm reads back with
                    ' ColorTranslator.FromOle.
                    .Item("TrackColor") = ColorTranslator.ToOle(SelectedColor.BackColor)
                    TempBits = 0
                    For Each bit In InputBitsUsed.CheckedIndices
                        ' CheckedIndices are zero-based, so index k adds 2^k. Checked indices 0
                        ' and 2 give 1 + 4 = 5, which FillObjectForm decodes back to inputs 1 and
                        ' 3.
                        TempBits = TempBits + (2 ^ bit)
                    Next bit
                    .Item("BitsUsed") = TempBits
                    If DotColorChanged Then
                        ' The dot colour is pushed only when the user picked a colour since the
                        ' row was last filled or added.
                        ChangeDotColor(dr.Item("ID"), dr.Item("TrackColor"))
                    End If
                    ' Only the time of day is stored, as a long time string.
                    .Item("LastModifyTime") = Now.ToLongTimeString
                Catch ex As Exception
                End Try
            End With
        End If
    End Sub
    Private Sub IconDropDown_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IconDropDown.SelectedIndexChanged
        DataChange(True)
    End Sub
    Private Sub TrackCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoggedCheck.CheckStateChanged
        DataChange(True)
    End Sub
    ''' <summary>
    ''' Previous-row navigation. A pending edit is first stored as a snapshot. MoveRow is then given
    ''' -1 and the current row, and the row held in thisDataRow afterwards is filled into the form
    ''' when it returns True.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim thisDataRow As DataRow = Nothing
        Dim ID As Integer
        Try
            ID = Val(IDbox.Text)
            thisDataRow = dtObjects.Rows.Find(ID)
            If ObjectEdited Then
                RememberEdits()
            End If
        Catch
        End Try
        If MoveRow(-1, thisDataRow) Then
            If Not thisDataRow Is Nothing Then
                Try
                    FillObjectForm(thisDataRow)
                Catch ex As Exception
                    Me.Focus()
                End Try
            End If
        End If
        thisDataRow = Nothing
        ObjectEdited = False
        DataChange(False)
    End Sub
    ''' <summary>
    ''' Next-row navigation, the same as Command1 but with a step of 1.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Dim thisDataRow As DataRow = Nothing
        Dim ID As Integer
        Try
            ID = Val(IDbox.Text)
            thisDataRow = dtObjects.Rows.Find(ID)
            If ObjectEdited Then
                RememberEdits()
            End If
        Catch
        End Try
        If MoveRow(1, thisDataRow) Then
            If Not thisDataRow Is Nothing Then
                Try
                    FillObjectForm(thisDataRow)
                Catch ex As Exception
                    Me.Focus()
                End Try
            End If
        End If
        thisDataRow = Nothing
        ObjectEdited = False
        DataChange(False)
    End Sub
    Private Sub _ObjectField_1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _ObjectField_1.KeyPress
        Select Case e.KeyChar
            Case "'"c
                e.Handled = True
            Case "&"c
                e.Handled = True
            Case """"c
                e.Handled = True
        End Select
    End Sub
    Private Sub _ObjectField_1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ObjectField_1.TextChanged
        DataChange(True)
    End Sub
    Private Sub UserGroupCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserGroupCombo.SelectedIndexChanged
        DataChange(True)
    End Sub
    Private Sub _ObjectField_11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        DataChange(True)
    End Sub
    ''' <summary>
    ''' One handler serves several controls. ItemCheck fires before the item's check state changes,
    ''' which does not matter because DataChange only sets the flag.
    ''' </summary>
    Private Sub EnabledCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnabledCheck.CheckedChanged, TrackDotsCheck.CheckedChanged, RotateIconCheck.CheckedChanged, InputBitsUsed.ItemCheck
        DataChange(True)
    End Sub
    Private Sub DisplayedCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayedCheck.CheckedChanged
        DataChange(True)
    End Sub
    Private Sub TrackCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoggedCheck.CheckedChanged
        DataChange(True)
    End Sub
    Private Sub _ObjectField_8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        DataChange(True)
    End Sub
    ''' <summary>
    ''' The single place that sets or clears ObjectEdited. A light-blue ID box tells the user there
    ''' are unsaved edits, and a white box means none.
    ''' </summary>
    Sub DataChange(ByVal Flag As Boolean)
        If Flag Then
            ObjectEdited = True
            IDbox.BackColor = Color.LightBlue
        Else
            ObjectEdited = False
            IDbox.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Preloads the dialog with the current swatch colour. The flag set afterwards makes the next
    ''' SaveObjectDataToRecord call ChangeDotColor.
    ''' </summary>
    Private Sub SelectedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedColor.Click
        ColorDialog1.Color = SelectedColor.BackColor
        ' On Cancel the dialog returns the preset colour, so the button keeps its colour, but the
        ' flags are still set.
        ColorDialog1.ShowDialog()
        SelectedColor.BackColor = ColorDialog1.Color
        DotColorChanged = True
        DataChange(True)
    End Sub
End Class
