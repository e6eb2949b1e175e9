Imports ClosedXML.Excel

Public Class RecordTests

    ''' <summary>The SAP session being recorded.</summary>
    Public Shared Function SapSession() As Object
        ' Walks every connection and returns the first one whose first session is recording. It
        ' returns Nothing until recording has begun, which is the condition RecordOrder waits on.
        For Each con In CreateObject("SAPGUI").GetScriptingEngine.Children
            If con.Children(0).Record Then Return con.Children(0)
        Next
        Return Nothing
    End Function

    Public Shared Function SapField(ByVal name As String) As Control
        Return SapField(SapSession(), name)
    End Function

    Public Shared Function SapField(ByVal session As Object, ByVal name As String) As Control
        ' Turns the session's window handle into a WinForms control and searches it recursively by
        ' name; indexing (0) throws if no control has that name.
        Dim win = Control.FromHandle(New IntPtr(CInt(session.ActiveWindow.Handle)))
        Return win.Controls.Find(name, True)(0)
    End Function

    Public Shared Sub PressEnter()
        CType(SapField("btn[0]"), Button).PerformClick()
    End Sub

    ''' <summary>Types an order into the SAP window as the user does and presses Enter.</summary>
    Public Shared Sub TypeOrder(ByVal customer As String, ByVal po As String, ByVal material As String, ByVal quantity As String)
        SapField("ctxtKUNNR").Text = customer
        SapField("txtBSTKD").Text = po
        Dim grid = CType(SapField("shell"), DataGridView)
        grid.Rows(0).Cells("MATNR").Value = material
        grid.Rows(0).Cells("MENGE").Value = quantity
        PressEnter()
    End Sub

    ''' <summary>Clicks Record and Continue on the trial splash; gives the recorder.</summary>
    Public Shared Function OpenRecorder(ByVal desk As Desk, ByVal button As String) As Form
        ' Clicking Record or Play opens the trial splash first; Continue on the splash then leads
        ' to the recorder.
        desk.Click(button)
        CType(Field(OpenForm("frmSplash"), "cmdContinue"), Button).PerformClick()
        Return OpenForm("frmRecord")
    End Function

    ''' <summary>Record from the ribbon on system DEV: transaction VA01, the orders, auto grab, stop.</summary>
    Public Shared Sub RecordOrder(ByVal desk As Desk, Optional ByVal autoGrab As Boolean = True, Optional ByVal orders As Integer = 1)
        ' All user actions are queued as Later steps first; the click on picRec at the end starts
        ' the recorder's loop, during which those steps run in order.
        Dim rec = OpenRecorder(desk, "Record")
        Dim sys = CType(Field(rec, "cmbSys"), ComboBox)
        ' Choose picks the last item that fits; the list must match the two systems in the
        ' saplogon.ini that Desk writes.
        Choose(sys, Function(i) i = "DEV Development")
        Assert.Equal({"DEV Development", "QAS Quality"}, sys.Items.Cast(Of Object).Select(Function(i) CStr(i)))
        Field(rec, "chkAutoGrab").Value = If(autoGrab, DorteTia.VB6Library.VBRUN.CheckBoxConstants.vbChecked, DorteTia.VB6Library.VBRUN.CheckBoxConstants.vbUnchecked)
        ' Waits until a session is recording, then enters transaction VA01 in the command field.
        Later(Sub()
                  SapField("okcd").Text = "/nVA01"
                  PressEnter()
              End Sub, Function() SapSession() IsNot Nothing)
        For n = 1 To orders
            ' k is a fresh copy for each lambda. Order n=1 types PO "PO-1", material "M-01" and
            ' quantity CStr(4+1) = "5".
            Dim k = n
            Later(Sub() TypeOrder("4711", "PO-" & k, "M-0" & k, CStr(4 + k)))
        Next
        ' With auto grab off, the status has to be grabbed by hand after the orders and before
        ' stop.
        If Not autoGrab Then Later(Sub() Raise(CType(Field(rec, "picGrab"), Control), "Click"))
        Later(Sub() Raise(CType(Field(rec, "picStop"), Control), "Click"))
        Raise(CType(Field(rec, "picRec"), Control), "Click")
        ' Keeps the message loop running until every queued step has run, and then 200 ms more.
        Pump()
    End Sub

    Private Shared Function Row(ByVal ws As IXLWorksheet, ByVal r As Integer, ByVal cols As Integer) As String
        ' Joins the first cols cells of row r with "|"; for example, cols 3 gives statement, value
        ' and column header.
        Return String.Join("|", Enumerable.Range(1, cols).Select(Function(c) ws.Cell(r, c).GetString()))
    End Function

    <Fact>
    Public Sub RecordWritesScriptUsageAndData()
        Run(Sub()
                Dim desk = New Desk().Start()
                RecordOrder(desk)
                ' Saves the workbook to disk so that ClosedXML reads what the add-in actually
                ' wrote.
                ExcelHost.Host.SaveAll(desk.Addin)
                Using wb As New XLWorkbook(desk.Book)
                    Dim script = wb.Worksheet("ProScript SCRIPT")
                    ' Script rows keep the statement in column 1, the recorded value in column 2
                    ' and the data header in column 3; &1 ties the value to data column 1.
                    Assert.Equal("DO_LOGON = &1|DEV Development|SAP System", Row(script, 1, 3))
                    Assert.Equal("session.findById(""wnd[0]/tbar[0]/okcd"").text = ""/nVA01""", script.Cell(2, 1).GetString())
                    Assert.Equal("session.findById(""wnd[0]/usr/ctxtKUNNR"").text = &2|4711|Sold-To Party", Row(script, 4, 3))
                    Assert.Equal("VA01", script.Cell(4, 9).GetString())
                    Assert.Equal("session.findById(""wnd[0]/usr/cntlITEMS/shellcont/shell"").modifyCell 0,""MATNR"",&4|M-01|Material Number", Row(script, 6, 3))
                    Assert.Equal("Status", script.Cell(9, 1).GetString())
                    Assert.Equal("ZPS010", script.Cell(9, 20).GetString())
                    Dim data = wb.Worksheet("ProScript DATA")
                    Assert.Equal("!* SESSION_MANAGER|VA01|", Row(data, 1, 3))
                    Assert.Equal("SAP System|Sold-To Party|PO Number|Material Number|Order Quantity|Status|Actual|Expected", Row(data, 2, 8))
                    ' The quantity is 5 because RecordOrder types CStr(4 + 1) for the first order.
                    Assert.Equal("DEV Development|4711|PO-1|M-01|5", Row(data, 3, 5))
                    Assert.Matches("^Standard Order \d+ has been saved \(sold-to party 4711, PO PO-1, 1 items\)$", data.Cell(3, 6).GetString())
                    ' Column 7 (Actual) and column 8 (Expected) both hold the status code grabbed
                    ' while recording.
                    Assert.Equal("ZPS010|ZPS010", Row(data, 3, 8).Split("|"c)(6) & "|" & data.Cell(3, 8).GetString())
                    Assert.True(data.Column(3).OutlineLevel > 0)
                    For Each name In {"ProScript SCRIPT", "ProScript USAGE"}
                        ' Saved to disk the helper sheets are very hidden and protected, unlike
                        ' the plain hidden state the Expert toggle uses inside Excel.
                        Assert.Equal(XLWorksheetVisibility.VeryHidden, wb.Worksheet(name).Visibility)
                        Assert.True(wb.Worksheet(name).IsProtected)
                    Next
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ManualGrabWritesTheStatusLine()
        Run(Sub()
                Dim desk = New Desk().Start()
                RecordOrder(desk, autoGrab:=False)
                Dim script = desk.Sheet("ProScript SCRIPT")
                Assert.Equal("Status", script.Cells(9, 1).Value)
                Assert.Equal("ZPS010", script.Cells(9, 20).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordingOverAScriptAsksAndNoKeepsIt()
        Run(Sub()
                Dim desk = New Desk().Start()
                RecordOrder(desk)
                Dim rec = OpenRecorder(desk, "Record")
                Dim sys = CType(Field(rec, "cmbSys"), ComboBox)
                Choose(sys, Function(i) i = "QAS Quality")
                ' Answers No to the question about overwriting the script, so the DEV script and
                ' data must stay as they were and not switch to QAS.
                Answers.Enqueue(DialogResult.No)
                Raise(CType(Field(rec, "picRec"), Control), "Click")
                Pump()
                Assert.Contains(Messages, Function(m) m.Contains("already holds a script"))
                Assert.Equal("DO_LOGON = &1", desk.Sheet("ProScript SCRIPT").Cells(1, 1).Value)
                Assert.Equal("DEV Development", desk.Sheet("ProScript DATA").Cells(3, 1).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordWithNothingChosenSays610()
        Run(Sub()
                Dim desk = New Desk().Start()
                Dim rec = OpenRecorder(desk, "Record")
                Raise(CType(Field(rec, "picRec"), Control), "Click")
                Pump()
                ' The expected text is entry 610 of the product's own string table, read through
                ' its LoadString by reflection; the argument is a Short to match the parameter.
                Assert.Contains(Messages, Function(m) m.StartsWith(CStr(GetType(ProScript.AddinProScript).Assembly.GetType("ProScript.modGeneral").GetMethod("LoadString").Invoke(Nothing, {CShort(610)}))))
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordAndPlayInAnOpenSession()
        Run(Sub()
                Dim desk = New Desk().Start()
                ' Opens a QAS connection before the recorder, so the recorder can list it among
                ' the sessions in cmbSess.
                CreateObject("SAPGUI").GetScriptingEngine.OpenConnection("QAS Quality", True)
                Dim rec = OpenRecorder(desk, "Record")
                Dim sess = CType(Field(rec, "cmbSess"), ComboBox)
                Choose(sess, Function(i) i.StartsWith("QAS"))
                ' The session array is read at ListIndex + 1, one place past the position in the
                ' combo list.
                Dim session = CreateObject("SAPGUI").GetScriptingEngine.FindById(Field(rec, "gSessArray")(CObj(sess).ListIndex + 1))
                Later(Sub()
                          SapField(session, "ctxtKUNNR").Text = "4711"
                          SapField(session, "txtBSTKD").Text = "PO-7"
                          Dim grid = CType(SapField(session, "shell"), DataGridView)
                          grid.Rows(0).Cells("MATNR").Value = "M-07"
                          grid.Rows(0).Cells("MENGE").Value = "2"
                          CType(SapField(session, "btn[0]"), Button).PerformClick()
                      End Sub, Function() session.Record)
                Later(Sub() Raise(CType(Field(rec, "picStop"), Control), "Click"))
                Raise(CType(Field(rec, "picRec"), Control), "Click")
                Pump()
                ' Recording into an open session writes no logon line, so script row 1 is already
                ' the sold-to line, tied to data column 1.
                Assert.StartsWith("session.findById(""wnd[0]/usr/ctxtKUNNR"").text = &1", CStr(desk.Sheet("ProScript SCRIPT").Cells(1, 1).Value))
                ' Without a system column the PO sits in data column 2; the new row 4 reuses the
                ' order with PO-8.
                desk.Sheet("ProScript DATA").Cells(4, 2).Value = "PO-8"
                rec = OpenRecorder(desk, "Play")
                sess = CType(Field(rec, "cmbSess"), ComboBox)
                Choose(sess, Function(i) i.StartsWith("QAS"))
                Raise(CType(Field(rec, "picPlay"), Control), "Click")
                Pump()
                ' Column 6 holds the Actual status here, one column earlier than in a script that
                ' has a logon line.
                Assert.Equal("ZPS010", desk.Sheet("ProScript DATA").Cells(3, 6).Value)
                Assert.Equal("ZPS001", desk.Sheet("ProScript DATA").Cells(4, 6).Value)
            End Sub)
    End Sub

End Class
