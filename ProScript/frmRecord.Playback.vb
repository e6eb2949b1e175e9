' Replays a recorded SAP GUI script once for each data row of "ProScript DATA", starting at row
' iData. The script is held one statement per row in column 1 of the "ProScript SCRIPT" sheet.
' Each statement is rewritten (quote placeholders, data-column references, logon lines) and run in
' a VBScript engine that holds SapGuiAuto, application and session. Status-check lines write the
' status bar result into the data row and colour it green or red. In step mode the controls
' touched by the coming action are highlighted and frmStep decides whether to stop, run on or skip
' to the next row, while a runtime error is logged on the row before the routine advances iData
' and calls itself to carry on.
Imports DorteTia.VB6Library
Imports DorteTia.VB6Library.VBRUN
Imports SAPFEWSELib

Partial Friend Class frmRecord
    Inherits VB6Form

    ''' <summary>
    ''' iData is the first DATA row to replay and is advanced in place; iMaxParam is reset to 1 and
    ''' ends holding the data column of the most recent parameter statement, both ByRef so the
    ''' caller sees them.
    ''' </summary>
    Public Sub QC_Run_Recording(ByRef iData As Integer, ByRef iMaxParam As Short)

        Dim lMessageUsage As Integer
        Dim o_VBSC As VB6ScriptControl

        Dim cCommand As String = ""
        Dim cMsg As String = ""
        Dim iStep As Short
        Dim iChar As Integer
        Dim iMax As Short
        Dim cExtra As String = ""
        Dim cScript_Line As String = ""
        Dim cID As String = ""
        Dim cParval_loc As String = ""
        Dim cParval_row As String = ""
        Dim cParval_col As String = ""
        Dim cParval As String = ""
        Dim iParval_col As Short
        Dim iStatus_col As Integer
        Dim iParval_loc As Short
        Dim iParval_row As Short
        Dim cStatus_Int As String = ""
        Dim cMessage As String = ""
        Dim iColOffset As Short
        Dim iRunCol As Short
        Dim iExtraCol As Short
        Dim iHeaderRow As Short
        Dim openBracket As Integer
        Dim closeBracket As Integer
        Dim obj As GuiVComponent
        Dim obj1 As GuiVComponent

        Dim obj2 As GuiCollection
        Dim cPath As String = ""
        Dim connection As GuiConnection
        Dim iLoggedIn As Boolean = False
        Dim lLogon As String = ""
        Dim sCmd As String = ""

        On Error GoTo problem_testing
        ' The highlight queues start with one unused slot; from index 1 they hold pairs of a
        ' control Id in sHighlight and an optional inner target in sInner.
        ReDim sHighlight(0)
        ReDim sInner(0)

        ' Only one engine is made per call, o_VBSC when gNewScripting is off and scr otherwise,
        ' and every statement below goes to whichever was chosen.
        If Not (gNewScripting) Then
            my_debug("QCRR old scripting 1")
            'THE BRIDGE TO THE RECORDED COMMANDS
            o_VBSC = New VB6ScriptControl
            my_debug("QCRR new script control")
            With o_VBSC
                .Language = "VBScript"
                my_debug("QCRR old scripting 2")
                .AllowUI = True
                my_debug("QCRR old scripting 3")
                ' With the safe subset off, the executed statements may obtain objects such as the
                ' SAP GUI through GetObject.
                .UseSafeSubset = False
                my_debug("QCRR old scripting 4")
            End With
        Else
            my_debug("QCRR new scripting 1")
            scr = New clsActiveScriptSite
            my_debug("QCRR new scripting 2")
        End If
        ' iRunCol is the DATA column blamed when an error leaves no status text; it starts at
        ' column 1.
        iMaxParam = 1
        iRunCol = 1
        my_debug("QCRR AA")
        iHeaderRow = HeadersRow()
        my_debug("QCRR AB")
        iColOffset = FirstDataCol()
        my_debug("QCRR AC")
        iMax = MaxCol()
        my_debug("QCRR AD")

        my_debug("QCRR A1")
        ' Excel prompts are turned off so the cell writes during the run do not stop on dialogs.
        gWorkBook.Application.DisplayAlerts = False
        my_debug("QCRR A2")

        ' Rows whose first cell starts with "!*" are skipped; the loop advances until a row
        ' without that prefix.
        cMsg = Strings.Left(gWorkBook.Worksheets("ProScript DATA").Cells(iData, 1).Value, 2)

        my_debug("QCRR A3")
        Do While cMsg = "!*"
            iData = iData + 1
            my_debug("QCRR B1")
            cMsg = Strings.Left(gWorkBook.Worksheets("ProScript DATA").Cells(iData, 1).Value, 2)
            my_debug("QCRR B2: " & cMsg)
        Loop

        my_debug("QCRR - FCD s")
        ' The row's first data cell, found between iColOffset and iMax, decides whether work is
        ' left; a blank value ends the main loop.
        cCommand = FirstCellData(iData, iColOffset, iMax)
        my_debug("QCRR - FCD ret")

        If Not (IsRegistered(gIID, gLicKey)) Then
            my_debug("QCRR not registered")
            ' Without registration the run stops after seven DATA rows counted from the start row,
            ' skipped "!*" rows included: starting at row 2 the limit is 9, so row 8 is the last
            ' processed.
            lMessageUsage = 7 + iData
        Else
            lMessageUsage = 999999
            my_debug("QCRR registered")
        End If

        my_debug("QCRR 1")
        ''''''''''''''''''''''''''''''''''''''''''''''
        '   Loop through all lines of test script
        ''''''''''''''''''''''''''''''''''''''''''''''
        Dim cParStr As String = ""
        Dim cDataValue As String = ""
        Dim cPostSub As String = ""
        Dim cstrCol As String = ""
        Dim cTemp1 As String = ""
        Dim cTemp2 As String = ""
        Dim iPar As Short
        Dim obj3 As GuiCollection
        Dim iHigh As Short
        my_debug("QCRR 2")
        Do While Trim(cCommand) <> "" And iData < lMessageUsage
            On Error GoTo problem_testing
            ' If the header row itself is marked "!*", every data row jumps to write_countA and
            ' nothing is replayed, since the header row is the same on each pass.
            Dim sHeader As String = gWorkBook.Worksheets("ProScript DATA").Cells(iHeaderRow, 1).Value
            If Strings.Left(sHeader, 2) = "!*" Then GoTo write_countA
            iRowCount = iRowCount + 1
            ' Snapshot of the failure count, so ok_write_countA can tell whether this row added a
            ' failure.
            iBeforeFailed = iFailedCount

            ' iStep first serves as a retry counter, trying GetObject at most nine times until it
            ' returns a reference; it is reset to 1 below for use as the SCRIPT row.
            iStep = 1
            Dim oSapGui As Object = Nothing
            Do While iStep < 10 And oSapGui Is Nothing
                iStep = iStep + 1
                On Error Resume Next
                oSapGui = GetObject("SAPGUI")
                On Error GoTo 0
            Loop
            ' The statement uses "SAPGUISERVER" only when the form-level SapGuiAuto is Nothing,
            ' and "SAPGUI" otherwise, after releasing the local reference.
            If SapGuiAuto Is Nothing Then
                cMsg = "Set SapGuiAuto = GetObject(""SAPGUISERVER"")"
            Else
                oSapGui = Nothing 'disconnecting
                cMsg = "Set SapGuiAuto = GetObject(""SAPGUI"")"
            End If

            my_debug("QCRR 3 line : " & cMsg)


            If Not (gNewScripting) Then
                o_VBSC.ExecuteStatement(cMsg)
            Else
                scr.RunCode(cMsg)
            End If
            my_debug("QCRR 4")
            ' These statements must run in this order: SapGuiAuto first, then application from it,
            ' then session from application.
            cMsg = "Set application = SapGuiAuto.GetScriptingEngine"
            If Not (gNewScripting) Then
                o_VBSC.ExecuteStatement(cMsg)
            Else
                scr.RunCode(cMsg)
            End If
            my_debug("QCRR 5")

            iStep = 1
            cMsg = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iStep, 1).Value
            ' When the script does not begin with its own DO_LOGON, the current gSession is
            ' reused: its Id binds the script's session, with test-tool mode set and recording
            ' off. A script starting with DO_LOGON sets iLoggedIn, so a failing row ends with a
            ' /nex logoff.
            If (Strings.Left(Trim(cMsg), 10) = "DO_LOGON =") = False Then
                lLogon = gSession.Id
                gSession.TestToolMode = 1
                gSession.Record = False
                cMsg = "Set session = application.FindById(""" & lLogon & """)"
                If Not (gNewScripting) Then
                    o_VBSC.ExecuteStatement(cMsg)
                Else
                    scr.RunCode(cMsg)
                End If
            Else
                iLoggedIn = True
            End If

            cMsg = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iStep, 1).Value
            ' SCRIPT rows run from row 1 until the first blank cell in column 1; Exit Do on a
            ' status mismatch leaves early for ok_write_countA.
            Do While Trim(cMsg) <> ""
                my_debug("QCRR 6 : " & cMsg)
                ' With sleeping enabled, any statement touching the okcd field first waits for the
                ' seconds in spinSecs, if that text is numeric.
                If gSleepEnabled And InStr(1, cMsg, "okcd") Then
                    If Trim(spinSecs.Text) <> "" And IsNumeric(spinSecs.Text) Then
                        gSleepFor = spinSecs.Text
                        DoSleep(gSleepFor)
                    End If
                End If
                ' RE_LOGON opens a new connection to cPath, the path stored by the last DO_LOGON
                ' statement, takes its first session as gSession and rebinds the script's session
                ' to it; a failure to connect goes to problem_already_logged_on.
                If Strings.Left(Trim(cMsg), 8) = "RE_LOGON" Then
                    my_debug("QCRR 7")
                    On Error GoTo problem_already_logged_on
                    connection = gApplication.OpenConnection(cPath, True)
                    gSession = connection.Children.Item(0)
                    gSession.TestToolMode = 1

                    gSession.Record = False
                    gSession.ActiveWindow.Restore()
                    Dim hWnd As Integer = gSession.ActiveWindow.Handle
                    Call BringToTop(hWnd)
                    lLogon = gSession.Id

                    sCmd = "Set session = application.FindById(""" & lLogon & """)"
                    If Not (gNewScripting) Then
                        o_VBSC.ExecuteStatement(sCmd)
                    Else
                        scr.RunCode(sCmd)
                    End If
                    On Error GoTo problem_testing
                ElseIf Trim(cMsg) = cStatus Then
                    my_debug("QCRR 8")
                    cStatus_Int = gSession.FindById("wnd[0]/sbar").Text
                    cMessage = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iStep, 5).Value
                    If IsNumeric6(cMessage) Then
                        iStatus_col = CInt(cMessage)
                        gWorkBook.Worksheets("ProScript DATA").Cells(iData, iStatus_col).Value = cStatus_Int
                        gWorkBook.Worksheets("ProScript DATA").Cells(iData, iStatus_col + 1).Value = Trim(gSession.FindById("wnd[0]/sbar").MessageId) & Trim(gSession.FindById("wnd[0]/sbar").MessageNumber)

                        Dim cResult As String = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(iData, iStatus_col + 1).Value)

                        If cResult = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(iData, iStatus_col + 2).Value) Then
                            gWorkBook.Worksheets("ProScript DATA").Cells(iData, iStatus_col + 1).Font.Color = ColorConstants.vbGreen
                            iOkCount = iOkCount + 1
                        ElseIf chkStepBreak.Checked Then
                            Call UniMsg(LoadString(626) & vbCrLf & LoadString(625))
                            chkStep.Checked = True
                        Else
                            gWorkBook.Worksheets("ProScript DATA").Cells(iData, iStatus_col + 1).Font.Color = ColorConstants.vbRed
                            iFailedCount = iFailedCount + 1
                            Exit Do
                        End If
                        ' The eight status-bar message parameters are captured into rows 1 to 8 of
                        ' column C on "ProScript USAGE", where later parameter statements can read
                        ' them through the data wizard lookup below.
                        For iPar = 0 To 7
                            cParStr = gSession.FindById("wnd[0]/sbar").MessageParameter(iPar)
                            gWorkBook.Worksheets("ProScript USAGE").Cells(iPar + 1, iStatus_col).Value = Trim(cParStr)
                        Next iPar

                        cMessage = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iStep, 6).Value
                    Else
                        ' User-perceived coding error
                        UniMsg(LoadString(543) & vbCrLf & LoadString(544) & vbCrLf & LoadString(545))
                    End If

                    ' Errors after a status check are reported against the expected-value column
                    ' C+2.
                    iRunCol = iStatus_col + 2
                Else : iChar = InStr(1, cMsg, "&")
                    my_debug("QCRR 9")
                    If iChar > 0 Then
                        cExtra = Trim(Mid(cMsg, iChar + 1, Len6(cMsg) - iChar))
                        If IsNumeric6(cExtra) Then
                            iParval_col = CShort(cExtra)
                            ' iMaxParam and iRunCol follow the most recent parameter column, not
                            ' the largest one.
                            iMaxParam = iParval_col
                            iRunCol = iMaxParam
                            cParval = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(iData, iParval_col).Value)
                            cParval_col = Trim(gWorkBook.Worksheets("ProScript USAGE").Cells(1, iParval_col).Value)

                            ' Data wizard lookup: when USAGE rows 1 and 2 of column N hold numbers
                            ' L and R, the DATA cell is overwritten with USAGE cell (R, L). With L
                            ' = 12 and R = 3 the value is the third message parameter captured by
                            ' a status check that wrote to column 12.
                            If cParval_col <> "" Then
                                If IsNumeric6(cParval_col) Then
                                    iParval_loc = CShort(cParval_col)
                                    cParval_row = Trim(gWorkBook.Worksheets("ProScript USAGE").Cells(2, iParval_col).Value)
                                    If IsNumeric6(cParval_row) Then
                                        iParval_row = CShort(cParval_row)
                                        cParval_loc = Trim(gWorkBook.Worksheets("ProScript USAGE").Cells(iParval_row, iParval_loc).Value)
                                        gWorkBook.Worksheets("ProScript DATA").Cells(iData, iParval_col).Value = cParval_loc
                                    Else
                                        'I need a decent error messge here
                                        Call UniMsg("A problem has occurred from use of the data wizard." & vbCrLf & "Error W1b: non-numeric parameter index." & vbCrLf & "Please try re-recording and re-using the wizard." & vbCrLf & "Also, please report incident to support and send a copy of your spreadsheet.")
                                        bRunOk = False
                                    End If
                                Else
                                    'I need a decent error messge here
                                    Call UniMsg("A problem has occurred from use of the data wizard." & vbCrLf & "Error W1a: non-numeric parameter index." & vbCrLf & "Please try re-recording and re-using the wizard." & vbCrLf & "Also, please report incident to support and send a copy of your spreadsheet.")
                                    bRunOk = False
                                End If
                            End If
                            ' Each "|¬" becomes a double quote. The text before "&" is the
                            ' statement and the number after it is the data column. For x.text
                            ' = |¬&3 the statement becomes x.text = "value", with value taken
                            ' from column 3 of this row. A recorded x.text = &3 has no "|¬"
                            ' before the "&", so the placeholder of its opening quote is added here.
                            cExtra = Strings.Left(cMsg, iChar - 1)
                            If Strings.Right(cExtra, 2) <> "|¬" Then cExtra = cExtra & "|¬"
                            cExtra = Replace(cExtra, "|¬", """")
                            cDataValue = gWorkBook.Worksheets("ProScript DATA").Cells(iData, iParval_col).Value
                            ' Double quotes inside the value are doubled so the VBScript string
                            ' literal stays intact, so 5"x becomes 5""x.
                            cDataValue = Replace(cDataValue, """", """""")
                            cExtra = cExtra & cDataValue
                            cExtra = cExtra & """"
                            ' A DO_LOGON statement is not run as written. Its data value is the
                            ' connection path, which is opened here and kept in cPath for
                            ' RE_LOGON, and the statement is replaced by one binding the script's
                            ' session to the new session Id.
                            If (Strings.Left(Trim(cExtra), 10) = "DO_LOGON =") = True Then
                                On Error GoTo problem_already_logged_on
                                iLoggedIn = True
                                cPath = gWorkBook.Worksheets("ProScript DATA").Cells(iData, iParval_col).Value

                                connection = gApplication.OpenConnection(cPath, True)
                                gSession = connection.Children.Item(0)

                                lLogon = gSession.Id
                                gSession.TestToolMode = 1
                                gSession.Record = False
                                gSession.ActiveWindow.Restore()
                                Dim hWnd2 As Integer = gSession.ActiveWindow.Handle
                                Call BringToTop(hWnd2)
                                cExtra = "Set session = application.FindById(""" & lLogon & """)"
                                On Error GoTo problem_testing
                            End If
                        Else
                            ' When the text after "&" is not numeric, the "&" belongs to the
                            ' statement itself and only the quote placeholders are converted.
                            cExtra = Replace(cMsg, "|¬", """")
                        End If
                    Else
                        cExtra = Replace(cMsg, "|¬", """")
                    End If

                    ' A data value spanning lines would break the single-line statement, so each
                    ' line break closes the literal and joins a vbCr: a value a<LF>b in x.text =
                    ' "..." becomes x.text = "a" + vbCr + "b".
                    If (InStr(1, cExtra, vbCrLf) > 0 Or InStr(1, cExtra, vbLf) > 0) Then
                        'occurs in rare test cases
                        cExtra = Replace(cExtra, vbCrLf, """ + vbCr + """)
                        cExtra = Replace(cExtra, vbLf, """ + vbCr + """)
                    End If
                    my_debug("QCRR 10")

                    ' In step or break-on-error mode, a findById statement that ValidGuiControl
                    ' rejects is not run. Step mode starts and iStep moves back two, so after the
                    ' advance below the previous row runs again, then this one. For a rejected row
                    ' 5, cScript_Line becomes row 3 and row 4 runs next.
                    If InStr(cMsg, "findById") > 0 Then
                        If ValidGuiControl(cMsg) = False And (chkStepBreak.Checked Or chkStep.Checked) Then
                            Call UniMsg(LoadString(624) & vbCrLf & LoadString(625))
                            chkStep.Checked = True
                            iStep = iStep - 2
                        Else
                            my_debug("QCRR 11 : " & cExtra)
                            If Not (gNewScripting) Then
                                o_VBSC.ExecuteStatement(cExtra)
                            Else
                                scr.RunCode(cExtra)
                            End If
                        End If
                    Else
                        my_debug("QCRR 12 : " & cExtra)
                        If Not (gNewScripting) Then
                            o_VBSC.ExecuteStatement(cExtra)
                        Else
                            scr.RunCode(cExtra)
                        End If
                    End If
                End If
' This is also the re-entry point from problem_testing in break-on-error mode, so the failing
' statement is passed over.
not_a_command:
                my_debug("QCRR 13")
                cScript_Line = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iStep, 1).Value
                iStep = iStep + 1
                cMsg = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iStep, 1).Value

                ' Errors during the step-mode highlighting are ignored so they cannot abort the
                ' replay.
                On Error Resume Next
                If chkStep.Checked And Trim(cMsg) <> "" Then
                    'a modification point
                    iChar = InStr(1, cScript_Line, "findById(")
                    If iChar > 0 Then
                        openBracket = InStr(1, cScript_Line, "(")
                        closeBracket = InStr(1, cScript_Line, ")")
                        If openBracket = 0 Or closeBracket = 0 Then Exit Sub

                        ' The Id is the text between the first "(" and first ")" less one
                        ' character at each end, so session.findById("wnd[0]/usr/txtA").text = "x"
                        ' gives wnd[0]/usr/txtA; this holds only while those brackets belong to
                        ' findById.
                        cID = Mid(cScript_Line, openBracket + 2, closeBracket - openBracket - 3)
                        obj = gSession.FindById(cID)
                        If obj.Type <> "GuiMainWindow" Then
                            If InStr(1, cScript_Line, ".setFocus") > 0 Or InStr(1, cScript_Line, ".caretPosition") > 0 _
                            Or InStr(1, cScript_Line, ".press") > 0 Or InStr(1, cScript_Line, ".sendVKey") > 0 _
                            Or (obj.Type = "GuiTab" And InStr(1, cScript_Line, ".select")) > 0 Then
                            Else
                                If obj.Type = "GuiOkCodeField" Then
                                    obj.Opened = "true"
                                    Call showframe(obj)
                                ElseIf obj.Type = "GuiShell" Then
                                    If obj.SubType = "GridView" Then
                                        If InStr(1, cScript_Line, ".modifyCell") > 0 Then
                                            iChar = InStr(1, cScript_Line, ".modifyCell")
                                            openBracket = InStr(iChar, cScript_Line, ",")
                                            ' Parses the row and column of a grid edit. For
                                            ' .modifyCell 4,"MATNR","x", cTemp1 is 4 and cTemp2 is
                                            ' MATNR with the quotes dropped by the offsets, so the
                                            ' queued inner target is Cell(4,MATNR).
                                            cTemp1 = Trim(Mid(cScript_Line, iChar + 12, openBracket - iChar - 12))

                                            iChar = openBracket + 1
                                            openBracket = InStr(iChar, cScript_Line, ",")
                                            cTemp2 = Trim(Mid(cScript_Line, iChar + 1, openBracket - iChar - 2))

                                            ReDim Preserve sInner(UBound6(sInner, 1) + 1)
                                            sInner(UBound6(sInner, 1)) = "Cell(" & cTemp1 & "," & cTemp2 & ")"

                                            ReDim Preserve sHighlight(UBound6(sHighlight, 1) + 1)
                                            sHighlight(UBound6(sHighlight, 1)) = obj.Id

                                        End If
                                    Else
                                        'unsupported as yet
                                    End If
                                ElseIf obj.Type = "GuiTableControl" Then

                                    'if required take an action - cell modification in table controls is not supported!
                                Else
                                    Call showframe(obj)
                                End If
                            End If
                        End If
                    End If

                    ' Looks ahead at the next statement: step mode pauses only before an action
                    ' (press, sendVKey or selecting a tab), while setFocus merely shows the
                    ' control.
                    iChar = InStr(1, cMsg, "findById(")
                    If iChar > 0 Then
                        openBracket = InStr(1, cMsg, "(")
                        closeBracket = InStr(1, cMsg, ")")
                        If openBracket = 0 Or closeBracket = 0 Then GoTo nd_command
                        cID = Mid(cMsg, openBracket + 2, closeBracket - openBracket - 3)
                        obj = gSession.FindById(cID)
                        If InStr(1, cMsg, ".setFocus") > 0 Then Call showframe(obj)
                        If InStr(1, cMsg, ".press") > 0 Or InStr(1, cMsg, ".sendVKey") > 0 Or (obj.Type = "GuiTab" And InStr(1, cMsg, ".select") > 0) Then
                            If obj.Type <> "GuiMainWindow" And obj.Type <> "GuiShell" And obj.Type <> "GuiTableControl" Then
                                Call showframe(obj)
                            ElseIf InStr(1, cMsg, ".sendVKey") > 0 Then
                                iChar = InStr(1, cMsg, ".sendVKey")
                                iChar = InStr(iChar, cMsg, " ")
                                openBracket = Len(cMsg)
                                Dim cByKey As String = Trim(Mid(cMsg, iChar + 1, openBracket - iChar))
                                cByKey = cID & "/tbar[0]/btn[" & cByKey & "]"
                                Dim objKey As GuiComponent = gSession.FindById(cByKey, False)
                                If objKey Is Nothing Then
                                Else
                                    Call showframe(objKey)
                                End If
                            End If


                            gStep = False
                            iHigh = 0
                            ' Index 0 is the unused slot, so items 1 to UBound are visualized; a
                            ' non-empty sInner entry highlights only that part of the control.
                            Do While iHigh < UBound6(sHighlight, 1)
                                iHigh = iHigh + 1
                                If sInner(iHigh) = "" Then
                                    gSession.FindById(sHighlight(iHigh)).Visualize(True)
                                Else
                                    gSession.FindById(sHighlight(iHigh)).Visualize(True, sInner(iHigh))
                                End If
                            Loop

                            ' After the modal frmStep closes, the highlights are removed and the
                            ' queues cleared before the flags gStepStop, gStepRun and gStepNext
                            ' are read.
                            Call frmStep.ShowDialog(Me)
                            Call MakeTopMost(hWnd)

                            iHigh = 0
                            Do While iHigh < UBound6(sHighlight, 1)
                                iHigh = iHigh + 1
                                If sInner(iHigh) = "" Then
                                    gSession.FindById(sHighlight(iHigh)).Visualize(False)
                                Else
                                    gSession.FindById(sHighlight(iHigh)).Visualize(False, sInner(iHigh))
                                End If
                            Loop

                            ReDim sHighlight(0)
                            ReDim sInner(0)
                            ' Stop ends the whole run through cleanup, Run leaves step mode, and
                            ' Next drops the remaining statements of this row and goes to the next
                            ' data row. With none set, the next statement runs with step mode
                            ' still on.
                            If gStepStop = True Then
                                GoTo end_recording
                            ElseIf gStepRun = True Then
                                chkStep.Checked = False
                            ElseIf gStepNext = True Then
                                GoTo ok_write_countA
                            End If
                        End If
                    End If
                End If
nd_command:
                On Error GoTo problem_testing
            Loop
ok_write_countA:
            On Error Resume Next
            my_debug("QCRR 20")
            ' A row counts as failed if any failure was recorded since iBeforeFailed was taken; a
            ' failed row whose script logged on itself also sends /nex plus Enter to leave the
            ' session.
            If iBeforeFailed = iFailedCount Then
                iRowOkCount = iRowOkCount + 1
            Else
                iRowFailedCount = iRowFailedCount + 1

                If iLoggedIn = True Then
                    cMsg = "Session.FindById(""wnd[0]/tbar[0]/okcd"").Text = ""/nex"""
                    If Not (gNewScripting) Then
                        o_VBSC.ExecuteStatement(cMsg)
                    Else
                        scr.RunCode(cMsg)
                    End If
                    cMsg = "Session.FindById(""wnd[0]"").SendVKey 0"
                    If Not (gNewScripting) Then
                        o_VBSC.ExecuteStatement(cMsg)
                    Else
                        scr.RunCode(cMsg)
                    End If
                End If
            End If

write_countA:
            On Error Resume Next
            my_debug("QCRR 30")
            ' Advances to the next DATA row, skipping "!*" rows; its first data cell decides
            ' whether the main loop continues.
            iData = iData + 1

            cMsg = Strings.Left(gWorkBook.Worksheets("ProScript DATA").Cells(iData, 1).Value, 2)
            Do While cMsg = "!*"
                iData = iData + 1

                cMsg = Strings.Left(gWorkBook.Worksheets("ProScript DATA").Cells(iData, 1).Value, 2)
            Loop

            cCommand = FirstCellData(iData, iColOffset, iMax)


nd_run_record:
        Loop
end_recording:

        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Mop up TestScript
        ''''''''''''''''''''''''''''''''''''''''''''''
