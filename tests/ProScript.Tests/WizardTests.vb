Imports ProScript.Tests.RecordTests

Public Class WizardTests

    Private Const Orange As Integer = 2453977 ' RGB(217, 113, 37)
    ''' <summary>
    ''' Holds an exception caught inside the wizard's message loop. InWizard clears it before each
    ''' run and rethrows it once Pump returns, so a failed assertion inside the wizard fails the
    ''' test itself.
    ''' </summary>
    Private Shared Failure As Exception
    ''' <summary>
    ''' Each Pick call appends one entry: the combo's item texts joined by commas. Tests index it by
    ''' the order of their Pick calls: entry 0 is the first combo entered.
    ''' </summary>
    Private Shared ReadOnly Lists As New List(Of String)

    ''' <summary>Records two orders in one script, so the second order's columns (I to L) lie right of status F.</summary>
    Private Shared Function TwoOrders() As Desk
        Dim desk = New Desk().Start()
        RecordOrder(desk, orders:=2)
        Return desk
    End Function

    ''' <summary>Clicks Wizard; the user's steps run from its message loop, so message boxes are answered.</summary>
    Private Shared Sub InWizard(ByVal desk As Desk, ByVal user As Action)
        Failure = Nothing
        Lists.Clear()
        ' The steps are posted with BeginInvoke onto the wizard form, so they run on its message
        ' loop. The condition yields False while the form is absent or hidden.
        Later(Sub() OpenForm("frmWizard").BeginInvoke(Sub() Steps(user)), Function() If(OpenForm("frmWizard")?.Visible, False))
        desk.Click("Wizard")
        Pump()
        ' Rethrows only after the wizard has gone, so the test sees the original exception rather
        ' than a later one.
        If Failure IsNot Nothing Then Throw Failure
    End Sub

    Private Shared Sub Steps(ByVal user As Action) ' then closes the wizard if they left it open
        Try
            user()
        Catch ex As Exception
            Failure = ex
        End Try
        ' Closes the wizard even when a step threw, so a failing step does not leave the form
        ' open.
        OpenForm("frmWizard")?.Close()
    End Sub

    ''' <summary>The user enters a combo, notes its list, chooses a row and closes the list.</summary>
    Private Shared Sub Pick(ByVal name As String, ByVal index As Integer)
        Dim cmb = CType(Field(OpenForm("frmWizard"), name), ComboBox)
        Raise(cmb, "Enter")
        ' The list is captured after Enter but before the selection changes. GetItemText records
        ' the displayed text rather than the item objects.
        Lists.Add(String.Join(",", cmb.Items.Cast(Of Object).Select(AddressOf cmb.GetItemText)))
        cmb.SelectedIndex = index
        Raise(cmb, "DropDownClosed")
        ' Lets messages queued by the selection and DropDownClosed be handled before the next Pick
        ' enters another combo.
        Application.DoEvents()
    End Sub

    Private Shared Sub Press(ByVal button As String)
        CType(Field(OpenForm("frmWizard"), button), Button).PerformClick()
    End Sub

    ''' <summary>Links the second order's PO Number (J) to the order number (parameter 2) of status F.</summary>
    Private Shared Sub LinkSecondPO()
        Pick("radOldDataField", 6)
        Pick("radOldStatus", 0)
        Pick("radOldValue", 1)
    End Sub

    ''' <summary>SCRIPT status row columns 6 and 7, USAGE rows 1 and 2 of J, and J's colour.</summary>
    Private Shared Function Link(ByVal desk As Desk) As String
        Dim s = desk.Sheet("ProScript SCRIPT"), u = desk.Sheet("ProScript USAGE")
        ' Column 10 is J. USAGE rows 1 and 2 and DATA row 3 hold J's link and its display colour.
        Return String.Join(",", {s.Cells(9, 6).Value, s.Cells(9, 7).Value, u.Cells(1, 10).Value, u.Cells(2, 10).Value, desk.Sheet("ProScript DATA").Cells(3, 10).Font.Color})
    End Function

    <Fact>
    Public Sub SaveAndExitLinksADataColumnToAStatusParameter()
        Run(Sub()
                Dim desk = TwoOrders()
                InWizard(desk, Sub()
                                   LinkSecondPO()
                                   Press("cmdExit")
                               End Sub)
                ' Nine data fields are offered, so index 6 in LinkSecondPO picks the seventh.
                Assert.Equal(9, Lists(0).Split(","c).Length) ' status, actual and expected left out
                Assert.Matches("^Standard Order \d+ has been saved \(sold-to party 4711, PO PO-1, 1 items\)$", Lists(1))
                Assert.Matches("^Standard Order,\d+,4711,PO-1,1$", Lists(2))
                ' SCRIPT gives 10 and 2, USAGE gives 6 and 2, followed by the colour of the linked
                ' cell.
                Assert.Equal("10,2,6,2," & Orange, Link(desk))
                Assert.True(Field(desk.Sheet("ProScript SCRIPT"), "Ws").IsProtected AndAlso Field(desk.Sheet("ProScript USAGE"), "Ws").IsProtected)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveThenResetRemovesTheLink()
        Run(Sub()
                Dim desk = TwoOrders()
                InWizard(desk, Sub()
                                   LinkSecondPO()
                                   Press("cmdSave")
                                   Assert.Equal("10,2,6,2," & Orange, Link(desk))
                                   Dim grid = CType(Field(OpenForm("frmWizard"), "dgUse"), DataGridView)
                                   ' Row 6 is J's row in the grid. Setting CurrentCell makes
                                   ' CurrentRow the row that the Click and Reset act on.
                                   grid.CurrentCell = grid.Rows(6).Cells(1)
                                   Assert.Equal("J,F,2", String.Join(",", {1, 3, 5}.Select(Function(c) grid.CurrentRow.Cells(c).Value)))
                                   Raise(grid, "Click")
                                   Press("cmdReset")
                                   ' Column 3 held the status F, so an empty cell shows the link
                                   ' was removed.
                                   Assert.Equal("", Convert.ToString(grid.Rows(6).Cells(3).Value))
                               End Sub)
                ' The status row still reads 10,2, but J's USAGE cells are empty and its colour is
                ' back to 0.
                Assert.Equal("10,2,,,0", Link(desk))
            End Sub)
    End Sub

    <Fact>
    Public Sub AStatusColumnWithoutAScriptStatusRowShowsItsDataText()
        Run(Sub()
                Dim desk = New Desk().Start()
                RecordOrder(desk)
                Dim data = desk.Sheet("ProScript DATA")
                ' Adds a Status column (I) and a Note column (J) to DATA, with no matching status
                ' row in SCRIPT.
                data.Cells(2, 9).Value = "Status" : data.Cells(3, 9).Value = "typed status"
                data.Cells(2, 10).Value = "Note" : data.Cells(3, 10).Value = "x"
                InWizard(desk, Sub()
                                   Pick("radOldDataField", 5)
                                   Pick("radOldStatus", 1)
                               End Sub)
                ' Lists(1) is the status combo's list. It ends with the text typed into DATA.
                Assert.EndsWith("),typed status", Lists(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub RevealAllLeavesTheHelperSheetsShown()
        Run(Sub()
                Dim desk = PlayTests.RecordedDesk({"REVEAL=ALL"})
                InWizard(desk, Sub() Press("cmdCancel"))
                ' -1 is Excel's visible state for a worksheet.
                Assert.Equal("-1,-1", desk.Sheet("ProScript SCRIPT").Visible & "," & desk.Sheet("ProScript USAGE").Visible)
            End Sub)
    End Sub

End Class
