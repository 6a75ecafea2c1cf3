' Stand-in for the DevExpress WinForms suite (pivot grid), written from the library's callers: only the types and members they use.
Imports System.ComponentModel

Namespace DevExpress.XtraPivotGrid

    Public Enum PivotArea
        RowArea
        ColumnArea
        FilterArea
        DataArea
    End Enum

    ''' <summary>
    ''' A plain pivot: keeps its fields and data source, and shows the cross table in a docked
    ''' DataGridView. One row per distinct combination of the RowArea field values, one column per
    ''' distinct combination of the ColumnArea field values and DataArea field, each cell the sum of
    ''' that DataArea field over the source rows of its row and column. FilterArea fields are kept only.
    ''' </summary>
    Public Class PivotGridControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _fields As PivotGridFieldCollection
        Private ReadOnly _grid As New DataGridView()
        Private _dataSource As Object
        Private _initializing As Boolean

        Public Sub New()
            _fields = New PivotGridFieldCollection(Me)
            _grid.Dock = DockStyle.Fill
            _grid.ReadOnly = True
            _grid.AllowUserToAddRows = False
            _grid.AllowUserToDeleteRows = False
            _grid.RowHeadersVisible = False
            Controls.Add(_grid)
        End Sub

        Public ReadOnly Property Fields As PivotGridFieldCollection
            Get
                Return _fields
            End Get
        End Property

        ''' <summary>A DataTable or a DataView; anything else shows an empty table.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                RefreshView()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            RefreshView()
        End Sub

        ''' <summary>
        ''' The whole table is rebuilt on each call, with no grand-total row or column. The
        ''' DevExpress pivot grid, unlike this stub, shows grand totals by default.
        ''' </summary>
        Friend Sub RefreshView()
            If _initializing Then Return
            Dim result As New DataTable("Pivot")
            Dim view As DataView = TryCast(_dataSource, DataView)
            If TypeOf _dataSource Is DataTable Then view = CType(_dataSource, DataTable).DefaultView
            If view IsNot Nothing AndAlso view.Table IsNot Nothing Then
                Dim rowFields As List(Of PivotGridField) = FieldsIn(PivotArea.RowArea, view.Table)
                Dim colFields As List(Of PivotGridField) = FieldsIn(PivotArea.ColumnArea, view.Table)
                Dim dataFields As List(Of PivotGridField) = FieldsIn(PivotArea.DataArea, view.Table)
                For Each f As PivotGridField In rowFields
                    AddColumn(result, CaptionOf(f))
                Next

                ' Column value combinations, in order of first appearance: where their data columns start.
                Dim firstColumn As New Dictionary(Of String, Integer)
                ' Column values here, and row values below, keep the order in which they first
                ' appear in the view. DevExpress fields instead sort their values ascending by
                ' default.
                For Each rv As DataRowView In view
                    Dim key As String = KeyOf(rv, colFields, ChrW(1))
                    If Not firstColumn.ContainsKey(key) Then
                        firstColumn(key) = result.Columns.Count
                        For Each d As PivotGridField In dataFields
                            AddColumn(result, If(colFields.Count = 0, CaptionOf(d), KeyOf(rv, colFields, " / ") & " | " & CaptionOf(d)), GetType(Decimal))
                        Next
                        If dataFields.Count = 0 AndAlso colFields.Count > 0 Then AddColumn(result, KeyOf(rv, colFields, " / "), GetType(Decimal))
                    End If
                Next

                ' Row value combinations, in order of first appearance, summing each data field into its column.
                Dim rowOf As New Dictionary(Of String, DataRow)
                For Each rv As DataRowView In view
                    Dim key As String = KeyOf(rv, rowFields, ChrW(1))
                    Dim row As DataRow = Nothing
                    If Not rowOf.TryGetValue(key, row) Then
                        row = result.NewRow()
                        For i As Integer = 0 To rowFields.Count - 1
                            row(i) = rv(rowFields(i).FieldName).ToString()
                        Next
                        result.Rows.Add(row)
                        rowOf(key) = row
                    End If
                    Dim start As Integer = firstColumn(KeyOf(rv, colFields, ChrW(1)))
                    For i As Integer = 0 To dataFields.Count - 1
                        Dim sum As Decimal = If(IsDBNull(row(start + i)), 0D, CDec(row(start + i)))
                        row(start + i) = sum + XtraCharts.Series.ToDecimal(rv(dataFields(i).FieldName))
                    Next
                Next
            End If
            _grid.DataSource = result
        End Sub

        ''' <summary>The fields of one area whose column is in the table, by AreaIndex then by order in Fields.</summary>
        Private Function FieldsIn(ByVal area As PivotArea, ByVal table As DataTable) As List(Of PivotGridField)
            Dim all As List(Of PivotGridField) = _fields.Items
            Dim list As List(Of PivotGridField) = all.FindAll(Function(f) f.Area = area AndAlso Not String.IsNullOrEmpty(f.FieldName) AndAlso table.Columns.Contains(f.FieldName))
            list.Sort(Function(a, b) If(a.AreaIndex <> b.AreaIndex, a.AreaIndex.CompareTo(b.AreaIndex), all.IndexOf(a).CompareTo(all.IndexOf(b))))
            Return list
        End Function

        Private Shared Function KeyOf(ByVal rv As DataRowView, ByVal fields As List(Of PivotGridField), ByVal separator As String) As String
            Dim parts As New List(Of String)
            For Each f As PivotGridField In fields
                parts.Add(rv(f.FieldName).ToString())
            Next
            Return String.Join(separator, parts.ToArray())
        End Function

        Private Shared Function CaptionOf(ByVal f As PivotGridField) As String
            Return If(String.IsNullOrEmpty(f.Caption), f.FieldName, f.Caption)
        End Function

        ''' <summary>Adds a column, numbering the name when it is already taken.</summary>
        Private Shared Sub AddColumn(ByVal table As DataTable, ByVal name As String, Optional ByVal columnType As Type = Nothing)
            Dim unique As String = name
            Dim n As Integer = 1
            While table.Columns.Contains(unique)
                n += 1
                unique = name & " (" & n & ")"
            End While
            table.Columns.Add(unique, If(columnType, GetType(String)))
        End Sub
    End Class

    Public Class PivotGridFieldCollection
        Implements IEnumerable

        Private ReadOnly _owner As PivotGridControl
        Friend ReadOnly Items As New List(Of PivotGridField)

        Friend Sub New(ByVal owner As PivotGridControl)
            _owner = owner
        End Sub

        Public Sub Add(ByVal field As PivotGridField)
            field.Owner = _owner
            Items.Add(field)
            _owner.RefreshView()
        End Sub

        Public Sub AddRange(ByVal fields As PivotGridField())
            For Each f As PivotGridField In fields
                f.Owner = _owner
                Items.Add(f)
            Next
            _owner.RefreshView()
        End Sub

        Public Sub Clear()
            For Each f As PivotGridField In Items
                f.Owner = Nothing
            Next
            Items.Clear()
            _owner.RefreshView()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Changing Caption, FieldName, Area or AreaIndex refreshes the pivot the field belongs to.</summary>
    Public Class PivotGridField
        Private _caption As String = ""
        Private _fieldName As String = ""
        Private _area As PivotArea = PivotArea.FilterArea
        Private _areaIndex As Integer = -1
        Friend Owner As PivotGridControl

        Public Property Name As String = ""

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                Changed()
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(ByVal value As String)
                _fieldName = value
                Changed()
            End Set
        End Property

        Public Property Area As PivotArea
            Get
                Return _area
            End Get
            Set(ByVal value As PivotArea)
                _area = value
                Changed()
            End Set
        End Property

        Public Property AreaIndex As Integer
            Get
                Return _areaIndex
            End Get
            Set(ByVal value As Integer)
                _areaIndex = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If Owner IsNot Nothing Then Owner.RefreshView()
        End Sub
    End Class

End Namespace
