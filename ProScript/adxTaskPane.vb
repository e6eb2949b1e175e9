' Compares each actual value on the ProScript DATA sheet with its recorded expected value and
' lists the mismatches in the radUse grid on this pane. DoResults walks the header row looking for
' Expected columns. For each one it reads the actual value one column to the left and the status
' two columns to the left, counts checks, passes and failures, and fills tabData, which the grid
' is bound to. radUse_CellDoubleClick reads the stored status column and the gWorkBook set by
' DoResults to select the matching sheet cell.
Imports Microsoft.Office.Interop
Imports System.Data

Public Class adxTaskPane ' after ADXRes
    ''' <summary>
    ''' Holds one row per failed check; the order of its columns fixes the grid column indexes used
    ''' on double-click.
    ''' </summary>
    Private tabData As New DataTable
    Public Sub RefreshMe(ByVal Range As Excel.Range)
        ' User Code
    End Sub
    ''' <summary>
    ''' Returns True once the grid and counters are filled, and False if the script sheet can't be
    ''' read or a later step raises an error.
    ''' </summary>
    Public Function DoResults() As Boolean
        Dim st As String

        st = ""
        DoResults = True
        tabData.Clear()
        ' Clearing both rows and columns lets each call rebuild the schema from empty.
        tabData.Columns.Clear()
        tabData.Columns.Add("Col", Type.GetType("System.String"))
        tabData.Columns.Add("Row", Type.GetType("System.Int32"))
        tabData.Columns.Add("Status", Type.GetType("System.String"))
        tabData.Columns.Add("Actual", Type.GetType("System.String"))
        tabData.Columns.Add("Expected", Type.GetType("System.String"))


        gWorkBook = oXL.ActiveWorkbook

        On Error GoTo L2
        ' A failure to read the script sheet jumps to L2, which shows a message and returns False.
        st = Trim(gWorkBook.Worksheets("ProScript SCRIPT").Cells(1, 1).Value)
        On Error GoTo L4

        Dim rr, cc As Short
        Dim xcc As Integer
        Dim ac, ec As String
        Dim datarow As DataRow
        Dim ptr As String

        ptr = ""

        On Error GoTo L4
        cc = 1
        ' The scan starts at column 1 of the header row; that first header is not tested for the
        ' !* marker.
        rr = HeadersRow()
        ptr = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(rr, cc).Value)

        Dim cn As Integer = 0
        Dim pn As Integer = 0
        Dim fn As Integer = 0

        While ptr <> ""
            ' Under each Expected header, the rows are read as pairs: the actual value comes from
            ' the column to the left and the expected value from this column.
            If ptr = cExpected Then
                xcc = rr + 1
                ac = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(xcc, cc - 1).Value)
                ec = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(xcc, cc).Value)
                GoTo L1
L0:
                ' Rows with no expected value are not counted as checks.
                If ec <> "" Then ' there is a recorded answer
                    cn = cn + 1
                    If (ac = ec) Then ' check passed
                        pn = pn + 1
                    Else
                        fn = fn + 1 'failed
                        'need row, Col, ac, ec and return cell
                        datarow = tabData.NewRow
                        ' Col stores the status column, two to the left of Expected; for example,
                        ' Expected in column 5 gives Col 3, with the actual value in column 4.
                        datarow("Col") = cc - 2
                        datarow("Row") = xcc.ToString
                        datarow("Status") = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(xcc, cc - 2).Value)
                        datarow("Actual") = ac
                        datarow("Expected") = ec
                        tabData.Rows.Add(datarow)
                    End If
                End If
                xcc = xcc + 1
                ec = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(xcc, cc).Value)
                ac = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(xcc, cc - 1).Value)
L1:
                ' The walk down a column goes on while there is an expected value or column 1 of
                ' the row starts with !*, so a marked row with an empty expected value is passed
                ' over; the first unmarked row without an expected value ends the column.
                If ec <> "" Or Strings.Left(Trim(gWorkBook.Worksheets("ProScript DATA").Cells(xcc, 1).Value), 2) = "!*" Then GoTo L0
            End If

            cc = cc + 1
            ptr = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(rr, cc).Value)
            ' Header cells that start with !* are stepped over without being tested as Expected.
            While Strings.Left(ptr, 2) = "!*"
                cc = cc + 1
                ptr = Trim(gWorkBook.Worksheets("ProScript DATA").Cells(rr, cc).Value)
            End While
        End While

        radUse.DataSource = tabData
        radUse.Columns("Row").HeaderText = LoadString(640)
        radUse.Columns("Status").HeaderText = LoadString(103)
        radUse.Columns("Actual").HeaderText = LoadString(104)
        radUse.Columns("Expected").HeaderText = LoadString(105)

        ' Col stays in the table but is hidden, so the double-click handler can still read it.
        radUse.Columns("Col").IsVisible = False
        radUse.Columns("Row").Width = 30
        radUse.Columns("Status").Width = 150
        radUse.Columns("Actual").Width = 85
        radUse.Columns("Expected").Width = 85
        radUse.SortDescriptors.Add("Row", System.ComponentModel.ListSortDirection.Ascending)
        radUse.Refresh()


        Me.Width = 750
        Me.Refresh()

        txtChecks.Text = cn.ToString
        txtPassed.Text = pn.ToString
        txtFailed.Text = fn.ToString


        ' Reaching this point leaves DoResults at True.
        On Error Resume Next

        Exit Function

L2:
        UniMsg(LoadString(502), MsgBoxStyle.OkOnly, LoadString(503), "", 0)
        Return False
L3:       ' no results in expected file
        UniMsg(LoadString(500), MsgBoxStyle.OkOnly, LoadString(501), "", 0)
        GoTo L5

L4:       ' something's wrong with the results sheet
        ' The error text is shown only if it is not empty; the function returns False either way.
        If Err.Description <> "" Then
            MsgBox(Err.Description)
        End If
L5:
        DoResults = False
        Err.Clear()
    End Function

    Private Sub adxTaskPane_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = LoadString(635)
        lblChecks.Text = LoadString(636)
        lblPassed.Text = LoadString(637)
        lblFailed.Text = LoadString(638)
        lblTableHead.Text = LoadString(639)
    End Sub

    Private Sub radUse_CellDoubleClick(ByVal sender As Object, ByVal e As Telerik.WinControls.UI.GridViewCellEventArgs) Handles radUse.CellDoubleClick
        Dim rowi, coli As Integer
        Dim row As DataRow
        Dim addr As String

        rowi = e.RowIndex
        coli = e.ColumnIndex
        On Error Resume Next
        row = CType(e.Row.DataBoundItem, DataRowView).Row
        Dim xlRow As Integer = CType(row("Row"), Integer)
        Dim xlCol As Integer
        ' Grid column indexes follow tabData's order (Col, Row, Status, Actual, Expected). Index 3
        ' maps to Col+1, so Col 3 selects column 4, the actual value. Any other index selects
        ' column 1 of that row.
        Select Case coli
            Case 2
                ' status
                xlCol = CType(row("Col"), Integer)
            Case 3
                'actual
                xlCol = CType(row("Col"), Integer) + 1
            Case 4
                'expected
                xlCol = CType(row("Col"), Integer) + 2
            Case Else
                'column (or row) heading
                xlCol = 1
        End Select
        addr = gWorkBook.Worksheets("ProScript DATA").Cells(xlRow, xlCol).Address ' Interop.Excel
        gWorkBook.Worksheets("ProScript DATA").Range(addr).Select() ' Interop.Excel

    End Sub

End Class
