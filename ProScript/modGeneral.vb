' Holds the shared state and entry points for work on an Excel workbook. DoRecord, DoRun, DoWizard
' and DoExpert each set gWorkBook from Excel's active workbook. The sleep settings, HeadersRow and
' Colour_Comments then read cells of its "ProScript SCRIPT" and "ProScript DATA" sheets, so they
' need gWorkBook set first. Run results live in module counters that init_results clears and
' save_results writes to the registry. Alongside these are helpers for localized resource strings,
' paced waiting, a desktop debug log, a licence request mail through Outlook and a list of SAP
' Logon systems.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports DorteTia.VB6Library

''' <summary>
''' Version record whose service pack text is a 128-character fixed string; create it through New or
''' call InitializeUDT before using that field.
''' </summary>
Public Structure OSVERSIONINFO
    Implements System.ICloneable

    'The size, in bytes
    Dim dwOSVersionInfoSize As Integer
    'The major version number
    Dim dwMajorVersion As Integer
    'The minor version number
    Dim dwMinorVersion As Integer
    'The build number
    Dim dwBuildNumber As Integer
    'The platform identifier
    Dim dwPlatformId As Integer
    'The service pack information
    Dim szCSDVersion As VB6FixedString

    ''' <summary>
    ''' The Boolean is ignored; it exists because a structure cannot declare a parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        szCSDVersion = New VB6FixedString(128)
    End Sub

    ''' <summary>
    ''' Copies the record by assignment, then carries the service pack text across to the copy's
    ''' field.
    ''' </summary>
    Public Function Clone() As OSVERSIONINFO
        Dim copy As OSVERSIONINFO = Me
        copy.szCSDVersion.Value = szCSDVersion.Value
        Return copy
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

