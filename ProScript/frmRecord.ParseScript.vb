' Converts the recorded script in column 1 of the "ProScript SCRIPT" worksheet into numbered
' parameters, reading rows from the top until the first row whose column 1 is blank after
' trimming. Each recognized line adds a name, a value and its column 9 entry to the parallel
' arrays sParams, sValues and sTcodes. The line's literal value in column 1 is then replaced by an
' "&N" reference to that parameter's 1-based number, and the value is copied to column 2. Status
' rows add three entries instead. Every row, rewritten or not, is appended to sRecording, so the
' arrays and the worksheet must stay in step with the two counters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports DorteTia.VB6Library
Imports System
Imports System.Drawing
Partial Friend Class frmRecord
	Inherits DorteTia.VB6Library.VB6Form
	
    ''' <summary>
    ''' A name typed in column 3 takes precedence over the name parsed from the line, both for the
    ''' modifyCell form and for the other recognized forms.
    ''' </summary>
    Private Sub ParseScript()
        ' 1-based number of the next parameter. Its array slot is one less, and it is the N
        ' written into "&N" references.
        Dim intProScriptRow As Short
        ' Worksheet row being read. It also sets the sRecording slot (row minus one), so
        ' sRecording holds one line per sheet row.
        Dim intScriptRow As Short
        Dim strLine As String
        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim strMyLine As String
        Dim bUnquoted As Boolean
        Dim strTable As String
        Dim strField As String
        Dim strValue As String
        Dim strUserValue As String
        '*******************************************************************************************
        'Subroutine added to allow record function to read ProScript SCRIPT entire contents for a
        'quicker load time
        '*******************************************************************************************
        intProScriptRow = 1
        intScriptRow = 1
        strLine = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 1).Value
        strMyLine = ""
        'macro table entry
        strTable = ""
        'macro field entry
        strField = ""
        'macro value entry
        strValue = ""
        strUserValue = ""

        ' Stops at the first blank column 1 cell, so rows below a gap are never parsed.
        Do While Trim$(strLine) <> ""
            intPos1 = 0
            bUnquoted = False
            ' A status row yields three consecutive parameters: the status itself with its column
            ' 4 value, then cActual and cExpected, both seeded from column 20. Only the status
            ' number is written to column 5, and the line in column 1 is left unchanged.
            If Trim$(strLine) = cStatus Then
                ReDim Preserve sParams(UBound6(sParams) + 1)
                ReDim Preserve sValues(UBound6(sValues) + 1)
                ReDim Preserve sTcodes(UBound6(sValues) + 1)

                sParams(intProScriptRow - 1) = Trim$(strLine)

                sValues(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 4).Value

                sTcodes(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 9).Value

                ' If the first parsed row is a status row, column 5 gets "1", and the actual and
                ' expected entries become parameters 2 and 3.
                gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 5).Value = Trim$(Str6(intProScriptRow))
                intProScriptRow = intProScriptRow + 1

                ReDim Preserve sParams(UBound6(sParams) + 1)
                ReDim Preserve sValues(UBound6(sValues) + 1)
                ReDim Preserve sTcodes(UBound6(sValues) + 1)
                sParams(intProScriptRow - 1) = cActual
                sValues(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 20).Value
                sTcodes(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 9).Value
                intProScriptRow = intProScriptRow + 1

                ReDim Preserve sParams(UBound6(sParams) + 1)
                ReDim Preserve sValues(UBound6(sValues) + 1)
                ReDim Preserve sTcodes(UBound6(sValues) + 1)

                ' Colors the whole of column 20 gray, not just this cell.
                gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 20).EntireColumn.Font.Color = RGB(80, 80, 80) 'gray font

                sParams(intProScriptRow - 1) = cExpected
                sValues(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 20).Value
                sTcodes(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 9).Value
                intProScriptRow = intProScriptRow + 1

            Else
                ' The name starts after the last prefix found: "/ctxt" (5 characters), else "/txt"
                ' or "/pwd" (4 characters), and "/shell" overrides any of these. If none is found,
                ' intPos1 stays 0 and the line is kept as it is.
                If InStr(1, strLine, ".text =") > 0 Then
                    intPos1 = InStr(1, strLine, "/ctxt")
                    If intPos1 = 0 Then
                        intPos1 = InStr(1, strLine, "/txt")
                        If intPos1 > 0 Then
                            intPos1 = intPos1 + 4
                        Else
                            intPos1 = InStr(1, strLine, "/pwd")
                            If intPos1 > 0 Then
                                intPos1 = intPos1 + 4
                            End If
                        End If
                    Else
                        intPos1 = intPos1 + 5
                    End If
                    If InStr(1, strLine, "/shell") > 0 Then
                        intPos1 = InStr(1, strLine, "/shell") + 6
                    End If
                Else
                    ' Expects the form .modifyCell row,"column","value". The text between the
                    ' first two commas after .modifyCell, minus its quotes, becomes the name. The
                    ' rest after the second comma, minus its first and last characters, becomes
                    ' the value.
                    If InStr(1, strLine, ".modifyCell") > 0 Then
                        intPos1 = InStr(1, strLine, ".modifyCell")
                        intPos1 = InStr(intPos1, strLine, ",")
                        intPos2 = InStr(intPos1 + 1, strLine, ",")
                        ' The offsets +2 and -3 drop the comma and both quotes, so ,"COL", yields
                        ' COL. A space after a comma would shift this by one character.
                        strTable = VB.Mid(strLine, intPos1 + 2, intPos2 - intPos1 - 3)
                        intPos1 = intPos2
                        intPos2 = Len6(strLine) - 1
                        strValue = VB.Mid(strLine, intPos1 + 2, intPos2 - intPos1 - 1)
                        'added code to extract pro script record user entered value
                        strUserValue = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 3).Value

                        If Trim$(strUserValue) = "" Then
                            strField = strTable
                        Else
                            strField = strUserValue
                        End If
                        'end extract pro script record user entered value

                        ReDim Preserve sParams(UBound6(sParams) + 1)
                        ReDim Preserve sValues(UBound6(sValues) + 1)
                        ReDim Preserve sTcodes(UBound6(sValues) + 1)

                        sParams(intProScriptRow - 1) = strField
                        sTcodes(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 9).Value
                        sValues(intProScriptRow - 1) = strValue
                        ' Keeps everything up to and including the second comma, so the call ends
                        ' with ,&N instead of the quoted value.
                        strLine = VB.Left(strLine, intPos1) & "&" & Trim$(Str6(intProScriptRow))
                        gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 1).Value = strLine
                        gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 2).Value = sValues(intProScriptRow - 1)
                        intProScriptRow = intProScriptRow + 1
                        ' Reset so the generic extraction below does not process this line a
                        ' second time.
                        intPos1 = 0
                    Else
                        ' Checkbox lines carry a bare value rather than a quoted string, and
                        ' bUnquoted tells the value extraction below to expect that.
                        If InStr(1, strLine, ".selected =") > 0 Then
                            intPos1 = InStr(1, strLine, "/chk")
                            If intPos1 > 0 Then
                                intPos1 = intPos1 + 4
                                bUnquoted = True
                            End If
                        Else
                            If InStr(1, strLine, ".key =") > 0 Then
                                intPos1 = InStr(1, strLine, "/cmb")
                                If intPos1 > 0 Then
                                    intPos1 = intPos1 + 4
                                End If
                            Else
                                ' A fixed start of 8 is used here, so the name runs from the
                                ' eighth character to the next double quote.
                                If InStr(1, strLine, "DO_LOGON =") > 0 Then
                                    intPos1 = 8
                                End If

                            End If
                        End If
                    End If
                End If
                If intPos1 > 0 Then
                    ' The name ends at the first double quote after its start, which for a
                    ' findById path is the quote closing that path. For example,
                    ' wnd[0]/usr/txtFOO" gives FOO.
                    intPos2 = InStr(intPos1, strLine, """")
                    'added code to extract pro script record user entered value

                    strUserValue = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 3).Value

                    If Trim$(strUserValue) = "" Then
                        strField = Trim$(VB.Mid(strLine, intPos1, intPos2 - intPos1))
                    Else
                        strField = strUserValue
                    End If
                    'end extract pro script record user entered value
                    ReDim Preserve sParams(UBound6(sParams) + 1)
                    ReDim Preserve sValues(UBound6(sValues) + 1)
                    ReDim Preserve sTcodes(UBound6(sValues) + 1)

                    sParams(intProScriptRow - 1) = strField
                    sTcodes(intProScriptRow - 1) = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 9).Value
                    ' The value is taken after the first "=" in the line, so no "=" may appear
                    ' earlier, for example inside the control path.
                    intPos1 = InStr(1, strLine, "=")
                    If bUnquoted = False Then
                        ' For .text = "bar", skipping "= " and the opening quote starts the value
                        ' at b. The length stops one short of the line's end, which drops the
                        ' closing quote and gives bar.
                        sValues(intProScriptRow - 1) = VB.Mid(strLine, intPos1 + 3, Len6(strLine) - intPos1 - 3)
                    Else
                        ' Unquoted values start right after "= " and run to the end of the line.
                        sValues(intProScriptRow - 1) = VB.Mid(strLine, intPos1 + 2, Len6(strLine) - intPos1 - 1)
                    End If
                    ' Collapsing CRLF to CR and then expanding every CR turns both CRLF and lone
                    ' CR breaks into CRLF without doubling existing pairs.
                    sValues(intProScriptRow - 1) = Replace(sValues(intProScriptRow - 1), vbCrLf, vbCr)
                    sValues(intProScriptRow - 1) = Replace(sValues(intProScriptRow - 1), vbCr, vbCrLf)
                    ' Keeps the line up to the space after "=", so .text = "bar" becomes .text =
                    ' &N.
                    strLine = VB.Left(strLine, intPos1 + 1) & "&" & Trim$(Str6(intProScriptRow))
                    gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 1).Value = strLine
                    gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 2).Value = sValues(intProScriptRow - 1)
                    intProScriptRow = intProScriptRow + 1
                End If
            End If
            ' Appended after any rewrite, so sRecording holds the "&N" form for parsed rows and
            ' the original text for all others.
            ReDim Preserve sRecording(UBound6(sRecording) + 1)
            sRecording(intScriptRow - 1) = strLine
            intScriptRow = intScriptRow + 1
            strLine = gWorkBook.Worksheets("ProScript SCRIPT").Cells(intScriptRow, 1).Value
        Loop

    End Sub

End Class
