' Handles the record form's picture buttons and the events raised by the GUI scripting application
' object. The play button runs the script against the workbook's "ProScript DATA" sheet. It
' unprotects the helper sheets and clears earlier results through ResetSheet, which uses
' FirstDataCol. It then calls Do_run. On an error it writes the session's status-bar text into the
' data sheet. Form code shares its state with the rest of the program through globals such as
' gWorkBook, gSession, gSelectedSess, bRunOk and sError.
Imports DorteTia.VB6Library.VB6Methods

Partial Friend Class frmRecord
    Inherits DorteTia.VB6Library.VB6Form


    Private Sub imgInfo_Click() Handles imgInfo.Click

        ' Show(1, Me) opens the dialog modally, so the licence is re-read only after the dialog
        ' closes.
        frmRegister.Show(1, Me)
        gLicKey = ReadLicense(gIID)

        Dim DaysLeft As Short

        ' A registered licence falls through without a message. Otherwise the trial decides
        ' between reporting days left and closing the form.
        If Not IsRegistered(gIID, gLicKey) Then
            If Not TrialExpired(DaysLeft) Then
                ' Clamps a negative count so the message never shows fewer than zero days; for
                ' example, -3 is shown as 0.
                If DaysLeft < 0 Then DaysLeft = 0
                UniMsg(LoadString(514) & vbNewLine & LoadString(515) & vbNewLine & vbNewLine & LoadString(509) & " " & Trim(Str6(DaysLeft)) & " " & LoadString(510), , cProduct)
            Else
                UniMsg(LoadString(512) & " " & LoadString(516), , cProduct)
                Unload6(Me)
            End If
            Exit Sub
        End If

    End Sub

    Private Sub picGrab_Click() Handles picGrab.Click
        ' Swaps in the pressed image and pumps messages so it can repaint before the grab runs,
        ' then restores the normal image.
        picGrab.Picture = picGrabD.Picture
        Dim iLoop As Integer
        For iLoop = 1 To 10000
            DoEvents6()
        Next
        cmdGrab_Click()
        picGrab.Picture = picGrabE.Picture
    End Sub

    Private Sub picRec_Click() Handles picRec.Click

        ' Each following step runs even if an earlier one fails, so the form is always unloaded.
        On Error Resume Next

        my_debug("recording started")
        chkAutoGrab.Enabled = False
        chkStep.Visible = False
        chkStepBreak.Visible = False
        cmdRecord_Click()
        full_stop()
        InitialiseSAP()
        Unload6(Me)

    End Sub

    Private Sub picPlay_Click() Handles picPlay.Click

        On Error GoTo H

        ' gSelectedSess is set here, so the CreateSession handler warns only once a run has begun.
        gStep = False
        bRunFinished = False
        gSelectedSess = cmbSess.Text
        ' Both sheets must be unprotected before ResetSheet and the run write to the workbook.
        ' They are protected again at L or H2.
        gWorkBook.Worksheets("ProScript USAGE").UnProtect("ertlmyrtl")
        gWorkBook.Worksheets("ProScript SCRIPT").UnProtect("ertlmyrtl")
        ResetSheet()
        init_results()
        ' The stored status stays "Running" unless Do_run succeeds and it is changed to "Run".
        SaveSetting(cProduct, "Results", "Status", "Running")

        bRunOk = True

        Dim IR As Integer
        Dim IC As Short = 1

        my_debug("R1")

        ' Success goes to L, which cleans up and unloads. Failure goes to H2, which only re-hides
        ' and re-protects the sheets and leaves the form open.
        If Do_run(IR, IC) Then
            my_debug("R2")
            save_results()
            SaveSetting(cProduct, "Results", "Status", "Run")
            GoTo L
        Else
            my_debug("R3")
            GoTo H2
        End If

H:
        Dim sMsgText As String = ""
        Dim oExcelApp As Microsoft.Office.Interop.Excel.Application

        ' Clears the active error so a new handler can be armed. Any failure while reading the
        ' status bar then jumps to cleanup instead of looping.
        On Error GoTo -1
        On Error GoTo L
        my_debug("R4 run err: " & Err.Description)

        sMsgText = ""
        sMsgText = gSession.FindById("wnd[0]/sbar").Text
        ' The error text is written at row IR, in the column NextStatusCol(IC) returns, using
        ' whatever values IR and IC held when the error was raised.
        gWorkBook.Worksheets("ProScript DATA").Cells(IR, NextStatusCol(IC)).Value = sMsgText
        gWorkBook.Worksheets("ProScript DATA").Cells(IR, NextStatusCol(IC)).Font.Color = DorteTia.VB6Library.VBRUN.ColorConstants.vbRed
        gWorkBook.Worksheets("ProScript DATA").Cells(IR, NextStatusCol(IC)).Font.Bold = True

        UniMsg("Error handling limit has been reached." & vbNewLine & cProduct & " has stopped running the script on row " & Str6(IR) & ".", , "")