Module modGeneral

    Public gWizard_Finished As Boolean
    ''' <summary>
    ''' Added to every resource id in LoadString, selecting the block of strings for the current
    ''' language.
    ''' </summary>
    Public gLangOffset As Short

    Public gResultsVisible As Boolean = False
    Public sError As String = ""

    ''' <summary>
    ''' gSleepEnabled gates DoSleep; when False every pause returns at once.
    ''' </summary>
    Public gSleepEnabled, gStepRun As Boolean
    Public gSleepFor As Single
    Public gStepStop, gStepNext As Boolean

    ''' <summary>
    ''' Run result counters, written to the registry by save_results and cleared by init_results.
    ''' </summary>
    Public iRowCount As Short
    Public iRowOkCount As Short
    Public iRowFailedCount As Short
    Public iFailedCount As Short
    Public iBeforeFailed As Short
    Public iOkCount As Short
    Public bRunOk As Boolean

    Public gHighlightForms As New Collection


    ''' <summary>
    ''' Resets the counters, run flag and message, then saves at once so the stored results show a
    ''' fresh, unsuccessful run rather than the previous one.
    ''' </summary>
    Public Sub init_results()

        'this is where we'd clear the registry settings
        iRowCount = 0
        iRowOkCount = 0
        iRowFailedCount = 0
        iFailedCount = 0
        iBeforeFailed = 0
        iOkCount = 0
        bRunOk = False
        sError = ""
        save_results()

    End Sub
    Public Sub save_results()

        ' Each value goes into the Results section of the cProduct settings as text; RunOk is
        ' stored as True or False.
        SaveSetting(cProduct, "Results", "RowCount", CStr(iRowCount))
        SaveSetting(cProduct, "Results", "RowOkCount", CStr(iRowOkCount))
        SaveSetting(cProduct, "Results", "RowFailedCount", CStr(iRowFailedCount))
        SaveSetting(cProduct, "Results", "FailedCount", CStr(iFailedCount))
        SaveSetting(cProduct, "Results", "OkCount", CStr(iOkCount))
        SaveSetting(cProduct, "Results", "RunOk", CStr(bRunOk))
        SaveSetting(cProduct, "Results", "Message", sError)

    End Sub

    ''' <summary>
    ''' Resource ids are relative to the language block: with gLangOffset 1000, LoadString(500)
    ''' reads resource 1500.
    ''' </summary>
    Public Function LoadString(ByRef i As Short) As String

        LoadString = LoadResString6(i + gLangOffset)

    End Function

    ''' <summary>
    ''' Waits by polling Timer6 and pumping DoEvents6, so forms stay responsive; e.g. starting at
    ''' 100.0 with sleep_for 0.5 it loops until the timer reaches 100.5.
    ''' </summary>
    Public Sub DoSleep(ByVal sleep_for As Single)

        Dim end_time As Single

        If gSleepEnabled Then

            end_time = Timer6()
            While Timer6() < end_time + sleep_for
                DoEvents6()
            End While

        End If


    End Sub
    ''' <summary>
    ''' Reads the flag from cell V1 of the script sheet; only the exact text True after trimming
    ''' counts, so true, blank or anything else gives False.
    ''' </summary>
    Public Function SleepEnabled() As Boolean

        Dim strTemp As String
        Dim bTemp As Boolean

        strTemp = VB.Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 22).Value)
        bTemp = False
        If strTemp = "True" Then
            bTemp = True
        Else
        End If

        SleepEnabled = bTemp

    End Function
    ''' <summary>
    ''' The script sheet is kept protected, so it is unprotected for the write and protected again;
    ''' the text written matches what SleepEnabled tests for.
    ''' </summary>
    Public Sub SetSleepEnabled(ByRef bSleep As Boolean)

        gWorkBook.Worksheets("ProScript SCRIPT").UnProtect("<SHEET_PASSWORD>")
        If bSleep Then
            gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 22).Value = "True"
        Else
            gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 22).Value = "False"
        End If
        gWorkBook.Worksheets("ProScript SCRIPT").Protect("<SHEET_PASSWORD>")

    End Sub
    ''' <summary>
    ''' Reads the pause length from cell W1; text that IsNumeric6 rejects gives 0.
    ''' </summary>
    Public Function SleepTime() As Single

        Dim strTemp As String
        Dim fTemp As Single

        strTemp = VB.Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 23).Value)
        fTemp = 0.0#
        If IsNumeric6(strTemp) Then
            fTemp = CSng(strTemp)
        Else
        End If

        SleepTime = fTemp

    End Function
    ''' <summary>
    ''' Same unprotect, write, protect pattern as SetSleepEnabled, storing the number itself in W1
    ''' for SleepTime to read back.
    ''' </summary>
    Public Sub SetSleepTime(ByRef SleepTime As Single)

        gWorkBook.Worksheets("ProScript SCRIPT").UnProtect("<SHEET_PASSWORD>")
        gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 23).Value = SleepTime
        gWorkBook.Worksheets("ProScript SCRIPT").Protect("<SHEET_PASSWORD>")

    End Sub
    ''' <summary>
    ''' Turns a 1-based column number into its letter name, covering 1 to 702 (A to ZZ); e.g. 28
    ''' gives Int(27/26)=1, so A, and (27 Mod 26)+1=2, so B, giving AB.
    ''' </summary>
    Public Function ColLetter(ByRef ColumnNumber As Integer) As String

        If ColumnNumber > 26 Then
            ColLetter = VB6VariantMethods.Chr6(Int((ColumnNumber - 1) / 26) + 64) & VB6VariantMethods.Chr6(((ColumnNumber - 1) Mod 26) + 1 + 64)
        Else
            ColLetter = VB6VariantMethods.Chr6(ColumnNumber + 64)
        End If

    End Function
    ''' <summary>
    ''' Scans column A of the data sheet from row 1 and colours every row whose trimmed text starts
    ''' with !*; the first blank cell ends the scan, so rows after a gap are left alone.
    ''' </summary>
    Public Sub Colour_Comments()
        Dim irow As Integer
        Dim s As String

        irow = 1
        s = VB.Trim(gWorkBook.Worksheets("ProScript DATA").Cells(irow, 1).Value)
        Do While s <> ""
            If VB.Left(s, 2) = "!*" Then
                gWorkBook.Worksheets("ProScript DATA").Cells(irow, 1).EntireRow.Font.Color = RGB(102, 102, 153)
            End If
            irow = irow + 1
            s = VB.Trim(gWorkBook.Worksheets("ProScript DATA").Cells(irow, 1).Value)
        Loop

    End Sub
    ''' <summary>
    ''' Starts recording on the active workbook, asking first when it is read-only; Cancel falls
    ''' through to L2, which only clears the error.
    ''' </summary>
    Public Sub DoRecord()

        On Error GoTo L0

        gMode = eActions.Recording
        gWorkBook = oXL.ActiveWorkbook

        Dim answer As MsgBoxResult

        If gWorkBook.ReadOnly Then
            answer = UniMsg(LoadString(641), MsgBoxStyle.OkCancel, LoadString(642), "", 0)
            If answer <> MsgBoxResult.Ok Then
                GoTo L2
            End If
        End If


        ' Excel input and alerts are turned off before the splash form runs; setting alerts sits
        ' under Resume Next so a failure there does not abort the start.
        gWorkBook.Application.Interactive = False
        On Error Resume Next
        gWorkBook.Application.DisplayAlerts = False
        On Error GoTo L0

        frmSplash.Launch()

        On Error Resume Next
        ' Alerts come back on and the workbook is flagged unsaved, so Excel asks to save it on
        ' close.
        gWorkBook.Application.DisplayAlerts = True
        gWorkBook.Saved = False
        On Error GoTo 0
        Exit Sub

L0:
        UniMsg(LoadString(500), MsgBoxStyle.OkOnly, LoadString(501), "", 0)
        GoTo L2

L2:
        Err.Clear()

    End Sub
    ''' <summary>
    ''' When the script sheet is hidden, shows the usage and script sheets unprotected; otherwise
    ''' protects and hides both.
    ''' </summary>
    Public Sub DoExpert()

        Dim strTemp As String

        strTemp = ""
        gWorkBook = oXL.ActiveWorkbook
        On Error GoTo L0
        ' Reading A1 doubles as a probe: if the script sheet is missing, the error jumps to L0,
        ' which reports it and leaves.
        strTemp = VB.Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value)
        On Error GoTo L1
        ' From here errors go to L2, which shows Excel's own error text when there is any.
        On Error GoTo L2
        If gWorkBook.Worksheets("ProScript SCRIPT").Visible <> True Then
            gWorkBook.Worksheets("ProScript USAGE").UnProtect("<SHEET_PASSWORD>")
            gWorkBook.Worksheets("ProScript USAGE").Visible = True
            gWorkBook.Worksheets("ProScript SCRIPT").UnProtect("<SHEET_PASSWORD>")
            gWorkBook.Worksheets("ProScript SCRIPT").Visible = True
        Else
            gWorkBook.Worksheets("ProScript USAGE").Protect("<SHEET_PASSWORD>")
            gWorkBook.Worksheets("ProScript USAGE").Visible = False
            gWorkBook.Worksheets("ProScript SCRIPT").Protect("<SHEET_PASSWORD>")
            gWorkBook.Worksheets("ProScript SCRIPT").Visible = False
        End If


        On Error Resume Next

        Exit Sub
L0:
        UniMsg(LoadString(502), MsgBoxStyle.OkOnly, LoadString(503), "", 0)
        Exit Sub

L1:
        UniMsg(LoadString(500), MsgBoxStyle.OkOnly, LoadString(501), "", 0)
        GoTo L3
L2:
        If Err.Description <> "" Then
            MsgBox(Err.Description)
        End If
L3:
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Returns the first row whose column A text does not start with !*; e.g. helper rows 1 to 3
    ''' followed by headers in row 4 gives 4.
    ''' </summary>
    Public Function HeadersRow() As Short
        Dim irow As Short
        Dim s As String

        s = ""

        On Error GoTo L0

        my_debug("HR 1")
        irow = 1
        'find first row after headers helper messages 
        'starting with !*
        s = gWorkBook.Worksheets("ProScript DATA").Cells(irow, 1).Value.ToString()
        'search for first comment in first column
        'assumes that headers line will never start with
        'an exclamation mark
        my_debug("HR 2: " & s)
        If VB.Left(s, 2) <> "!*" Then
            HeadersRow = 1
            Exit Function
        End If
        Do While VB.Left(s, 2) = "!*"
            irow = irow + 1
            ' An empty cell ends the loop, since it does not start with !*.
            s = gWorkBook.Worksheets("ProScript DATA").Cells(irow, 1).Value
            my_debug("HR 3: " & s)
        Loop
        HeadersRow = irow
        Exit Function

L0:
        my_debug("HR err: " & Err.Description)
        HeadersRow = irow

    End Function
    ''' <summary>
    ''' Opens the wizard modally after the same script-sheet probe as DoExpert, with Excel alerts
    ''' and input off while it is shown; afterwards alerts return and the workbook is flagged
    ''' unsaved.
    ''' </summary>
    Public Sub DoWizard()

        Dim strTemp As String

        strTemp = ""
        gWorkBook = oXL.ActiveWorkbook
        On Error GoTo L0
        strTemp = VB.Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value)

        On Error GoTo L1
        gWorkBook.Application.DisplayAlerts = False
        gWorkBook.Application.Interactive = False
        On Error GoTo L2
        frmWizard.ShowDialog()

        On Error Resume Next
        gWorkBook.Application.DisplayAlerts = True
        gWorkBook.Saved = False
        On Error GoTo 0

        Exit Sub

