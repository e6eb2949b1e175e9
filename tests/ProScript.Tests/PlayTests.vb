''' <summary>
''' Drives playback end to end through the ribbon: each test records one order, types extra data
''' rows beneath it and presses Play, then checks the Status, Actual and Expected cells, their font
''' colours and the counters stored under the Results settings. RecordedDesk writes the INI before
''' Start, because the add-in reads it at startup. Step and break modes are steered by InStep steps,
''' which are queued before Play and run only while the step form is visible. PlaysAllRows runs the
''' same checks for each scripting engine chosen in the INI.
''' </summary>
Public Class PlayTests

    ''' <summary>
    ''' Font colours that playback gives the Actual cell: green when the check passes, red when it
    ''' fails.
    ''' </summary>
    Private Const Green As Integer = DorteTia.VB6Library.VBRUN.ColorConstants.vbGreen, Red As Integer = DorteTia.VB6Library.VBRUN.ColorConstants.vbRed

    ''' <summary>Records one order, then types more data rows under it as the user does.</summary>
    Public Shared Function RecordedDesk(ByVal ini() As String, ParamArray rows()() As String) As Desk
        Dim desk = New Desk()
        ' The INI must be written before Start, since settings such as NewScripting are read when
        ' the add-in starts.
        desk.WriteIni(ini)
        desk.Start()
        RecordTests.RecordOrder(desk)
        Dim data = desk.Sheet("ProScript DATA")
        ' Extra rows start at sheet row 4, below the header in row 2 and the recorded order in row
        ' 3. Row index r=0 goes to row 4, and columns are 1-based, so c=0 lands in column A.
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                data.Cells(4 + r, c + 1).Value = rows(r)(c)
            Next
        Next
        Return desk
    End Function

    ''' <summary>Play from the ribbon: splash, recorder in play mode, options, the play button.</summary>
    Public Shared Sub Play(ByVal desk As Desk, Optional ByVal prepare As Action(Of Form) = Nothing)
        Dim rec = RecordTests.OpenRecorder(desk, "Play")
        ' prepare runs after the splash has been passed but before the play button is clicked, so
        ' checkboxes and the pause field set there take effect for this run.
        If prepare IsNot Nothing Then prepare(rec)
        Raise(CType(Field(rec, "picPlay"), Control), "Click")
        Pump()
    End Sub

    Private Shared Function Cell(ByVal desk As Desk, ByVal r As Integer, ByVal c As Integer) As String
        ' An empty cell reads as an empty string, so the tests can compare with "" directly.
        Return If(CStr(desk.Sheet("ProScript DATA").Cells(r, c).Value), "")
    End Function

    Private Shared Function Result(ByVal key As String) As String
        ' Reads the value the product saved under section Results; a key that was never written
        ' gives "".
        Return GetSetting("ProScript", "Results", key, "")
    End Function

    ''' <summary>
    ''' Columns follow the data header: system, sold-to, PO, material, quantity, Status, Actual,
    ''' Expected. Good orders quantity 3 and should pass; Bad orders quantity 0, so its actual
    ''' ZPS002 fails the expected ZPS010.
    ''' </summary>
    Private Shared ReadOnly Good() As String = {"DEV Development", "4712", "PO-2", "M-02", "3", "", "", "ZPS010"}
    Private Shared ReadOnly Bad() As String = {"DEV Development", "4713", "PO-3", "M-03", "0", "", "", "ZPS010"}

    Private Shared Sub PlaysAllRows(ByVal ini() As String)
        Run(Sub()
                ' The rows land in sheet rows 4 (comment), 5 (Good) and 6 (Bad), with the recorded
                ' order still in row 3.
                Dim desk = RecordedDesk(ini, {"!* a comment row"}, Good, Bad)
                ' The sold-to line written with the quote placeholder before its column plays the same.
                Dim script = desk.Sheet("ProScript SCRIPT")
                script.Cells(4, 1).Value = Replace(CStr(script.Cells(4, 1).Value), "= &2", "= |¬&2")
                Play(desk)
                Dim data = desk.Sheet("ProScript DATA")
                Assert.Equal("ZPS010", Cell(desk, 3, 7))
                Assert.Equal(Green, CInt(data.Cells(3, 7).Font.Color))
                Assert.Equal("", Cell(desk, 4, 6))
                Assert.StartsWith("Standard Order", Cell(desk, 5, 6))
                Assert.Equal("Enter a valid quantity for item 10 (material M-03)", Cell(desk, 6, 6))
                Assert.Equal("ZPS002", Cell(desk, 6, 7))
                Assert.Equal(Red, CInt(data.Cells(6, 7).Font.Color))
                ' Trace of the counts: rows 3, 5 and 6 are played and row 4 is skipped as a
                ' comment, giving RowCount 3. Rows 3 and 5 pass (RowOkCount 2, OkCount 2), row 6
                ' fails (RowFailedCount 1, FailedCount 1), and RunOk stays True.
                Assert.Equal("3,2,1,1,2,True,Run", String.Join(",", {"RowCount", "RowOkCount", "RowFailedCount", "FailedCount", "OkCount", "RunOk", "Status"}.Select(AddressOf Result)))
                Assert.Contains(Messages, Function(m) m.StartsWith("Playback has finished"))
            End Sub)
    End Sub

    <Fact>
    Public Sub PlayRunsEveryDataRowAndChecksTheStatus()
        PlaysAllRows({})
    End Sub

    <Fact>
    Public Sub TheActiveScriptingEnginePlaysTheSameRows()
        PlaysAllRows({"NewScripting=1"})
    End Sub

    <Fact>
    Public Sub UnregisteredPlaysSevenRows()
        Run(Sub()
                ' The recorded row 3 plus eight Good rows fill rows 3 to 11, but only seven are
                ' played (rows 3 to 9), so row 9 gets an Actual value and row 10 stays empty.
                Dim desk = RecordedDesk({}, Enumerable.Repeat(Good, 8).ToArray())
                Play(desk)
                Assert.Equal("7", Result("RowCount"))
                Assert.Equal("ZPS010", Cell(desk, 9, 7))
                Assert.Equal("", Cell(desk, 10, 7))
            End Sub)
    End Sub

    ''' <summary>
    ''' Each call queues one step that waits until frmStep is visible and then clicks the named
    ''' button. Steps run in queue order, so successive calls answer successive stops of step mode.
    ''' </summary>
    Private Shared Sub InStep(ByVal button As String)
        Later(Sub() Raise(CType(Field(OpenForm("frmStep"), button), Control), "Click"),
              Function() OpenForm("frmStep") IsNot Nothing AndAlso OpenForm("frmStep").Visible)
    End Sub

    <Fact>
    Public Sub StepModeStopsBeforeEachPress()
        Run(Sub()
                Dim desk = RecordedDesk({}, Good)
                InStep("nStep")
                InStep("nNext")
                InStep("nPlay")
                ' The three queued steps answer the step form in order; afterwards row 3 has no
                ' Actual value while row 4 has one.
                Play(desk, Sub(rec) CType(Field(rec, "chkStep"), CheckBox).Checked = True)
                Assert.Equal("", Cell(desk, 3, 7))
                Assert.Equal("ZPS010", Cell(desk, 4, 7))
            End Sub)
    End Sub

    <Fact>
    Public Sub BreakOnErrorStepsFromTheFailingCheck()
        Run(Sub()
                Dim desk = RecordedDesk({}, Bad, Good)
                ' After the failing check the step form appears and nStop ends playback, so the
                ' Bad row 4 shows ZPS002 and the Good row 5 is never played.
                InStep("nStop")
                Play(desk, Sub(rec) CType(Field(rec, "chkStepBreak"), CheckBox).Checked = True)
                Assert.Contains(Messages, Function(m) m.Contains("Playback now continues in step mode"))
                Assert.Equal("ZPS002", Cell(desk, 4, 7))
                Assert.Equal("", Cell(desk, 5, 7))
            End Sub)
    End Sub

    <Fact>
    Public Sub PauseWaitsBeforeTransactionCodes()
        Run(Sub()
                Dim desk = RecordedDesk({})
                Dim started = Date.Now
                Play(desk, Sub(rec)
                               Field(rec, "chkAutoGrab").Value = DorteTia.VB6Library.VBRUN.CheckBoxConstants.vbChecked
                               CType(Field(rec, "spinSecs"), TextBox).Text = "2"
                           End Sub)
                ' With the pause set to 2 seconds, playback of the single recorded row must take
                ' at least that long.
                Assert.True((Date.Now - started).TotalSeconds >= 2)
                Assert.Equal("ZPS010", Cell(desk, 3, 7))
            End Sub)
    End Sub

End Class