' Reached on success and after an error. It restores the sheets, brings Excel forward and resets
' the run globals.
L:
        On Error Resume Next
        gWorkBook.Worksheets("ProScript USAGE").Visible = False
        gWorkBook.Worksheets("ProScript SCRIPT").Visible = False
        gWorkBook.Worksheets("ProScript USAGE").Protect("ertlmyrtl")
        gWorkBook.Worksheets("ProScript SCRIPT").Protect("ertlmyrtl")
        MakeNormal(Me.hWnd)
        oExcelApp = gWorkBook.Application
        BringToTop(oExcelApp.Hwnd)

        bRunOk = False
        sError = "DidNotRun"
        tidy_globals()
        Unload6(Me)
        Exit Sub

H2:
        On Error Resume Next

        gWorkBook.Worksheets("ProScript USAGE").Visible = False
        gWorkBook.Worksheets("ProScript SCRIPT").Visible = False
        gWorkBook.Worksheets("ProScript USAGE").Protect("ertlmyrtl")
        gWorkBook.Worksheets("ProScript SCRIPT").Protect("ertlmyrtl")

    End Sub

    Private Sub ResetSheet()

        Dim sVal As String = ""

        On Error Resume Next

        ' Walks the header row from column 1 until the first empty header cell.
        Dim IC As Short = 1, IR As Short = HeadersRow()
        Dim sColAddress As String

        sVal = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(IR, IC).Value)
        sColAddress = ""

        While sVal <> ""
            If sVal = cStatus Then
                ' When Status is the first column, only the data-row cells are blanked. The scan
                ' stops at the first non-comment row whose first data column is empty.
                If IC = 1 Then
                    Dim FirstCol As Short = FirstDataCol()
                    Dim lRow As Short = IR + 1
                    Do
                        ' Rows starting with "!*" are skipped without ending the scan, so comment
                        ' rows between data rows do not stop the clearing.
                        If Strings.Left(Trim(gWorkBook.Worksheets("ProScript DATA").Cells(lRow, 1).Value), 2) = "!*" Then
                            'comment line
                        Else
                            sVal = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(lRow, FirstCol).Value)
                            If sVal = "" Then Exit Do
                            gWorkBook.Worksheets("ProScript DATA").Cells(lRow, 1).Value = ""
                        End If
                        lRow = lRow + 1
                    Loop
                Else
                    gWorkBook.Worksheets("ProScript DATA").Cells(1, IC).EntireColumn.ClearContents()
                    ' Clearing the whole column also erased the header, so it is written back.
                    gWorkBook.Worksheets("ProScript DATA").Cells(IR, IC).Value = cStatus
                End If
                gWorkBook.Worksheets("ProScript DATA").Cells(1, IC).EntireColumn.Font.ColorIndex = 54
            ElseIf sVal = cActual Then
                gWorkBook.Worksheets("ProScript DATA").Cells(1, IC).EntireColumn.ClearContents()
                gWorkBook.Worksheets("ProScript DATA").Cells(IR, IC).Value = cActual
                gWorkBook.Worksheets("ProScript DATA").Cells(1, IC).EntireColumn.Font.Color = RGB(128, 128, 128)
            ElseIf sVal = cExpected Then
                ' Expected columns keep their values and are only recoloured.
                gWorkBook.Worksheets("ProScript DATA").Cells(1, IC).EntireColumn.Font.Color = RGB(0, 78, 152)
            End If
            IC = IC + 1
            sVal = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(IR, IC).Value)
        End While

    End Sub

    Private Function FirstDataCol() As Short

        ' Returns the first header column that is neither Status nor Actual. For example, with
        ' headers Status, Actual, Name it returns 3. An empty header also ends the loop.
        Dim lCol As Short = 0
        Dim lRow As Short = HeadersRow()
        Dim sVal As String = ""

        Do
            lCol = lCol + 1
            sVal = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(lRow, lCol).Value)
        Loop Until sVal <> cStatus And sVal <> cActual

        FirstDataCol = lCol

    End Function

    Private Sub picStop_Click() Handles picStop.Click

        my_debug("recording stopped")

        chkAutoGrab.Enabled = True
        lblMsg.Visible = False
        cmdStop_Click()

    End Sub

    '================================================================ SAPCONTROL

    Private Sub SapApplication_CreateSession(ByVal Session As SAPFEWSELib.GuiSession) Handles SapApplication.CreateSession

        On Error Resume Next

        ' New sessions are reported only after a session has been chosen for a run.
        If gSelectedSess <> "" Then

            UniMsg(LoadString(534) & vbNewLine & vbNewLine & LoadString(535) & vbNewLine & LoadString(536), , cProduct)

        End If

    End Sub

    Private Sub SapApplication_DestroySession(ByVal Session As SAPFEWSELib.GuiSession) Handles SapApplication.DestroySession

    End Sub

    Private Sub SapApplication_Error(ByVal ErrorId As Integer, ByVal Desc1 As String, ByVal Desc2 As String, ByVal Desc3 As String, ByVal Desc4 As String) Handles SapApplication.Error
        ' The error id and the four descriptions are shown on separate lines, joined by carriage
        ' returns.
        UniMsg(LoadString(539) & " " & ErrorId & Chr(13) & Desc1 & Chr(13) & Desc2 & Chr(13) & Desc3 & Chr(13) & Desc4, , cProduct)

    End Sub

End Class
