' Drives a small always-on-top window for recording and replaying scripts kept in an Excel
' workbook, plus helpers that find where the headers end and how wide they are on the "ProScript
' DATA" sheet. Form_Load sets captions, restores the saved window position and lays out controls
' by gMode. ShowForm resets the run, record and stop controls to disabled, and MakeRecording and
' RunRecording each call it before setting up their own mode. DoMsg and ClearMsg resize the window
' to show or hide the status line. Shared globals such as gWorkBook, gMode, bRunning and
' bStillRecording are read and written throughout.
Imports DorteTia.VB6Library

Partial Class frmRecord
    Inherits DorteTia.VB6Library.VB6Form

    ''' <summary>
    ''' Runs once before the first instance is built, so the support library is initialised before
    ''' any form constructor uses it.
    ''' </summary>
    Shared Sub New()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponents raises ObjectIsInitializing only while the designer setup runs,
        ' then lowers it again.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base disposal run even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Function DataStartRow() As Short
' **************************************************************************************************
' Function:  DataStartRow
' Purpose:   This routine will find the first empty row on the DATA tab after the headers.
'
' Inputs: None
'
' Returns: First empty row number
'
' ---------------------------------------------------------------------------------------------
' Date       FS#    Description
' ---------- ------ ------------------------------------------------------------------------
' 07/27/2015  #256  Original
'
' **************************************************************************************************
    Const sINVALID As String = ""
    ' iRow lives outside the loop so the error handler can return the row that was being read when
    ' the failure happened.
    Dim iRow As Short, sVal As String = sINVALID
    On Error GoTo ErrorHandler
    my_debug("DSR 1")
    iRow = 1
    sVal = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, 1).Value
    my_debug("DSR 2: " & sVal)
    sVal = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, 1).Value
    my_debug("DSR 3: " & sVal)
    ' Header rows are marked by "!*" at the start of column A from row 1 down; with no marker in
    ' row 1, data is taken to start at row 2.
    If Strings.Left(sVal, 2) <> "!*" Then
        my_debug("DSR 4")
        DataStartRow = 2
        Exit Function
    End If
    my_debug("DSR 5")
    ' Walks down while column A keeps the marker. For example, with rows 1 to 3 marked and row 4
    ' not, the loop stops with iRow = 4 and the function returns 5.
    Do While Strings.Left(sVal, 2) = "!*"
        iRow = iRow + 1
        sVal = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, 1).Value
        my_debug("DSR 6" & sVal)
    Loop
    DataStartRow = iRow + 1
    Exit Function
ErrorHandler:
    ' On any worksheet or conversion error the result is the row reached so far, not the one past
    ' the headers.
    DataStartRow = iRow
    Exit Function
End Function
Public Function MaxCol() As Short
' Determine the maximum used column for the headers on DATA.
    Dim iRow As Short, iCol As Short, sVal As String = ""
    On Error GoTo ErrorHandler
    ' The header row comes from HeadersRow, and the scan runs along that row from column 1.
    iRow = HeadersRow()
    iCol = 1
    ' 20 stays as the result when the first header cell is blank or when a read fails after this
    ' point.
    MaxCol = 20
    sVal = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, iCol).Value
    ' Stops at the first cell that is blank after trimming. For example, headers in columns 1 to 5
    ' leave iCol at 6, so the result is 5.
    Do While Not Trim(sVal) = ""
        iCol = iCol + 1
        sVal = gWorkBook.Worksheets("ProScript DATA").Cells(iRow, iCol).Value
    Loop
    If iCol > 1 Then
        MaxCol = iCol - 1
    End If
    Exit Function
ErrorHandler:
    Exit Function
End Function
''' <summary>
''' Resume Next lets each step run even if an earlier one fails: stop recording unless gNoRecord is
''' set, undo the topmost state set in Form_Load, then activate the workbook.
''' </summary>
Private Sub full_stop()
    Dim xlApp As Microsoft.Office.Interop.Excel.Application
On Error Resume Next
    If Not gNoRecord Then
        QC_Stop_Recording()
    End If
    ' and then let go of the form
    MakeNormal(Me.hWnd)
    xlApp = gWorkBook.Application
    gWorkBook.Activate()
