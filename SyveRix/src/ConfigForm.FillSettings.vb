' Option Compare Text makes every string comparison in this file case-insensitive, including the
' "Everyone" and icon-name tests. FillInConfig copies global settings into the configuration
' form's controls, section by section, and enables controls by the current user's Admin flag, with
' some also opened by EditBasic. Helper routines build the user-group combo box and the checked
' restriction list from TheUserGroups, dtGroups and RestrictedGroupList, and StoreRestricedList
' writes the checked items back. The user-group combo box's key handler adds a group on Enter or
' rebuilds the list on Escape. It relies on EditingGroupIndex, which its SelectedIndexChanged
' handler keeps current.
Option Compare Text

Partial Class ConfigForm
    Inherits System.Windows.Forms.Form

#Region "Private Sub FillInConfig()"
    ''' <summary>
    ''' Each section has its own Try with an empty Catch, so an exception skips only the rest of
    ''' that section and leaves the later sections to run; a control whose section failed keeps
    ''' whatever it showed before.
    ''' </summary>
    Public Sub FillInConfig()

        Dim i, j As Short

        Dim MasterUser As Boolean = TheCurrentProgramUser.Admin

        ' The list is "Best Match" followed by 4 palettes of 64 names, 257 items in all; for
        ' example "Pallet3 icon5.png" lands at 1 + (3-2)*64 + 5 = 70.
        Try 'added to make sure we have a google icon default
            GoogleIcon1.Items.Clear()
            GoogleIcon1.Items.Add("Best Match")

            For i = 2 To 5
                For j = 0 To 63
                    GoogleIcon1.Items.Add("Pallet" & i.ToString & " icon" & j.ToString & ".png")
                Next
            Next
            ' FindString does a case-insensitive prefix match and returns -1 when nothing matches.
            ' The test i > 0 therefore sends both a miss and "Best Match" to index 0.
            i = GoogleIcon1.FindString(DefaultGoogleIcon)
            If i > 0 Then
                GoogleIcon1.SelectedIndex = i
            Else
                GoogleIcon1.SelectedIndex = 0
            End If

            GenerateKMLfile.Checked = GenerateKML

        Catch ex As Exception

        End Try

        Try
            NewMapFlag = False
            ShellWarning.Text = ShellWarningText
            ShowTheLabels.CheckState = Sub1.IsTrue(ShowPoiLabels)
            TrackedObjectsDirectoryName.Text = [DBAdminForm].OurDatabaseInfo()
            ViewIdleTime.Text = IdleLimitFilter.ToString()
            ViewVoltageLimit.Text = VoltageLimitFilter.ToString
            ViewSpeedLimit.Text = SpeedLimitFilter.ToString

            ' These controls are editable only by admin users.
            GroupBox6.Enabled = MasterUser
            ShowTheLabels.Enabled = MasterUser
            Option1(0).Enabled = MasterUser
            Option1(1).Enabled = MasterUser
            ShellProgram1.Enabled = MasterUser
            ShellProgram2.Enabled = MasterUser
            MinLogDX.Enabled = MasterUser
            HighlightCheck.Enabled = MasterUser
            MapCenterCheck.Enabled = MasterUser

            ShellTest_1.Enabled = MasterUser
            ShellTest_2.Enabled = MasterUser
            ChangeFontBut.Enabled = MasterUser
            Command2.Enabled = MasterUser

            DatabaseBox.Enabled = MasterUser
            Multiuserbox.Enabled = MasterUser
            EmailGroup.Enabled = MasterUser
            dbConfigButton.Enabled = MasterUser
            dbConfigButton.Visible = MasterUser
            dbConfigButton.Enabled = MasterUser
            GeocodingGroup.Enabled = MasterUser
            ExternalProgGroup.Enabled = MasterUser
            TrackedObjectsFrame.Enabled = MasterUser
            GroupBox3.Enabled = MasterUser

            SystemIDbox.Enabled = MasterUser
            UserLoginGroupBox5.Enabled = MasterUser
            ' From here on, users with EditBasic can also edit these frames.
            Frame8.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            Frame9.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            ObjectTypeTextBox.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            GroupBox2.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            CircleFrame.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            TrackFrame.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            MapCenterFrame.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic
            AutoAddBox.Enabled = MasterUser Or TheCurrentProgramUser.EditBasic

            PlotDotSizeUD.Value = PlotDotSize

        Catch ex As Exception

        End Try

        Try    ' program dir

            ShellProgram1.Text = ShellPrograms(1)
            ShellProgram2.Text = ShellPrograms(2)

            ConfigTab.SelectedIndex = 0
            HomeLatBox.Text = FixedHomeLat
            HomeLonBox.Text = FixedHomeLon
            MyDirectionArrow.Checked = ShowDirectionArrow

            MapCenterCheck.Checked = CenterOnMyGPS

            ' The second Option1 button stands for a fixed home position and the first for the
            ' other choice; exactly one is checked.
            If FixedHomePos = True Then
                Option1(0).Checked = False
                Option1(1).Checked = True
                HomeLatBox.Enabled = True
                HomeLonBox.Enabled = True
            Else
                Option1(0).Checked = True
                Option1(1).Checked = False
                HomeLatBox.Enabled = False
                HomeLonBox.Enabled = False
            End If

            ' After this the lat/lon boxes are enabled by admin status alone, which replaces the
            ' Enabled values just set from FixedHomePos.
            HomeLatBox.Enabled = MasterUser
            HomeLonBox.Enabled = MasterUser

            DXunitsCombo.Enabled = MasterUser

        Catch ex As Exception

        End Try

        Try

            ' Index 0 is taken as metric and 1 as the other unit; with fewer than two items the
            ' selection is left as it is.
            If DXunitsCombo.Items.Count > 1 Then
                If Metric = True Then
                    DXunitsCombo.SelectedIndex = 0
                Else
                    DXunitsCombo.SelectedIndex = 1
                End If
            End If

            FontNameBox.Enabled = MasterUser
            FontSizeBox.Enabled = MasterUser
            FontNameBox.Text = LabelFont
            ' Str puts a leading space before non-negative numbers, so a size of 10 shows as "
            ' 10".
            FontSizeBox.Text = Str(LabelSize)

            ' CircleType indexes the CenterCircle button array; only that one button is checked
            ' and has its Enabled set here.
            CenterCircle(CircleType).Checked = True
            CenterCircle(CircleType).Enabled = MasterUser
            IconYoffset.Enabled = MasterUser
            IconXoffset.Enabled = MasterUser
            LabelOffset.Enabled = MasterUser

            If HighlightAlerts Then
                HighlightCheck.CheckState = CheckState.Checked
            Else
                HighlightCheck.CheckState = CheckState.Unchecked
            End If

            ' An out-of-range distance is corrected in the global itself, so the value 100 remains
            ' in effect after the form closes.
            If MinDistanceToLog < 0 Or MinDistanceToLog > 99999 Then MinDistanceToLog = 100

            ' A negative MinTimeBetweenLogs means time-based logging is off; 0 or more checks the
            ' box and shows the value.
            If MinTimeBetweenLogs >= 0 Then
                MinTimeToLogCheck.Checked = True
                MinLogTime.Enabled = True
                MinLogTime.Text = MinTimeBetweenLogs.ToString()
            Else
                MinTimeToLogCheck.Checked = False
                MinLogTime.Enabled = False
                MinLogTime.Text = ""
            End If

            LogFrame.Enabled = MasterUser

            LogCheckBox.Checked = SystemLogging
            LogMovingCheck.Checked = OnlyLogMoving
            ' This replaces the earlier MinLogDX.Enabled = MasterUser, so the distance fields open
            ' only when moving-only logging is also on.
            Units.Enabled = MasterUser And OnlyLogMoving
            MinLogDX.Enabled = MasterUser And OnlyLogMoving
            MinLogDX.Text = Str(MinDistanceToLog)
            Units.Text = Sub1.MorFt()

            TrackCheck(0).CheckState = Sub1.IsTrue(DrawTrackDots)
            TrackCheck(1).CheckState = Sub1.IsTrue(RSSI_dots)
            ' The RSSI dot option can be changed only while track dots are drawn.
            If DrawTrackDots Then
                TrackCheck(1).Enabled = True
            Else
                TrackCheck(1).Enabled = False
            End If
            DotDX.Text = Dot_distance.ToString()
            DotDXunits.Text = Sub1.MorFt()
            LogCommentText.Text = MyLogComment
            AutoAddBox.CheckState = Sub1.IsTrue(AutoAdd)

        Catch ex As Exception ' colors

        End Try

        Try ' maps

            ' The file list box shows the *.map files in MapDir. A failed prefix search selects
            ' the first file. When the list is empty, SetSelected(0) throws, which leads to the
            ' message box.
            MapFileListBox.Path = MapDir
            MapFileListBox.Pattern = "*.map"
            i = 1
            j = MapFileListBox.FindString(MapLibFile)
            If j < 0 Then
                Try
                    MapFileListBox.SetSelected(0, True)
                Catch ex As Exception
                    MsgBox("Error. No valid mapfile found. Looking for:" & MapLibFile)
                End Try
            Else
                MapFileListBox.SetSelected(j, True)
            End If
            NewMapFlag = False

            ' Map icons are numbered from 1 but combo items from 0, hence j - 1; a match at j = 3
            ' selects item 2. With no match the first icon is selected, and when several names
            ' match the last one wins. An empty icon list makes SelectedIndex = 0 throw, which
            ' ends this section.
            Dim M As GpsViewNET.MapLib = [frmMain].Map1.MapLib

            POIicon.Enabled = MasterUser
            POIicon.Items.Clear()
            i = 0
            For j = 1 To M.IconDataCount
                Dim icon As GpsViewNET.IconData = M.GetIconDataByIndex(j)
                POIicon.Items.Add(icon.Name)
                If DefaultPOIicon = icon.Name Then
                    i = j - 1
                End If
            Next
            POIicon.SelectedIndex = i
            ObjectTypeTextBox.Text = ObjectTypeText
            ObjectTypeTextBox.Enabled = MasterUser
            ' The stored colors are OLE color integers and are converted for display.
            cx1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(ObjForeColor))
            cx2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(ObjAlertColor))

            InputTree.Visible = True

            Dim nodename As String

            Dim max_index As Short = MaxDigitalInputs

            ' Input i fills the top-level node at index i - 1 and its low/high labels "iL"/"iH".
            ' Trim(Str(3)) gives "3", so the names become "IN3", "3L" and "3H". Inputs beyond the
            ' number of top-level nodes are skipped.
            For i = 1 To max_index
                If i <= InputTree.Nodes.Count Then
                    nodename = "IN" + Trim(Str(i))
                    Call SetNode(InputTree, nodename, Trim(Str(i)) + "L", InputTagLow(i))
                    Call SetNode(InputTree, nodename, Trim(Str(i)) + "H", InputTagHigh(i))
                    InputTree.Nodes(i - 1).Text = InputFunction(i)
                End If
            Next

            UserGroupList.Items.Clear()
            UserGroupList.Items.Add("Everyone")
            BuildUgDropDown(UserGroupList)
            ' Index 0 is the "Everyone" entry that BuildUgDropDown always puts first.
            UserGroupList.SelectedIndex = 0

            InputTree.Enabled = MasterUser
            BuildUgCheckedList(GroupRestrictionsListbox)

        Catch ex As Exception

        End Try

        Try ' email

            EmailingEnabledCheck.Checked = EmailingEnabled
            EmailPasswordBox.Text = EmailPassword
            EmailPortBox.Text = EmailPortNum
            EmailServerBox.Text = EmailServerName
            EmailUserNameBox.Text = EmailUserName
            SSLBox.Checked = EmailUseSSL
            EmailSendToBox.Text = EmailDefaultTo
            TestEmailStatus.Visible = False
            TestEmailStatus.Text = ""
            FromAddressBox.Text = EmailDefaultFrom

        Catch
        End Try

        Try ' multi user
            ' A stored interval outside the up-down's range is replaced by the minimum in both the
            ' control and the global.
            If DBrefreshInterval >= IntervalUpDown.Minimum And DBrefreshInterval <= IntervalUpDown.Maximum Then
                IntervalUpDown.Value = DBrefreshInterval
            Else
                IntervalUpDown.Value = IntervalUpDown.Minimum
                DBrefreshInterval = Convert.ToInt32(IntervalUpDown.Minimum)
            End If

            If MultiUser = True Then
                SingleUserButton.Checked = False
                MultiUserButton.Checked = True
            Else
                SingleUserButton.Checked = True
                MultiUserButton.Checked = False
            End If

            ProgramUserListBox.Items.Clear()
            ' Users 1 to 20 with blank names are skipped. If none remain, "Admin" is added so that
            ' selecting index 0 cannot fail.
            For i = 1 To 20
                If Trim(TheUser(i).UserName).Length > 0 Then
                    ProgramUserListBox.Items.Add(TheUser(i).UserName)
                End If
            Next
            If ProgramUserListBox.Items.Count = 0 Then
                ProgramUserListBox.Items.Add("Admin")
            End If
            ProgramUserListBox.SelectedIndex = 0

        Catch
        End Try

        Try ' latlon format

            ' A format matching none of these cases leaves all three buttons and both labels as
            ' they were.
            Select Case TheDegreeFormat
                Case LATLONFORMAT.Decimal_Degrees
                    DegButton.Checked = True
                    LatFormatLabel.Text = "dd.dddd"
                    LonFormatLabel.Text = "ddd.dddd"

                Case LATLONFORMAT.Degrees_Minutes
                    DegMinButton.Checked = True
                    LatFormatLabel.Text = "dd mm.mmmmm"
                    LonFormatLabel.Text = "ddd mm.mmmm"
                Case LATLONFORMAT.Degrees_Minutes_Seconds
                    DegMinSecButton.Checked = True
                    LatFormatLabel.Text = "dd mm ss.ss"
                    LonFormatLabel.Text = "ddd mm ss.ss"

            End Select

        Catch
        End Try

        Try
            UserMustLogin.Checked = RequireLoginAtBoot
            UserLoginGroupBox5.Enabled = MasterUser

            AutoRemoveCheck.Checked = RemovedClearedAlerts

            Select Case ReverseGeocoderToUse

                Case ReverseGeodocers.NONE
                    ' NONE is matched through the enum's own name text. When FindString finds
                    ' nothing it returns -1, which clears the selection.
                    GeoCoderItems.SelectedIndex = GeoCoderItems.FindString(ReverseGeodocers.NONE.ToString)
                Case ReverseGeodocers.MapPoint2010
                    GeoCoderItems.SelectedIndex = GeoCoderItems.FindString("MP 2010")

            End Select


            ' The autostart option can be used, and keeps its stored value, only while MP 2010 is
            ' enabled.
            If MP2010Enabled Then
                MP2010Displayed.Checked = True
                MP2010Autostart.Checked = MP2010Autostartup
                MP2010Autostart.Enabled = True
            Else
                MP2010Displayed.Checked = False
                MP2010Autostart.Checked = False
                MP2010Autostart.Enabled = False
            End If

            RestrictDbCheck.Checked = RestrictData

            ReloadObjectsFlag = False

            SystemID.Text = MySystemID
            GpsGatePasswordBox.Text = GpsGatePassword

        Catch
        End Try

        Try

            ' Index 0 is "None" and input i sits at index i, so IgnitionInput maps directly: 2
            ' selects the entry for InputFunction(2). Values past the end fall back to "None".
            IgnitionInListBox.Items.Clear()
            IgnitionInListBox.Items.Add("None")

            Dim max_index As Short = MaxDigitalInputs

            For i = 1 To max_index
                IgnitionInListBox.Items.Add(InputFunction(i))
            Next

            If IgnitionInListBox.Items.Count > IgnitionInput Then
                IgnitionInListBox.SelectedIndex = IgnitionInput
            Else
                IgnitionInListBox.SelectedIndex = 0
            End If

        Catch

        End Try

    End Sub

#End Region

#Region "private Sub BuildUgDropDown(ByRef UGdrop As ComboBox)"

    ''' <summary>
    ''' Rebuilds the combo box from TheUserGroups with "Everyone" always first. Group names that are
    ''' Nothing or empty are skipped. A group named "Everyone", in any letter case, is also skipped.
    ''' </summary>
    Public Sub BuildUgDropDown(ByRef UGdrop As ComboBox)
        UGdrop.Items.Clear()
        UGdrop.Items.Add("Everyone")
        For Each ug As UserGroup In TheUserGroups
            If Not ug.GroupName Is Nothing Then
                ' FindStringExact matches the whole name, so a name that is already listed is
                ' not added again.
                If ug.GroupName <> "" And ug.GroupName <> "Everyone" And UGdrop.FindStringExact(ug.GroupName) < 0 Then
                    UGdrop.Items.Add(ug.GroupName)
                End If
            End If
        Next
    End Sub
#End Region
#Region "    Public Sub BuildUgCheckedList(ByRef UGlist As CheckedListBox)"
    ''' <summary>
    ''' Lists each distinct non-empty group name from dtGroups and checks an item when its name is
    ''' in RestrictedGroupList. If dtGroups is Nothing, the list is left empty.
    ''' </summary>
    Public Sub BuildUgCheckedList(ByRef UGlist As CheckedListBox)
        Dim newvalue As Boolean = False
        Dim index As Integer
        Try


            UGlist.Items.Clear()

            ' Creating the list here lets IndexOf below, and StoreRestricedList later, work on a
            ' list that was never set.
            If RestrictedGroupList Is Nothing Then RestrictedGroupList = New ArrayList

            If Not dtGroups Is Nothing Then

                For Each row As DataRow In dtGroups.Rows

                    ' Reading a field of a deleted DataRow throws, so deleted rows are skipped
                    ' before their names are read.
                    If row.RowState <> DataRowState.Deleted Then

                        If Not row("GroupName") Is Nothing AndAlso Not IsDBNull(row("GroupName")) Then


                            If row("GroupName") <> "" And UGlist.FindStringExact(row("GroupName")) < 0 Then

                                Try
                                    ' ArrayList.IndexOf compares with Equals, so this match is
                                    ' case-sensitive, unlike the Option Compare Text comparisons
                                    ' around it.
                                    index = RestrictedGroupList.IndexOf(row("GroupName"))
                                    If index >= 0 Then
                                        newvalue = True
                                    Else
                                        newvalue = False
                                    End If
                                Catch ex As Exception
                                    newvalue = False
                                End Try

                                UGlist.Items.Add(row("GroupName"), newvalue)
                            End If

                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "    Private Sub StoreRestricedList()"
    ''' <summary>
    ''' Copies the checked group names from GroupRestrictionsListbox back into RestrictedGroupList,
    ''' which is the reverse of BuildUgCheckedList. An empty list box returns early and leaves the
    ''' stored list unchanged.
    ''' </summary>
    Private Sub StoreRestricedList()
        Dim i As Integer = 0

        Try

            If GroupRestrictionsListbox.Items.Count = 0 Then Exit Sub

            RestrictedGroupList.Clear()

            If GroupRestrictionsListbox.Items.Count > 0 Then

                For i = 0 To GroupRestrictionsListbox.Items.Count - 1
                    ' The CheckState value is converted to Boolean, so both Checked (1) and
                    ' Indeterminate (2) count as restricted, and Unchecked (0) does not.
                    If GroupRestrictionsListbox.GetItemCheckState(i) Then
                        RestrictedGroupList.Add(GroupRestrictionsListbox.Items(i))
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Searches only the third level of the tree, that is, children of children of the top-level
    ''' nodes. It sets the text of the first node whose Name matches and returns the index of that
    ''' node's top-level ancestor, or -1 when none matches. The tree is fully expanded as a side
    ''' effect.
    ''' </summary>
    Public Function SetNode(ByRef tv As TreeView, ByVal Parent As String, ByVal Node As String, ByVal NodeVal As String) As Integer

        Try
            tv.ExpandAll()

            For Each child As TreeNode In tv.Nodes
                For Each nd As TreeNode In child.Nodes
                    For Each grandchild As TreeNode In nd.Nodes
                        If grandchild.Name = Node Then
                            grandchild.Text = NodeVal
                            Return child.Index
                        End If
                    Next
                Next
            Next

        Catch ex As Exception

        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Uses the same third-level search as SetNode but returns the matching node itself, or Nothing
    ''' when there is no match or an exception occurs.
    ''' </summary>
    Public Function GetNode(ByRef tv As TreeView, ByVal Node As String) As TreeNode

        Try
            tv.ExpandAll()

            For Each parent As TreeNode In tv.Nodes
                For Each child As TreeNode In parent.Nodes

                    For Each grandchild As TreeNode In child.Nodes
                        If grandchild.Name = Node Then
                            Return grandchild
                        End If
                    Next
                Next
            Next

        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' On Enter the typed name replaces the item being edited, is added as a group, and is saved
    ''' through UpdateTheGroupTable. On Escape the list is rebuilt from TheUserGroups with
    ''' "Everyone" selected.
    ''' </summary>
    Private Sub UserGroupList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UserGroupList.KeyDown

        Dim key As Short
        key = e.KeyCode
        Dim index As Integer = 0
        Dim tmpname As String
        Try
            Select Case key

                Case Keys.Enter

                    ' EditingGroupIndex comes from the SelectedIndexChanged handler and is -1 when
                    ' nothing is selected, which skips the rename.
                    If (EditingGroupIndex >= 0 And UserGroupList.Items.Count > EditingGroupIndex) Then

                        UserGroupList.Items(EditingGroupIndex) = UserGroupList.Text
                    End If

                    ' The typed name is saved first because BuildUgDropDown clears the items
                    ' before the name is searched for again.
                    tmpname = UserGroupList.Text

                    AddUserGroup(UserGroupList.Text)

                    BuildUgDropDown(UserGroupList)
                    Try
                        index = UserGroupList.FindStringExact(tmpname)
                        If index >= 0 Then UserGroupList.SelectedIndex = index
                    Catch
                    End Try

                    UserGroupList.SelectedText = Nothing ' disable auto text

                    Sub1.UpdateTheGroupTable() ' update database user table

                Case Keys.Escape
                    UserGroupList.Items.Clear()
                    UserGroupList.Items.Add("Everyone")
                    For Each ug As UserGroup In TheUserGroups
                        Try
                            If ug.GroupName <> "" And Not ug.GroupName Is Nothing And ug.GroupName <> "Everyone" And UserGroupList.FindStringExact(ug.GroupName) < 0 Then
                                UserGroupList.Items.Add(ug.GroupName)
                            End If
                        Catch
                        End Try

                    Next
                    UserGroupList.SelectedIndex = 0

            End Select

            ' When "Everyone" is selected after the key is processed, the key is marked handled.
            If UserGroupList.SelectedIndex = 0 Then
                e.Handled = True
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Records which item is selected, so that a later Enter renames that item.
    ''' </summary>
    Private Sub UserGroupList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserGroupList.SelectedIndexChanged
        EditingGroupIndex = UserGroupList.SelectedIndex
    End Sub

End Class
