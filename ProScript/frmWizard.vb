' Lets the user tie a field column of the workbook's DATA sheet to a status column and one of that
' status's numbered parameters from the SCRIPT sheet, and records the link. On load, FindHeadRow
' locates the heading row, BuildLists fills the dgUse grid with each column's current assignment
' read back from the usage sheet, and FillData fills the data-field picker. The pickers depend on
' each other in order: the data field limits which status columns are offered, and the status
' decides which parameter values are offered. Choosing a value enables saving. The g* fields carry
' the choices between the event handlers, and gHeadRow must be set before any list is built.
Option Strict Off
Option Explicit On

Imports System.Data
Imports Microsoft.Office.Interop

Partial Friend Class frmWizard
    Inherits DorteTia.VB6Library.VB6Form

    ''' <summary>
    ''' sDataCols receives the DATA-sheet column number of each ordinary field BuildLists finds,
    ''' from left to right; sStatusCols receives the status column numbers FillStatus finds; both
    ''' grow one slot at a time with ReDim Preserve.
    ''' </summary>
    Dim sDataCols() As Integer
    Dim sStatusCols() As Integer
    '**********************************************************************************
    'Global variables used in various procedures
    '**********************************************************************************

    Dim gStatusScriptRow As Integer         'Line in SCRIPT sheet for Status
    ''' <summary>
    ''' Set only in FillParams, from the letter in gDataFieldCol; doSave and cmdExit_Click use it as
    ''' the target column.
    ''' </summary>
    Dim gDataCol As Integer                 'Column in DATA sheet depending on which DataField selected
    ''' <summary>
    ''' Holds the 1-based "Pos" of the chosen parameter, so it lies between 1 and 8 and maps to
    ''' SCRIPT column 9 + gParamNum.
    ''' </summary>
    Dim gParamNum As Integer                'Param number depending on which Value selected
    ''' <summary>
    ''' FindHeadRow sets gHeadRow and gDataRow by skipping rows whose column A starts with "!*".
    ''' </summary>
    Dim gHeadRow As Integer                 'Finds first title line in DATA sheet, as this may vary
    Dim gDataRow As Integer                 'Finds first line after title line in DATA sheet, as this may vary
    Dim rsList As ADODB.Recordset
    Dim tabData As New DataTable
    ''' <summary>
    ''' Both hold column letters (the pickers' ValueMember "Column"), not numbers; ColumnNumber
    ''' converts them wherever a number is needed.
    ''' </summary>
    Dim gDataFieldCol As String = ""
    Dim gStatusFieldCol As String = ""
    Dim gStatusDropClosed As Boolean = False
    Dim gDataDropClosed As Boolean = False
    Dim gValueDropClosed As Boolean = False


    '**********************************************************************************
    'Create Combo box entry and trigger procedure
    '**********************************************************************************

    Private Sub cmbOldStatus_Change()

    End Sub

    ''' <summary>
    ''' Needs a data field to be chosen first, because FillStatus only offers status columns to the
    ''' left of that field's column. The value list is emptied because its parameters belonged to
    ''' the previous status.
    ''' </summary>
    Private Sub build_status()
        Dim sDataField As String = ""
        sDataField = Trim(radOldDataField.Text)
        If sDataField <> "" Then
            FillStatus(ColumnNumber(gDataFieldCol))
        Else
            ' Resource 604 is the prompt shown when no data field has been chosen yet.
            UniMsg(LoadString(604), vbOKOnly, cProduct, "", 0)
        End If
        radOldValue.DataSource = Nothing
        radOldValue.EditorControl.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Runs from radOldValue_DropDownClosed after gParamNum is set, so the Save buttons light only
    ''' once a parameter is actually chosen.
    ''' </summary>
    Private Sub cmbOldValue_Click()
        Dim sStatus As String = ""
        sStatus = Trim(radOldValue.Text)
        If sStatus <> "" Then
            cmdSave.Enabled = True
            cmdExit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Walks the SCRIPT sheet from row 1 until column A is blank. It looks for the first cStatus
    ''' row whose column 5 holds the chosen status column number, and records that row and the data
    ''' column for saving. It then offers that row's non-blank cells in columns 10 to 17 as
    ''' parameters. If no row matches, the list stays empty and the saved row and column are left as
    ''' they were.
    ''' </summary>
    Private Sub FillParams()
        Dim sValue As String = ""
        Dim sStatus As String = ""
        Dim lRow As Integer = 1
        Dim I As Short
        Dim nStatus As Short = 0
        Dim tabParams As New DataTable("DataFields")
        Dim newRowP As DataRow

        sValue = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lRow, 1).Value)

        tabParams.Clear()
        tabParams.Columns.Add("Pos", Type.GetType("System.String"))
        tabParams.Columns.Add("Value", Type.GetType("System.String"))

        Do Until sValue = ""
            If sValue = cStatus Then
                sStatus = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lRow, 5).Value)
                If IsNumeric6(sStatus) Then
                    ' SCRIPT column 5 holds the status's DATA-sheet column number, so the chosen
                    ' letter is converted before comparing; non-numeric cells were already skipped
                    ' above.
                    If CLng(sStatus) = (ColumnNumber(gStatusFieldCol)) Then
                        gStatusScriptRow = lRow
                        gDataCol = ColumnNumber(gDataFieldCol)
                        For I = 0 To 7
                            sStatus = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lRow, 10 + I).Value)
                            If sStatus = "" Then
                            Else
                                newRowP = tabParams.NewRow
                                ' Pos keeps the cell's original place even when earlier cells are
                                ' blank. For example, a value in column 12 (I = 2) gets Pos "3"
                                ' although it may be the first row in the list. Trim removes the
                                ' leading space Str gives positive numbers.
                                newRowP("Pos") = Trim(Str(I + 1))
                                newRowP("Value") = sStatus
                                tabParams.Rows.Add(newRowP)
                            End If
                        Next I
                        ' Only the first matching status row is used.
                        Exit Do
                    End If
                End If
            End If
            lRow = lRow + 1
            sValue = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lRow, 1).Value)
        Loop

        'set the combo boxes
        radOldValue.DataSource = tabParams
        radOldValue.DisplayMember = "Value"
        radOldValue.ValueMember = "Pos"
        radOldValue.EditorControl.ShowColumnHeaders = False
        radOldValue.EditorControl.Columns("Pos").Width = 50
        radOldValue.EditorControl.Columns("Value").Width = 250
        radOldValue.Text = ""
    End Sub

    ''' <summary>
    ''' The status picker's SelectedValue is the status column letter; it must be stored before
    ''' FillParams, which reads gStatusFieldCol.
    ''' </summary>
    Private Sub build_value()
        Dim sStatus As String = ""
        sStatus = Trim(radOldStatus.Text)
        If sStatus <> "" Then
            gStatusFieldCol = radOldStatus.SelectedValue()
            FillParams()
        Else
            ' Resource 599 is the prompt shown when no status has been chosen yet.
            UniMsg(LoadString(599), vbOKOnly, cProduct, "", 0)
        End If
    End Sub
    ''' <summary>
    ''' The usage sheet is indexed by data column. Row 1 takes the status column number and row 2
    ''' takes the parameter number, and BuildLists reads both back for the grid. For example, data
    ''' field D (4) with status column B (2) and parameter 3 gives usage D1 = 2 and D2 = 3.
    ''' </summary>
    Private Sub SaveToUsageSheet()
        Dim StatusCol As Short = ColumnNumber(gStatusFieldCol)
        Dim DataCol As Short = ColumnNumber(gDataFieldCol)
        Dim FirstSelectedNum As Short = gParamNum
        gWorkBook.Worksheets(cSheetUsage).Cells(1, DataCol).Value = StatusCol
        gWorkBook.Worksheets(cSheetUsage).Cells(2, DataCol).Value = FirstSelectedNum
    End Sub

    ''' <summary>
    ''' Writes the data column number into SCRIPT column 6 and the parameter number into column 7 of
    ''' the matched status row. If any write fails, control jumps to ClearFields, so the pickers are
    ''' reset and the grid is rebuilt in both outcomes.
    ''' </summary>
    Private Sub doSave()
        On Error GoTo ClearFields
        gWorkBook.Worksheets(cSheetScript).Cells(gStatusScriptRow, 6).Value = Trim(gDataCol)
        gWorkBook.Worksheets(cSheetScript).Cells(gStatusScriptRow, 7).Value = Trim(gParamNum)
        ' Orange marks the whole DATA column as assigned; doReset sets it back to black.
        gWorkBook.Worksheets(cSheetData).Cells(1, gDataCol).EntireColumn.Font.Color = RGB(217, 113, 37)
        SaveToUsageSheet()
