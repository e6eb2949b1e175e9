''' <summary>
''' Checks the Results pane after a played run: the ribbon's Results button shows a task pane whose
''' totals repeat the Results settings and whose grid lists the failed checks, and double-clicking a
''' grid cell selects the matching sheet cell. Without a recorded script the button only shows a
''' string-table message and leaves the pane hidden.
''' </summary>
Public Class ResultsTests

    ''' <summary>The desk's results pane, as its task-pane manager made it.</summary>
    Private Shared Function Pane(ByVal desk As Desk) As Form
        ' Reads the pane through the add-in module's task-pane item by reflection.
        Return Field(desk.Addin, "AdxExcelTaskPanesCollectionItem1").TaskPaneInstance
    End Function

    <Fact>
    Public Sub ResultsCountTheChecksAsPlayedAndGoToAFailedCell()
        Run(Sub()
                ' Same rows as PlayTests: the comment row is skipped, Good passes and Bad fails in
                ' sheet row 6.
                Dim desk = PlayTests.RecordedDesk({}, {"!* a comment row"},
                                                  {"DEV Development", "4712", "PO-2", "M-02", "3", "", "", "ZPS010"},
                                                  {"DEV Development", "4713", "PO-3", "M-03", "0", "", "", "ZPS010"})
                PlayTests.Play(desk)
                desk.Click("Results")
                Pump()
                Dim pane = ResultsTests.Pane(desk)
                Assert.True(pane.Visible)
                Assert.Equal("3,2,1", String.Join(",", {"RowCount", "RowOkCount", "RowFailedCount"}.Select(Function(k) GetSetting("ProScript", "Results", k, ""))))
                ' The pane's three boxes must repeat the stored counts: 3 checks, 2 passed, 1
                ' failed.
                Assert.Equal("3,2,1", String.Join(",", {"txtChecks", "txtPassed", "txtFailed"}.Select(Function(t) CType(Field(pane, t), TextBox).Text)))
                Dim grid = CType(Field(pane, "radUse"), DataGridView)
                ' Only the failed check appears: sheet row 6, its message, actual ZPS002 and
                ' expected ZPS010.
                Assert.Equal("6|Enter a valid quantity for item 10 (material M-03)|ZPS002|ZPS010",
                             String.Join("|", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", {1, 2, 3, 4}.Select(Function(c) CStr(r.Cells(c).Value))))))
                ' The user double-clicks the actual value of the failed check.
                grid.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(3, 0)})
                ' Column index 3 of grid row 0 is the actual value, and the double-click selects
                ' its sheet cell, G6.
                Assert.Equal("$G$6", desk.Excel.Selection.Address)
            End Sub)
    End Sub

    <Fact>
    Public Sub ResultsWithoutAScriptSay502AndShowNoPane()
        Run(Sub()
                Dim desk = New Desk().Start()
                desk.Click("Results")
                Pump()
                ' Text 502 comes from the product's string table through LoadString.
                Assert.Contains(CStr(GetType(ProScript.AddinProScript).Assembly.GetType("ProScript.modGeneral").GetMethod("LoadString").Invoke(Nothing, {CShort(502)})), Messages)
                Assert.False(Pane(desk).Visible)
            End Sub)
    End Sub

End Class
