Imports ClosedXML.Excel

Public Class RecordTests

    Public Shared Function SapSession() As Object
        Return CreateObject("SAPGUI").GetScriptingEngine.Children(0).Children(0)
    End Function

    Public Shared Function SapField(ByVal name As String) As Control
        Dim win = Control.FromHandle(New IntPtr(CInt(SapSession().ActiveWindow.Handle)))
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
        desk.Click(button)
        CType(Field(OpenForm("frmSplash"), "cmdContinue"), Button).PerformClick()
        Return OpenForm("frmRecord")
    End Function

    ''' <summary>Record from the ribbon on system DEV: transaction VA01, one order, auto grab, stop.</summary>
    Public Shared Sub RecordOrder(ByVal desk As Desk, Optional ByVal autoGrab As Boolean = True)
        Dim rec = OpenRecorder(desk, "Record")
        Dim sys = CType(Field(rec, "cmbSys"), ComboBox)
        Raise(sys, "DropDown")
        Assert.Equal({"DEV Development", "QAS Quality"}, sys.Items.Cast(Of Object).Select(Function(i) CStr(i)))
        CObj(sys).ListIndex = 0
        CObj(Field(rec, "chkAutoGrab")).Value = If(autoGrab, 1, 0)
        Later(Sub()
                  SapField("okcd").Text = "/nVA01"
                  PressEnter()
              End Sub, Function() SapSession().Record)
        Later(Sub() TypeOrder("4711", "PO-1", "M-01", "5"))
        If Not autoGrab Then Later(Sub() Raise(CType(Field(rec, "picGrab"), Control), "Click"))
        Later(Sub() Raise(CType(Field(rec, "picStop"), Control), "Click"))
        Raise(CType(Field(rec, "picRec"), Control), "Click")
        Pump()
    End Sub

    Private Shared Function Row(ByVal ws As IXLWorksheet, ByVal r As Integer, ByVal cols As Integer) As String
        Return String.Join("|", Enumerable.Range(1, cols).Select(Function(c) ws.Cell(r, c).GetString()))
    End Function

    <Fact>
    Public Sub RecordWritesScriptUsageAndData()
        Run(Sub()
                Dim desk = New Desk().Start()
                RecordOrder(desk)
                ExcelHost.Host.SaveAll(desk.Addin)
                Using wb As New XLWorkbook(desk.Book)
                    Dim script = wb.Worksheet("ProScript SCRIPT")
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
                    Assert.Equal("DEV Development|4711|PO-1|M-01|5", Row(data, 3, 5))
                    Assert.Matches("^Standard Order \d+ has been saved \(sold-to party 4711, PO PO-1, 1 items\)$", data.Cell(3, 6).GetString())
                    Assert.Equal("ZPS010|ZPS010", Row(data, 3, 8).Split("|"c)(6) & "|" & data.Cell(3, 8).GetString())
                    Assert.True(data.Column(3).OutlineLevel > 0)
                    For Each name In {"ProScript SCRIPT", "ProScript USAGE"}
                        Assert.Equal(XLWorksheetVisibility.VeryHidden, wb.Worksheet(name).Visibility)
                        Assert.True(wb.Worksheet(name).IsProtected)
                    Next
                End Using
            End Sub)
    End Sub

End Class
