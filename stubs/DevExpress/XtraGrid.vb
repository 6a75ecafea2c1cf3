' Stand-in for the DevExpress WinForms suite, written from the library's callers: the grid control, its
' columns and the grid view, drawn by a docked DataGridView in virtual mode. Row handles are the shown
' rows' indexes; the view reads and writes the DataRows of its DataView itself.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing.Printing
Imports System.Linq
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports NPOI.SS.UserModel

Namespace DevExpress.XtraGrid

    Public Class OptionsColumnLayout
        Public Property StoreAllOptions As Boolean
        Public Property StoreAppearance As Boolean
        Public Property StoreLayout As Boolean = True
    End Class

    ' What SaveLayoutToXml writes: layout (captions, order, widths, fixing), appearance (cell colours)
    ' and all options (the filter popup mode).
    Public Class OptionsLayoutGrid
        Public ReadOnly Property Columns As New OptionsColumnLayout
    End Class

    Public Class BaseViewCollection
        Inherits Collection(Of BaseView)
        Public Sub AddRange(ByVal views() As BaseView)
            For Each v As BaseView In views
                Add(v)
            Next
        End Sub
    End Class

    ' The grid: a docked DataGridView (Controls(0)) with a caption label above and a footer label
    ' below. MainView drives it. Keys pressed in the DataGridView run this control's OnKeyDown first.
    Public Class GridControl
        Inherits UserControl
        Implements ISupportInitialize

        Friend ReadOnly Dgv As New DataGridView
        Friend ReadOnly CaptionLabel As New Label
        Friend ReadOnly FooterLabel As New Label
        Private _mainView As BaseView
        Private _dataSource As Object
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property ViewCollection As New BaseViewCollection

        Public Sub New()
            With Dgv
                .Dock = DockStyle.Fill
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                .MultiSelect = True
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                .BackgroundColor = SystemColors.Window
                .BorderStyle = System.Windows.Forms.BorderStyle.None
            End With
            CaptionLabel.Dock = DockStyle.Top
            CaptionLabel.Height = 24
            CaptionLabel.TextAlign = ContentAlignment.MiddleCenter
            CaptionLabel.Visible = False
            FooterLabel.Dock = DockStyle.Bottom
            FooterLabel.Height = 24
            FooterLabel.TextAlign = ContentAlignment.MiddleLeft
            FooterLabel.Visible = False
            Controls.Add(CaptionLabel)
            Controls.Add(FooterLabel)
            Controls.Add(Dgv)
            Dgv.BringToFront()
            AddHandler Dgv.KeyDown, AddressOf Dgv_KeyDown
            AddHandler Dgv.CellValueNeeded, Sub(s, e) View?.OnCellValueNeeded(e)
            AddHandler Dgv.CellValuePushed, Sub(s, e) View?.OnCellValuePushed(e)
            AddHandler Dgv.CellBeginEdit, Sub(s, e) View?.OnCellBeginEdit(e)
            AddHandler Dgv.CellEndEdit, Sub(s, e) View?.OnCellEndEdit()
            AddHandler Dgv.CellFormatting, Sub(s, e) View?.OnCellFormatting(e)
            AddHandler Dgv.CurrentCellChanged, Sub(s, e) View?.OnCurrentCellChanged()
            AddHandler Dgv.CurrentCellDirtyStateChanged, Sub(s, e) If Dgv.IsCurrentCellDirty Then View?.CommitCheckBox()
            AddHandler Dgv.CellContentClick, Sub(s, e) View?.CommitCheckBox()
            AddHandler Dgv.SelectionChanged, Sub(s, e) View?.OnSelectionChanged()
            AddHandler Dgv.CellStateChanged, Sub(s, e) View?.OnSelectionChanged()
            AddHandler Dgv.MouseMove, Sub(s, e) View?.OnMouseMove(e)
            AddHandler Dgv.RowPostPaint, Sub(s, e) View?.OnRowPostPaint(e)
            AddHandler Dgv.Paint, Sub(s, e) View?.ScheduleRefresh()
            AddHandler Dgv.CellMouseDown, Sub(s, e) View?.OnCellMouseDown(e)
            AddHandler Dgv.ColumnWidthChanged, Sub(s, e) View?.OnColumnWidthChanged(e.Column)
            AddHandler Dgv.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then Dgv.BeginEdit(True)
            AddHandler Dgv.DataError, Sub(s, e) e.ThrowException = False
            MainView = New GridView()
        End Sub

        Private ReadOnly Property View As GridView
            Get
                Return TryCast(_mainView, GridView)
            End Get
        End Property

        ' The view that shows the data; setting it attaches the view to this grid.
        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(ByVal value As BaseView)
                If value Is _mainView Then Return
                If _mainView IsNot Nothing Then _mainView.Detach()
                _mainView = value
                If value IsNot Nothing Then value.Attach(Me)
            End Set
        End Property

        ' A DataTable or DataView, read back as set.
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                ' Only a DataTable or a DataView gives the view rows in this stub, and any other
                ' source shows none. DevExpress also binds other lists, such as a BindingSource or
                ' any IList.
                _dataSource = value
                If _mainView IsNot Nothing Then _mainView.OnDataSourceChanged()
            End Set
        End Property

        Public ReadOnly Property IsDesignMode As Boolean
            Get
                Return DesignMode OrElse LicenseManager.UsageMode = LicenseUsageMode.Designtime
            End Get
        End Property

        ' Runs OnKeyDown (so a subclass's override sees the key), then keeps Ctrl+C, Ctrl+V and Delete
        ' from the DataGridView: Ctrl+C of several cells copies them, tab separated.
        Private Sub Dgv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyDown(e)
            If e.Handled Then Return
            ' With fewer than two selected cells, Ctrl+C copies nothing in this stub. DevExpress
            ' copies the focused cell or the selected rows.
            If e.Control AndAlso e.KeyCode = Keys.C Then
                If View IsNot Nothing AndAlso View.GetSelectedCells().Length > 1 Then View.CopySelection()
                e.Handled = True
            ElseIf (e.Control AndAlso e.KeyCode = Keys.V) OrElse e.KeyCode = Keys.Delete Then
                e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            Dgv.ContextMenuStrip = ContextMenuStrip
        End Sub

        Public Sub ExportToXlsx(ByVal filePath As String)
            Export(New NPOI.XSSF.UserModel.XSSFWorkbook(), filePath)
        End Sub

        Public Sub ExportToXls(ByVal filePath As String)
            Export(New NPOI.HSSF.UserModel.HSSFWorkbook(), filePath)
        End Sub

        ' One sheet: the shown columns' captions, then one line per shown row with its values.
        Private Sub Export(ByVal book As IWorkbook, ByVal filePath As String)
            Dim gv As GridView = View
            Dim sheet As ISheet = book.CreateSheet("Sheet1")
            Dim dateStyle As ICellStyle = book.CreateCellStyle()
            dateStyle.DataFormat = book.CreateDataFormat().GetFormat("yyyy-mm-dd hh:mm:ss")
            If gv IsNot Nothing Then
                Dim cols As List(Of GridColumn) = gv.ShownColumns()
                Dim head As IRow = sheet.CreateRow(0)
                For c As Integer = 0 To cols.Count - 1
                    head.CreateCell(c).SetCellValue(cols(c).DisplayCaption)
                Next
                For r As Integer = 0 To gv.RowCount - 1
                    Dim line As IRow = sheet.CreateRow(r + 1)
                    For c As Integer = 0 To cols.Count - 1
                        Dim v As Object = gv.GetCellValue(r, cols(c))
                        Dim cell As ICell = line.CreateCell(c)
                        If v Is Nothing OrElse IsDBNull(v) Then
                        ElseIf TypeOf v Is DateTime Then
                            cell.SetCellValue(CDate(v))
                            cell.CellStyle = dateStyle
                        ElseIf TypeOf v Is Boolean Then
                            cell.SetCellValue(CBool(v))
                        ElseIf TypeOf v Is String OrElse Not IsNumeric(v) Then
                            cell.SetCellValue(v.ToString())
                        Else
                            cell.SetCellValue(Convert.ToDouble(v))
                        End If
                    Next
                Next
            End If
            Using fs As New IO.FileStream(filePath, IO.FileMode.Create, IO.FileAccess.Write)
                book.Write(fs)
            End Using
        End Sub

        ' Shows, without waiting, a print preview of the shown columns and rows.
        Public Sub ShowPrintPreview()
            Dim gv As GridView = View
            If gv Is Nothing Then Return
            Dim doc As New PrintDocument()
            doc.DocumentName = If(String.IsNullOrEmpty(gv.ViewCaption), Name, gv.ViewCaption)
            Dim nextRow As Integer = 0
            AddHandler doc.BeginPrint, Sub(s, e) nextRow = 0
            AddHandler doc.PrintPage, Sub(s, e) nextRow = gv.PrintPage(e, nextRow)
            If New PrinterSettings().IsValid Then
                Dim dlg As New PrintPreviewDialog()
                dlg.Document = doc
                dlg.Show()
                Return
            End If
            ' No printer (PrintPreviewDialog would stop on a message box): the same pages are drawn
            ' on A4-sized images in a plain window.
            Dim frm As New Form With {.Name = "PrintPreview", .Text = "Print preview - " & doc.DocumentName, .Width = 900, .Height = 700}
            Dim pages As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .BackColor = Color.Gray}
            frm.Controls.Add(pages)
            Dim more As Boolean = True
            While more
                Dim bmp As New Bitmap(827, 1169)
                Using gr As Graphics = Graphics.FromImage(bmp)
                    gr.Clear(Color.White)
                    Dim e As New PrintPageEventArgs(gr, New Rectangle(60, 60, 707, 1049), New Rectangle(0, 0, 827, 1169), Nothing)
                    nextRow = gv.PrintPage(e, nextRow)
                    more = e.HasMorePages
                End Using
                pages.Controls.Add(New PictureBox With {.Image = bmp, .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(10)})
            End While
            frm.Show()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _mainView IsNot Nothing Then _mainView.RefreshAll()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Class GridCell
        Public Sub New(ByVal rowHandle As Integer, ByVal column As GridColumn)
            Me.RowHandle = rowHandle
            Me.Column = column
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
    End Class

    ''' <summary>
    ''' This stub has no Value property. DevExpress's arguments also carry the cell's new value.
    ''' </summary>
    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public Property RowHandle As Integer
        Public Property Column As GridColumn
    End Class

    ''' <summary>
    ''' Empty in this stub. DevExpress's arguments give the previous and the newly focused row
    ''' handles.
    ''' </summary>
    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Empty in this stub. DevExpress's arguments give the previous and the newly focused columns.
    ''' </summary>
    Public Class FocusedColumnChangedEventArgs
        Inherits EventArgs
    End Class

    ' A view of a grid's data. BeginInit/EndInit hold back showing changes until the end.
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private _grid As Global.DevExpress.XtraGrid.GridControl
        Protected InitCount As Integer
        Public Property Name As String = ""

        ' The grid this view belongs to; setting it makes this view the grid's MainView.
        Public Property GridControl As Global.DevExpress.XtraGrid.GridControl
            Get
                Return _grid
            End Get
            Set(ByVal value As Global.DevExpress.XtraGrid.GridControl)
                If value Is _grid Then Return
                If value IsNot Nothing Then
                    value.MainView = Me
                ElseIf _grid IsNot Nothing AndAlso _grid.MainView Is Me Then
                    _grid.MainView = Nothing
                End If
            End Set
        End Property

        Friend Overridable Sub Attach(ByVal grid As Global.DevExpress.XtraGrid.GridControl)
            _grid = grid
            RefreshAll()
        End Sub

        Friend Overridable Sub Detach()
            _grid = Nothing
        End Sub

        Friend Overridable Sub OnDataSourceChanged()
        End Sub

        Friend Overridable Sub RefreshAll()
        End Sub

        ''' <summary>
        ''' Empty here, so only GridView writes a layout. In DevExpress, any view's SaveLayoutToXml
        ''' writes that view's layout.
        ''' </summary>
        Public Overridable Sub SaveLayoutToXml(ByVal xmlFile As String, ByVal options As Global.DevExpress.XtraGrid.OptionsLayoutGrid)
        End Sub

        ''' <summary>
        ''' Empty here, so a view other than GridView restores nothing, unlike in DevExpress.
        ''' </summary>
        Public Overridable Sub RestoreLayoutFromXml(ByVal xmlFile As String, ByVal options As Global.DevExpress.XtraGrid.OptionsLayoutGrid)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            InitCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            InitCount = Math.Max(0, InitCount - 1)
            If InitCount = 0 Then RefreshAll()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    ''' <summary>
    ''' Holds only the row and whether the point is on it. DevExpress's GridHitInfo also gives the
    ''' column and the kind of element hit.
    ''' </summary>
    Public Class GridHitInfo
        Friend Sub New(ByVal rowHandle As Integer, ByVal inRow As Boolean)
            Me.RowHandle = rowHandle
            Me.InRow = inRow
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property InRow As Boolean
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.BandedGrid

    ''' <summary>
    ''' Adds nothing to GridView in this stub: there are none of the bands that DevExpress's
    ''' BandedGridView provides.
    ''' </summary>
    Public Class BandedGridView
        Inherits GridView
    End Class

End Namespace