End Sub
''' <summary>
''' Only clears the shared recording flag; the Stop button routes here.
''' </summary>
Private Sub stop_it()
    bStillRecording = False
End Sub
Private Sub Form_Load() Handles MyBase.Load
    Dim hPos As Integer, vPos As Integer
    Dim sX As String = "", sY As String = ""
    Dim sWT As String = "", sHT As String = ""
    Dim sTmp As String = ""
    ' Captions load under Resume Next, so a missing string resource does not abort the load.
    On Error Resume Next
    my_debug("Form opened")
    gSelectedSess = ""
    picGrab.ToolTipText = LoadString(519)
    picRec.ToolTipText = LoadString(520)
    picPlay.ToolTipText = LoadString(521)
    picStop.ToolTipText = LoadString(522)
    imgInfo.ToolTipText = LoadString(622)
    chkStep.Text = LoadString(527)
    lblSess.Caption = LoadString(528)
    chkStepBreak.Text = LoadString(623)
    lblSys.Caption = LoadString(608)
    On Error GoTo ErrorHandler
    ' let the main screen refresh - annoying sizing
    gWorkBook.Application.Interactive = False
    ' show the form
    Me.Show()
    cmdStep.Visible = False
    ' "X" is the default meaning no saved value. The saved Top and Left apply only if both are
    ' numeric and positive and the whole window fits on the primary screen. For example, Left 1800
    ' with width 400 on a 1920-wide screen gives 2200, which is not less than 1920, so the saved
    ' position is ignored.
    sTmp = GetSetting(cProduct, "Data", "Top", "X")
    If sTmp <> "X" Then
        If IsNumeric6(sTmp) Then
            vPos = CInt(sTmp)
            sTmp = GetSetting(cProduct, "Data", "Left", "X")
            If sTmp <> "X" Then
                If IsNumeric6(sTmp) Then
                    hPos = CInt(sTmp)
                    Dim iWidth As Single, iHeight As Single
                    iWidth = Screen.PrimaryScreen.Bounds.Width
                    iHeight = Screen.PrimaryScreen.Bounds.Height
                    If vPos > 0 And hPos > 0 Then
                        If (hPos + Me.Size.Width) < iWidth And (vPos + Me.Size.Height) < iHeight Then
                            Me.SetBounds(hPos, vPos, Me.Size.Width, Me.Size.Height)
                        End If
                    End If
                End If
            End If
        End If
    End If
    ' Sleep settings are read under Resume Next, so a failure there skips the error handler and
    ' loading goes on.
    On Error Resume Next
    gSleepEnabled = SleepEnabled()
    gSleepFor = SleepTime()
    On Error GoTo ErrorHandler
    ClearMsg()
    MakeTopMost(Me.hWnd)
    cmbSess.Enabled = True
    cmbSess.SetFocus()
    hlpProvider.HelpNamespace = HelpFilePath() & "\ProScript Help.chm"
    ' Recording uses help context 100, enables the system list and hides the step options.
    ' Playback uses 150, shows the step box disabled and disables the system list and the grab
    ' picture.
    If gMode = eActions.Recording Then
        Me.HelpContextID = 100
        cmbSys.Enabled = True
        chkStep.Visible = False
        chkStepBreak.Visible = False
    Else
        Me.HelpContextID = 150
        chkStep.Visible = True
        chkStep.Enabled = False
        chkStepBreak.Visible = False
        chkStepBreak.Enabled = False

        cmbSys.Enabled = False
        picGrab.Visible = False
    End If
    Exit Sub
ErrorHandler:
    On Error Resume Next
    ' Any later failure in loading is reported with its number and description, and the form is
    ' unloaded.
    UniMsg("Error during Load: " & Err.Number & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "", "", 0)
    Unload6(Me)
End Sub
''' <summary>
''' These heights exceed the ClearMsg heights by 285 when recording and 240 in playback, which makes
''' room for the label. Refresh plus DoEvents6 paints the message even while a long operation keeps
''' running.
''' </summary>
Public Sub DoMsg(ByRef sMsg As String)
    If gMode = eActions.Recording Then
        lblMsg.Top = 1800
        Me.Height = 2805
    Else
        lblMsg.Top = 2160
        Me.Height = 3120
    End If
    lblMsg.Caption = sMsg
    Me.Refresh()
    DoEvents6()
