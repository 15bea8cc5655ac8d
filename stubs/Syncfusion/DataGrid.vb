' Stand-in for Syncfusion.WinForms.DataGrid (SfDataGrid with its columns, summaries, search, row auto-fit and events),
' Syncfusion.WinForms.Core.Utils.BusyIndicator, Syncfusion.WinForms.Input.Enums and Syncfusion.Data: SfDataGrid is a
' WinForms DataGridView bound to the given list; search filters that list; the table summary shows above the headers.
Imports System.Collections
Imports System.Text.RegularExpressions
Imports Syncfusion.WinForms.DataGrid.Events

Namespace Syncfusion.Data
    Public Enum SummaryType
        CountAggregate
    End Enum

    Public Enum CalculationMode
        [Default]
    End Enum
End Namespace

Namespace Syncfusion.WinForms.Input.Enums
    Public Enum DateTimePattern
        ShortDate
    End Enum
End Namespace

Namespace Syncfusion.WinForms.Core.Utils
    ''' <summary>Shows a "please wait" notice in the middle of a control, with the wait cursor, until Hide.</summary>
    Public Class BusyIndicator
        Private ReadOnly notice As New Label With {.Text = "Please wait…", .AutoSize = True, .Padding = New Padding(12),
                                                    .BackColor = SystemColors.Info, .BorderStyle = BorderStyle.FixedSingle}
        Private target As Control

        Public Sub Show(control As Control)
            Hide()
            target = control
            control.Controls.Add(notice)
            notice.Location = New Point((control.ClientSize.Width - notice.PreferredWidth) \ 2, (control.ClientSize.Height - notice.PreferredHeight) \ 2)
            notice.BringToFront()
            control.UseWaitCursor = True
        End Sub

        Public Sub Hide()
            If target Is Nothing Then Return
            target.Controls.Remove(notice)
            target.UseWaitCursor = False
            target = Nothing
        End Sub
    End Class
End Namespace

Namespace Syncfusion.WinForms.DataGrid.Enums
    Public Enum NavigationMode
        Cell
    End Enum

    Public Enum VerticalPosition
        Top
    End Enum
End Namespace

Namespace Syncfusion.WinForms.DataGrid.Events
    Public Class QueryRowHeightEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowIndex As Integer
        Public Property Height As Integer
        Public Property Handled As Boolean

        Public Sub New(rowIndex As Integer, height As Integer)
            Me.RowIndex = rowIndex
            Me.Height = height
        End Sub
    End Class

    ''' <summary>
    ''' Carries no data in this stub, whereas Syncfusion's selection-changed arguments list the
    ''' AddedItems and RemovedItems.
    ''' </summary>
    Public Class SelectionChangedEventArgs
        Inherits EventArgs
    End Class
End Namespace

Namespace Syncfusion.WinForms.DataGrid
    Public Class SfDataGrid
        Inherits DataGridView
        Private items, shown As IList
        Private binding As Boolean
        Private sortName As String
        Private sortState As Integer
        Public Event QueryRowHeight(sender As Object, e As QueryRowHeightEventArgs)
        Public Shadows Event SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Public ReadOnly Property SearchController As SearchController
        Public ReadOnly Property AutoSizeController As AutoSizeController
        Public ReadOnly Property TableSummaryRows As New List(Of GridTableSummaryRow)
        Public ReadOnly Property Style As New GridStyle
        ''' <summary>
        ''' These four settings are only stored here and change nothing, while Syncfusion acts on
        ''' each, for example by showing a busy indicator during data operations.
        ''' </summary>
        Public Property EnableDataVirtualization As Boolean
        Public Property ShowBusyIndicator As Boolean
        Public Property NavigationMode As Enums.NavigationMode
        Public Property SummaryCalculationMode As Syncfusion.Data.CalculationMode
        Public Property AllowTriStateSorting As Boolean

        Public Sub New()
            SearchController = New SearchController(Me)
            AutoSizeController = New AutoSizeController(Me)
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        End Sub

        Public Shadows Property DataSource As Object
            Get
                Return items
            End Get
            Set(value As Object)
                ' Only an IList binds here: a DataTable, which Syncfusion also accepts as a data
                ' source, fails this cast with an InvalidCastException.
                items = CType(value, IList)
                ShowItems(items)
            End Set
        End Property

        Friend Sub ShowItems(list As IList)
            shown = list
            If sortState > 0 AndAlso list IsNot Nothing Then
                Dim key = Function(o As Object) ComponentModel.TypeDescriptor.GetProperties(o)(sortName)?.GetValue(o)
                Dim sorted = CType(Activator.CreateInstance(list.GetType()), IList)
                For Each o In If(sortState = 1, list.Cast(Of Object).OrderBy(key), list.Cast(Of Object).OrderByDescending(key))
                    sorted.Add(o)
                Next
                list = sorted
            End If
            binding = True
            MyBase.DataSource = list
            ClearSelection()
            binding = False
        End Sub

        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnAdded(e)
            e.Column.SortMode = DataGridViewColumnSortMode.Programmatic
        End Sub

        ''' <summary>A header click sorts by that column: ascending, descending, then (tri-state) unsorted.</summary>
        Protected Overrides Sub OnColumnHeaderMouseClick(e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            Dim name = Columns(e.ColumnIndex).DataPropertyName
            If name = "" OrElse shown Is Nothing Then Return
            sortState = If(name <> sortName, 1, If(AllowTriStateSorting, (sortState + 1) Mod 3, If(sortState = 1, 2, 1)))
            sortName = name
            ShowItems(shown)
        End Sub

        Public Property AllowEditing As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public Property AllowResizingColumns As Boolean
            Get
                Return AllowUserToResizeColumns
            End Get
            Set(value As Boolean)
                AllowUserToResizeColumns = value
            End Set
        End Property

        Public Property ShowRowHeader As Boolean
            Get
                Return RowHeadersVisible
            End Get
            Set(value As Boolean)
                RowHeadersVisible = value
            End Set
        End Property

        Public ReadOnly Property TableControl As Control
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property SelectedItem As Object
            Get
                Return If(SelectedRows.Count > 0, SelectedRows(0).DataBoundItem, Nothing)
            End Get
        End Property

        Public ReadOnly Property SelectedItems As List(Of Object)
            Get
                Return SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.DataBoundItem).ToList()
            End Get
        End Property

        Protected Overrides Sub OnSelectionChanged(e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If Not binding Then RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs)
        End Sub

        Protected Overrides Sub OnDataBindingComplete(e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            ColumnHeadersHeight = If(TableSummaryRows.Count > 0, 2, 1) * (Font.Height + 10)
            ' QueryRowHeight is raised here only once per binding and only for data rows, numbered
            ' from 0 at the first data row; Syncfusion raises it as rows are laid out, header row
            ' included, so its data-row indexes start after the header.
            For Each row As DataGridViewRow In Rows
                Dim q As New QueryRowHeightEventArgs(row.Index, row.Height)
                RaiseEvent QueryRowHeight(Me, q)
                If q.Handled Then row.Height = q.Height
            Next
        End Sub

        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex <> -1 OrElse e.ColumnIndex < 0 OrElse e.Handled Then Return
            Dim top = If(TableSummaryRows.Count > 0, e.CellBounds.Height \ 2, 0)
            Dim cell As New Rectangle(e.CellBounds.X + 2, e.CellBounds.Y + top, e.CellBounds.Width - 4, e.CellBounds.Height - top)
            e.PaintBackground(e.CellBounds, False)
            Dim img = TryCast(Columns(e.ColumnIndex), GridCheckBoxColumn)?.HeaderImage
            If img IsNot Nothing Then
                Dim side = Math.Min(Math.Min(img.Width, img.Height), cell.Height - 4)
                e.Graphics.DrawImage(img, cell.X + (cell.Width - side) \ 2, cell.Y + (cell.Height - side) \ 2, side, side)
            End If
            Dim glyph = If(sortState = 0 OrElse Columns(e.ColumnIndex).DataPropertyName <> sortName, "", If(sortState = 1, " ▲", " ▼"))
            TextRenderer.DrawText(e.Graphics, CStr(e.Value & "") & glyph, e.CellStyle.Font, cell, e.CellStyle.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If TableSummaryRows.Count = 0 OrElse Not ColumnHeadersVisible Then Return
            Dim band As New Rectangle(0, 0, ClientSize.Width, ColumnHeadersHeight \ 2)
            Dim texts = TableSummaryRows.SelectMany(Function(r) r.SummaryColumns).Select(Function(c) SummaryText(c))
            e.Graphics.FillRectangle(SystemBrushes.Control, band)
            TextRenderer.DrawText(e.Graphics, String.Join("   ", texts), Font, band, ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        End Sub

        Private Function SummaryText(c As GridSummaryColumn) As String
            ' Only the {Count} placeholder is filled, with the number of rows the grid shows, and
            ' SummaryType and MappingName are not read; Syncfusion computes the aggregate named by
            ' SummaryType.
            Return Regex.Replace(c.Format, "\{Count(?::([^}]*))?\}", Function(m) Rows.Count.ToString(m.Groups(1).Value))
        End Function
    End Class

    ''' <summary>Search over the grid's list: with AllowFiltering the grid shows only the items whose SearchColumns
    ''' properties contain the text (ignoring case).</summary>
    Public Class SearchController
        Private ReadOnly grid As SfDataGrid
        Public Property AllowFiltering As Boolean
        Public ReadOnly Property SearchColumns As New List(Of String)

        Friend Sub New(grid As SfDataGrid)
            Me.grid = grid
        End Sub

        Public Sub Search(text As String)
            Dim all = CType(grid.DataSource, IList)
            ' With AllowFiltering off this stub does nothing, whereas Syncfusion's search still
            ' highlights the matching text in the cells.
            If Not AllowFiltering OrElse all Is Nothing Then Return
            Dim found = CType(Activator.CreateInstance(all.GetType()), IList)
            For Each item In all
                Dim props = ComponentModel.TypeDescriptor.GetProperties(item)
                If SearchColumns.Any(Function(n) props(n) IsNot Nothing AndAlso CStr(props(n).GetValue(item) & "").IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0) Then found.Add(item)
            Next
            grid.ShowItems(found)
        End Sub

        Public Sub ClearSearch()
            grid.ShowItems(CType(grid.DataSource, IList))
        End Sub
    End Class

    Public Class AutoSizeController
        Private ReadOnly grid As SfDataGrid

        Friend Sub New(grid As SfDataGrid)
            Me.grid = grid
        End Sub

        ''' <summary>
        ''' The options argument is ignored here, unlike Syncfusion, whose RowAutoFitOptions can for
        ''' instance exclude columns from the measurement.
        ''' </summary>
        Public Function GetAutoRowHeight(rowIndex As Integer, options As RowAutoFitOptions, ByRef height As Integer) As Boolean
            If rowIndex < 0 OrElse rowIndex >= grid.Rows.Count Then Return False
            height = grid.RowTemplate.Height
            For Each cell As DataGridViewCell In grid.Rows(rowIndex).Cells
                If Not cell.Visible OrElse cell.InheritedStyle.WrapMode <> DataGridViewTriState.True Then Continue For
                Dim size = TextRenderer.MeasureText(CStr(cell.FormattedValue & ""), cell.InheritedStyle.Font, New Size(cell.OwningColumn.Width - 6, 0), TextFormatFlags.WordBreak)
                height = Math.Max(height, size.Height + 8)
            Next
            Return True
        End Function
    End Class

    ''' <summary>Options of a row auto-fit; rows fit all their cells.</summary>
    Public Class RowAutoFitOptions
    End Class

    Public Class GridStyle
        ''' <summary>
        ''' These colours are only stored: check boxes keep the DataGridView look here, while
        ''' Syncfusion paints them with these colours.
        ''' </summary>
        Public ReadOnly Property CheckBoxStyle As New CheckBoxColors

        Public Class CheckBoxColors
            Public Property CheckedBackColor As Color
            Public Property CheckedBorderColor As Color
            Public Property CheckedTickColor As Color
            Public Property UncheckedBackColor As Color
            Public Property UncheckedBorderColor As Color
        End Class
    End Class

    Public Class GridTextColumn
        Inherits DataGridViewTextBoxColumn

        Public Property MappingName As String
            Get
                Return DataPropertyName
            End Get
            Set(value As String)
                DataPropertyName = value
            End Set
        End Property

        Public Property AllowTextWrapping As Boolean
            Get
                Return DefaultCellStyle.WrapMode = DataGridViewTriState.True
            End Get
            Set(value As Boolean)
                DefaultCellStyle.WrapMode = If(value, DataGridViewTriState.True, DataGridViewTriState.False)
            End Set
        End Property
    End Class

    Public Class GridNumericColumn
        Inherits DataGridViewTextBoxColumn

        Public Property MappingName As String
            Get
                Return DataPropertyName
            End Get
            Set(value As String)
                DataPropertyName = value
            End Set
        End Property
    End Class

    Public Class GridDateTimeColumn
        Inherits DataGridViewTextBoxColumn
        ''' <summary>
        ''' Pattern is only stored, so dates show with the cell's default formatting, while
        ''' Syncfusion formats them by this pattern.
        ''' </summary>
        Public Property Pattern As Syncfusion.WinForms.Input.Enums.DateTimePattern

        Public Property MappingName As String
            Get
                Return DataPropertyName
            End Get
            Set(value As String)
                DataPropertyName = value
            End Set
        End Property
    End Class

    Public Class GridCheckBoxColumn
        Inherits DataGridViewCheckBoxColumn
        Public Property HeaderImage As Image

        Public Property MappingName As String
            Get
                Return DataPropertyName
            End Get
            Set(value As String)
                DataPropertyName = value
            End Set
        End Property
    End Class

    Public Class GridTableSummaryRow
        Public Property Name As String
        Public Property ShowSummaryInRow As Boolean
        Public Property Position As Enums.VerticalPosition
        Public ReadOnly Property SummaryColumns As New List(Of GridSummaryColumn)
    End Class

    Public Class GridSummaryColumn
        Public Property Name As String
        Public Property SummaryType As Syncfusion.Data.SummaryType
        Public Property Format As String
        Public Property MappingName As String
    End Class
End Namespace