write_end_count:
        ' Cleanup turns recording off and releases the engine, then sets each COM reference to
        ' Nothing with a garbage collection after it so the released references are collected.
        On Error Resume Next
        my_debug("QCRR 40")
        gSession.Record = False

        Call DorteTia.VB6Library.VB6Methods.DoEvents6()
        If Not (gNewScripting) Then
            o_VBSC.Dispose()
            o_VBSC = Nothing
        Else
            scr = Nothing
        End If
        obj = Nothing
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        obj1 = Nothing
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        obj2 = Nothing
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        obj3 = Nothing
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        Call MakeNormal(hWnd)
        ' After an error this completion message is shown by the innermost recursive call, since
        ' each outer call exits right after the nested one returns.
        Call UniMsg(LoadString(546))

        connection = Nothing

        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

        Exit Sub

' A failed DO_LOGON or RE_LOGON writes message 611 in red bold into the status column after
' iRunCol. It counts both a step and a row failure, then goes straight to the next data row
' without a logoff.
problem_already_logged_on:
        cPostSub = ""
        cPostSub = LoadString(611)
        iExtraCol = NextStatusCol(iRunCol)

        gWorkBook.Worksheets("ProScript DATA").Cells(iData, iExtraCol).Value = cPostSub
        gWorkBook.Worksheets("ProScript DATA").Cells(iData, iExtraCol).Font.Color = ColorConstants.vbRed
        gWorkBook.Worksheets("ProScript DATA").Cells(iData, iExtraCol).Font.Bold = True

        iFailedCount = iFailedCount + 1
        iRowFailedCount = iRowFailedCount + 1

        GoTo write_countA
