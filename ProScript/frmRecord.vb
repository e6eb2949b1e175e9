' Records SAP GUI script lines into a hidden worksheet of the shared workbook gWorkBook, and
' annotates each row with the transaction and, where it can, a readable label for the field the
' line touches. QC_init_sheets must run first: it resets gScriptRow to 1 and recreates the hidden
' USAGE and SCRIPT sheets. Script_AddLine then writes one row per recorded line and calls
' LabelForField to find the label. Both methods need SapSession to be set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Management
Imports Microsoft.Office.Interop
Imports DorteTia.VB6Library

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmRecord
	Inherits DorteTia.VB6Library.VB6Form
	Dim gSessArray() As String

    Dim WithEvents SapApplication As SAPFEWSELib.GuiApplication
	''' <summary>
	''' The session the recorded lines come from; its current transaction and its FindById lookups
	''' supply the extra columns written beside each line.
	''' </summary>
	Dim WithEvents SapSession As SAPFEWSELib.GuiSession
	Dim gApplication As SAPFEWSELib.GuiApplication
	Dim gSession As SAPFEWSELib.GuiSession

    Dim WithEvents scr As clsActiveScriptSite
	
	Dim SapGuiAuto As Object 'GuiApplication object
	
	'From AutoStart
	Dim sRecording() As String
	Dim sParams() As String
	Dim sValues() As String
	Dim sTcodes() As String
	
	Dim bRunFinished As Boolean
	
	Dim g_Command As String
	Dim g_VKey As String
	Dim g_Menu As String
	
	Dim bRecord As Boolean
	Dim bAttachNext As Boolean
	Dim gStep As Boolean
	Dim gNoRecord As Boolean
	
	Dim bRunning As Boolean
	Dim bStillRecording As Boolean
	
	''' <summary>
	''' Next row of the SCRIPT sheet to write; QC_init_sheets sets it to 1 and each Script_AddLine
	''' call that reaches its end adds one.
	''' </summary>
	Dim gScriptRow As Short
	
	Dim sHighlight() As String
	Dim sInner() As String
	Dim gSelectedSess As String
	
	Dim Frm As System.Windows.Forms.Form
	Dim rgn As Integer

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Writes line to column 1 and the current transaction code to column 9 of row gScriptRow, then
    ''' tries to put a field label or a grid column tooltip in column 3; the row advances even when
    ''' no label is found.
    ''' </summary>
    Private Sub Script_AddLine(ByRef line As String)
        Dim xTcode As String
        Dim xField As String
        Dim xFieldType As String

        Dim xKey As String
        Dim xText As String
        Dim xValue As Object 'SapTableControl
        Dim xItem As String


        xTcode = ""
        xField = ""
        xFieldType = ""

        Dim theControlID As String
        Dim xLen As Integer


        'Add line
        gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 1).Value = line

        'Add tcode
        xTcode = SapSession.Info.Transaction
        gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 9).Value = xTcode


        xFieldType = ""
        xField = ""
        xKey = ""

        xValue = Nothing
        xItem = ""

        'Find any fields on the line
        If InStr(1, line, ".text") > 0 Or InStr(1, line, ".key") > 0 Or InStr(1, line, ".selected") > 0 Then
            ' The first field type whose prefix appears in the line ends the chain, because
            ' LabelForField returns True on a prefix match even if the label lookup later fails,
            ' so the order of these checks decides which type is tried.
            If LabelForField("/ctxt", line) Then
            ElseIf LabelForField("/txt", line) Then
            ElseIf LabelForField("/pwd", line) Then
            ElseIf LabelForField("/chk", line) Then
            ElseIf LabelForField("/cmb", line) Then
            ElseIf LabelForField("/rad", line) Then
            ElseIf LabelForField("/shell", line) Then
            End If
        ElseIf InStr(1, line, "/shell") > 0 And InStr(1, line, ".modifyCell") Then
            ' From here lookup errors are skipped, so an unknown control or column leaves column 3
            ' empty instead of stopping the recording.
            On Error Resume Next

            xLen = InStr(1, line, "(")

            If xLen > 0 Then
                Dim xLen2 As Integer

                xLen2 = InStr(xLen, line, ")")
                ' Skips the opening parenthesis and quote and drops the closing quote: for
                ' findById("wnd[0]/usr/shell") the result is wnd[0]/usr/shell.
                xField = Mid(line, xLen + 2, xLen2 - xLen - 3)

                xFieldType = SapSession.FindById(xField).SubType

                If xFieldType = "GridView" Then
                    xLen = InStr(xLen2, line, ",")
                    If xLen > 0 Then

                        xLen2 = InStr(xLen + 1, line, ",")
                        If xLen2 > 0 Then
                            ' Takes the second modifyCell argument without its quotes, assuming no
                            ' space after the comma: in modifyCell 0,"MATNR","x" the key is MATNR.
                            xKey = Mid(line, xLen + 2, xLen2 - xLen - 3)

                            xValue = SapSession.FindById(xField)
                            ' The tooltip of the edited grid column serves as the label for this
                            ' row.
                            xItem = Trim(xValue.GetColumnTooltip(xKey))
                            If Trim(xItem) <> "" Then
                                'Add value
                                gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 3).Value = xItem
                            End If

                        End If

                    End If

                End If
            End If

        End If
        gScriptRow += 1

    End Sub

    ''' <summary>
    ''' Returns True whenever sFieldType occurs in line, even if the label lookup then fails, since
    ''' the error handler exits with the value already set; a label is written only for lines that
    ''' also contain "=".
    ''' </summary>
    Private Function LabelForField(ByRef sFieldType As String, ByRef line As String) As Boolean
        Dim xPos1 As Integer
        Dim xPos2 As Integer
        Dim xField As String
        Dim xFieldName As String
        Dim xFieldType As String
        On Error GoTo LFF_Exit

        LabelForField = False

        xPos1 = InStr(1, line, sFieldType)
        If xPos1 > 0 Then
            LabelForField = True
            xPos2 = InStr(xPos1, line, "=")
            If xPos2 > 0 Then
                Dim xTypeLen As Integer

                xTypeLen = Len6(sFieldType)

                Dim xLen As Integer, xLen2 As Integer

                xLen = InStr(1, line, "(")
                xLen2 = InStr(1, line, ")")

                If xLen = 0 Or xLen2 = 0 Then GoTo LFF_Exit

                ' Uses the first parentheses in the line, so the control ID must be the argument
                ' of the first call on it.
                xField = Mid(line, xLen + 2, xLen2 - xLen - 3)


                If sFieldType = "/chk" Then
                    xFieldName = xField

                ElseIf sFieldType = "/shell" Then
                    xFieldName = xField
                Else
                    xPos1 = InStr(1, xField, sFieldType)
                    ' Keeps the ID up to and including the slash of the type prefix and swaps the
                    ' prefix for lbl; for wnd[0]/usr/ctxtRMMG1-MATNR the label ID becomes
                    ' wnd[0]/usr/lblRMMG1-MATNR.
                    xFieldName = VB.Left(xField, xPos1) & "lbl"

                    ' A bracket after the prefix marks a table cell index, which the label ID
                    ' leaves out: /txtFIELD[1,0] becomes /lblFIELD.
                    If InStr(xPos1, xField, "[") > 0 Then
                        xLen = InStr(xPos1, xField, "[")
                        xFieldName = xFieldName & Mid(xField, xPos1 + xTypeLen, xLen - xPos1 - xTypeLen)
                    Else
                        xFieldName = xFieldName & Mid(xField, xPos1 + xTypeLen, Len6(xField) - xPos1 - xTypeLen + 1)
                    End If
                End If

                If sFieldType = "/shell" Then
                    ' For shells the control's subtype, and otherwise the label's or checkbox's
                    ' own text, is what goes in column 3.
                    xFieldType = SapSession.FindById(xFieldName).SubType
                Else
                    xFieldType = SapSession.FindById(xFieldName).Text

                End If

                If Trim(xFieldType) <> "" Then
                    'Add value
                    gWorkBook.Worksheets("ProScript SCRIPT").Cells(gScriptRow, 3).Value = xFieldType
                End If
            End If
        End If