ClearFields:
        On Error Resume Next

        radOldValue.DataSource = Nothing
        radOldValue.EditorControl.Rows.Clear()
        radOldStatus.DataSource = Nothing
        radOldStatus.EditorControl.Rows.Clear()
        radOldDataField.Text = ""
        radOldValue.Text = ""
        radOldStatus.Text = ""
        cmdSave.Enabled = False
        cmdExit.Enabled = False
        ' Rebuilding the grid makes the new assignment show at once and disables the Save buttons
        ' again.
        BuildLists()
    End Sub
    ''' <summary>
    ''' Takes the DATA column number from the hidden "Col." cell (index 0) of the selected grid row,
    ''' then blanks usage rows 1 and 2 for that column and recolours it black. SCRIPT columns 6 and
    ''' 7 are not touched here. The error label falls straight into BuildLists, so the grid is
    ''' refreshed on every path.
    ''' </summary>
    Private Sub doReset()
        On Error GoTo errorhandler
        Dim datacolNum As Integer
        Dim sDataCol As String = ""
        sDataCol = dgUse.CurrentRow.Cells(0).Value.ToString()
        If IsNumeric6(sDataCol) Then
            datacolNum = CInt(sDataCol)
            gWorkBook.Worksheets(cSheetUsage).Cells(1, datacolNum).Value = ""
            gWorkBook.Worksheets(cSheetUsage).Cells(2, datacolNum).Value = ""
            gWorkBook.Worksheets(cSheetData).Cells(1, datacolNum).EntireColumn.Font.Color = RGB(0, 0, 0)
        End If