L0:

        UniMsg(LoadString(502), MsgBoxStyle.OkOnly, LoadString(503), "", 0)
        Exit Sub

L1:
        UniMsg(LoadString(500), MsgBoxStyle.OkOnly, LoadString(501), "", 0)
        GoTo L3
L2:
        If Err.Description <> "" Then
            MsgBox(Err.Description)
        End If

L3:
        Err.Clear()

    End Sub
    ''' <summary>
    ''' Starts a run on the active workbook, with the same read-only confirmation as DoRecord.
    ''' </summary>
    Public Sub DoRun()

        Dim strTemp As String


        gMode = eActions.Running
        gWorkBook = oXL.ActiveWorkbook

        Dim answer As MsgBoxResult

        If gWorkBook.ReadOnly Then
            answer = UniMsg(LoadString(641), MsgBoxStyle.OkCancel, LoadString(642), "", 0)
            If answer <> MsgBoxResult.Ok Then
                GoTo L3
            End If
        End If


        strTemp = ""
        On Error GoTo L0
        ' A missing script sheet jumps to L0, which records Status NoScript in the registry and
        ' gives Excel input back before leaving.
        strTemp = VB.Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value)

        On Error GoTo L1
        ' Alerts are switched off through both oXL and the workbook's Application; the repeats
        ' under Resume Next keep a failure there from reaching L1.
        oXL.DisplayAlerts = False
        gWorkBook.Application.Interactive = False
        On Error Resume Next
        oXL.DisplayAlerts = False
        gWorkBook.Application.DisplayAlerts = False
        On Error GoTo L1

        frmSplash.Launch()

        On Error Resume Next

        On Error GoTo L1

        Exit Sub

L0:

        UniMsg(LoadString(502), MsgBoxStyle.OkOnly, LoadString(503), "", 0)
        On Error Resume Next
        SaveSetting(cProduct, "Results", "Status", "NoScript")
        gWorkBook.Application.Interactive = True
        Exit Sub

L1:
        UniMsg(LoadString(500), MsgBoxStyle.OkOnly, LoadString(501), "", 0)
        GoTo L3
L3:
        Err.Clear()

    End Sub
    ''' <summary>
    ''' Opens a prefilled licence request mail in Outlook, addressed to gEMail with the version and
    ''' product id in the body; Display leaves it for the user to send, and any failure shows
    ''' message 621.
    ''' </summary>
    Public Sub Lic_Email(ByRef lVersion As String, ByRef lInstId As String)

        Dim loApp As Outlook.Application
        Dim loMsg As Outlook.MailItem
        Dim loRecip As Outlook.Recipient
        'get the application object

        On Error GoTo L0

        loApp = CreateObject6("Outlook.Application", "")

        loMsg = loApp.CreateItem(Outlook.OlItemType.olMailItem)

        With loMsg
            loRecip = .Recipients.Add(gEMail)
            loRecip.Type = Outlook.OlMailRecipientType.olTo
            .Subject = cProduct & " License Request"
            .Body = "Version: " & lVersion & vbCrLf & "Product ID: " & lInstId & vbCrLf & vbCrLf
            .Display()

        End With

        loMsg = Nothing
        loApp = Nothing
        Exit Sub

