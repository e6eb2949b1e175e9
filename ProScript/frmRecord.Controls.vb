Imports DorteTia.VB6Library
Imports DorteTia.VB6Library.VB6Methods
Imports DorteTia.VB6Library.VB6ArrayMethods

Partial Friend Class frmRecord
    Inherits DorteTia.VB6Library.VB6Form
    ' This performs logging on each program, and also a crude timing mechanism

    'for the SAP session application component

    ' used to determine if script recording is switched on.  
    ' Used to hold whether we are stepping through a script or if they are on automatic
    ' used to denote if the user is playing or recording

    Public WithEvents cmbSys As DorteTia.VB6Library.VB6ComboBox
    Public WithEvents cmdStep As DorteTia.VB6Library.VB6CommandButton
    Public WithEvents picGrabD As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picGrabE As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picGrab As DorteTia.VB6Library.VB6PictureBox

    ''' <summary>
    ''' Stops SAP recording, parses the captured script into the four arrays, then builds a new data
    ''' sheet: row 1 holds the transaction code, row 2 the parameter names and row 3 the recorded
    ''' values.
    ''' </summary>
    Sub QC_Stop_Recording()

        'parse the script cleanly
        On Error Resume Next

        ' removed screenupdating as seemed to often call an error on some
        ' vb installations in the worksheet_deactivate

        SapSession.Record = False

        bRecord = False

        ' common call for both record and play
        ReDim sRecording(0)
        ' Each array is reset to a single element so ParseScript starts from empty arrays.
        ReDim sParams(0)
        ReDim sValues(0)
        ReDim sTcodes(0)

        ParseScript()

        gWorkBook.Worksheets("ProScript USAGE").Protect("SHEET_PASSWORD_PLACEHOLDER")
        gWorkBook.Worksheets("ProScript SCRIPT").Protect("SHEET_PASSWORD_PLACEHOLDER")

        'This adds in a new worksheet to do the log sheet

        Dim SheetData As Microsoft.Office.Interop.Excel.Worksheet = gWorkBook.Worksheets.Add()
        ' Sheet names must be unique within a workbook; with errors resumed, a failed rename
        ' leaves the new sheet under its default name.
        SheetData.Name = "ProScript DATA"
        SheetData.Activate()

        Dim iParam As Short
        Dim sParamName As String
        Dim sTcode As String

        For iParam = 0 To UBound6(sParams) - 1

            If iParam = 0 Then
                SheetData.Cells(1, iParam + 1) = sTcodes(iParam)

            Else

                ' A transaction code is written only where it differs from the previous column, so
                ' for codes A,A,B row 1 reads A,(blank),B and the blanks mark columns to group.
                If sTcodes(iParam) <> sTcodes(iParam - 1) Then

                    SheetData.Cells(1, iParam + 1) = sTcodes(iParam)
                End If
            End If

            ' The column is set to text before the value is written so Excel keeps values such as
            ' leading zeros or numeric-looking codes as typed.
            SheetData.Cells(2, iParam + 1).EntireColumn.NumberFormat = "@"
            SheetData.Cells(2, iParam + 1).Value = sParams(iParam)
            SheetData.Cells(3, iParam + 1).Value = sValues(iParam)
            If sParams(iParam) = cStatus Then

                SheetData.Cells(2, iParam + 1).EntireColumn.Font.ColorIndex = 54


            ElseIf sParams(iParam) = cExpected Then

                SheetData.Cells(2, iParam + 1).EntireColumn.Font.Color = RGB(0, 78, 152)

            ElseIf sParams(iParam) = cActual Then

                SheetData.Cells(2, iParam + 1).EntireColumn.Font.Color = RGB(128, 128, 128)

            End If
        Next

        SheetData.Cells(1, 1).Value = "!* " & SheetData.Cells(1, 1).Value
        SheetData.Cells(1, 1).EntireRow.Font.Color = RGB(102, 102, 153)
        SheetData.Cells(2, 1).EntireRow.Font.Bold = True
        SheetData.Cells(2, 1).EntireRow.Font.Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleSingle
        SheetData.Cells.Select()
        SheetData.Cells.EntireColumn.AutoFit()
        SheetData.Cells(3, 1).Select()


        ' Work out which columns each transaction code covers and create its outline
        Dim col As Integer
        Dim firstcol As Integer
        Dim lastcol As Integer
        Dim startLetter As String
        Dim endLetter As String
        Dim colRange As String

        startLetter = ""
        sParamName = ""
        sTcode = ""
        endLetter = ""
        colRange = ""
        On Error Resume Next


        With SheetData.Outline

            ' With summary on the left, the outline button sits on the column carrying the
            ' transaction code, and collapsing hides only the blank-header columns after it.
            .AutomaticStyles = False

            .SummaryRow = Microsoft.Office.Interop.Excel.XlSummaryRow.xlSummaryBelow

            .SummaryColumn = Microsoft.Office.Interop.Excel.XlSummaryColumn.xlSummaryOnLeft
        End With


        col = 2
        firstcol = 0
        lastcol = 0

        ' Scanning starts at column 2 and stops at the first empty parameter name in row 2, so
        ' columns after such a gap are never grouped.
        sParamName = Trim$(SheetData.Cells(2, col).Value)

        Do While sParamName <> ""
            sTcode = Trim$(SheetData.Cells(1, col).Value)

            ' A blank header extends the current run; a non-blank header closes it. For headers
            ' A,(blank),(blank),B,(blank), columns B:C are grouped here and E:E after the loop.
            If sTcode = "" Then
                'start of the outline
                If firstcol = 0 Then
                    firstcol = col
                    lastcol = col
                Else
                    lastcol = col
                End If
            Else

                If firstcol <> 0 And lastcol >= firstcol Then
                    startLetter = ColLetter(firstcol)
                    endLetter = ColLetter(lastcol)
                    colRange = startLetter & ":" & endLetter
                    ' Group acts on the current selection, so the range is selected first; the
                    ' cursor is put back on row 3 afterwards.
                    SheetData.Columns(colRange).Select()
                    SheetData.Application.Selection.Columns.Group()
                End If


                firstcol = 0
                lastcol = 0
            End If

            col += 1
            sParamName = Trim$(SheetData.Cells(2, col).Value)

        Loop
        ' The last run has no following transaction code to close it, so it is grouped here.
        If firstcol <> 0 And lastcol >= firstcol Then
            startLetter = ColLetter(firstcol)
            endLetter = ColLetter(lastcol)
            colRange = startLetter & ":" & endLetter
            SheetData.Columns(colRange).Select()
            SheetData.Application.Selection.Columns.Group()
        End If

        SheetData.Cells(3, 1).Select()


        If Not SapSession Is Nothing Then
            SapSession.Record = False
        End If


        ' References are dropped session first, then application, then the scripting root, and
        ' each is followed by a collect and a wait for finalizers so the COM objects are actually
        ' released rather than waiting for a later collection.
        SapSession = Nothing
        DoEvents6()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()

        SapApplication = Nothing
        DoEvents6()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()
        SapGuiAuto = Nothing
        DoEvents6()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()

    End Sub
    Private Sub StartRecording()
        bRecord = True

        SapSession.Record = True
        SapSession.TestToolMode = 1
    End Sub
    Private Sub chkAutoGrab_Click() Handles chkAutoGrab.Click

        If bRunning Then
            ' Only a value of exactly 1 (checked) enables sleeping; further down, any non-zero
            ' value counts as on.
            gSleepEnabled = chkAutoGrab.Value = VBRUN.CheckBoxConstants.vbChecked
            If gSleepEnabled Then
                spinSecs.Enabled = True
            Else
                spinSecs.Enabled = False
            End If
        Else

            ' When not playing, auto grab hides the manual grab button, because status messages
            ' are then captured without it.
            If chkAutoGrab.Value Then
                picGrab.Visible = False
                picGrab.Enabled = False
                picGrab.Picture = picGrabD.Picture
            Else
                picGrab.Visible = True
                picGrab.Enabled = True
                picGrab.Picture = picGrabE.Picture
            End If
            MakeTopMost(hWnd)
        End If

    End Sub

    Private Sub chkStep_Click() Handles chkStep.Click
        cmdStep.Visible = chkStep.Checked
        ' The step button starts disabled each time; a click sets gStep and disables it again.
        cmdStep.Enabled = False

    End Sub

    Private Sub cmbSess_Change() Handles cmbSess.Change
        ' 23.2.6 - call only those parts of the buttons in use i.e.
        ' the record or play
        ' 15.06.6 - fixed bug causing invalid page fault with BW sessions
        '    and corrected the calling of receive because the remaining elements
        '    only occur after the execution of the script
        ' 14.09.16 - Fixed multiple settings of radio buttons and text

        On Error Resume Next
        Dim sScript As String = ""

        If cmbSess.Text <> "" Then
            ' Choosing a session clears the system list, and choosing a system clears the session
            ' list, so only one of the two is ever selected.
            cmbSys.Clear()

            ' Array element 0 is unused: list entry n maps to element n+1. An empty or "0" entry
            ' marks a session that cannot be used.
            sScript = Trim$(gSessArray((cmbSess.ListIndex + 1)))

            If sScript = "" Or sScript = "0" Then

                picRec.Enabled = False
                picRec.Picture = picRecD.Picture

                picPlay.Enabled = False
                picPlay.Picture = picPlayD.Picture

                UniMsg(LoadString(551) & " """ & cmbSess.Text & """ " & LoadString(552) & vbCrLf & LoadString(553), MsgBoxStyle.OkOnly, cProduct, "", 0)
                DoMsg(LoadString(558))

            Else

                If gMode = eActions.Recording Then
                    DoMsg(LoadString(532))
                    cmdRecord.Enabled = True
                    picRec.Enabled = True
                    picRec.Picture = picRecE.Picture
                    chkAutoGrab.Enabled = True

                Else
                    set_play_buttons()
                End If

            End If

        Else
            picRec.Enabled = False
            picRec.Picture = picRecD.Picture
            picPlay.Enabled = False
            picPlay.Picture = picPlayD.Picture
        End If

    End Sub
    Private Sub set_play_buttons()
        DoMsg(LoadString(533))

        cmdRun.Enabled = True
        picPlay.Enabled = True
        picPlay.Picture = picPlayE.Picture

        chkAutoGrab.Enabled = True
        lblSecs.Enabled = True
        chkStep.Enabled = True
        chkStepBreak.Enabled = True
        If gSleepEnabled Then
            spinSecs.Enabled = True
        Else
            spinSecs.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' A click runs the same logic as a typed change.
    ''' </summary>
    Private Sub cmbSess_Click() Handles cmbSess.Click
        cmbSess_Change()
    End Sub

    Private Sub cmbSess_DropDown() Handles cmbSess.DropDown
        ' on the call of the drop down list, to aviod flashing characters
        ' written 12/02/2005

        ' 28.3.6 - this does not seem to be set on windows 7 or windows 8 so either change the way it is done on
        'opening or set on an update.
        cmbSess.Clear()

        If gMode = eActions.Recording Then

            If InitialiseSAP() And InitialiseSessions() Then

            End If

        Else

            If InitialiseSAPNoEvents() And InitialiseSessionsNoEvents() Then
            End If

        End If


    End Sub

    Private Sub cmbSys_Click() Handles cmbSys.Click
        cmbSys_Change()

    End Sub

    Private Sub cmbSys_DropDown() Handles cmbSys.DropDown
        ' the call to the drop down list, to aviod flashing characters
        ' written 12/02/2005

        ' 02/02/2006 - to allow use of external ATM files - the Initialisesessions
        ' call feature takes this into account

        Dim sBigString As String = GetSAPSystems()
        cmbSys.Clear()

        If sBigString <> "" Then

            ' Entries are separated by null characters and each has the form key=value; only the
            ' value is listed. An empty entry, such as the one after the final separator, ends the
            ' loop. Every non-empty entry must contain "=".
            Dim saTemp() As String = Split6(sBigString, vbNullChar)
            Dim saTemp1() As String
            Dim loop1 As Short
            For loop1 = LBound6(saTemp) To UBound6(saTemp)

                saTemp1 = Split6(saTemp(loop1), "=")
                If UBound6(saTemp1) = -1 Then
                    Exit For

                End If

                cmbSys.AddItem(saTemp1(1))

            Next

        End If
    End Sub

    Private Sub cmbSys_Change() Handles cmbSys.Change
        ' 28.3.6 - this does not seem to be set on windows 7 or windows 8 so either change the way it is done on
        'opening or set on an update.

        If cmbSys.Text <> "" Then
            cmbSess.Clear()

            If gMode = eActions.Recording Then
                DoMsg(LoadString(532))
                cmdRecord.Enabled = True
                picRec.Enabled = True
                picRec.Picture = picRecE.Picture

                chkAutoGrab.Enabled = True

            Else
            End If

        Else
            picRec.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Writes the status bar to the next script row: the status marker in column 1, the text in
    ''' column 4, message parameters 0 to 7 in columns 10 to 17, and in column 20 the message ID
    ''' joined to the number, for example ID "AB" and number "123" give "AB123".
    ''' </summary>
    Private Sub cmdGrab_Click() Handles cmdGrab.Click
        ' this has been significantly rewritten to record many other things
        ' including key metrics such as transaction code status message, num, etc

        Dim sDescription As String = ""
        Dim sMessage As String = ""

        On Error Resume Next

        'therefore need tcode and status
        'then need all 7 message parameters
        sDescription = SapSession.FindById("wnd[0]/sbar").Text

        ' so if have description then write it out

        gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 1).Value = cStatus
        gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 4).Value = Trim$(sDescription)

        For iPar As Short = 0 To 7
            sMessage = SapSession.FindById("wnd[0]/sbar").MessageParameter(iPar)
            gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 10 + iPar).Value = Trim$(sMessage)
        Next

        sDescription = Trim$(SapSession.FindById("wnd[0]/sbar").MessageId) & Trim$(SapSession.FindById("wnd[0]/sbar").MessageNumber)
        If Trim$(sDescription) <> "" Then
            gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 20).Value = Trim$(sDescription)
        End If
        ' The row advances on every grab, even when the reads fail under resumed errors.
        gScriptRow += 1

    End Sub

    Private Sub cmdStep_Click() Handles cmdStep.Click
        gStep = True
        cmdStep.Enabled = False

    End Sub
    Protected Overrides Sub Form_Initialize_VB6()
        On Error GoTo L0
        ' Excel ignores user input while the form is open; tidy_globals restores it, and unloading
        ' after a failed setup runs that too.
        gWorkBook.Application.Interactive = False
        Me.Icon = frmIcon.Icon
        Return
L0:
        On Error Resume Next
        Unload6(Me)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        do_unload()
        my_debug("Form unloaded")

    End Sub
    Private Sub do_unload()
        ' Last modified - 20/05/2005

        Dim left_pos As Integer
        Dim top_pos As Integer

        On Error Resume Next

        ' There seemed to be a memory leak with the unloading so apply this to clear
        ' the memory up
        tidy_globals()

        left_pos = Bounds.Left
        top_pos = Bounds.Top

        SaveSetting(cProduct, "Data", "Top", top_pos)
        SaveSetting(cProduct, "Data", "Left", left_pos)

        ' Sleep settings are saved only when the form was used for playing.
        If bRunning Then
            SetSleepEnabled(gSleepEnabled)
            SetSleepTime(gSleepFor)
        End If

        gWorkBook.Application.DisplayAlerts = True
        ' Marking the workbook unsaved makes Excel prompt to save the new sheets on close.
        gWorkBook.Saved = False

    End Sub


    Sub tidy_globals()
        On Error Resume Next
        DoEvents6()

        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()


        ' Recording is switched off on each session reference before it is dropped, so the SAP
        ' session does not stay in record mode.
        If Not SapSession Is Nothing Then
            SapSession.Record = False
            DoEvents6()
            SapSession = Nothing
        End If

        If Not gSession Is Nothing Then

            gSession.Record = False
            DoEvents6()
            gSession = Nothing

        End If

        bScriptRunning = False

        gWorkBook.Application.Interactive = True


        DoEvents6()

        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()

        gApplication = Nothing
        SapApplication = Nothing
        DoEvents6()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()

        SapGuiAuto = Nothing
        DoEvents6()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        DoEvents6()


    End Sub
End Class