LFF_Exit:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True only after both sheets are added; returns False with gNoRecord set when the
    ''' user declines to overwrite, and False after an error message if adding fails.
    ''' </summary>
    Function QC_init_sheets() As Boolean

        Dim wksheet As Excel.Worksheet
        Dim usage As Excel.Worksheet
        Dim temp As String
        Dim sPrompt As String
        Dim xVal As String

        temp = ""
        sPrompt = ""
        xVal = ""

        QC_init_sheets = False

        gNoRecord = False

        'Get Params to process
        gScriptRow = 1
        On Error GoTo qc_INIT_SHEETS_ADD

        'Check whether the script sheet exists.  If so, notify user and ask to overwrite...yes/no
        temp = gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value

        sPrompt = LoadString(529) & vbCrLf '"ProScript SCRIPT" sheet has data in it." & vbCrLf
        sPrompt = sPrompt & LoadString(530) & vbCrLf 'This will overwrite the existing data and may lead to unexpected results in repeatables.
        sPrompt = sPrompt & vbCrLf & LoadString(531)  'Do you wish to continue?"

        xVal = UniMsg(sPrompt, MsgBoxStyle.YesNo, cProduct)

        If xVal = vbYes Then

            ' Deletion errors are ignored so a missing DATA or USAGE sheet does not stop the
            ' overwrite.
            On Error Resume Next

            With gWorkBook.Application
                ' Alerts are off so Excel deletes the sheets without asking for confirmation.
                .DisplayAlerts = False
            End With
            gWorkBook.Worksheets("ProScript DATA").Delete()

            ' The sheets are protected and very hidden, so each is unprotected and made visible
            ' before it is deleted.
            gWorkBook.Worksheets("ProScript USAGE").UnProtect("ertlmyrtl")
            gWorkBook.Worksheets("ProScript USAGE").Visible = True
            gWorkBook.Worksheets("ProScript USAGE").Delete()

            gWorkBook.Worksheets("ProScript SCRIPT").UnProtect("ertlmyrtl")
            gWorkBook.Worksheets("ProScript SCRIPT").Visible = True
            gWorkBook.Worksheets("ProScript SCRIPT").Delete()

            With VisualBasic6_Support.Excel_Global_DefInstance.Application
                .DisplayAlerts = True
            End With

        Else
            gNoRecord = True
            Exit Function

        End If

qc_INIT_SHEETS_ADD:
        ' Resets error handling so failures while adding sheets reach the message below instead of
        ' being skipped.
        On Error GoTo qc_INIT_SHEETS_ERR

        'Add data sheet
        usage = gWorkBook.Worksheets.Add
        ' USAGE is added before SCRIPT; both get the text number format so recorded values stay as
        ' typed, and both are then very hidden from the user.
        usage.Name = "ProScript USAGE"
        usage.Activate()

        usage.Cells.Select()
        usage.Cells.EntireColumn.AutoFit()
        usage.Cells.EntireColumn.NumberFormat = "@"
        usage.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden

        wksheet = gWorkBook.Worksheets.Add
        wksheet.Name = "ProScript SCRIPT"
        wksheet.Activate()
        wksheet.Cells.Select()
        wksheet.Cells.EntireColumn.AutoFit()
        wksheet.Cells.EntireColumn.NumberFormat = "@"
        wksheet.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
        QC_init_sheets = True
        Exit Function

qc_INIT_SHEETS_ERR:
        On Error Resume Next
        UniMsg("An error has occurred, Err = " & Err.Description, MsgBoxStyle.OkOnly, cProduct)
        Exit Function

    End Function


End Class