problem_testing:
        ' Any error raised inside this handler jumps to ok_write_countA.
        On Error GoTo ok_write_countA
        my_debug("QCRR log_problem: " & Err.Description)
        cPostSub = ""
        ' Status bar text is the preferred error report and goes into the status column after
        ' iRunCol.
        cPostSub = gSession.FindById("wnd[0]/sbar").Text
        ' With no status text and break-on-error checked, the component GetGuiComp returns for the
        ' failing statement is shown. The user is given the parameter value and the header of
        ' iRunCol, step mode starts, and replay resumes at the next script line of the same row.
        If cPostSub = "" Then
            If chkStepBreak.Checked Then
                Dim mysel As GuiComponent
                mysel = GetGuiComp(cExtra)
                Call showframe(mysel)
                mysel.Visualize(False)
                Call UniMsg(LoadString(627) & " " & LoadString(629) & cParval & LoadString(629) & LoadString(628) & LoadString(629) & gWorkBook.Worksheets("ProScript DATA").Cells(iHeaderRow, iRunCol).Value & LoadString(629) & vbCrLf & LoadString(625))
                chkStep.Checked = True
                GoTo not_a_command
            Else
                gWorkBook.Worksheets("ProScript DATA").Cells(iData, iRunCol).Font.Color = ColorConstants.vbRed
                gWorkBook.Worksheets("ProScript DATA").Cells(iData, iRunCol).Font.Bold = True
            End If
        Else
            iExtraCol = NextStatusCol(iRunCol)
            gWorkBook.Worksheets("ProScript DATA").Cells(iData, iExtraCol).Value = cPostSub
            gWorkBook.Worksheets("ProScript DATA").Cells(iData, iExtraCol).Font.Color = ColorConstants.vbRed
            gWorkBook.Worksheets("ProScript DATA").Cells(iData, iExtraCol).Font.Bold = True

        End If
        ' Only the step failure counter is raised on this path.
        iFailedCount = iFailedCount + 1

        ' Errors are cleared both on the VB side and in the session, twice with message pumping in
        ' between.
        Err.Clear()
        gSession.ClearErrorList()
        Call DorteTia.VB6Library.VB6Methods.DoEvents6()
        Err.Clear()
        gSession.ClearErrorList()