End Sub
Public Sub ClearMsg()
    If gMode = eActions.Recording Then
        Me.Height = 2520
    Else
        Me.Height = 2880
    End If
    lblMsg.Caption = ""
    Me.Refresh()
    DoEvents6()
End Sub
''' <summary>
''' Sets a baseline with every run, record and stop control disabled and bRunning cleared;
''' MakeRecording and RunRecording turn on what they need afterwards.
''' </summary>
Public Sub ShowForm()
    On Error GoTo ErrorHandler
    ' As in VB6, the first use of the form loads it.
    Load6(Me)
    Me.Caption = LoadString(101)
    Me.Height = 2520
    cmdRun.Enabled = False
    cmdRecord.Enabled = False
    cmdStop.Enabled = False
    picRec.Enabled = False
    picPlay.Enabled = False
    picStop.Enabled = False
    spinSecs.Enabled = False
    spinSecs.Visible = False
    bRunning = False
    lblSecs.Caption = ""
    lblSecs.Visible = False
    Exit Sub
ErrorHandler:
    On Error Resume Next
    UniMsg("Error during Show: " & Err.Number & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "", "", 0)
    Unload6(Me)
End Sub
''' <summary>
''' Record, play and stop stay disabled with their disabled pictures, and the auto-grab box is shown
''' but locked until a later step enables it.
''' </summary>
Public Sub MakeRecording()
    On Error GoTo ErrorHandler
    ShowForm()
    chkAutoGrab.Width = 2655
    chkAutoGrab.Caption = LoadString(560)
    chkAutoGrab.ToolTipText = LoadString(523)

    cmdRecord.Enabled = False
    picRec.Enabled = False
    picRec.Picture = picRecD.Picture

    cmdRun.Enabled = False
    picPlay.Picture = picPlayD.Picture
    picPlay.Enabled = False
    cmdStop.Enabled = False

    picStop.Enabled = False
    picStop.Picture = picStopD.Picture
    chkAutoGrab.Visible = True
    chkAutoGrab.Enabled = False
    Me.Show()
    DoMsg(LoadString(561))
    Exit Sub
ErrorHandler:
    On Error Resume Next
    UniMsg("Error during Make: " & Err.Number & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "", "", 0)
    Unload6(Me)
End Sub
Public Sub RunRecording()
    Dim sLog As String
    Dim iWasAutoRun As Short
    On Error GoTo ErrorHandler
    ShowForm()
    chkAutoGrab.ToolTipText = LoadString(524)
    chkAutoGrab.Width = 1575
    chkAutoGrab.Caption = LoadString(525)
    lblSecs.Caption = LoadString(526)
    lblSecs.Visible = True
    lblSecs.Enabled = False
    ' The auto-grab box mirrors the sleep setting read in Form_Load.
    If gSleepEnabled Then
        chkAutoGrab.Value = VBRUN.CheckBoxConstants.vbChecked
    Else
        chkAutoGrab.Value = VBRUN.CheckBoxConstants.vbUnchecked
    End If
    bRunning = True
    spinSecs.Enabled = False
    spinSecs.Visible = True
    cmdRun.Enabled = False
    picPlay.Enabled = False
    picPlay.Picture = picPlayD.Picture
    cmdStop.Enabled = False
    picStop.Enabled = False
    picStop.Picture = picStopD.Picture
    cmdRecord.Enabled = False
    picRec.Enabled = False
    picRec.Picture = picRecD.Picture
    chkAutoGrab.Visible = True
    chkAutoGrab.Enabled = False
    ' Play controls are turned on only when cell A1 of the script sheet, trimmed, starts with
    ' DO_LOGON; otherwise message 562 is shown.
    sLog = gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value
    If Strings.Left(Trim(sLog), 8) = "DO_LOGON" Then
        set_play_buttons()
        cmbSess.Enabled = False
    Else
        DoMsg(LoadString(562))
    End If
    ' The AutoRun flag is reset to "0" before acting on it, so it triggers once. Without a
    ' DO_LOGON script the form reports message 615, hands focus back to Excel and unloads; with
    ' one, playback starts at once.
    iWasAutoRun = GetSetting(cProduct, "Results", "AutoRun", "0")
    If iWasAutoRun = "1" Then
        ' good bet we were triggered by AutoRun of a SAVE or UPDATE
        SaveSetting(cProduct, "Results", "AutoRun", "0")
        sLog = gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value
        If Strings.Left(Trim(sLog), 8) <> "DO_LOGON" Then
            UniMsg(LoadString(615), MsgBoxStyle.OkOnly, cProduct, "", 0)
            MakeNormal(Me.hWnd)
            BringToTop(gWorkBook.Application.Hwnd)
            bScriptRunning = False
            Unload6(Me)
        Else
            ' yea. we're playing after all.
            picPlay_Click()
            bScriptRunning = False
            Me.SetFocus()
        End If
    End If
    Exit Sub
