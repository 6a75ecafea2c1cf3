' Stand-in for the DevExpress WinForms suite, written from the library's callers: the grid view, its
' options, appearances, events and layout file, driving its grid's DataGridView (virtual mode).
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Xml
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid.Views.Grid

    Public Class RowStyleEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public Property Appearance As AppearanceObject
        ' True also paints the row's selected cells with this appearance.
        Public Property HighPriority As Boolean
    End Class

    Public Class RowCellStyleEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public Property Column As GridColumn
        Public Property Appearance As AppearanceObject
    End Class

    Public Class IndicatorInfo
        Public Property IsRowIndicator As Boolean = True
        Public Property DisplayText As String = ""
    End Class

    Public Class RowIndicatorCustomDrawEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public ReadOnly Property Info As New IndicatorInfo
    End Class

    Public Class CustomRowCellEditEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public Property Column As GridColumn
        ' The editor settings the cell is edited with; a handler may replace them.
        Public Property RepositoryItem As RepositoryItem
    End Class

    Public Class GridGroupSummaryItem
        Public Property FieldName As String = ""
        Public Property SummaryType As SummaryItemType = SummaryItemType.None
        Public Property DisplayFormat As String = ""
        Public Property ShowInGroupColumnFooter As GridColumn
    End Class

    Public Class GridGroupSummaryItemCollection
        Inherits Collection(Of GridGroupSummaryItem)
    End Class

    ' The view options below are shown when columns or rows change and before each paint.
    Public Class GridOptionsView
        Public Property ColumnAutoWidth As Boolean = True
        Public Property ShowFooter As Boolean
        Public Property ShowViewCaption As Boolean
        ''' <summary>
        ''' Never read by this stub, which has no group panel. DevExpress shows a group panel above
        ''' the column headers while this is true.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowIndicator As Boolean = True
        Public Property EnableAppearanceOddRow As Boolean
    End Class

    Public Class GridOptionsBehavior
        Friend Changed As Action
        Private _editable As Boolean = True
        Public Property CopyToClipboardWithColumnHeaders As Boolean = True
        ' Whether any cell edits; each column's OptionsColumn.AllowEdit must allow it too.
        Public Property Editable As Boolean
            Get
                Return _editable
            End Get
            Set(ByVal value As Boolean)
                _editable = value
                If Changed IsNot Nothing Then Changed()
            End Set
        End Property
    End Class

    Public Class GridOptionsSelection
        ''' <summary>
        ''' Of these three options, only EnableAppearanceFocusedRow is read here. DevExpress also
        ''' applies the focused-cell and hide-selection appearances by these flags.
        ''' </summary>
        Public Property EnableAppearanceFocusedCell As Boolean = True
        Public Property EnableAppearanceFocusedRow As Boolean = True
        Public Property EnableAppearanceHideSelection As Boolean = True
    End Class

    Public Class GridOptionsPrint
        ' True fits the printed columns to the page width (wider tables are always fitted).
        Public Property AutoWidth As Boolean = True
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property Row As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        ''' <summary>
        ''' Neither painted nor watched for changes in this stub. DevExpress paints selected rows
        ''' with it while the grid lacks focus.
        ''' </summary>
        Public ReadOnly Property HideSelectionRow As New AppearanceObject
        Public ReadOnly Property OddRow As New AppearanceObject
    End Class

    ' A table view of the grid's DataTable/DataView. Row handles are the shown rows' indexes (the
    ' DataGridView's row indexes); the focused cell is the DataGridView's current cell.
    Public Class GridView
        Inherits BaseView

        Friend Const InvalidRowHandle As Integer = Integer.MinValue
        Private _dgv As DataGridView
        Private _rows As DataView
        Private _syncing, _resync, _footerDirty, _refreshPending, _editResolved As Boolean
        Private _prevRow As Integer = InvalidRowHandle
        Private _prevColumn, _looseFocusedColumn As GridColumn
        Private _editItem As RepositoryItem
        Private _editCell As Point
        Private _selectedCells As GridCell()

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsPrint As New GridOptionsPrint
        Public ReadOnly Property Appearance As New GridViewAppearances
        ''' <summary>
        ''' Kept but never shown in this stub, which has no group rows. DevExpress shows these
        ''' summaries in group rows.
        ''' </summary>
        Public ReadOnly Property GroupSummary As New GridGroupSummaryItemCollection
        Public Property ViewCaption As String = ""
        ' The height of rows shown from then on.
        Public Property RowHeight As Integer = -1
        ''' <summary>
        ''' Not read here because this stub shows no group rows. DevExpress sizes its group rows by
        ''' it.
        ''' </summary>
        Public Property GroupRowHeight As Integer = -1
        ' -1 keeps the DataGridView's row header width; otherwise the row header width.
        Public Property IndicatorWidth As Integer = -1
        Public Property BorderStyle As BorderStyles = BorderStyles.Default

        ' After an edited cell is written, and after SetRowCellValue.
        Public Event CellValueChanged As EventHandler(Of CellValueChangedEventArgs)
        ' With the edited value before it is written; the handler may replace e.Value.
        Public Event ValidatingEditor As EventHandler(Of BaseContainerValidateEditorEventArgs)
        ' While a cell is formatted, before RowCellStyle, with a copy of the row's appearance.
        Public Event RowStyle As EventHandler(Of RowStyleEventArgs)
        Public Event RowCellStyle As EventHandler(Of RowCellStyleEventArgs)
        Public Event FocusedRowChanged As EventHandler(Of FocusedRowChangedEventArgs)
        Public Event FocusedColumnChanged As EventHandler(Of FocusedColumnChangedEventArgs)
        ' When a cell starts editing; the RepositoryItem set edits that cell.
        Public Event CustomRowCellEditForEditing As EventHandler(Of CustomRowCellEditEventArgs)
        ' While a row header is painted with ShowIndicator on; DisplayText is drawn in it.
        Public Event CustomDrawRowIndicator As EventHandler(Of RowIndicatorCustomDrawEventArgs)
        ' The DataGridView's MouseMove, in its coordinates.
        Public Event MouseMove As MouseEventHandler

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            OptionsBehavior.Changed = AddressOf SyncColumns
            For Each a As AppearanceObject In {Appearance.Row, Appearance.FocusedRow, Appearance.SelectedRow, Appearance.OddRow}
                AddHandler a.Changed, Sub(s, e) If _dgv IsNot Nothing Then _dgv.Invalidate()
            Next
        End Sub

#Region "Attaching and showing"
        Friend Overrides Sub Attach(ByVal grid As Global.DevExpress.XtraGrid.GridControl)
            _dgv = grid.Dgv
            _dgv.Columns.Clear()
            _prevRow = InvalidRowHandle
            _prevColumn = Nothing
            MyBase.Attach(grid)
        End Sub

        Friend Overrides Sub Detach()
            If _dgv IsNot Nothing Then _dgv.Columns.Clear()
            SetRows(Nothing)
            _dgv = Nothing
            MyBase.Detach()
        End Sub

        ' A view with no columns makes one per column of the source when the source is set.
        Friend Overrides Sub OnDataSourceChanged()
            Dim table As DataTable = SourceTable()
            If Columns.Count = 0 AndAlso table IsNot Nothing Then
                InitCount += 1
                For i As Integer = 0 To table.Columns.Count - 1
                    Dim dc As DataColumn = table.Columns(i)
                    Columns.Add(New GridColumn With {.FieldName = dc.ColumnName, .Caption = dc.Caption, .Name = "col" & dc.ColumnName, .VisibleIndex = i})
                Next
                InitCount -= 1
            End If
            RefreshAll()
        End Sub

        Friend Overrides Sub RefreshAll()
            If _dgv Is Nothing OrElse InitCount > 0 Then Return
            RebuildRows()
            SyncColumns()
            ApplyLook()
        End Sub

        Private Function SourceTable() As DataTable
            Dim src As Object = If(GridControl Is Nothing, Nothing, GridControl.DataSource)
            If TypeOf src Is DataView Then Return DirectCast(src, DataView).Table
            Return TryCast(src, DataTable)
        End Function

        Friend Function GetFieldType(ByVal fieldName As String) As Type
            Dim table As DataTable = SourceTable()
            If table Is Nothing OrElse Not table.Columns.Contains(fieldName) Then Return GetType(Object)
            Return table.Columns(fieldName).DataType
        End Function

        ' The shown rows: the source DataView (a DataTable's DefaultView), or a copy of it sorted by
        ' the group columns first.
        Private Sub RebuildRows()
            If _dgv Is Nothing Then Return
            Dim table As DataTable = SourceTable()
            SetRows(Nothing)
            If table IsNot Nothing Then
                Dim dv As DataView = If(TryCast(GridControl.DataSource, DataView), table.DefaultView)
                Dim parts As List(Of String) = Columns.Where(Function(x) x.GroupIndex >= 0 AndAlso table.Columns.Contains(x.FieldName)) _
                    .OrderBy(Function(x) x.GroupIndex).Select(Function(x) "[" & x.FieldName.Replace("\", "\\").Replace("]", "\]") & "] ASC").ToList()
                If dv.Sort <> "" Then parts.Add(dv.Sort)
                SetRows(If(parts.Count = 0 OrElse parts(0) = dv.Sort, dv, New DataView(table, dv.RowFilter, String.Join(", ", parts), dv.RowStateFilter)))
            End If
            ResetRowCount()
        End Sub

        Private Sub SetRows(ByVal rows As DataView)
            If _rows IsNot Nothing Then RemoveHandler _rows.ListChanged, AddressOf Rows_ListChanged
            _rows = rows
            If _rows IsNot Nothing Then AddHandler _rows.ListChanged, AddressOf Rows_ListChanged
        End Sub

        Private Sub Rows_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            ResetRowCount()
        End Sub

        ' Gives the DataGridView one row per shown row, and focuses the first row when none is.
        Private Sub ResetRowCount()
            _footerDirty = True
            _selectedCells = Nothing
            If _dgv Is Nothing OrElse InitCount > 0 Then Return
            If GridControl.IsHandleCreated Then ScheduleRefresh() Else UpdateFooter()
            If _dgv.Columns.Count = 0 Then Return
            If _dgv.RowCount <> RowCount Then
                If _dgv.IsCurrentCellInEditMode Then _dgv.CancelEdit()
                _dgv.RowCount = RowCount
            End If
            If _syncing Then Return
            If _dgv.CurrentCell Is Nothing AndAlso RowCount > 0 AndAlso _dgv.Columns.Count > 0 Then _dgv.CurrentCell = _dgv(0, 0)
            OnCurrentCellChanged()
            _dgv.Invalidate()
        End Sub

        ' Once the grid has a window, the looks and footer catch up on the message loop, at most once
        ' a turn (so that many row changes cost one footer sum); each paint asks for it too.
        Friend Sub ScheduleRefresh()
            If _refreshPending OrElse GridControl Is Nothing OrElse Not GridControl.IsHandleCreated Then Return
            _refreshPending = True
            GridControl.BeginInvoke(New MethodInvoker(AddressOf ApplyLook))
        End Sub

        ' The columns shown, in order: Fixed Left, then unfixed, then Fixed Right, each by VisibleIndex.
        Friend Function ShownColumns() As List(Of GridColumn)
            Return Columns.Where(Function(c) c.VisibleIndex >= 0) _
                .OrderBy(Function(c) If(c.Fixed = FixedStyle.Left, 0, If(c.Fixed = FixedStyle.Right, 2, 1))) _
                .ThenBy(Function(c) c.VisibleIndex).ThenBy(Function(c) Columns.IndexOf(c)).ToList()
        End Function

        Friend Sub OnColumnChanged(ByVal column As GridColumn, ByVal structural As Boolean)
            If structural Then
                SyncColumns()
            ElseIf _dgv IsNot Nothing AndAlso InitCount = 0 Then
                Dim dc As DataGridViewColumn = DgvColumn(column)
                If dc IsNot Nothing Then ApplyColumn(column, dc)
                _footerDirty = True
                _dgv.Invalidate()
            End If
        End Sub

        Friend Sub OnGroupingChanged()
            If _dgv IsNot Nothing AndAlso InitCount = 0 Then RebuildRows()
        End Sub

        Private Function DgvColumn(ByVal column As GridColumn) As DataGridViewColumn
            If _dgv Is Nothing OrElse column Is Nothing Then Return Nothing
            Return _dgv.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(dc) dc.Tag Is column)
        End Function

        Private Function ColumnAt(ByVal index As Integer) As GridColumn
            If _dgv Is Nothing OrElse index < 0 OrElse index >= _dgv.Columns.Count Then Return Nothing
            Return TryCast(_dgv.Columns(index).Tag, GridColumn)
        End Function

        Private Shared Function IsCheck(ByVal column As GridColumn) As Boolean
            Return TypeOf column.ColumnEdit Is RepositoryItemCheckEdit
        End Function

        Friend Function CanEdit(ByVal column As GridColumn) As Boolean
            Return column IsNot Nothing AndAlso OptionsBehavior.Editable AndAlso column.OptionsColumn.AllowEdit
        End Function

        ' Makes the DataGridView's columns the shown columns, in order, frozen and formatted as set,
        ' keeping the focused cell.
        Private Sub SyncColumns()
            If _dgv Is Nothing OrElse InitCount > 0 Then Return
            If _syncing Then
                _resync = True
                Return
            End If
            _syncing = True
            Dim keepRow As Integer = FocusedRowHandle
            Dim keepColumn As GridColumn = FocusedColumn
            Try
                Do
                    _resync = False
                    If _dgv.IsCurrentCellInEditMode Then _dgv.EndEdit()
                    Dim shown As List(Of GridColumn) = ShownColumns()
                    For i As Integer = _dgv.Columns.Count - 1 To 0 Step -1
                        Dim gc As GridColumn = TryCast(_dgv.Columns(i).Tag, GridColumn)
                        If gc Is Nothing OrElse Not shown.Contains(gc) OrElse (TypeOf _dgv.Columns(i) Is DataGridViewCheckBoxColumn) <> IsCheck(gc) Then _dgv.Columns.RemoveAt(i)
                    Next
                    ' The DataGridView's column order is made the shown order (moving by DisplayIndex
                    ' alone misorders under Mono), then DisplayIndex is set to match, ascending.
                    For k As Integer = 0 To shown.Count - 1
                        Dim dc As DataGridViewColumn = DgvColumn(shown(k))
                        If dc Is Nothing Then
                            dc = If(IsCheck(shown(k)), New DataGridViewCheckBoxColumn(), New GridTextColumn())
                            dc.Tag = shown(k)
                            _dgv.Columns.Insert(k, dc)
                        ElseIf dc.Index <> k Then
                            _dgv.Columns.Remove(dc)
                            _dgv.Columns.Insert(k, dc)
                        End If
                    Next
                    For k As Integer = 0 To shown.Count - 1
                        _dgv.Columns(k).Frozen = False
                    Next
                    For k As Integer = 0 To shown.Count - 1
                        _dgv.Columns(k).DisplayIndex = k
                        ApplyColumn(shown(k), _dgv.Columns(k))
                    Next
                    For k As Integer = 0 To shown.Count - 1
                        ' Only Fixed Left columns freeze. Fixed Right ones are merely placed last
                        ' and scroll with the rest, whereas DevExpress keeps them at the right
                        ' edge.
                        If shown(k).Fixed = FixedStyle.Left Then _dgv.Columns(k).Frozen = True
                    Next
                Loop While _resync
                ResetRowCount()
                Dim dk As DataGridViewColumn = DgvColumn(keepColumn)
                If dk IsNot Nothing AndAlso keepRow >= 0 AndAlso keepRow < _dgv.RowCount AndAlso (FocusedColumn IsNot keepColumn OrElse FocusedRowHandle <> keepRow) Then
                    _dgv.CurrentCell = _dgv(dk.Index, keepRow)
                End If
            Finally
                _syncing = False
            End Try
            ResetRowCount()
        End Sub

        Private Sub ApplyColumn(ByVal gc As GridColumn, ByVal dc As DataGridViewColumn)
            dc.HeaderText = gc.DisplayCaption
            dc.SortMode = DataGridViewColumnSortMode.NotSortable
            dc.ReadOnly = Not CanEdit(gc)
            If OptionsView.ColumnAutoWidth AndAlso gc.Fixed = FixedStyle.None Then
                dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                dc.FillWeight = gc.Width
            Else
                dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                dc.Width = Math.Max(dc.MinimumWidth, gc.Width)
            End If
            dc.HeaderCell.Style.Alignment = ToAlignment(gc.AppearanceHeader.TextOptions.HAlignment)
            If TypeOf dc Is DataGridViewCheckBoxColumn Then
                dc.ValueType = GetType(Boolean)
            Else
                Dim t As Type = gc.ColumnType
                dc.ValueType = If(t Is GetType(Object), GetType(String), t)
                Dim te As RepositoryItemTextEdit = TryCast(gc.ColumnEdit, RepositoryItemTextEdit)
                dc.DefaultCellStyle.Format = If(te Is Nothing, "", te.DisplayFormat.FormatString)
            End If
        End Sub

        Private Shared Function ToAlignment(ByVal h As HorzAlignment) As DataGridViewContentAlignment
            Select Case h
                Case HorzAlignment.Near : Return DataGridViewContentAlignment.MiddleLeft
                Case HorzAlignment.Center : Return DataGridViewContentAlignment.MiddleCenter
                Case HorzAlignment.Far : Return DataGridViewContentAlignment.MiddleRight
                Case Else : Return DataGridViewContentAlignment.NotSet
            End Select
        End Function

        ' Shows the view options, the caption, border, row headers and the footer, and the header
        ' alignments (changed without notice). Only what differs is set, so a paint settles.
        Private Sub ApplyLook()
            _refreshPending = False
            If _dgv Is Nothing Then Return
            If _dgv.RowHeadersVisible <> OptionsView.ShowIndicator Then _dgv.RowHeadersVisible = OptionsView.ShowIndicator
            If IndicatorWidth > 0 AndAlso _dgv.RowHeadersWidth <> Math.Max(4, IndicatorWidth) Then _dgv.RowHeadersWidth = Math.Max(4, IndicatorWidth)
            If RowHeight > 0 AndAlso _dgv.RowTemplate.Height <> RowHeight Then _dgv.RowTemplate.Height = RowHeight
            Dim border As System.Windows.Forms.BorderStyle = If(BorderStyle = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            If _dgv.BorderStyle <> border Then _dgv.BorderStyle = border
            Dim cap As Label = GridControl.CaptionLabel
            If cap.Text <> ViewCaption Then cap.Text = ViewCaption
            If cap.Visible <> OptionsView.ShowViewCaption Then cap.Visible = OptionsView.ShowViewCaption
            If _footerDirty OrElse GridControl.FooterLabel.Visible <> OptionsView.ShowFooter Then UpdateFooter()
            For Each dc As DataGridViewColumn In _dgv.Columns
                Dim gc As GridColumn = TryCast(dc.Tag, GridColumn)
                Dim al As DataGridViewContentAlignment = ToAlignment(gc.AppearanceHeader.TextOptions.HAlignment)
                If dc.HeaderCell.Style.Alignment <> al Then dc.HeaderCell.Style.Alignment = al
                Dim mode As DataGridViewAutoSizeColumnMode = If(OptionsView.ColumnAutoWidth AndAlso gc.Fixed = FixedStyle.None, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.None)
                If dc.AutoSizeMode <> mode Then ApplyColumn(gc, dc)
            Next
        End Sub

        ' The footer line: "caption: value" for each shown column with a summary, when ShowFooter is on.
        Private Sub UpdateFooter()
            _footerDirty = False
            If GridControl Is Nothing Then Return
            GridControl.FooterLabel.Visible = OptionsView.ShowFooter
            If Not OptionsView.ShowFooter Then Return
            Dim parts As New List(Of String)
            For Each gc As GridColumn In ShownColumns()
                Dim kind As SummaryItemType = gc.SummaryItem.SummaryType
                ' Custom summaries are left out of the footer here. DevExpress computes them in a
                ' CustomSummaryCalculate handler.
                If kind = SummaryItemType.None OrElse kind = SummaryItemType.Custom Then Continue For
                Dim nums As New List(Of Decimal)
                For r As Integer = 0 To RowCount - 1
                    Dim v As Object = GetCellValue(r, gc)
                    ' Only numeric values feed Sum, Min, Max and Average here, so a date or text
                    ' column gets an empty Min or Max. DevExpress also takes the Min and Max of
                    ' dates and other comparable values.
                    If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) Then nums.Add(CDec(v))
                Next
                Dim value As Object = If(nums.Count = 0, CObj(""), Nothing)
                Select Case kind
                    Case SummaryItemType.Count : value = RowCount
                    Case SummaryItemType.Sum : value = nums.Sum()
                    Case SummaryItemType.Min : If nums.Count > 0 Then value = nums.Min()
                    Case SummaryItemType.Max : If nums.Count > 0 Then value = nums.Max()
                    Case Else : If nums.Count > 0 Then value = nums.Average()
                End Select
                Dim text As String
                Try
                    text = String.Format(If(gc.SummaryItem.DisplayFormat = "", "{0}", gc.SummaryItem.DisplayFormat), value)
                Catch ex As FormatException
                    text = Convert.ToString(value)
                End Try
                parts.Add(gc.DisplayCaption & ": " & text)
            Next
            ' The summaries form one line of text in a label below the grid. DevExpress draws each
            ' summary in a footer cell under its own column.
            GridControl.FooterLabel.Text = String.Join("    ", parts)
        End Sub
#End Region

#Region "Rows, focus and selection"
        Public ReadOnly Property RowCount As Integer
            Get
                Return If(_rows Is Nothing, 0, _rows.Count)
            End Get
        End Property

        ' The DataRow shown at the handle, Nothing when out of range.
        Public Function GetDataRow(ByVal rowHandle As Integer) As DataRow
            If rowHandle < 0 OrElse rowHandle >= RowCount Then Return Nothing
            Return _rows(rowHandle).Row
        End Function

        Public Function GetFocusedDataRow() As DataRow
            Return GetDataRow(FocusedRowHandle)
        End Function

        Friend Function GetCellValue(ByVal rowHandle As Integer, ByVal column As GridColumn) As Object
            Dim row As DataRow = GetDataRow(rowHandle)
            If row Is Nothing OrElse column Is Nothing OrElse Not row.Table.Columns.Contains(column.FieldName) Then Return Nothing
            Return row(column.FieldName)
        End Function

        Friend Function GetDisplayText(ByVal rowHandle As Integer, ByVal column As GridColumn) As String
            Dim v As Object = GetCellValue(rowHandle, column)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Dim te As RepositoryItemTextEdit = TryCast(column.ColumnEdit, RepositoryItemTextEdit)
            If te IsNot Nothing AndAlso te.DisplayFormat.FormatString <> "" AndAlso TypeOf v Is IFormattable Then
                Return DirectCast(v, IFormattable).ToString(te.DisplayFormat.FormatString, Nothing)
            End If
            Return v.ToString()
        End Function

        ' The focused (current) row; setting it focuses that row's cell in the focused column.
        Public Property FocusedRowHandle As Integer
            Get
                If _dgv Is Nothing OrElse _dgv.CurrentCell Is Nothing Then Return InvalidRowHandle
                Return _dgv.CurrentCell.RowIndex
            End Get
            Set(ByVal value As Integer)
                If _dgv Is Nothing OrElse value < 0 OrElse value >= _dgv.RowCount OrElse _dgv.Columns.Count = 0 Then Return
                _dgv.CurrentCell = _dgv(If(_dgv.CurrentCell Is Nothing, 0, _dgv.CurrentCell.ColumnIndex), value)
            End Set
        End Property

        ' The focused column; setting it focuses its cell in the focused row.
        Public Property FocusedColumn As GridColumn
            Get
                If _dgv IsNot Nothing AndAlso _dgv.CurrentCell IsNot Nothing Then Return ColumnAt(_dgv.CurrentCell.ColumnIndex)
                Return _looseFocusedColumn
            End Get
            Set(ByVal value As GridColumn)
                Dim dc As DataGridViewColumn = DgvColumn(value)
                If dc IsNot Nothing AndAlso _dgv.RowCount > 0 Then
                    _dgv.CurrentCell = _dgv(dc.Index, Math.Max(0, FocusedRowHandle))
                Else
                    _looseFocusedColumn = value
                    OnCurrentCellChanged()
                End If
            End Set
        End Property

        Public ReadOnly Property FocusedValue As Object
            Get
                Return GetCellValue(FocusedRowHandle, FocusedColumn)
            End Get
        End Property

        Public Function GetFocusedValue() As Object
            Return FocusedValue
        End Function

        Friend Sub OnCurrentCellChanged()
            If _dgv Is Nothing OrElse _syncing Then Return
            If _dgv.CurrentCell IsNot Nothing Then _looseFocusedColumn = Nothing
            Dim h As Integer = FocusedRowHandle
            Dim c As GridColumn = FocusedColumn
            If h <> _prevRow Then
                _prevRow = h
                _dgv.Invalidate()
                RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs())
            End If
            If c IsNot _prevColumn Then
                _prevColumn = c
                RaiseEvent FocusedColumnChanged(Me, New FocusedColumnChangedEventArgs())
            End If
        End Sub

        Friend Sub OnSelectionChanged()
            _selectedCells = Nothing
        End Sub

        ' The selected cells (of selected rows too), by row and then by shown order.
        Public Function GetSelectedCells() As GridCell()
            If _selectedCells Is Nothing Then
                Dim list As New List(Of GridCell)
                If _dgv IsNot Nothing Then
                    For Each cell As DataGridViewCell In _dgv.SelectedCells
                        If cell.RowIndex >= 0 AndAlso ColumnAt(cell.ColumnIndex) IsNot Nothing Then list.Add(New GridCell(cell.RowIndex, ColumnAt(cell.ColumnIndex)))
                    Next
                End If
                _selectedCells = list.OrderBy(Function(x) x.RowHandle).ThenBy(Function(x) DgvColumn(x.Column).DisplayIndex).ToArray()
            End If
            Return DirectCast(_selectedCells.Clone(), GridCell())
        End Function

        ' The distinct handles of the rows with selected cells, ascending.
        Public Function GetSelectedRows() As Integer()
            Return GetSelectedCells().Select(Function(x) x.RowHandle).Distinct().ToArray()
        End Function

        Public Function IsRowSelected(ByVal rowHandle As Integer) As Boolean
            If _selectedCells Is Nothing Then GetSelectedCells()
            Return _selectedCells.Any(Function(x) x.RowHandle = rowHandle)
        End Function

        Public Sub ClearSelection()
            If _dgv IsNot Nothing Then _dgv.ClearSelection()
            _selectedCells = Nothing
        End Sub

        Public Sub CancelSelection()
            ClearSelection()
        End Sub

        ' Writes the value (Nothing as DBNull) into the row's field, then raises CellValueChanged.
        ' A value the field cannot hold is not written.
        Public Sub SetRowCellValue(ByVal rowHandle As Integer, ByVal fieldName As String, ByVal value As Object)
            WriteCell(rowHandle, fieldName, Columns(fieldName), value)
        End Sub

        Private Sub WriteCell(ByVal rowHandle As Integer, ByVal fieldName As String, ByVal column As GridColumn, ByVal value As Object)
            Dim row As DataRow = GetDataRow(rowHandle)
            If row Is Nothing OrElse Not row.Table.Columns.Contains(fieldName) Then Return
            Try
                row(fieldName) = If(value, DBNull.Value)
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return
            End Try
            If column IsNot Nothing Then RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs With {.RowHandle = rowHandle, .Column = column})
            RefreshRow(rowHandle)
        End Sub

        ' Where a point of the DataGridView falls: the row under it and whether it is on a row.
        Public Function CalcHitInfo(ByVal pt As Point) As GridHitInfo
            If _dgv Is Nothing Then Return New GridHitInfo(InvalidRowHandle, False)
            Dim ht As DataGridView.HitTestInfo = _dgv.HitTest(pt.X, pt.Y)
            Dim inRow As Boolean = ht.RowIndex >= 0 AndAlso (ht.Type = DataGridViewHitTestType.Cell OrElse ht.Type = DataGridViewHitTestType.RowHeader)
            Return New GridHitInfo(If(inRow, ht.RowIndex, InvalidRowHandle), inRow)
        End Function

        Public Sub RefreshRow(ByVal rowHandle As Integer)
            If _dgv IsNot Nothing AndAlso rowHandle >= 0 AndAlso rowHandle < _dgv.RowCount Then _dgv.InvalidateRow(rowHandle)
            _footerDirty = True
        End Sub

        Public Sub RefreshData()
            RebuildRows()
            UpdateFooter()
        End Sub

        Public ReadOnly Property IsEditing As Boolean
            Get
                Return _dgv IsNot Nothing AndAlso _dgv.IsCurrentCellInEditMode
            End Get
        End Property

        ' Copies the selected cells as tab separated lines, with the captions first when
        ' OptionsBehavior.CopyToClipboardWithColumnHeaders is on.
        Friend Sub CopySelection()
            Dim cells As GridCell() = GetSelectedCells()
            Dim cols As List(Of GridColumn) = ShownColumns().Where(Function(c) cells.Any(Function(x) x.Column Is c)).ToList()
            Dim lines As New List(Of String)
            If OptionsBehavior.CopyToClipboardWithColumnHeaders Then lines.Add(String.Join(vbTab, cols.Select(Function(c) c.DisplayCaption)))
            For Each r As Integer In cells.Select(Function(x) x.RowHandle).Distinct()
                Dim h As Integer = r
                lines.Add(String.Join(vbTab, cols.Select(Function(c) If(cells.Any(Function(x) x.RowHandle = h AndAlso x.Column Is c), GetDisplayText(h, c), ""))))
            Next
            Try
                Clipboard.SetText(String.Join(vbCrLf, lines))
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "DataGridView events"
        Friend Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            Dim gc As GridColumn = ColumnAt(e.ColumnIndex)
            If gc Is Nothing Then Return
            Dim v As Object = GetCellValue(e.RowIndex, gc)
            Dim ce As RepositoryItemCheckEdit = TryCast(gc.ColumnEdit, RepositoryItemCheckEdit)
            If ce IsNot Nothing Then
                Dim chk As Object = ce.ValueChecked
                v = Not IsNothingOrNull(v) AndAlso chk IsNot Nothing AndAlso (v.Equals(chk) OrElse Convert.ToString(v) = Convert.ToString(chk) _
                    OrElse (IsNumeric(v) AndAlso IsNumeric(chk) AndAlso TypeOf v IsNot Boolean AndAlso TypeOf chk IsNot Boolean AndAlso CDec(v) = CDec(chk)))
            End If
            e.Value = v
        End Sub

        ' The DataGridView commits an edited cell: a changed value goes through ValidatingEditor,
        ' whose e.Value is written and CellValueChanged raised. A check box writes ValueChecked or
        ' ValueUnchecked and raises its repository item's CheckedChanged.
        Friend Sub OnCellValuePushed(ByVal e As DataGridViewCellValueEventArgs)
            Dim gc As GridColumn = ColumnAt(e.ColumnIndex)
            If gc Is Nothing Then Return
            Dim v As Object = e.Value
            Dim ce As RepositoryItemCheckEdit = TryCast(gc.ColumnEdit, RepositoryItemCheckEdit)
            If ce IsNot Nothing Then
                Dim isOn As Boolean = (TypeOf v Is Boolean AndAlso CBool(v)) OrElse (TypeOf v Is CheckState AndAlso CType(v, CheckState) = CheckState.Checked)
                v = If(isOn, ce.ValueChecked, ce.ValueUnchecked)
            End If
            Dim old As Object = GetCellValue(e.RowIndex, gc)
            If (IsNothingOrNull(old) AndAlso IsNothingOrNull(v)) OrElse (old IsNot Nothing AndAlso old.Equals(v)) Then Return
            ' Whatever e.Value the handler leaves is written. DevExpress also lets a handler
            ' reject the value by setting e.Valid to False, which this stub never checks.
            Dim a As New BaseContainerValidateEditorEventArgs(v)
            RaiseEvent ValidatingEditor(Me, a)
            WriteCell(e.RowIndex, gc.FieldName, gc, a.Value)
            If ce IsNot Nothing Then ce.RaiseCheckedChanged(ce)
        End Sub

        Private Shared Function IsNothingOrNull(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse IsDBNull(v)
        End Function

        Friend Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            If Not CanEdit(ColumnAt(e.ColumnIndex)) Then
                e.Cancel = True
                _editResolved = False
            Else
                ResolveEditItem(e.RowIndex, e.ColumnIndex)
            End If
        End Sub

        Friend Sub OnCellEndEdit()
            _editResolved = False
        End Sub

        ' The editor settings of the cell that starts editing: the column's ColumnEdit, or what a
        ' CustomRowCellEditForEditing handler sets (asked once per edit).
        Friend Function ResolveEditItem(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As RepositoryItem
            If Not (_editResolved AndAlso _editCell = New Point(columnIndex, rowIndex)) Then
                Dim gc As GridColumn = ColumnAt(columnIndex)
                Dim a As New CustomRowCellEditEventArgs With {.RowHandle = rowIndex, .Column = gc, .RepositoryItem = If(gc Is Nothing, Nothing, gc.ColumnEdit)}
                RaiseEvent CustomRowCellEditForEditing(Me, a)
                ' Only a combo box item changes the editor here, because GridTextCell edits with
                ' it. Any other item a handler sets leaves the plain text box, while DevExpress
                ' edits with whatever item is set.
                _editItem = a.RepositoryItem
                _editCell = New Point(columnIndex, rowIndex)
                _editResolved = True
            End If
            Return _editItem
        End Function

        Friend Function CanEditAt(ByVal columnIndex As Integer) As Boolean
            Return CanEdit(ColumnAt(columnIndex))
        End Function

        ' A clicked check box writes at once (the DataGridView reports it dirty, or under Mono only
        ' the content click).
        Friend Sub CommitCheckBox()
            Dim cell As DataGridViewCell = _dgv.CurrentCell
            If cell IsNot Nothing AndAlso TypeOf cell Is DataGridViewCheckBoxCell AndAlso cell.IsInEditMode Then _dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        ' Paints a cell: the row appearance (odd row, focused row and the column's AppearanceCell laid
        ' over it) goes through RowStyle and RowCellStyle, whose colours and font are then used.
        Friend Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            Dim gc As GridColumn = ColumnAt(e.ColumnIndex)
            If gc Is Nothing OrElse e.RowIndex < 0 Then Return
            Dim app As AppearanceObject = Appearance.Row.Clone()
            If OptionsView.EnableAppearanceOddRow AndAlso e.RowIndex Mod 2 = 1 Then Merge(app, Appearance.OddRow)
            If OptionsSelection.EnableAppearanceFocusedRow AndAlso e.RowIndex = FocusedRowHandle Then Merge(app, Appearance.FocusedRow)
            Merge(app, gc.AppearanceCell)
            Dim rs As New RowStyleEventArgs With {.RowHandle = e.RowIndex, .Appearance = app}
            ' Raised for every cell being formatted, so a handler runs once per cell. DevExpress
            ' raises RowStyle once per row.
            RaiseEvent RowStyle(Me, rs)
            RaiseEvent RowCellStyle(Me, New RowCellStyleEventArgs With {.RowHandle = e.RowIndex, .Column = gc, .Appearance = app})
            Dim st As DataGridViewCellStyle = e.CellStyle
            If Not app.BackColor.IsEmpty Then st.BackColor = app.BackColor
            If Not app.ForeColor.IsEmpty Then st.ForeColor = app.ForeColor
            st.Font = app.Font
            If ToAlignment(gc.AppearanceCell.TextOptions.HAlignment) <> DataGridViewContentAlignment.NotSet Then st.Alignment = ToAlignment(gc.AppearanceCell.TextOptions.HAlignment)
            If rs.HighPriority Then
                st.SelectionBackColor = st.BackColor
                st.SelectionForeColor = st.ForeColor
            Else
                If Not Appearance.SelectedRow.BackColor.IsEmpty Then st.SelectionBackColor = Appearance.SelectedRow.BackColor
                If Not Appearance.SelectedRow.ForeColor.IsEmpty Then st.SelectionForeColor = Appearance.SelectedRow.ForeColor
            End If
        End Sub

        Private Shared Sub Merge(ByVal target As AppearanceObject, ByVal source As AppearanceObject)
            If Not source.BackColor.IsEmpty Then target.BackColor = source.BackColor
            If Not source.ForeColor.IsEmpty Then target.ForeColor = source.ForeColor
            If source.FontSet Then target.Font = source.Font
        End Sub

        Friend Sub OnRowPostPaint(ByVal e As DataGridViewRowPostPaintEventArgs)
            ScheduleRefresh()
            If Not OptionsView.ShowIndicator OrElse Not _dgv.RowHeadersVisible Then Return
            ' Only Info.DisplayText is used. DevExpress's arguments also give the Graphics and
            ' bounds, so a handler can paint the indicator itself.
            Dim a As New RowIndicatorCustomDrawEventArgs With {.RowHandle = e.RowIndex}
            RaiseEvent CustomDrawRowIndicator(Me, a)
            If String.IsNullOrEmpty(a.Info.DisplayText) Then Return
            TextRenderer.DrawText(e.Graphics, a.Info.DisplayText, If(_dgv.RowHeadersDefaultCellStyle.Font, _dgv.Font),
                                  New Rectangle(e.RowBounds.Left, e.RowBounds.Top, _dgv.RowHeadersWidth, e.RowBounds.Height),
                                  _dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        ' A column the user sized keeps that width (and a saved layout has it).
        Friend Sub OnColumnWidthChanged(ByVal dc As DataGridViewColumn)
            Dim gc As GridColumn = TryCast(dc.Tag, GridColumn)
            If gc IsNot Nothing AndAlso Not _syncing AndAlso dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None AndAlso gc.Width <> dc.Width Then gc.Width = dc.Width
        End Sub

        Friend Sub OnMouseMove(ByVal e As MouseEventArgs)
            RaiseEvent MouseMove(Me, e)
        End Sub

        ' A right click focuses the cell under it unless it is selected, so the menu acts on it.
        Friend Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
            ' Here a right click on an unselected cell moves the focus to it. DevExpress leaves
            ' the focus unchanged on a right click.
            If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Not _dgv(e.ColumnIndex, e.RowIndex).Selected Then
                _dgv.CurrentCell = _dgv(e.ColumnIndex, e.RowIndex)
            End If
        End Sub
#End Region

#Region "Layout and printing"
        ' Writes each column's field name and, as the options say, its caption, order, visibility,
        ' width and fixing (layout), cell colours as ARGB (appearance) and filter popup mode.
        Public Overrides Sub SaveLayoutToXml(ByVal xmlFile As String, ByVal options As Global.DevExpress.XtraGrid.OptionsLayoutGrid)
            Dim o As Global.DevExpress.XtraGrid.OptionsColumnLayout = If(options Is Nothing, New Global.DevExpress.XtraGrid.OptionsColumnLayout With {.StoreAllOptions = True, .StoreAppearance = True}, options.Columns)
            ' The file is this stub's own GridLayout XML, not the layout format DevExpress writes,
            ' so neither can read the other's files.
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("GridLayout")
            doc.AppendChild(root)
            For Each c As GridColumn In Columns
                Dim el As XmlElement = doc.CreateElement("Column")
                el.SetAttribute("FieldName", c.FieldName)
                If o.StoreLayout OrElse o.StoreAllOptions Then
                    el.SetAttribute("Caption", c.Caption)
                    el.SetAttribute("VisibleIndex", c.VisibleIndex.ToString())
                    el.SetAttribute("Visible", c.Visible.ToString())
                    el.SetAttribute("Width", c.Width.ToString())
                    el.SetAttribute("Fixed", c.Fixed.ToString())
                End If
                If o.StoreAppearance Then
                    el.SetAttribute("BackColor", c.AppearanceCell.BackColor.ToArgb().ToString())
                    el.SetAttribute("ForeColor", c.AppearanceCell.ForeColor.ToArgb().ToString())
                End If
                If o.StoreAllOptions Then el.SetAttribute("FilterPopupMode", c.OptionsFilter.FilterPopupMode.ToString())
                root.AppendChild(el)
            Next
            doc.Save(xmlFile)
        End Sub

        ' Puts a saved layout back on the columns with the same field names, then shows it.
        Public Overrides Sub RestoreLayoutFromXml(ByVal xmlFile As String, ByVal options As Global.DevExpress.XtraGrid.OptionsLayoutGrid)
            ' options is not read here, so everything in the file is restored. DevExpress restores
            ' only what the options select.
            Dim doc As New XmlDocument()
            doc.Load(xmlFile)
            BeginInit()
            Try
                For Each el As XmlElement In doc.SelectNodes("/GridLayout/Column")
                    Dim c As GridColumn = Columns(el.GetAttribute("FieldName"))
                    If c Is Nothing Then Continue For
                    If el.HasAttribute("Caption") Then c.Caption = el.GetAttribute("Caption")
                    If el.HasAttribute("Width") Then c.Width = CInt(el.GetAttribute("Width"))
                    If el.HasAttribute("Fixed") Then c.Fixed = CType([Enum].Parse(GetType(FixedStyle), el.GetAttribute("Fixed")), FixedStyle)
                    If el.HasAttribute("VisibleIndex") Then c.VisibleIndex = If(CBool(el.GetAttribute("Visible")), CInt(el.GetAttribute("VisibleIndex")), -1)
                    If el.HasAttribute("BackColor") Then c.AppearanceCell.BackColor = ArgbColor(el.GetAttribute("BackColor"))
                    If el.HasAttribute("ForeColor") Then c.AppearanceCell.ForeColor = ArgbColor(el.GetAttribute("ForeColor"))
                    If el.HasAttribute("FilterPopupMode") Then
                        c.OptionsFilter.FilterPopupMode = CType([Enum].Parse(GetType(FilterPopupMode), el.GetAttribute("FilterPopupMode")), FilterPopupMode)
                    End If
                Next
            Finally
                EndInit()
            End Try
        End Sub

        Private Shared Function ArgbColor(ByVal text As String) As Color
            Return If(CInt(text) = 0, Color.Empty, Color.FromArgb(CInt(text)))
        End Function

        ' Draws one page: the captions, then the shown rows from firstRow on. Returns the next row.
        Friend Function PrintPage(ByVal e As PrintPageEventArgs, ByVal firstRow As Integer) As Integer
            Dim cols As List(Of GridColumn) = ShownColumns()
            Dim b As Rectangle = e.MarginBounds
            Dim total As Integer = cols.Sum(Function(c) c.Width)
            Dim k As Single = If(OptionsPrint.AutoWidth OrElse total > b.Width, CSng(b.Width / Math.Max(1, total)), 1.0F)
            Dim font As Font = Appearance.Row.Font
            Dim h As Single = font.GetHeight(e.Graphics) + 6
            Dim y As Single = b.Top
            Using bold As New Font(font, FontStyle.Bold)
                PrintLine(e.Graphics, cols, -1, bold, b.Left, y, k, h)
            End Using
            Dim r As Integer = firstRow
            While r < RowCount AndAlso (y + 2 * h <= b.Bottom OrElse r = firstRow)
                y += h
                PrintLine(e.Graphics, cols, r, font, b.Left, y, k, h)
                r += 1
            End While
            e.HasMorePages = r < RowCount
            Return r
        End Function

        Private Sub PrintLine(ByVal g As Graphics, ByVal cols As List(Of GridColumn), ByVal row As Integer, ByVal font As Font,
                              ByVal x As Single, ByVal y As Single, ByVal k As Single, ByVal h As Single)
            Using fmt As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                For Each c As GridColumn In cols
                    Dim rect As New RectangleF(x, y, c.Width * k, h)
                    g.DrawRectangle(Pens.Gray, rect.X, rect.Y, rect.Width, rect.Height)
                    g.DrawString(If(row < 0, c.DisplayCaption, GetDisplayText(row, c)), font, Brushes.Black, RectangleF.Inflate(rect, -2, 0), fmt)
                    x += rect.Width
                Next
            End Using
        End Sub
#End Region
    End Class

    ' The DataGridView column of a grid column that is not a check box.
    Friend Class GridTextColumn
        Inherits DataGridViewColumn
        Public Sub New()
            MyBase.New(New GridTextCell())
        End Sub
    End Class

    ' A text cell that edits with a combo box when the cell's editor settings are a combo box.
    Friend Class GridTextCell
        Inherits DataGridViewTextBoxCell
        Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

        ' The combo box settings of this cell when it is the current, editable cell.
        Private Function EditItem() As RepositoryItemComboBox
            Dim g As Global.DevExpress.XtraGrid.GridControl = If(DataGridView Is Nothing, Nothing, TryCast(DataGridView.Parent, Global.DevExpress.XtraGrid.GridControl))
            Dim v As GridView = If(g Is Nothing, Nothing, TryCast(g.MainView, GridView))
            Dim cc As DataGridViewCell = If(DataGridView Is Nothing, Nothing, DataGridView.CurrentCell)
            If v Is Nothing OrElse cc Is Nothing OrElse cc.ColumnIndex <> ColumnIndex OrElse cc.RowIndex <> RowIndex OrElse Not v.CanEditAt(ColumnIndex) Then Return Nothing
            Return TryCast(v.ResolveEditItem(RowIndex, ColumnIndex), RepositoryItemComboBox)
        End Function

        Public Overrides ReadOnly Property EditType As Type
            Get
                If RowIndex >= 0 AndAlso EditItem() IsNot Nothing Then Return GetType(GridComboEditingControl)
                Return MyBase.EditType
            End Get
        End Property

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            Dim cb As GridComboEditingControl = TryCast(DataGridView.EditingControl, GridComboEditingControl)
            ' Mono's text cell would put its own text box in place of the combo box.
            If cb Is Nothing OrElse Not OnMono Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            If cb IsNot Nothing Then cb.Setup(EditItem(), Convert.ToString(initialFormattedValue))
        End Sub

        ' An emptied cell holds no value (Mono's cell would parse "" as the column's type).
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            If Convert.ToString(formattedValue) = "" Then Return DBNull.Value
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function
    End Class

    ' The combo box a cell edits with: DropDownList unless the settings let the user type (Standard
    ' text edit style, or an MRU edit).
    Friend Class GridComboEditingControl
        Inherits ComboBox
        Implements IDataGridViewEditingControl

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

        Friend Sub Setup(ByVal item As RepositoryItemComboBox, ByVal text As String)
            Items.Clear()
            Dim free As Boolean = item Is Nothing OrElse TypeOf item Is RepositoryItemMRUEdit OrElse item.TextEditStyle = TextEditStyles.Standard
            DropDownStyle = If(free, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            If item IsNot Nothing Then
                For Each o As Object In item.Items
                    Items.Add(If(o, ""))
                Next
            End If
            EditingControlFormattedValue = text
            EditingControlValueChanged = False
        End Sub

        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Dim s As String = Convert.ToString(value)
                If DropDownStyle = ComboBoxStyle.DropDownList Then
                    If Items.IndexOf(s) <> SelectedIndex Then SelectedIndex = Items.IndexOf(s)
                ElseIf Text <> s Then
                    Text = s
                End If
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Sub ApplyCellStyleToEditingControl(ByVal style As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = style.Font
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Left, Keys.Right
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            If selectAll AndAlso DropDownStyle <> ComboBoxStyle.DropDownList Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            NotifyDirty()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            NotifyDirty()
        End Sub

        Private Sub NotifyDirty()
            If EditingControlDataGridView Is Nothing OrElse EditingControlValueChanged Then Return
            EditingControlValueChanged = True
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
        End Sub
    End Class

End Namespace
