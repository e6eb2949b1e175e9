' Stand-in for Telerik UI for WinForms (Telerik.WinControls.UI: RadGridView, RadMultiColumnComboBox), which
' can't be had here. RadGridView is a DataGridView and RadMultiColumnComboBox a ComboBox whose EditorControl
' grid is bound to the same rows; only the members that ProScript's wizard and results pane use.
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms

Namespace Telerik.WinControls.UI
    ''' <summary>
    ''' The designer's view definition; the stand-in grid has the one table view.
    ''' </summary>
    Public Class TableViewDefinition
    End Class

    Public Class RadPopupClosedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' RowIndex and ColumnIndex are the grid's (-1 for a header); Row is the clicked row, whose
    ''' DataBoundItem is the DataRowView bound to it.
    ''' </summary>
    Public Class GridViewCellEventArgs
        Inherits EventArgs
        Public ReadOnly RowIndex As Integer
        Public ReadOnly ColumnIndex As Integer
        Public ReadOnly Row As DataGridViewRow

        Friend Sub New(ByVal grid As DataGridView, ByVal e As DataGridViewCellEventArgs)
            RowIndex = e.RowIndex
            ColumnIndex = e.ColumnIndex
            If e.RowIndex >= 0 Then Row = grid.Rows(e.RowIndex)
        End Sub
    End Class

    Public Class RadGridView
        Inherits DataGridView

        Public Shadows Event CellDoubleClick(ByVal sender As Object, ByVal e As GridViewCellEventArgs)

        Public ReadOnly MasterTemplate As GridViewTemplate
        Public ReadOnly SortDescriptors As SortDescriptorCollection
        ''' <summary>Telerik features with no DataGridView counterpart, kept as settings.</summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property EnableGestures As Boolean = True
        Public Property EnableHotTracking As Boolean = True

        Public Sub New()
            MasterTemplate = New GridViewTemplate(Me)
            SortDescriptors = New SortDescriptorCollection(Me)
        End Sub

        Public Property ShowColumnHeaders() As Boolean
            Get
                Return ColumnHeadersVisible
            End Get
            Set(ByVal value As Boolean)
                ColumnHeadersVisible = value
            End Set
        End Property

        Public Shadows ReadOnly Property Columns() As GridViewColumnCollection
            Get
                Return New GridViewColumnCollection(MyBase.Columns)
            End Get
        End Property

        Private sortedView As DataView

        ''' <summary>
        ''' Sorts the bound DataView by the named column. The sort is dropped when the table's
        ''' columns are taken out (as when the caller rebuilds the table), as Telerik drops its
        ''' sort descriptors; a DataView sorted on a removed column would fail on the next row.
        ''' </summary>
        Friend Sub SortBy(ByVal name As String, ByVal direction As ListSortDirection)
            Sort(MyBase.Columns(name), direction)
            Dim v As DataView = TryCast(CType(BindingContext(DataSource, DataMember), CurrencyManager).List, DataView)
            If v IsNot sortedView AndAlso v IsNot Nothing Then
                If sortedView IsNot Nothing Then RemoveHandler sortedView.Table.Columns.CollectionChanged, AddressOf DropSort
                sortedView = v
                AddHandler v.Table.Columns.CollectionChanged, AddressOf DropSort
            End If
        End Sub

        Private Sub DropSort(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
            If e.Action <> CollectionChangeAction.Add Then sortedView.Sort = ""
        End Sub

        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            RaiseEvent CellDoubleClick(Me, New GridViewCellEventArgs(Me, e))
        End Sub
    End Class

    ''' <summary>
    ''' The grid's template settings; those with a DataGridView counterpart set it.
    ''' </summary>
    Public Class GridViewTemplate
        Private ReadOnly grid As DataGridView

        Friend Sub New(ByVal owner As DataGridView)
            grid = owner
        End Sub

        Public Property ViewDefinition As TableViewDefinition
        Public Property AllowCellContextMenu As Boolean = True
        Public Property AllowColumnChooser As Boolean = True
        Public Property AllowColumnHeaderContextMenu As Boolean = True
        Public Property AllowDragToGroup As Boolean = True
        Public Property EnableGrouping As Boolean = True
        Public Property ShowFilteringRow As Boolean = True

        Public Property AllowAddNewRow() As Boolean
            Get
                Return grid.AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                grid.AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDeleteRow() As Boolean
            Get
                Return grid.AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                grid.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowEditRow() As Boolean
            Get
                Return Not grid.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                grid.ReadOnly = Not value
            End Set
        End Property

        Public Property AllowColumnReorder() As Boolean
            Get
                Return grid.AllowUserToOrderColumns
            End Get
            Set(ByVal value As Boolean)
                grid.AllowUserToOrderColumns = value
            End Set
        End Property

        Public Property AllowRowResize() As Boolean
            Get
                Return grid.AllowUserToResizeRows
            End Get
            Set(ByVal value As Boolean)
                grid.AllowUserToResizeRows = value
            End Set
        End Property

        Public Property ShowRowHeaderColumn() As Boolean
            Get
                Return grid.RowHeadersVisible
            End Get
            Set(ByVal value As Boolean)
                grid.RowHeadersVisible = value
            End Set
        End Property
    End Class

    Public Class GridViewColumnCollection
        Private ReadOnly cols As DataGridViewColumnCollection

        Friend Sub New(ByVal columns As DataGridViewColumnCollection)
            cols = columns
        End Sub

        ''' <summary>
        ''' The column bound to the named data field (for generated columns, its name).
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As GridViewDataColumn
            Get
                If cols(name) Is Nothing Then Throw New ArgumentException("No column named " & name)
                Return New GridViewDataColumn(cols(name))
            End Get
        End Property
    End Class

    Public Class GridViewDataColumn
        Private ReadOnly col As DataGridViewColumn

        Friend Sub New(ByVal column As DataGridViewColumn)
            col = column
        End Sub

        Public Property HeaderText() As String
            Get
                Return col.HeaderText
            End Get
            Set(ByVal value As String)
                col.HeaderText = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return col.Width
            End Get
            Set(ByVal value As Integer)
                col.Width = value
            End Set
        End Property

        Public Property IsVisible() As Boolean
            Get
                Return col.Visible
            End Get
            Set(ByVal value As Boolean)
                col.Visible = value
            End Set
        End Property
    End Class

    Public Class SortDescriptorCollection
        Private ReadOnly grid As RadGridView

        Friend Sub New(ByVal owner As RadGridView)
            grid = owner
        End Sub

        Public Sub Add(ByVal propertyName As String, ByVal direction As ListSortDirection)
            grid.SortBy(propertyName, direction)
        End Sub
    End Class

    ''' <summary>
    ''' A combo box on a data source: the list shows DisplayMember, SelectedValue gives ValueMember.
    ''' EditorControl is a grid on the same rows and position (it shares the combo's binding context).
    ''' DropDownClosed is raised after the choice made in the list is selected and shown as the text.
    ''' </summary>
    Public Class RadMultiColumnComboBox
        Inherits ComboBox
        Implements ISupportInitialize

        Public Shadows Event DropDownClosed(ByVal sender As Object, ByVal args As RadPopupClosedEventArgs)

        Public ReadOnly EditorControl As New RadGridView

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            CType(EditorControl, ISupportInitialize).BeginInit()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            CType(EditorControl, ISupportInitialize).EndInit()
        End Sub

        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            If BindingContext Is Nothing Then BindingContext = New BindingContext
            EditorControl.BindingContext = BindingContext
            EditorControl.DataSource = DataSource
            MyBase.OnDataSourceChanged(e)
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            EditorControl.BindingContext = BindingContext
            MyBase.OnBindingContextChanged(e)
        End Sub

        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            MyBase.OnDropDownClosed(e)
            ' The chosen row shows in the text box, also when it was the row selected before.
            If SelectedIndex >= 0 Then Text = GetItemText(SelectedItem)
            If IsHandleCreated Then
                BeginInvoke(New MethodInvoker(Sub() RaiseEvent DropDownClosed(Me, New RadPopupClosedEventArgs)))
            Else
                RaiseEvent DropDownClosed(Me, New RadPopupClosedEventArgs)
            End If
        End Sub
    End Class
End Namespace
