#Region " Imports "

Imports DorteTia.VB6Library
Imports DorteTia.VB6Library.VB6Methods

#End Region 'Imports

Partial Friend Class frmSplash
    Inherits VB6Form

#Region " Constructors "

    ''' <summary>
    ''' Makes sure the VB6 library is initialized before any instance is built.
    ''' </summary>
    Shared Sub New()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#End Region

#Region " Methods "

    Public Sub Launch()
        ' Display for Registration
        On Error Resume Next
        ' Showing the form runs Form_Load, which already starts recording or running when
        ' registered, so this method only has to close it.
        Me.Show(VBRUN.FormShowConstants.Modeless, Nothing)

        ' See if we are registered
        If modRegistration.IsRegistered(gIID, gLicKey) Then

            Unload6(Me)

        End If
    End Sub

#End Region

#Region " Control Events "

    '*-----------------------------------------------------------------------------*
    '| Procedure Name : cmdCancel_Click
    '|
    '| Arguments      : None
    '|
    '| Called By      : action
    '|
    '| Description    : The user has elected to exit the application rather than
    '|                  enter a registered version or before the trial period is
    '|                  finished
    '*-----------------------------------------------------------------------------*
    Private Sub cmdCancel_Click() Handles cmdCancel.Click ' Cancel
        ' Allow Excel to resume recording
        gWorkBook.Application.Interactive = True
        ' Cancel is the form's CancelButton, so Escape also ends up here. With no control box,
        ' this is the only way out without registering.
        Unload6(Me)
    End Sub

    Private Sub cmdContinue_Click() Handles cmdContinue.Click
        ' we can only get here before a trial has expired and the user is allowed to continue
        Dim str As String
        Dim msg As String

        str = LoadString(514)
        msg = vbCrLf & vbCrLf
        str = str & msg & LoadString(515)
        UniMsg(str, MsgBoxStyle.OkOnly, cProduct, "", 0)

        If gMode = eActions.Recording Then
            'Recording already started when first run, check the constant MODE in ThisWorkbook when first loaded
            frmRecord.MakeRecording()

        ElseIf gMode = eActions.Running Then

            frmRecord.RunRecording()

        End If

        ' Unload first, then move focus to the recording form.
        Unload6(Me)
        frmRecord.SetFocus()
    End Sub

    Private Sub cmdRegister_Click() Handles cmdRegister.Click
        ' The modal dialog blocks until frmRegister closes, so the licence is reread only after
        ' the user leaves it.
        frmRegister.Show(VBRUN.FormShowConstants.Modal, Me)
        gLicKey = ReadLicense(gIID)
        Dim tDaysLeft As Short
        ' if still not registered cancel
        If Not (IsRegistered(gIID, gLicKey)) Then    ' see if registered
            If Not (TrialExpired(tDaysLeft)) Then ' see if trial expired no reg
                ' Allowed to continue
                If tDaysLeft < 0 Then
                    tDaysLeft = 0
                End If

                ' OK so allow continue
                lblMessage.Caption = LoadString(508) & " " & _
                                     LoadString(509) & " " & _
                                     Str6(tDaysLeft) & " " & _
                                     LoadString(510) & vbCrLf & vbCrLf & _
                                     LoadString(511)
                UniMsg(LoadString(514) & vbCrLf & _
                       LoadString(515) & vbCrLf & vbCrLf & _
                       LoadString(509) & " " & _
                       Trim(Str6(tDaysLeft)) & " " & _
                       LoadString(510), MsgBoxStyle.OkOnly, cProduct, "", 0)

                ' The splash stays open so the user can still pick Continue or Cancel.
                Exit Sub
            Else
                UniMsg(LoadString(512) & " " & _
                       LoadString(516), MsgBoxStyle.OkOnly, cProduct, "", 0)

                ' cancel button not enabled, so must register or get out
                cmdContinue.Enabled = False
                ' After expiry, Continue is disabled, so only Register or Cancel remain.
                Exit Sub
            End If
        Else
            If gMode = eActions.Recording Then
                'Recording already started when first run, check the constant MODE in ThisWorkbook when first loaded
                frmRecord.MakeRecording()
                frmRecord.SetFocus()
            ElseIf gMode = eActions.Running Then

                frmRecord.RunRecording()

            End If
            Unload6(Me)

        End If

    End Sub 'cmdRegister_Click

    Private Sub Form_Load() Handles MyBase.Load
        ' Check for registration
        Dim LastDate As String
        LastDate = ""
        ' Any error from here on jumps to Load_error, which just ends the handler, so the form
        ' still shows with whatever captions were set before the failure.
        On Error GoTo Load_error

        ' Set Values
        cmdCancel.Caption = LoadString(201)
        cmdRegister.Caption = LoadString(517)
        cmdContinue.Caption = LoadString(518)
        lblProductName.Caption = cProduct
        ' Keep both help paths pointing at the same file.
        App6.HelpFile = modRegistryTools.HelpFilePath() & "\" & "ProScript Help.chm"
        hlpProvider.HelpNamespace = modRegistryTools.HelpFilePath() & "\" & "ProScript Help.chm"

        modOnTop.BringToTop(Me.hWnd)
        modOnTop.MakeNormal(Me.hWnd)

        gIID = modIniFileHandling.ReadFromKey("IID")
        gLicKey = ReadLicense(gIID)
        ' gLicString keeps the key read at load. cmdRegister_Click refreshes only gLicKey.
        gLicString = gLicKey
        ' if not registered check the date of the first run
        If Not (IsRegistered(gIID, gLicKey)) Then    ' see if registered
            LastDate = modIniFileHandling.ReadFromKey("IDT")
            If Trim(LastDate) = "" Then
                ' The first-run welcome appears only when the IDT key is blank or all spaces. The
                ' date is kept as a whole-day serial number of today.
                LastDate = Str6(CInt(VisualBasic6_Support.DateToDouble6(Today))) ' get date of first run of program
                UniMsg(LoadString(504) & " " & _
                       LoadString(505) & vbCrLf & vbCrLf & _
                       LoadString(506) & " " & _
                       LoadString(507), MsgBoxStyle.OkOnly, cProduct, "", 0)
            End If

            Dim tDaysLeft As Short
            If Not (TrialExpired(tDaysLeft)) Then ' see if trial expired no reg
                ' Allowed to continue
                If tDaysLeft < 0 Then
                    tDaysLeft = 0
                End If
                lblMessage.Caption = LoadString(508) & " " & _
                                     LoadString(509) & " " & _
                                     Str6(tDaysLeft) & " " & _
                                     LoadString(510) & vbCrLf & vbCrLf & _
                                     LoadString(511)
                ' With zero days left, Continue is hidden and disabled, leaving only Register or
                ' Cancel.
                If tDaysLeft > 0 Then
                    cmdContinue.Visible = True
                Else
                    cmdContinue.Enabled = False
                    cmdContinue.Visible = False
                End If
            Else
                ' cancel button not enabled, so must register or get out
                lblMessage.Caption = LoadString(512) & _
                                     vbCrLf & vbCrLf & _
                                     LoadString(513)
                cmdContinue.Visible = False
                cmdCancel.Visible = True
                cmdRegister.Visible = True
            End If
        Else
            If gMode = eActions.Recording Then
                'Recording already started when first run, check the constant MODE in ThisWorkbook when first loaded
                frmRecord.MakeRecording()
            ElseIf gMode = eActions.Running Then
                frmRecord.RunRecording()
            End If
            frmRecord.SetFocus()

        End If

Load_error:

    End Sub 'Form_Load

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

#End Region 'Control Events

End Class