errorhandler:
        BuildLists()

    End Sub
    ''' <summary>
    ''' Sets the tab order to follow the required choice order: data field, then status, then value.
    ''' </summary>
    Private Sub init_combos()
        On Error Resume Next
        radOldDataField.TabIndex = 0
        radOldStatus.TabIndex = 1
        radOldValue.TabIndex = 2

    End Sub

    ''' <summary>
    ''' The order matters. SCRIPT and usage are unprotected before any save writes to them, and
    ''' FindHeadRow must run before BuildLists and FillData because both read gHeadRow.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        init_combos()
        Me.Caption = LoadString(110)
        lblDataField.Caption = LoadString(585)         'data column
        lblStatus.Caption = LoadString(586)            'status
        lblValue.Caption = LoadString(587)             'value
        cmdExit.Text = LoadString(589)              'save and exit
        cmdSave.Text = LoadString(590)
        cmdCancel.Text = LoadString(591)
        cmdReset.Text = LoadString(592)
        ToolTip1.SetToolTip(cmdCancel, LoadString(607))  'exit
        ToolTip1.SetToolTip(cmdExit, LoadString(605))   'save and exit
        ToolTip1.SetToolTip(cmdSave, LoadString(606))   'save
        lblList.Caption = LoadString(588)              'column summary
        Label1.Caption = LoadString(593)
        gWorkBook.Worksheets(cSheetScript).UnProtect(cPassWD)
        gWorkBook.Worksheets(cSheetUsage).UnProtect(cPassWD)
        ' The help file is expected in the folder HelpFilePath returns, with this fixed file name.
        App6.HelpFile = HelpFilePath() & "\ProScript Help.chm"
        Me.hlpProvider.HelpNamespace = HelpFilePath() & "\ProScript Help.chm"
        FindHeadRow()
        BuildLists()
        FillData()

    End Sub

    ''' <summary>
    ''' Reads the heading row from column 1 rightwards up to the first blank heading. Headings equal
    ''' to cStatus, cActual or cExpected are left out, and every other heading becomes a row of
    ''' column letter and heading text. The letter is the ValueMember, so it is what
    ''' radOldDataField.SelectedValue returns into gDataFieldCol.
    ''' </summary>
    Private Sub FillData()
        Dim sCol As String = ""
        Dim sField As String = ""
        Dim lCol As Integer = 1
        Dim nStatus As Short = 0
        Dim tabFields As New DataTable("DataFields")
        Dim newRowF As DataRow

        On Error GoTo errorhandler
        tabFields.Clear()
        tabFields.Columns.Add("Column", Type.GetType("System.String"))
        tabFields.Columns.Add("Field", Type.GetType("System.String"))
        sField = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, lCol).Value)


        Do Until sField = ""
            If sField = cStatus Then
            ElseIf sField = cActual Then
            ElseIf sField = cExpected Then
            Else
                newRowF = tabFields.NewRow
                newRowF("Column") = ColumnLetter(lCol)
                newRowF("Field") = Trim(sField)
                tabFields.Rows.Add(newRowF)
                nStatus = nStatus + 1
            End If
            lCol = lCol + 1
            sField = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, lCol).Value)
        Loop

        radOldDataField.DataSource = tabFields
        radOldDataField.DisplayMember = "Field"
        radOldDataField.ValueMember = "Column"
        radOldDataField.EditorControl.ShowColumnHeaders = False
        radOldDataField.EditorControl.Columns("Column").Width = 50
        radOldDataField.EditorControl.Columns("Field").Width = 250
        radOldDataField.Text = ""
        ' The status and value pickers are emptied because they depend on a data field that has
        ' not been chosen yet.
        radOldStatus.DataSource = Nothing
        radOldStatus.EditorControl.Rows.Clear()
        radOldStatus.Text = ""
        radOldValue.DataSource = Nothing
        radOldValue.EditorControl.Rows.Clear()
        radOldValue.Text = ""
        Exit Sub

