' Stand-in for Excel's interop assembly (Microsoft.Office.Interop.Excel), which can't be had here: the
' members ProScript calls, as a thin layer over a ClosedXML workbook, so a real .xlsx is opened, changed
' and saved. Empty cells read as Nothing; protection is a flag (the password is not checked).
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlUnderlineStyle
        xlUnderlineStyleNone = -4142
        xlUnderlineStyleSingle = 2
    End Enum

    Public Enum XlSummaryRow
        xlSummaryAbove = 0
        xlSummaryBelow = 1
    End Enum

    Public Enum XlSummaryColumn
        xlSummaryOnLeft = -4131
        xlSummaryOnRight = -4152
    End Enum

    ''' <summary>
    ''' The Excel application: its open workbooks, the active one, the selection and the switches the
    ''' add-in sets.
    ''' </summary>
    Public MustInherit Class _Application
        Friend Active As Workbook
        Friend Sel As Object

        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property DisplayAlerts As Boolean = True
        Public Property Interactive As Boolean = True
        ''' <summary>Handle of the host's main window; 0 while none is shown.</summary>
        Public Property Hwnd As Integer

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(Me, Application)
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Active
            End Get
        End Property

        ''' <summary>The sheets of the active workbook.</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Active.Worksheets
            End Get
        End Property

        ''' <summary>The range selected last.</summary>
        Public ReadOnly Property Selection As Object
            Get
                Return Sel
            End Get
        End Property

        ''' <summary>Closes the workbooks without saving them, and the host's window.</summary>
        Public Sub Quit()
            For Each wb As Workbook In Workbooks
                wb.Close(False)
            Next
            Dim w = System.Windows.Forms.Control.FromHandle(New IntPtr(Hwnd))
            If w IsNot Nothing Then w.FindForm().Close()
        End Sub
    End Class

    Public Class Application
        Inherits _Application
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly App As _Application
        Friend ReadOnly List As New List(Of Workbook)

        Friend Sub New(app As _Application)
            Me.App = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function

        ''' <summary>
        ''' Opens the .xlsx file and makes it the active workbook. A file that does not exist gives a
        ''' new workbook with one sheet, which Save writes to that file.
        ''' </summary>
        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook(App, Filename)
            List.Add(wb)
            App.Active = wb
            Return wb
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Book As XLWorkbook
        Friend ReadOnly App As _Application
        Private ReadOnly Path As String

        Public ReadOnly Property Worksheets As Sheets
        Public Property Saved As Boolean = True

        Friend Sub New(app As _Application, path As String)
            Me.App = app
            Me.Path = IO.Path.GetFullPath(path)
            If IO.File.Exists(Me.Path) Then
                Book = New XLWorkbook(Me.Path)
            Else
                Book = New XLWorkbook()
                Book.AddWorksheet("Sheet1")
            End If
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return App.Application
            End Get
        End Property

        ''' <summary>True when the file may not be written (its read-only attribute is set).</summary>
        Public ReadOnly Property [ReadOnly] As Boolean
            Get
                Return IO.File.Exists(Path) AndAlso (IO.File.GetAttributes(Path) And IO.FileAttributes.ReadOnly) <> 0
            End Get
        End Property

        Public Sub Save()
            Book.SaveAs(Path)
            Saved = True
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            App.Workbooks.List.Remove(Me)
            If App.Active Is Me Then App.Active = App.Workbooks.List.LastOrDefault()
            Book.Dispose()
        End Sub

        Public Sub Activate()
            App.Active = Me
        End Sub

        ''' <summary>The active sheet, else the first visible one.</summary>
        Friend Function ActiveSheet() As IXLWorksheet
            Return If(Book.Worksheets.FirstOrDefault(Function(s) s.TabActive AndAlso s.Visibility = XLWorksheetVisibility.Visible),
                      Book.Worksheets.FirstOrDefault(Function(s) s.Visibility = XLWorksheetVisibility.Visible))
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly Wb As Workbook

        Friend Sub New(wb As Workbook)
            Me.Wb = wb
        End Sub

        ''' <summary>The sheet by name or by 1-based position; a missing one raises error 9.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim ws As IXLWorksheet = Nothing
                If TypeOf Index Is String Then
                    If Not Wb.Book.TryGetWorksheet(Index, ws) Then Throw New IndexOutOfRangeException("Subscript out of range")
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= Wb.Book.Worksheets.Count Then
                    ws = Wb.Book.Worksheet(CInt(Index))
                Else
                    Throw New IndexOutOfRangeException("Subscript out of range")
                End If
                Return New Worksheet(Wb, ws)
            End Get
        End Property

        ''' <summary>Adds a sheet named SheetN before the active sheet and activates it, as Excel does.</summary>
        Public Function Add() As Object
            Dim n As Integer = Wb.Book.Worksheets.Count + 1
            While Wb.Book.Worksheets.Contains("Sheet" & n)
                n += 1
            End While
            Dim at = Wb.ActiveSheet()
            Dim sheet As New Worksheet(Wb, Wb.Book.Worksheets.Add("Sheet" & n, If(at Is Nothing, 1, at.Position)))
            sheet.Activate()
            Wb.Saved = False
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Wb As Workbook
        Friend ReadOnly Ws As IXLWorksheet

        Friend Sub New(wb As Workbook, ws As IXLWorksheet)
            Me.Wb = wb
            Me.Ws = ws
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Wb.Application
            End Get
        End Property

        ''' <summary>Renaming to a name another sheet has raises an error.</summary>
        Public Property Name As String
            Get
                Return Ws.Name
            End Get
            Set(value As String)
                Ws.Name = value
                Wb.Saved = False
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property

        ''' <summary>A range by address, e.g. "B3", "$B$3", "A1:C4", "B:C" or "1:1".</summary>
        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Dim a = Ws.Range(CStr(Cell1)).RangeAddress
                Return New Range(Me, a.FirstAddress.RowNumber, a.FirstAddress.ColumnNumber, a.LastAddress.RowNumber, a.LastAddress.ColumnNumber)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
            Get
                Return If(Index Is Nothing, Cells, Range(Index))
            End Get
        End Property

        Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
            Get
                Return If(Index Is Nothing, Cells, Range(Index))
            End Get
        End Property

        Public ReadOnly Property Outline As New Outline(Me)

        ''' <summary>
        ''' xlSheetVisible (or True), xlSheetHidden (or False) or xlSheetVeryHidden. The last visible
        ''' sheet can't be hidden; hiding the active sheet activates the first visible one.
        ''' </summary>
        Public Property Visible As XlSheetVisibility
            Get
                Select Case Ws.Visibility
                    Case XLWorksheetVisibility.Visible : Return XlSheetVisibility.xlSheetVisible
                    Case XLWorksheetVisibility.Hidden : Return XlSheetVisibility.xlSheetHidden
                    Case Else : Return XlSheetVisibility.xlSheetVeryHidden
                End Select
            End Get
            Set(value As XlSheetVisibility)
                If value = XlSheetVisibility.xlSheetHidden OrElse value = XlSheetVisibility.xlSheetVeryHidden Then
                    If Not Wb.Book.Worksheets.Any(Function(s) s IsNot Ws AndAlso s.Visibility = XLWorksheetVisibility.Visible) Then
                        Throw New InvalidOperationException("Unable to set the Visible property of the Worksheet class")
                    End If
                    Ws.Visibility = If(value = XlSheetVisibility.xlSheetHidden, XLWorksheetVisibility.Hidden, XLWorksheetVisibility.VeryHidden)
                    If Ws.TabActive Then Call New Worksheet(Wb, Wb.ActiveSheet()).Activate()
                Else
                    Ws.Visibility = XLWorksheetVisibility.Visible
                End If
                Wb.Saved = False
            End Set
        End Property

        Public Sub Protect(Optional Password As Object = Nothing)
            If Not Ws.IsProtected Then Ws.Protect()
        End Sub

        Public Sub Unprotect(Optional Password As Object = Nothing)
            If Ws.IsProtected Then Ws.Unprotect()
        End Sub

        ''' <summary>Removes the sheet; the last visible sheet can't be removed.</summary>
        Public Sub Delete()
            If Ws.Visibility = XLWorksheetVisibility.Visible AndAlso Wb.Book.Worksheets.AsEnumerable().Count(Function(s) s.Visibility = XLWorksheetVisibility.Visible) = 1 Then
                Throw New InvalidOperationException("Delete method of Worksheet class failed")
            End If
            Dim wasActive = Ws.TabActive
            Ws.Delete()
            If wasActive AndAlso Wb.ActiveSheet() IsNot Nothing Then Call New Worksheet(Wb, Wb.ActiveSheet()).Activate()
            Wb.Saved = False
        End Sub

        ''' <summary>Makes this the active (and only selected) sheet of the active workbook.</summary>
        Public Sub Activate()
            For Each s In Wb.Book.Worksheets
                s.TabActive = s Is Ws
                s.TabSelected = s Is Ws
            Next
            Wb.Activate()
        End Sub
    End Class

    ''' <summary>A rectangle of cells on a sheet, from row R1, column C1 to row R2, column C2.</summary>
    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.Sheet = sheet
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
        End Sub

        ''' <summary>
        ''' The cell at row and column (a number or letters, e.g. "AB") counted from this range's top
        ''' left; assigning to it sets the cell's value.
        ''' </summary>
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Dim c As Integer = If(TypeOf ColumnIndex Is String, XLHelper.GetColumnNumberFromLetter(ColumnIndex), CInt(ColumnIndex))
                Dim r As Integer = R1 + CInt(RowIndex) - 1
                c += C1 - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Private ReadOnly Property Cell As IXLCell
            Get
                Return Sheet.Ws.Cell(R1, C1)
            End Get
        End Property

        ''' <summary>
        ''' The first cell's value: Nothing when empty, Double, String, Boolean or Date. A string
        ''' written to a cell not formatted as text ("@") is stored as a number or a boolean when it
        ''' reads as one, and "" empties the cell, as in Excel.
        ''' </summary>
        Public Property Value As Object
            Get
                Dim v = Cell.Value
                Select Case v.Type
                    Case XLDataType.Blank : Return Nothing
                    Case XLDataType.Boolean : Return v.GetBoolean()
                    Case XLDataType.Number : Return v.GetNumber()
                    Case XLDataType.Text : Return v.GetText()
                    Case XLDataType.DateTime : Return v.GetDateTime()
                    Case Else : Return v.ToString()
                End Select
            End Get
            Set(value As Object)
                Dim c = Cell
                If TypeOf value Is String AndAlso c.Style.NumberFormat.Format <> "@" Then
                    Dim s As String = Trim(value)
                    If IsNumeric(s) Then
                        value = CDbl(s)
                    ElseIf String.Equals(s, "True", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(s, "False", StringComparison.OrdinalIgnoreCase) Then
                        value = CBool(s)
                    End If
                End If
                If value Is Nothing OrElse TypeOf value Is String AndAlso value = "" Then
                    c.Value = Blank.Value
                Else
                    c.Value = XLCellValue.FromObject(value, Globalization.CultureInfo.CurrentCulture)
                End If
                Sheet.Wb.Saved = False
            End Set
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        ''' <summary>The absolute address, e.g. "$B$3" or "$A$1:$C$4".</summary>
        Public ReadOnly Property Address As String
            Get
                Dim a = Function(r As Integer, c As Integer) "$" & XLHelper.GetColumnLetterFromNumber(c, False) & "$" & r
                Return a(R1, C1) & If(R1 = R2 AndAlso C1 = C2, "", ":" & a(R2, C2))
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, C1, XLHelper.MaxRowNumber, C2)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, R1, 1, R2, XLHelper.MaxColumnNumber)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Font As New Font(Me)

        Public WriteOnly Property NumberFormat As Object
            Set(value As Object)
                Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        ''' <summary>Activates the sheet and selects this range on it.</summary>
        Public Sub [Select]()
            Sheet.Activate()
            Sheet.Ws.SelectedRanges.RemoveAll()
            Sheet.Ws.SelectedRanges.Add(Sheet.Ws.Range(R1, C1, R2, C2))
            Sheet.Wb.App.Sel = Me
        End Sub

        ''' <summary>Groups the range's rows when it spans whole rows, else its columns.</summary>
        Public Sub Group()
            If C1 = 1 AndAlso C2 = XLHelper.MaxColumnNumber AndAlso Not (R1 = 1 AndAlso R2 = XLHelper.MaxRowNumber) Then
                Sheet.Ws.Rows(R1, R2).Group()
            Else
                Sheet.Ws.Columns(C1, C2).Group()
            End If
            Sheet.Wb.Saved = False
        End Sub

        Public Sub ClearContents()
            Sheet.Ws.Range(R1, C1, R2, C2).Clear(XLClearOptions.Contents)
            Sheet.Wb.Saved = False
        End Sub

        ''' <summary>Fits the width of the range's columns that hold anything to their contents.</summary>
        Public Sub AutoFit()
            For Each col In Sheet.Ws.ColumnsUsed(Function(x) x.ColumnNumber >= C1 AndAlso x.ColumnNumber <= C2)
                col.AdjustToContents()
            Next
        End Sub

        ''' <summary>The style to change: of the whole sheet, whole columns, whole rows or the cells.</summary>
        Friend Function Style() As IXLStyle
            Sheet.Wb.Saved = False
            Dim allRows = R1 = 1 AndAlso R2 = XLHelper.MaxRowNumber, allCols = C1 = 1 AndAlso C2 = XLHelper.MaxColumnNumber
            If allRows AndAlso allCols Then Return Sheet.Ws.Style
            If allRows Then Return Sheet.Ws.Columns(C1, C2).Style
            If allCols Then Return Sheet.Ws.Rows(R1, R2).Style
            Return Sheet.Ws.Range(R1, C1, R2, C2).Style
        End Function
    End Class

    Public Class Font
        Private ReadOnly R As Range

        Friend Sub New(r As Range)
            Me.R = r
        End Sub

        ''' <summary>An OLE colour as RGB() gives it (red in the low byte).</summary>
        Public Property Color As Object
            Get
                Dim c = R.Sheet.Ws.Cell(R.R1, R.C1).Style.Font.FontColor
                If c.ColorType <> XLColorType.Color Then Return 0.0
                Return CDbl(Information.RGB(c.Color.R, c.Color.G, c.Color.B))
            End Get
            Set(value As Object)
                Dim c As Long = CLng(value)
                R.Style().Font.FontColor = XLColor.FromArgb(CInt(c And 255), CInt((c >> 8) And 255), CInt((c >> 16) And 255))
            End Set
        End Property

        ''' <summary>A colour of Excel's 56-colour palette (1 black, 2 white, 3 red ...).</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                R.Style().Font.FontColor = XLColor.FromIndex(CInt(value) + 7)
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return R.Sheet.Ws.Cell(R.R1, R.C1).Style.Font.Bold
            End Get
            Set(value As Object)
                R.Style().Font.Bold = CBool(value)
            End Set
        End Property

        Public WriteOnly Property Underline As Object
            Set(value As Object)
                R.Style().Font.Underline = If(CInt(value) = XlUnderlineStyle.xlUnderlineStyleSingle, XLFontUnderlineValues.Single, XLFontUnderlineValues.None)
            End Set
        End Property
    End Class

    ''' <summary>The sheet's outline (grouping) settings.</summary>
    Public Class Outline
        Private ReadOnly Sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.Sheet = sheet
        End Sub

        ''' <summary>Kept off: no outline styles are applied here (ClosedXML has no such setting).</summary>
        Public WriteOnly Property AutomaticStyles As Boolean
            Set(value As Boolean)
            End Set
        End Property

        Public WriteOnly Property SummaryRow As XlSummaryRow
            Set(value As XlSummaryRow)
                Sheet.Ws.Outline.SummaryVLocation = If(value = XlSummaryRow.xlSummaryAbove, XLOutlineSummaryVLocation.Top, XLOutlineSummaryVLocation.Bottom)
                Sheet.Wb.Saved = False
            End Set
        End Property

        Public WriteOnly Property SummaryColumn As XlSummaryColumn
            Set(value As XlSummaryColumn)
                Sheet.Ws.Outline.SummaryHLocation = If(value = XlSummaryColumn.xlSummaryOnLeft, XLOutlineSummaryHLocation.Left, XLOutlineSummaryHLocation.Right)
                Sheet.Wb.Saved = False
            End Set
        End Property
    End Class
End Namespace
