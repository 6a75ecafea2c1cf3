' Stand-in for the DevExpress WinForms suite, written from the library's callers: grid columns, their
' options and summary item. A column tells its view when it changes, and the view shows the change.
Imports System.Collections.ObjectModel
Imports System.Linq
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid.Columns

    Public Enum FixedStyle
        None
        Left
        Right
    End Enum

    Public Enum FilterPopupMode
        [Default]
        List
        CheckedList
        [Date]
        DateSmart
        DateAlt
    End Enum

    Public Class GridOptionsColumn
        Friend Owner As GridColumn
        Private _allowEdit As Boolean = True
        ' Whether the column's cells edit (the view's OptionsBehavior.Editable must allow it too).
        Public Property AllowEdit As Boolean
            Get
                Return _allowEdit
            End Get
            Set(ByVal value As Boolean)
                If _allowEdit = value Then Return
                _allowEdit = value
                If Owner IsNot Nothing Then Owner.Changed(False)
            End Set
        End Property
    End Class

    Public Class GridOptionsColumnFilter
        Public Property FilterPopupMode As FilterPopupMode = FilterPopupMode.Default
    End Class

    ' The footer summary of a column; DisplayFormat is a String.Format pattern such as "{0:n2}".
    Public Class GridColumnSummaryItem
        Public Property SummaryType As SummaryItemType = SummaryItemType.None
        Public Property DisplayFormat As String = ""
    End Class

    ' A column: VisibleIndex -1 hides it, 0 and up show it in that order (Fixed Left columns first and
    ' frozen, Fixed Right columns last).
    Public Class GridColumn
        Friend View As GridView
        Private _fieldName As String = ""
        Private _caption As String = ""
        Private _visibleIndex As Integer = -1
        Private _width As Integer = 75
        Private _fixed As FixedStyle = FixedStyle.None
        Private _columnEdit As RepositoryItem
        Private _groupIndex As Integer = -1
        Public Property Name As String = ""
        Public ReadOnly Property AppearanceCell As New AppearanceObject
        Public ReadOnly Property AppearanceHeader As New AppearanceObject
        Public ReadOnly Property OptionsColumn As New GridOptionsColumn
        Public ReadOnly Property OptionsFilter As New GridOptionsColumnFilter
        Public ReadOnly Property SummaryItem As New GridColumnSummaryItem

        Public Sub New()
            OptionsColumn.Owner = Me
            AddHandler AppearanceCell.Changed, Sub(s, e) Changed(False)
            AddHandler AppearanceHeader.Changed, Sub(s, e) Changed(False)
        End Sub

        Friend Sub Changed(ByVal structural As Boolean)
            If View IsNot Nothing Then View.OnColumnChanged(Me, structural)
        End Sub

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(ByVal value As String)
                _fieldName = If(value, "")
                Changed(True)
            End Set
        End Property

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, "")
                Changed(False)
            End Set
        End Property

        ' The header text: the caption, or the field name while the caption is empty.
        Friend ReadOnly Property DisplayCaption As String
            Get
                Return If(_caption <> "", _caption, _fieldName)
            End Get
        End Property

        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(ByVal value As Integer)
                _visibleIndex = Math.Max(-1, value)
                Changed(True)
            End Set
        End Property

        ' Showing a hidden column puts it after the shown ones; hiding sets VisibleIndex to -1.
        Public Property Visible As Boolean
            Get
                Return _visibleIndex >= 0
            End Get
            Set(ByVal value As Boolean)
                If value = Visible Then Return
                If Not value Then
                    VisibleIndex = -1
                ElseIf View Is Nothing Then
                    VisibleIndex = 0
                Else
                    VisibleIndex = View.Columns.Where(Function(c) c.Visible).Select(Function(c) c.VisibleIndex + 1).DefaultIfEmpty(0).Max()
                End If
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = Math.Max(1, value)
                Changed(False)
            End Set
        End Property

        Public Property Fixed As FixedStyle
            Get
                Return _fixed
            End Get
            Set(ByVal value As FixedStyle)
                _fixed = value
                Changed(True)
            End Set
        End Property

        ' The editor settings of the column's cells: a RepositoryItemCheckEdit shows check boxes, a
        ' combo box offers its items, a text editor's DisplayFormat formats the cells.
        Public Property ColumnEdit As RepositoryItem
            Get
                Return _columnEdit
            End Get
            Set(ByVal value As RepositoryItem)
                _columnEdit = value
                Changed(True)
            End Set
        End Property

        ' 0 and up sort the rows by this column (group columns in GroupIndex order); no group rows.
        Public Property GroupIndex As Integer
            Get
                Return _groupIndex
            End Get
            Set(ByVal value As Integer)
                _groupIndex = Math.Max(-1, value)
                If View IsNot Nothing Then View.OnGroupingChanged()
            End Set
        End Property

        ' The DataType of the source's column of this field, else Object.
        Public ReadOnly Property ColumnType As Type
            Get
                If View Is Nothing Then Return GetType(Object)
                Return View.GetFieldType(_fieldName)
            End Get
        End Property
    End Class

    ' A view's columns; indexed by position or by field name (Nothing when no column has it).
    Public Class GridColumnCollection
        Inherits Collection(Of GridColumn)
        Private ReadOnly _view As GridView

        Friend Sub New(ByVal view As GridView)
            _view = view
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As GridColumn
            Get
                Return If(Me.FirstOrDefault(Function(c) c.FieldName = fieldName),
                          Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property

        Public Sub AddRange(ByVal columns() As GridColumn)
            _view.BeginInit()
            Try
                For Each c As GridColumn In columns
                    Add(c)
                Next
            Finally
                _view.EndInit()
            End Try
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridColumn)
            item.View = _view
            MyBase.InsertItem(index, item)
            _view.OnColumnChanged(item, True)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c As GridColumn In Me
                c.View = Nothing
            Next
            MyBase.ClearItems()
            _view.OnColumnChanged(Nothing, True)
        End Sub
    End Class

End Namespace