skip_to_next_script_line:
        ' Moves to the next non-"!*" row, ends the session if the script logged on itself and
        ' releases the engine. It then calls this routine again with the new row, adding one
        ' nested call per error; the engine, iMaxParam and the unregistered row limit are set up
        ' afresh there.
        iData = iData + 1

        cMsg = Strings.Left(gWorkBook.Worksheets("ProScript DATA").Cells(iData, 1).Value, 2)
        Do While cMsg = "!*"
            iData = iData + 1
            cMsg = Strings.Left(gWorkBook.Worksheets("ProScript DATA").Cells(iData, 1).Value, 2)
        Loop

        If iLoggedIn = True Then
            cMsg = "Session.FindById(""wnd[0]/tbar[0]/okcd"").Text = ""/nex"""
            If Not (gNewScripting) Then
                o_VBSC.ExecuteStatement(cMsg)
            Else
                scr.RunCode(cMsg)
            End If
            cMsg = "Session.FindById(""wnd[0]"").SendVKey 0"
            If Not (gNewScripting) Then
                o_VBSC.ExecuteStatement(cMsg)
                o_VBSC.Dispose()
                o_VBSC = Nothing
            Else
                scr.RunCode(cMsg)
                scr = Nothing
            End If
        ElseIf Not (gNewScripting) Then
            o_VBSC.Dispose()
            o_VBSC = Nothing
        End If
        my_debug("QCRR re-do")
        Call QC_Run_Recording(iData, iMaxParam)

        ' Once the nested call returns the run is over, so this call only releases its connection
        ' reference and exits.
        connection = Nothing
        Call DorteTia.VB6Library.VB6Methods.DoEvents6()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()


        Call DorteTia.VB6Library.VB6Methods.DoEvents6()
        Exit Sub

    End Sub

End Class
