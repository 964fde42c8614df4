' Shows the program's title, version, license state, runtime details and working directories, and
' lets the user enter a license key. FillInAbout rebuilds all the text from shared globals and
' runs on Load, on every Activated and after key entry, so the form reflects changes made
' elsewhere. Key entry and the hidden license-manager prompt both reuse the shared SimpleInput
' dialog, setting its title and prompt before ShowDialog and reading InputText afterwards.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmAbout
	Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Hiding instead of closing keeps this form instance for later reuse and hands focus back to the
  ''' main form.
  ''' </summary>
  Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Hide()
		frmMain.Focus()
	End Sub
	
  Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim Key As String
		Dim KeyVer As Boolean
		Dim i As Integer

		KeyVer = True

		' Prefills the dialog with the current key so the user can see or edit it, otherwise with
		' a placeholder.
		If Len(GaldaVikKey) > 0 Then
			SimpleInput.InputText.Text = Trim(GaldaVikKey)
		Else
			SimpleInput.InputText.Text = "xxxxx-xxxx..."
		End If

		SimpleInputSize = 1

		SimpleInput.Text = "Software License Code"
		SimpleInput.InputPrompt.Text = "Enter the software license key for this product."
		SimpleInput.ShowDialog()

		Key = Trim(SimpleInput.InputText.Text)

		' The key is processed only when SimpleButton is 1; any other value leaves the key and
		' license type as they were.
		If SimpleButton = 1 Then
			' ValidateKey returns the license type, which FillInAbout maps to trial, limited or
			' pro, or -1 on rejection.
			i = LicenceManager.ValidateKey(Key)
			' -1 means the key was rejected; GaldaVikKey and LicenseType then stay unchanged.
			If i <> -1 Then
				GaldaVikKey = Key
				' Saving comes after GaldaVikKey is assigned, so the stored configuration holds
				' the new key.
				ConfigurationModule1.saveconfig(RavConfig)
				MsgBox("Key Accepted.  Your product has been updated.")

				LicenseType = i
			Else
				MsgBox("Invald key. Try again, or contact Torneto Technologies at www.tracking-support.example ")
			End If

			LicKeyText.Text = GaldaVikKey
		End If

		Call FillInAbout()
		Me.Focus()
		Me.Activate()
	End Sub
	
  ''' <summary>
  ''' Re-rendering on each activation also picks up trial-day and license changes made while the
  ''' form was hidden.
  ''' </summary>
  Private Sub frmAbout_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
    Call FillInAbout()
  End Sub
	
  Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    FillInAbout()
  End Sub

	Sub FillInAbout()
		Dim Str1, Str2 As String

		Str1 = ""
		Str2 = ""
    Me.Text = "About " & My.[Application].Info.Title
    lblVersion.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ".   Build:" & My.Application.Info.Version.Build
    lblTitle.Text = My.Application.Info.Title
    lblDisclaimer.Text = "Copyright 2007-2010. Torneto Technologies Corporation. "

    ProgStrt.Text = TimeStartedUp.ToString()

		' A LicenseType outside 0, 1, 2 and -1 leaves Str1 empty, so the line reads "Licence
		' type:" with nothing after it.
		Select Case LicenseType
      Case 0
        Str1 = "Trial version"
        ' The shown count is 30 minus DaysLeftOnTrial, e.g. 12 gives 18.
        Str2 = "Days left on trial: " & (30 - DaysLeftOnTrial).ToString & vbLf
      Case 1
        Str1 = "Limited version"
      Case 2
        Str1 = "Pro version"
      Case -1
        Str1 = "  Invalid user license.  Contact Torneto."
    End Select

    LicKeyText.Text = GaldaVikKey

    AboutInfo.Text = "Licensed for single-PC use only.  This program may be used on only one " & vbLf & "computer at a time. " & vbLf

    AboutInfo.Text &= "Licence type:" & Str1 & vbLf

 
    ' The datum is read from frmMain.Map1, so the main form's map must already exist.
    AboutInfo.Text = AboutInfo.Text & Str2 & ".NET Version: " & MyDotNetVersion.ToString & vbLf & _
                       "OS Version  : " & System.Environment.OSVersion.ToString() & vbLf & _
                       "Map Datum   : " & frmMain.Map1.Position.Datum.ToString() & vbNewLine & vbNewLine
    AboutInfo.Text &= "Map Directory        : " + MapDir + vbNewLine
    AboutInfo.Text &= "Data Directory       : " + TrackedObjectsPath + vbNewLine
    AboutInfo.Text &= "Event Log Directory  : " + log_file_path + vbNewLine
    AboutInfo.Text &= "Sound Files Directory: " + WavDir + vbNewLine
    AboutInfo.Text &= "Report      Directory: " + ReportDirectory + vbNewLine

    LicKeyText.Text = GaldaVikKey
	End Sub


  Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click

    ' Shift and Control are each masked separately, so holding Alt as well still passes the test.
    If ((ModifierKeys And Keys.Shift) = Keys.Shift) AndAlso ((Keys.Control And ModifierKeys) = Keys.Control) Then
      ' above keys will mask other bit mapped keys pressed at same time.
      SimpleInput.Text = "Enter code Torneto"
      SimpleInput.InputPrompt.Text = "Enter Torneto Code."
      SimpleInput.ShowDialog()
      ' Option Compare Text makes this comparison case-insensitive.
      If Trim(SimpleInput.InputText.Text) = "TornetoSRS" Then
        LicenceManager.Show()
      End If

    End If

  End Sub

End Class
