' Menu and window event handlers for the main form: most open or focus other forms, and some start
' external programs or run a login. Several handlers set the shared UpdateINI flag after changing
' a setting or the window geometry, so the change can be saved later. The resize handler does
' nothing until ProgramInitialized is set. Most handlers catch every exception, and many of them
' then do nothing, so a failure usually leaves no trace.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math


Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private Sub MouseModeList_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
	End Sub


	''' <summary>
	''' Reads help.txt one character at a time through file number 14 and shows the filtered text in
	''' the help form. If the file is missing, nothing happens and no message appears.
	''' </summary>
	Public Sub HotKeys_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles HotKeys.Click
        Dim fb As String
        Try

            ' Closes file number 14 first so that a handle left open by an earlier attempt cannot
            ' make FileOpen fail.
            FileClose(14)
            If My.Computer.FileSystem.FileExists("help.txt") Then
                FileOpen(14, "Help.txt", OpenMode.Input)

                HelpForm.HelpText.Text = ""

                While Not EOF(14)
                    fb = InputString(14, 1)
                    If fb.Length > 0 Then
                        'Drop control characters below code 10 and characters outside plain ASCII
                        If VB.Asc(fb) < 10 Then fb = ""
                        ' Length is checked again because the line above may have emptied fb, and
                        ' Asc raises an error on an empty string. For example, a tab (code 9) is
                        ' dropped, CR (13) and LF (10) are kept, and any character with a code
                        ' over 127 is dropped.
                        If fb.Length > 0 AndAlso VB.Asc(fb) > 127 Then fb = ""
                    End If
                    HelpForm.HelpText.Text = HelpForm.HelpText.Text & fb
                End While

                FileClose(14)
                HelpForm.Text = "GaldaVik PC Help"
                HelpForm.Show()
            End If
        Catch ex As Exception
            ' Releases file number 14 after a failed read, so the next attempt can open it again.
            FileClose(14)
            VB.MsgBox("Cannot open help file: " & ex.Message)
        End Try
    End Sub

	Public Sub LoadTrack_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LoadTrack.Click
		Try
            FileLoad.Show()

        Catch ex As Exception

        End Try
    End Sub
	
	Public Sub LodLog_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LodLog.Click
		' Only an admin or a user with the ManageLog right can open the log loader. Anyone else
		' gets no form and no message.
		If TheCurrentProgramUser.Admin Or TheCurrentProgramUser.ManageLog Then
			Try
				LoadLog.Show()
			Catch ex As Exception

			End Try
		End If
	End Sub
	
	Public Sub LogFile_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LogFile.Click
		Try
            LogDatabase.Show()
            LogDatabase.Focus()

        Catch ex As Exception

        End Try
    End Sub
	
	Public Sub LoginMenu_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles LoginMenu.Click
		
		
		Try
            ' If TryToLogin throws, ShowUserMode and the INI flag are skipped and the error is
            ' shown.
            TryToLogin()
            ShowUserMode()
            UpdateINI = True
        Catch ex As Exception
            VB.MsgBox("Login failed: " & ex.Message)
        End Try
    End Sub
	
	''' <summary>
	''' Hides each of the three forms that is visible and gives focus back to the main form after
	''' each one.
	''' </summary>
	Public Sub CloseForms()
		Try
			If StatsForm.Visible Then
				StatsForm.Hide()
				Me.Activate()
			End If
			If frmAbout.Visible Then
				frmAbout.Hide()
				Me.Activate()
			End If
			If FenceForm.Visible Then
				FenceForm.Hide()
				Me.Activate()
			End If
		Catch ex As Exception

		End Try
	End Sub
	
	
	Public Sub MapTools_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MapTools.Click
		Dim retval As Integer
		Dim myProcess As New Process
		Dim filename As String
		
		
		
		Try
			' If the tools are marked as installed, MapManager.exe starts at once. Otherwise the
			' installer is offered when it exists; declining, or a missing installer, still starts
			' MapManager.exe.
			If ToolsInstalled Then
				retval = Shell("MapManager.exe", AppWinStyle.NormalFocus)
			Else
				If FileExists("GpsToolsXPRunTime.exe") Then
					If VB.MsgBox("Map Manager Toolkit by Franson is used to calibrate maps and add icones.  The Toolkit does not appear to have been installed yet. Do you wish to do this now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
						ToolsInstalled = True
						UpdateINI = True
						' Joins the installer path without doubling the separator. For example,
						' "C:\Tools\" becomes "C:\Tools\GpsToolsXPRunTime.exe", and "C:\Tools"
						' gets a backslash added first.
						If VB.Right(My.Application.Info.DirectoryPath, 1) = "\" Then
							filename = My.Application.Info.DirectoryPath & "GpsToolsXPRunTime.exe"
						Else
							filename = My.Application.Info.DirectoryPath & "\GpsToolsXPRunTime.exe"
						End If
						System.Diagnostics.Process.Start(filename)
					Else
						retval = Shell("MapManager.exe", AppWinStyle.NormalFocus)
					End If
				Else
					retval = Shell("MapManager.exe", AppWinStyle.NormalFocus)
				End If
			End If
		Catch ex As Exception

		End Try
	End Sub
	
	Public Sub MeasureDX_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MeasureDX.Click
		Try
			' Sets the list selection and CursorMode to the same value, 3, so the list shows the
			' active mode.
			MouseModeList.SelectedIndex = 3
			DXForm.Show()
			CursorMode = 3
		Catch ex As Exception

		End Try
	End Sub
	
	
	Public Sub MenuReport_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MenuReport.Click
		Try
            ReportBuilder.Show()
            ReportBuilder.Focus()
        Catch ex As Exception
            VB.MsgBox("Error with Crystal Reports installation. Cannot open report generator")
        End Try
    End Sub
	
    Private Sub Main_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Resize
        Try
            ' Skips the handler during startup, so sizes from before initialisation are never
            ' recorded.
            If ProgramInitialized = False Then Exit Sub

            PositionObjectList()

            If ProgramInitialized Then
                MainHeight = Me.Height
                MainWidth = Me.Width
                MainYpos = Me.Location.Y
                MainXpos = Me.Location.X
                UpdateINI = True

            End If

        Catch ex As Exception
        End Try
    End Sub
    
    Private Sub write_utm(ByRef objPos As GpsToolsNET.Position)
        Try
            ' A negative latitude in radians selects the southern grid, and zero or a positive
            ' value selects the northern one. For example, -0.5 gives South and 0 gives North. The
            ' change reaches the caller's object through ByRef.
            If objPos.LatitudeRads < 0.0# Then
                objPos.Grid = GpsToolsNET.Grid.GridSouth
            Else
                objPos.Grid = GpsToolsNET.Grid.GridNorth
            End If
        Catch ex As Exception
        End Try
    End Sub
	Private Sub bZoomRotate_Click()
		Try
            SetMapRotation()
        Catch ex As Exception
            ' Shows the error number and description from the legacy Err object.
            VB.MsgBox(Err.Number & ", " & Err.Description)

        End Try
	End Sub
	
	
	Public Sub PropertiesMenu_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PropertiesMenu.Click
		Try
            ConfigForm.Show()
            ' Shows the form before filling in its fields. If either step throws, the form is
            ' hidden again.
            ConfigForm.FillInConfig()
        Catch ex As Exception
            ConfigForm.Hide()
        End Try
    End Sub
	
	Private Sub ViewComPort_Click()
		
		Try
            Communications.Show()

        Catch ex1 As System.UnauthorizedAccessException
        Catch ex As Exception
            Communications.Hide()

        End Try
	End Sub
	Private Sub Report_Click()
		
	End Sub
End Class