' Any workbook or control error while building the list ends here with a plain message box.
errorhandler:
        MsgBox("ERROR: failed to build DataField list")

    End Sub


    ''' <summary>
    ''' Example: if A1 and A2 start with "!*" and A3 holds a heading, gHeadRow becomes 3. gDataRow
    ''' then starts at 4 and skips further "!*" rows the same way. StatusText uses gDataRow as its
    ''' fallback row for sample values.
    ''' </summary>
    Private Sub FindHeadRow()
        Dim sData1 As String = ""
        gHeadRow = 1
        sData1 = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, 1).Value)
        Do While Strings.Left(sData1, 2) = "!*"
            gHeadRow = gHeadRow + 1
            sData1 = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, 1).Value)
        Loop
        gDataRow = gHeadRow + 1
        sData1 = Trim(gWorkBook.Worksheets(cSheetData).Cells(gDataRow, 1).Value)
        Do While Strings.Left(sData1, 2) = "!*"
            gDataRow = gDataRow + 1
            sData1 = Trim(gWorkBook.Worksheets(cSheetData).Cells(gDataRow, 1).Value)
        Loop
    End Sub
    '**********************************************************************************
    'Procedure to fetch old assigned Columns names and statuses
    '
    Private Sub BuildLists()
        ' Rebuilds the summary grid from the header row, using the same column filter as FillData.
        ' Each kept column shows its letter, its heading, the letter of its assigned status column
        ' (usage row 1), that status's text, the parameter number (usage row 2) and the
        ' parameter's value.
        Dim sField As String = ""
        Dim nDataCols As Integer
        Dim lC, lCol As Integer
        Dim sStatusCol As String = ""
        Dim sStatus As String = ""

        ' Resume Next lets one bad cell or lookup skip a single step instead of aborting the whole
        ' grid.
        On Error Resume Next
        cmdSave.Enabled = False
        cmdExit.Enabled = False
        ReDim sDataCols(0)
        Dim newRowU As DataRow
        nDataCols = 0
        lCol = 0
        lC = 1

        sField = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, lC).Value)
        ' tabData is a form field reused on every call. Clear drops the old rows but keeps the
        ' columns, so on later calls the Add lines below fail on duplicate names and are skipped
        ' by Resume Next.
        tabData.Clear()

        tabData.Columns.Add("Col.", Type.GetType("System.String"))
        tabData.Columns.Add("Column", Type.GetType("System.String"))
        tabData.Columns.Add("Field", Type.GetType("System.String"))
        tabData.Columns.Add("From Col.", Type.GetType("System.String"))
        tabData.Columns.Add("Status", Type.GetType("System.String"))
        tabData.Columns.Add("Param.", Type.GetType("System.String"))
        tabData.Columns.Add("Example Value", Type.GetType("System.String"))

        Do Until sField = ""
            If sField = cStatus Then
            ElseIf sField = cActual Then
            ElseIf sField = cExpected Then
            Else
                ReDim Preserve sDataCols(nDataCols)
                'NOTE: lC is column in DATA sheet
                'lCol is column in NAMES sheet
                sDataCols(nDataCols) = lC 'for target (NAMES usage to be held in DATA sheet column)
                nDataCols = nDataCols + 1
                newRowU = tabData.NewRow
                newRowU("Col.") = Trim(Str6(lC)) 'column in DATA sheet
                newRowU("Column") = ColumnLetter(lC)
                newRowU("Field") = Trim(sField) 'NAMES heading for this column
                sStatusCol = Trim(gWorkBook.Worksheets(cSheetUsage).Cells(1, lC).Value)
                newRowU("From Col.") = ColumnLetter(sStatusCol)

                If IsNumeric6(sStatusCol) Then
                    ' Converts the stored status column number into that status's text from SCRIPT
                    ' column 4.
                    newRowU("Status") = ReturnStatusText(sStatusCol)
                End If

                sStatus = Trim(gWorkBook.Worksheets(cSheetUsage).Cells(2, lC).Value)
                newRowU("Param.") = sStatus
                'NOTE IMPORTANT. Return the Param, not the name of the Status!
                If IsNumeric6(sStatus) Then
                    ' Shows the value stored in that parameter's SCRIPT cell, so the user sees the
                    ' actual parameter rather than its number.
                    newRowU("Example Value") = ReturnParamValue(sStatusCol, sStatus)
                End If
            End If
            tabData.Rows.Add(newRowU)
            lC = lC + 1
            sField = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, lC).Value)
        Loop

        dgUse.DataSource = tabData
        dgUse.Columns("Col.").HeaderText = LoadString(600)
        dgUse.Columns("Column").HeaderText = LoadString(594)
        dgUse.Columns("Field").HeaderText = LoadString(595)
        dgUse.Columns("From Col.").HeaderText = LoadString(601)
        dgUse.Columns("Status").HeaderText = LoadString(602)
        dgUse.Columns("Param.").HeaderText = LoadString(603)
        dgUse.Columns("Example Value").HeaderText = LoadString(598)
        ' "Col." and "Param." are hidden but kept, because doReset reads cell 0 of the current
        ' row; dgUse_Click reads cell 3 ("From Col.").
        dgUse.Columns("Col.").Visible = False
        dgUse.Columns("Column").Width = 50
        dgUse.Columns("Field").Width = 140
        dgUse.Columns("From Col.").Width = 60
        dgUse.Columns("Status").Width = 210
        dgUse.Columns("Param.").Visible = False
        dgUse.Columns("Example Value").Width = 110
        dgUse.ColumnHeadersDefaultCellStyle.Font = lblDataField.Font
        dgUse.DefaultCellStyle.Font = lblDataField.Font
        dgUse.EditMode = DataGridViewEditMode.EditOnEnter
        dgUse.Refresh()
        ' Reset stays off until the user clicks a row that has an assignment.
        cmdReset.Enabled = False

    End Sub

    ''' <summary>
    ''' Scans cStatus rows in SCRIPT until column A is blank and returns column 4 of the first row
    ''' whose column 5 equals StatusCol. It returns "" when no row matches.
    ''' </summary>
    Private Function ReturnStatusText(ByRef StatusCol As Integer) As String
        Dim lScriptRow As Integer = 1
        Dim scrnStatus As String = ""
        Dim sStatusScriptCol As String = ""

        scrnStatus = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 1).Value)
        ReturnStatusText = ""
        Do Until scrnStatus = ""
            If scrnStatus = cStatus Then
                sStatusScriptCol = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 5).Value)
                If IsNumeric6(sStatusScriptCol) Then
                    If CInt(sStatusScriptCol) = StatusCol Then
                        ReturnStatusText = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 4).Value)
                        Exit Do
                    End If
                End If
            End If
            lScriptRow = lScriptRow + 1
            scrnStatus = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 1).Value)
        Loop
    End Function

    ''' <summary>
    ''' Uses the same scan as ReturnStatusText but returns the parameter cell. ParamNum 3 reads
    ''' column 12, the same cell FillParams labelled Pos "3".
    ''' </summary>
    Private Function ReturnParamValue(ByRef StatusCol As Integer, ByRef ParamNum As Integer) As String
        Dim lScriptRow As Integer = 1
        Dim scrnStatus As String = ""
        Dim sStatusScriptCol As String = ""

        scrnStatus = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 1).Value)
        ReturnParamValue = ""
        Do Until scrnStatus = ""
            If scrnStatus = cStatus Then
                sStatusScriptCol = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 5).Value)
                If IsNumeric6(sStatusScriptCol) Then
                    If CInt(sStatusScriptCol) = StatusCol Then
                        ReturnParamValue = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 10 + ParamNum - 1).Value)
                        Exit Do
                    End If
                End If
            End If
            lScriptRow = lScriptRow + 1
            scrnStatus = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 1).Value)
        Loop

    End Function
    ''' <summary>
    ''' Matches SCRIPT column 5 as text against Str6 of the column number, not numerically. If no
    ''' row matches, or an error occurs, it falls back to the DATA sheet cell at gDataRow in that
    ''' column, so the first data value becomes the label.
    ''' </summary>
    Private Function StatusText(ByRef lCol As Integer) As String
        Dim lScriptRow As Integer
        Dim sScriptCmd As String = ""
        Dim sScriptCol As String = ""

        On Error GoTo errorhandler
        StatusText = ""
        lScriptRow = 1
        sScriptCmd = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 1).Value)
        Do Until sScriptCmd = ""

            If sScriptCmd = cStatus Then
                sScriptCol = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 5).Value)

                If sScriptCol = Trim(Str6(lCol)) Then
                    StatusText = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 4).Value)
                    Exit Do
                End If

            End If

            lScriptRow = lScriptRow + 1
            sScriptCmd = Trim(gWorkBook.Worksheets(cSheetScript).Cells(lScriptRow, 1).Value)

        Loop

