' Runs the registration dialog, where a license key is entered or loaded, checked against the
' installation id and activated through shared helpers. Form_Load sets the captions and picks a
' locked "licensed" view or an editable one from IsRegistered. OK goes to doOK_Click, the file
' button to doGetLicFile and the email button to Lic_Email. They share the globals gLicensed,
' gLicString, gIID and gSharedLicFile. On success each path writes the key to the INI file, sets
' gLicensed and then unloads the form.
Option Strict Off
Option Explicit On
Imports DorteTia.VB6Library
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Partial Friend Class frmRegister
	Inherits VB6Form

	Private InstId As Integer
	Private VolId As Integer 'Volume Serial Number
	Private SerNo As Integer
	Private InstallId As String = "" 'inst id
	Private SerStr As String = "" 'serial string
	Private LicKey As String = "" 'license key
	Private m_iCount As Integer

	Private Declare Sub InitCommonControls Lib "comctl32.dll" ()

	''' <summary>
	''' The shared constructor runs once, before the first instance is built, so the support library
	''' is ready before InitializeComponents runs.
	''' </summary>
	Shared Sub New()
		VisualBasic6_Support.EnsureVB6LibraryInitialization()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		InitializeComponents()

	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub

	'doGetLicFile
	Private Sub doGetLicFile()
		Dim sTemp As String
		Dim sFName As String
		sTemp = "Specific File (ProScript.lic)|ProScript.lic|Licence Files (*.lic)|*.lic|All Files (*.*)|*.*"

		' The filter's first choice matches only ProScript.lic. If the dialog returns a blank
		' path, nothing below runs and only the focus moves.
		gSharedLicFile = GetOpenFile(LoadString(573), "", "", sTemp, "")
		'user has selected a license file
		txtLicKey.SetFocus()
		If Trim(gSharedLicFile) <> "" Then
			'set the ini filename variable
			'and write it to the ini
			sFName = "SharedLicFile"
			' The chosen path is saved under SharedLicFile before the key is read, so it persists
			' even when the key later proves invalid.
			WriteToIni(sFName, gSharedLicFile)
			'reset license string
			gLicKey = ReadLicense(gIID)
			' The key read for gIID is shown in the box even if it fails validation, so the user
			' can see what was loaded.
			txtLicKey.Text = gLicKey
			If ValidLicKey(ByVal6(txtLicKey.Text), gIID) Then
				gLicString = txtLicKey.Text
				' The key is stored under LocalLicense only after it passes both validation and
				' activation. A failed activation shows no message and leaves the form open.
				If DoActivation(gLicString, gIID) Then
					'write to ini file as well
					sFName = "LocalLicense"

					If Not WriteToIni(sFName, gLicString) Then
						UniMsg("Error writing to INI file. Please close and re-start. Return to Help > Register and re-enter your license key. If the INI file has been corrupted it may be necessary to re-install. Your license key will still be valid. If you continue to have problems please contact technical support at " & gEMail & ". Thank you for your patience.", MsgBoxStyle.OkOnly, cProduct, "", 0)
					Else
						UniMsg(LoadString(574), MsgBoxStyle.OkOnly, cProduct, "", 0)
						gLicensed = True
						Unload6(Me)
					End If
				Else
					'write failed

				End If
			Else
				' An invalid key from the file leaves the form open with the key still displayed.
				UniMsg(LoadString(575), MsgBoxStyle.OkOnly, cProduct, "", 0)
			End If
		End If
	End Sub
	Protected Overrides Sub Form_Initialize_VB6()
		' Runs before the controls are shown, so they are drawn with the visual styles of the system.
		Application.EnableVisualStyles() ' init common controlss
	End Sub

	Private Sub cmdCancel_Click() Handles cmdCancel.Click
		Unload6(Me)
	End Sub

	Private Sub doOK_Click()

		Dim sFName As String
		Dim iThisId As String
		' A runtime error in any step below is skipped, and execution continues with the next
		' statement.
		On Error Resume Next
		txtLicKey.Text = Trim(txtLicKey.Text)
		Dim iTemp As Short
		' See if its a good license key
		If Not gLicensed Then
			' The id comes from the label, which Form_Load fills from gIID only when gIID is not
			' empty.
			iThisId = lblInstId.Text
			If ValidLicKey(ByVal6(txtLicKey.Text), iThisId) Then
				gLicString = txtLicKey.Text
				' This path stores the key under "License", whereas the file path uses
				' "LocalLicense".
				If DoActivation(ByVal6(txtLicKey.Text), iThisId) Then
					'write to ini file as well
					sFName = "License"
					If Not WriteToIni(sFName, ByVal6(txtLicKey.Text)) Then
						UniMsg("Error writing to INI file. Please close and re-start. Return to Help > Register and re-enter your license key. If the INI file has been corrupted it may be necessary to re-install. Your license key will still be valid. If you continue to have problems please contact technical support at " & gEMail & ". Thank you for your patience.", MsgBoxStyle.OkOnly, cProduct, "", 0)
					Else
						UniMsg(LoadString(574), MsgBoxStyle.OkOnly, cProduct, "", 0)
						gLicensed = True
						Unload6(Me)
					End If
				End If
			Else
				'is it a trial?
				If VB.Left(txtLicKey.Text, 2) = "91" Then 'is it a trial?
					'not registered
					If Not TrialExpired(iTemp) Then 'still has days left on trial

						' For example, a cTrialDays of 30 lets the trial key be saved, while 120
						' shows the same message as an invalid key.
						If cTrialDays <= 90 Then 'ok to evoke trial
							'write to ini file
							sFName = "License"

							If Not WriteToIni(sFName, ByVal6(txtLicKey.Text)) Then
								UniMsg("Error writing to INI file. Please close and re-start. Return to Help > Register and re-enter your license key. If the INI file has been corrupted it may be necessary to re-install. Your license key will still be valid. If you continue to have problems please contact technical support at " & gEMail & ". Thank you for your patience.", MsgBoxStyle.OkOnly, cProduct, "", 0)
							Else
								UniMsg(LoadString(508) & " " & LoadString(509) & " " & Str6(iTemp) & " " & LoadString(510), MsgBoxStyle.OkOnly, "", "", 0)
							End If
						Else
							UniMsg(LoadString(576) & LoadString(577) & " " & gEMail & LoadString(566) & LoadString(578), MsgBoxStyle.OkOnly, cProduct, "", 0)
						End If
					Else
						UniMsg(LoadString(512) & vbCrLf & vbCrLf & LoadString(513), MsgBoxStyle.OkOnly, "", "", 0)
					End If
					' The form closes after every trial branch, including an expired trial or a
					' failed INI write.
					Unload6(Me)
				Else
					'invalid key entered

					UniMsg(LoadString(576) & LoadString(577) & " " & gEMail & LoadString(566) & LoadString(578), MsgBoxStyle.OkOnly, cProduct, "", 0)
					' Focus returns to the key box so a non-trial invalid key can be corrected
					' without reopening the form.
					txtLicKey.SetFocus()

				End If
			End If
		Else
			'already registered
			'and license key has been entered
			UniMsg(LoadString(579), MsgBoxStyle.OkOnly, LoadString(580), "", 0)
		End If
	End Sub
	Private Sub Form_Load() Handles MyBase.Load
		' F1 help on this form opens the ProScript help file at context 500.
		hlpProvider.HelpNamespace = ProScript.HelpFilePath() & "\ProScript Help.chm"
		HelpContextID = 500
		Icon = frmIcon.Icon
		Caption = LoadString(580)
		' alternate activation method
		' for not activation via internet connection
		lblBuy.Visible = False
		lblLink.Visible = False
		lblAct.Visible = False
		lblActivate.Visible = False
		' redefine captions to unicode
		lblVersion.Caption = LoadString(568)
		lblInstTxt.Caption = LoadString(569)
		lblLic.Caption = LoadString(570)
		Label2.Caption = LoadString(571)
		cmdOK.Text = LoadString(200)
		cmdCancel.Text = LoadString(201)
		cmdGetLic.Visible = False
		cmdGetLic.Text = LoadString(616)
		lblActivate.Caption = vbCrLf & "Activate Manually"
		lblActivate.FontUnderline = True
		' set values
		txtVersion.Text = CStr(App6.Major) & "." & CStr(App6.Minor) & "." & CStr(App6.Revision)

		' This overrides the hidden state set at 162. The email button ends up visible but
		' disabled unless the unregistered branch enables it.
		cmdGetLic.Visible = True
		cmdGetLic.Enabled = False
		cmdGetLic.Text = LoadString(620)
		cmdGetLicFile.Visible = True
		cmdGetLicFile.Enabled = True
		cmdGetLicFile.Text = LoadString(572)
		' if not registered
		If Not IsRegistered(gIID, gLicString) Then
			' set up captioning
			lblDescrip.Caption = LoadString(514) & " " & LoadString(515) & " " & LoadString(563) & " " & LoadString(565) & " " & cProduct & LoadString(566) & vbCrLf & vbCrLf & LoadString(564)
			cmdGetLic.Enabled = True
			gLicString = ReadFromIni("License", "")
			' Only a stored key beginning with "91" is prefilled, so any other value read from
			' "License" stays out of the box.
			If VB.Left(gLicString, 2) = "91" Then txtLicKey.Text = gLicString
		Else
			' does have license key
			' so will display install id
			' and free id
			' display "currently licensed" button
			lblDescrip.Caption = LoadString(567)
			' The licensed view locks the key, matches its background to the form and hides OK, so
			' doOK_Click cannot run from the button.
			txtLicKey.Text = gLicString
			txtLicKey.Locked = True
			txtLicKey.BackColor = BackColor
			cmdOK.Visible = False
			cmdCancel.Select()
		End If
		' update installation ids
		If gIID <> "" Then lblInstId.Text = gIID
		' Keeps the dialog above other windows once loading is done.
		MakeTopMost(Me.hWnd)
	End Sub
	Private Sub lblActivate_Click() Handles lblActivate.Click
		Dim iLK As String
		iLK = txtLicKey.Text
		' The key must pass validation against the displayed install id before ManuallyActivate is
		' tried. This handler neither sets gLicensed nor writes the INI file.
		If ValidLicKey(iLK, ByVal6(lblInstId.Text)) Then
			If ManuallyActivate(iLK) Then
				txtLicKey.Locked = True
				txtLicKey.BackColor = BackColor
				cmdOK.Visible = False
				lblDescrip.Caption = LoadString(567)
				lblBuy.Visible = False
				lblLink.Visible = False
				lblAct.Visible = False
				lblActivate.Visible = False
			End If
		Else
			UniMsg("A valid license key must be entered before activating.", MsgBoxStyle.OkOnly, "", "", 0)
		End If
	End Sub
	Private Sub lblLink_Click() Handles lblLink.Click
		Dim iLK As String = ""
		' The key box receives whatever iLK holds after DoPurchase returns True. On False nothing
		' on the form changes.
		If DoPurchase(iLK) Then
			txtLicKey.Text = iLK
			txtLicKey.Locked = True
			txtLicKey.BackColor = BackColor
			cmdOK.Visible = False
			cmdCancel.Text = "Exit"
			lblDescrip.Caption = LoadString(567)
			lblBuy.Visible = False
			lblLink.Visible = False
			lblAct.Visible = False
			lblActivate.Visible = False
		Else
		End If
	End Sub

	Private Sub cmdGetLicFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetLicFile.Click
		doGetLicFile()
	End Sub

	Private Sub cmdGetLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetLic.Click
		' Passes the version text built in Form_Load and the displayed install id.
		Lic_Email(txtVersion.Text, lblInstId.Text)
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Unload6(Me)
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		doOK_Click()
	End Sub
End Class
