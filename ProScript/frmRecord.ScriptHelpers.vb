' Helpers for the recording form that scan the script worksheet for status rows, run a SAP GUI
' recording that stops when the user dismisses a message box, and resolve the control id in a
' recorded findById(...) line against the live session. The two findById helpers slice the id the
' same way, but only ValidGuiControl traps errors.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports DorteTia.VB6Library

Partial Friend Class frmRecord
	Inherits DorteTia.VB6Library.VB6Form

    ''' <summary>
    ''' Walks column 1 down from row 1 until a blank cell or until a status row's column 5 number
    ''' exceeds iStartCol, returning that number, else the row reached; e.g. iStartCol 3 and row 2 =
    ''' cStatus with "4" returns 4.
    ''' </summary>
    Private Function NextStatusCol(ByRef iStartCol As Short) As Short

        Dim iRow, iCol As Short
        Dim sText, s1 As String

        sText = ""
        s1 = ""
        On Error GoTo ExitNextStatusCol
        iRow = 1
        iCol = 1

        sText = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iRow, 1).Value
        Do While Trim(sText) <> "" And iCol <= iStartCol
            iRow = iRow + 1
            sText = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iRow, 1).Value

            If Trim(sText) = cStatus Then
                s1 = gWorkBook.Worksheets("ProScript SCRIPT").Cells(iRow, 5).Value
                If IsNumeric6(s1) Then
                    iCol = CShort(s1)
                Else
                    ' A non-numeric column 5 falls back to the row number itself.
                    iCol = iRow
                End If
            End If
        Loop
' Errors, such as a missing sheet, land here and return whatever was reached.
ExitNextStatusCol:
        If Trim(sText) = cStatus Then
            NextStatusCol = iCol
        Else
            NextStatusCol = iRow
        End If
    End Function
    Private Function SimpleRecord(ByRef tcode As String) As Boolean

        Dim sStart As String = ""

        SimpleRecord = False
        On Error GoTo ExitSimpleRecord
        ' tcode is ByRef, so the caller gets back the recording file name.
        tcode = "QC_wscript"
        SapSession.RecordFile = tcode
        SapSession.Record = True
        SapSession.TestToolMode = 1

        ' The modal box blocks until OK, so recording spans the user's actions.
        UniMsg("Now do the recording." & vbNewLine & _
            "ONLY 'OK' THIS WHEN FINISHED!" & vbNewLine & _
            "OK stops the recording.", MsgBoxStyle.OkOnly, cProduct, "", 0)
        SapSession.Record = False
        SimpleRecord = True
        Exit Function
ExitSimpleRecord:
        Exit Function
    End Function
    Private Function ValidGuiControl(ByVal strScriptLine As String) As Boolean
        Dim oGui As SAPFEWSELib.GuiComponent
        Dim strGui As String
        Dim lenField1 As Integer
        Dim lenField2 As Integer

        ValidGuiControl = False
        On Error GoTo ValidGuiControlExit
        ' The script line holds the control id inside findById("..."); look it up in the session.

        lenField1 = InStr(1, strScriptLine, "findById")
        ' Skips the parenthesis and opening quote; the first closing parenthesis in the line ends
        ' the slice just before the closing quote, e.g. findById("wnd[0]") yields wnd[0].
        lenField1 = InStr(lenField1, strScriptLine, "(") + 2
        lenField2 = InStr(1, strScriptLine, ")") - 1
        strGui = Mid(strScriptLine, lenField1, lenField2 - lenField1)
        ' False requests Nothing, not an error, when no control matches.
        oGui = gSession.findById(strGui, False)
        If oGui Is Nothing Then
            ValidGuiControl = False
        Else
            ValidGuiControl = True
        End If
        Exit Function
ValidGuiControlExit:
        Exit Function
    End Function
    Public Function GetGuiComp(ByVal strLine As String) As SAPFEWSELib.GuiComponent

        Dim strGuiComp As String
        Dim lenField1, lenField2 As Integer

        lenField1 = InStr(1, strLine, "findById")
        lenField1 = InStr(lenField1, strLine, "(") + 2
        lenField2 = InStr(1, strLine, ")") - 1
        strGuiComp = Mid(strLine, lenField1, lenField2 - lenField1)
        ' Without an error handler, any failure here propagates to the caller.
        GetGuiComp = gSession.findById(strGuiComp, False)
    End Function
End Class