errorhandler:
        If StatusText = "" Then
            StatusText = Trim(gWorkBook.Worksheets(cSheetData).Cells(gDataRow, lCol).Value)

        End If

    End Function
    ''' <summary>
    ''' Offers only cStatus columns to the left of DataCol and stops at the first blank heading. For
    ''' example, with DataCol 5 and a status heading only in column 2, the list holds one row: "B"
    ''' with its status text.
    ''' </summary>
    Private Sub FillStatus(ByRef DataCol As Short)
        Dim sStatus As String = ""
        Dim lStatusCol As Integer = 0
        Dim I As Integer = 0
        Dim lStatus As Integer = 1
        Dim nStatus As Short = 0
        Dim tabStatus As New DataTable("DataFields")
        Dim newRowS As DataRow

        sStatus = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, lStatus).Value)
        tabStatus.Clear()
        tabStatus.Columns.Add("Column", Type.GetType("System.String"))
        tabStatus.Columns.Add("Status Text", Type.GetType("System.String"))

        Do While sStatus <> "" And lStatus < DataCol
            If sStatus = cStatus Then
                newRowS = tabStatus.NewRow
                newRowS("Column") = ColumnLetter(lStatus)
                newRowS("Status Text") = StatusText(lStatus)
                tabStatus.Rows.Add(newRowS)
                ReDim Preserve sStatusCols(I)
                sStatusCols(I) = lStatus
                I = I + 1
                nStatus = nStatus + 1
            End If
            lStatus = lStatus + 1
            sStatus = Trim(gWorkBook.Worksheets(cSheetData).Cells(gHeadRow, lStatus).Value)
        Loop
        radOldStatus.DataSource = tabStatus
        radOldStatus.DisplayMember = "Status Text"
        radOldStatus.ValueMember = "Column"
        radOldStatus.EditorControl.ShowColumnHeaders = False
        radOldStatus.EditorControl.Columns("Column").Width = 50
        radOldStatus.EditorControl.Columns("Status Text").Width = 250
        radOldStatus.Text = ""

    End Sub

    ''' <summary>
    ''' Unless the ini key REVEAL reads "ALL", SCRIPT and usage are made very hidden, which cannot
    ''' be undone from Excel's own Unhide menu, and are protected again. With "ALL" they are left
    ''' visible and unprotected. Afterwards it marks the wizard finished and gives control of Excel
    ''' back to the user.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next

        If ReadFromIni("REVEAL", "") <> "ALL" Then
            gWorkBook.Worksheets(cSheetScript).Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
            gWorkBook.Worksheets(cSheetUsage).Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
            gWorkBook.Worksheets(cSheetScript).Protect(cPassWD)
            gWorkBook.Worksheets(cSheetUsage).Protect(cPassWD)
        Else
            gWorkBook.Worksheets(cSheetScript).Visible = Excel.XlSheetVisibility.xlSheetVisible
            gWorkBook.Worksheets(cSheetUsage).Visible = Excel.XlSheetVisibility.xlSheetVisible
        End If
        If rsList.State = ADODB.ObjectStateEnum.adStateOpen Then
            rsList.Close()
        End If
        Call rsList.Delete()
        tabData.Clear()
        dgUse.DataSource = Nothing
        Colour_Comments()
        gWizard_Finished = True
        gWorkBook.Application.Interactive = True
    End Sub

    ''' <summary>
    ''' Unprotects and shows the SCRIPT and usage sheets together.
    ''' </summary>
    Private Sub ShowSheet()
        gWorkBook.Worksheets(cSheetUsage).UnProtect(cPassWD)
        gWorkBook.Worksheets(cSheetUsage).Visible = True
        gWorkBook.Worksheets(cSheetScript).UnProtect(cPassWD)
        gWorkBook.Worksheets(cSheetScript).Visible = True
    End Sub


    ''' <summary>
    ''' Numbers 1 to 26 map directly to "A" to "Z". Larger numbers get two letters: 28 gives Int(27
    ''' / 26) = 1, which is "A", and 27 Mod 26 = 1, which is "B", so the result is "AB". The
    ''' two-letter form reaches "ZZ" at 702.
    ''' </summary>
    Public Function ColumnLetter(ByRef ColumnNumber As Int32) As String
        If ColumnNumber > 26 Then
            Return Chr6(Int((ColumnNumber - 1) / 26) + 64) & Chr6(((ColumnNumber - 1) Mod 26) + 65)
        Else
            Return Chr6(ColumnNumber + 64)
        End If
    End Function

    ''' <summary>
    ''' Lets Excel resolve the letter through Cells(1, letter).Column, so "AB" returns 28.
    ''' </summary>
    Public Function ColumnNumber(ByRef ColLetter As String) As Integer
        Dim cCol As String = Trim(ColLetter)
        ColumnNumber = gWorkBook.Worksheets(cSheetData).Cells(1, cCol).Column

    End Function
    ''' <summary>
    ''' Closes without saving; Form_Unload still hides and protects the sheets.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Unload6(Me)
    End Sub

    ''' <summary>
    ''' Performs the same writes as doSave, but with no error trap and no reset, then closes the
    ''' form.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        gWorkBook.Worksheets(cSheetScript).Cells(gStatusScriptRow, 6).Value = Trim(gDataCol)
        gWorkBook.Worksheets(cSheetScript).Cells(gStatusScriptRow, 7).Value = Trim(gParamNum)
        gWorkBook.Worksheets(cSheetData).Cells(1, gDataCol).EntireColumn.Font.Color = RGB(217, 113, 37)
        SaveToUsageSheet()
        Unload6(Me)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        doSave()
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

        doReset()

    End Sub

    ''' <summary>
    ''' Cell 3 is "From Col.", which is filled only when a status is assigned, so Reset is enabled
    ''' only for rows that have something to clear.
    ''' </summary>
    Private Sub dgUse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgUse.Click
        If dgUse.CurrentRow.Cells(3).Value.ToString() <> "" Then
            cmdReset.Enabled = True
        Else
            cmdReset.Enabled = False
        End If

    End Sub

    Private Sub cmbOldStatus_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        build_status()
    End Sub

    Private Sub cmbOldValue_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        build_value()
    End Sub

    ''' <summary>
    ''' Entering the status picker rebuilds its list from the data field chosen at that moment.
    ''' </summary>
    Private Sub radOldStatus_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles radOldStatus.Enter
        build_status()
    End Sub

    Private Sub radOldDataField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radOldDataField.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Stores the chosen column letter that build_status and, later, FillParams read.
    ''' </summary>
    Private Sub radOldDataField_DropDownClosed(sender As Object, args As Telerik.WinControls.UI.RadPopupClosedEventArgs) Handles radOldDataField.DropDownClosed
        gDataDropClosed = True
        If gDataDropClosed = True Then
            gDataFieldCol = radOldDataField.SelectedValue()
            build_status()
            gDataDropClosed = False
            radOldStatus.DataSource = Nothing
            radOldStatus.EditorControl.Rows.Clear()
            radOldStatus.Text = ""
            radOldValue.DataSource = Nothing
            radOldValue.EditorControl.Rows.Clear()
            radOldValue.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Stores the status letter; the value list is emptied because its parameters came from the
    ''' previous status.
    ''' </summary>
    Private Sub radOldStatus_DropDownClosed(sender As Object, args As Telerik.WinControls.UI.RadPopupClosedEventArgs) Handles radOldStatus.DropDownClosed
        gStatusDropClosed = True
        If gStatusDropClosed = True Then
            gStatusFieldCol = radOldStatus.SelectedValue()
            gStatusDropClosed = False
            radOldValue.DataSource = Nothing
            radOldValue.EditorControl.Rows.Clear()
            radOldValue.Text = ""
        End If
    End Sub

    Private Sub radOldStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radOldStatus.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' SelectedValue is the "Pos" string; with Option Strict Off it converts implicitly to the
    ''' integer gParamNum.
    ''' </summary>
    Private Sub radOldValue_DropDownClosed(sender As Object, args As Telerik.WinControls.UI.RadPopupClosedEventArgs) Handles radOldValue.DropDownClosed
        gValueDropClosed = True
        If gValueDropClosed = True Then
            gParamNum = radOldValue.SelectedValue()
            cmbOldValue_Click()
            gValueDropClosed = False
        End If
    End Sub


    ''' <summary>
    ''' Entering the value picker rebuilds the parameter list from the status chosen at that moment.
    ''' </summary>
    Private Sub radOldValue_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles radOldValue.Enter
        build_value()
    End Sub

    Private Sub radOldValue_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radOldValue.SelectedValueChanged

    End Sub
End Class