L0:
        On Error Resume Next
        UniMsg(LoadString(621), MsgBoxStyle.OkOnly, cProduct, "", 0)
        loApp = Nothing
    End Sub
    ''' <summary>
    ''' Appends to proscript_log.txt on the desktop only when gMyLogging is on; the file is opened
    ''' and closed for each message, so every entry is on disk once the call returns.
    ''' </summary>
    Public Sub my_debug(ByVal msg As String)

        Dim path As String
        If gMyLogging Then
            path = My.Computer.FileSystem.SpecialDirectories.Desktop & "\proscript_log.txt"

            Using w As IO.StreamWriter = IO.File.AppendText(path)
                Log(msg, w)
            End Using
        End If

    End Sub
    ''' <summary>
    ''' Writes one entry as a header line with the current time and date, then the message indented
    ''' on its own line.
    ''' </summary>
    Public Sub Log(ByVal logMessage As String, ByVal w As System.IO.TextWriter)
        w.Write("Log Entry : ")
        w.WriteLine("{0} {1}", Date.Now.ToLongTimeString, Date.Now.ToLongDateString())
        w.WriteLine("  :{0}", logMessage)
    End Sub

    ''' <summary>
    ''' Shows a message through the library's MsgBox6 and gives the button chosen.
    ''' </summary>
    Public Function UniMsg(ByVal sPrompt As String, Optional ByVal iButtons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal sTitle As String = "", Optional ByVal sHelpFile As String = "", Optional ByVal lContext As Integer = 0) As MsgBoxResult
        Return MsgBox6(sPrompt, iButtons, sTitle)
    End Function
    ''' <summary>
    ''' The [Description] section of SAP Logon's saplogon.ini, each entry "key=value" followed by a
    ''' null character; "" when the file is not there.
    ''' </summary>
    Public Function GetSAPSystems() As String
        ' Looks under SAP\Common in the roaming application data folder.
        Dim sPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SAP", "Common", "saplogon.ini")
        Dim sResult As String = ""
        Dim bInSection As Boolean = False
        If Not IO.File.Exists(sPath) Then Return ""
        For Each sLine As String In IO.File.ReadAllLines(sPath)
            ' Any section header switches the flag, matched ignoring case, so only lines between
            ' [Description] and the next header are kept.
            If sLine.Trim.StartsWith("[") Then
                bInSection = String.Equals(sLine.Trim, "[Description]", StringComparison.OrdinalIgnoreCase)
            ElseIf bInSection AndAlso sLine.Contains("=") Then
                sResult = sResult & sLine.Trim & vbNullChar
            End If
        Next
        Return sResult
    End Function

End Module