ErrorHandler:
    On Error Resume Next
    ' bScriptRunning is cleared on failure too, so the run is not left marked as active.
    bScriptRunning = False
    UniMsg("Error during Run: " & Err.Number & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "", "", 0)
    Unload6(Me)
End Sub
Private Sub cmdStop_Click() Handles cmdStop.Click
    stop_it()
End Sub
''' <summary>
''' Adds each parent's Left and Top to iX and iY while climbing the parent chain, stopping at a main
''' or modal window. At a session it adds the active window's position and stops. For example, an
''' offset of (10,5) inside a container at (100,50) whose parent is the main window becomes
''' (110,55).
''' </summary>
Private Sub GetRelativeMainWindow(ByVal oObj As Object, ByRef iX As Integer, ByRef iY As Integer)
    If (oObj.Parent.Type <> "GuiMainWindow") And (oObj.Parent.Type <> "GuiModalWindow") Then
        If oObj.Parent.Type = "GuiSession" Then
            iX = iX + oObj.Parent.ActiveWindow.Left
            iY = iY + oObj.Parent.ActiveWindow.Top
        Else
            iX = iX + oObj.Parent.Left
            iY = iY + oObj.Parent.Top
            GetRelativeMainWindow(oObj.Parent, iX, iY)
        End If
    End If
End Sub
Private Sub showframe(ByRef o As SAPFEWSELib.GuiComponent)
' **************************************************************************************************
' This module is just to add scripting triggers when the Collapse/Expand buttons are provided by
'   using a wrapping frame.  The Highlight code needs an actual Id plus a script entry to make it
'  work, so I can't just use KEYPRESS events to make it work.  If someone doesn't like seeing Highlights
'   then we could just use button presses and possibly keypress and virtual scrolls.
'
' Returns: no explicit return.
'
' ------------------------------------------------------------------------------------------------
' Date       FS#    Description
' ---------- ------ ---------------------------------------------------------------------------
' 05/07/2009  #8    Created
'
' **************************************************************************************************
    On Error Resume Next
    ' Grows sInner and sHighlight by one each, so entries added here share an index as long as the
    ' arrays were the same length beforehand.
    ReDim Preserve sInner(UBound6(sInner, 1) + 1)
    sInner(UBound6(sInner, 1)) = ""
    ReDim Preserve sHighlight(UBound6(sHighlight, 1) + 1)
    sHighlight(UBound6(sHighlight, 1)) = o.Id
End Sub
Private Sub spinSecs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spinSecs.TextChanged
    Dim bIsNum As Boolean
    ' Blank text is ignored and leaves the play button as it was. Any value IsNumeric accepts,
    ' such as "2.5", enables play; anything else disables it and shows message 630.
    If Trim(spinSecs.Text) = "" Then Exit Sub
    bIsNum = IsNumeric(spinSecs.Text)
    If bIsNum Then
        picPlay.Enabled = True
        picPlay.Picture = picPlayE.Picture
    Else
        picPlay.Enabled = False
        picPlay.Picture = picPlayD.Picture
        UniMsg(LoadString(630), MsgBoxStyle.OkOnly, "", "", 0)
    End If
End Sub
End Class
