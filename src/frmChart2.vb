Public Class frmChart2
    ''' <summary>
    ''' Source table that runChart binds to the pivot grid after its fields are built.
    ''' </summary>
    Public dtOri As DataTable
    Public dsGrid As DataSet
    ''' <summary>
    ''' Grid view whose columns supply the rows of the field list, so it must be set before the form
    ''' loads.
    ''' </summary>
    Public grv As DevExpress.XtraGrid.Views.Grid.GridView
    Public dtConfig As DataTable

    Private Sub CCloseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCloseButton1.Click
        Me.Close()
    End Sub
    Private dt As DataTable
    ''' <summary>
    ''' InitConfig must run first because InitControl adds rows to the table it creates; any
    ''' dtConfig assigned from outside is replaced here.
    ''' </summary>
    Private Sub frmChart2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitConfig()
        InitControl()
    End Sub
    Private Sub InitControl()
        ' Each source column becomes one unselected row with an empty FTYPE; the caption is shown
        ' and the field name is used to bind the pivot field.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In grv.Columns
            Dim drColumn As DataRow = dtConfig.NewRow()
            drColumn("B_SEL") = 0
            drColumn("FNAME") = col.Caption
            drColumn("FCODE") = col.FieldName
            drColumn("FTYPE") = ""
            dtConfig.Rows.Add(drColumn)
        Next
        grdData.DataSource = dtConfig
    End Sub
    Private Sub InitConfig()
        dtConfig = New DataTable()
        dtConfig.Columns.Add("B_SEL", GetType(Decimal))
        dtConfig.Columns.Add("FNAME")
        dtConfig.Columns.Add("FCODE")
        dtConfig.Columns.Add("FTYPE")
        dtConfig.Columns.Add("FLINE")
        dtConfig.Columns.Add("DATATYPE")
    End Sub
    Private Sub RepositoryItemCheckEdit1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemCheckEdit1.CheckedChanged
    End Sub
    Private Sub runChart()
        ' Commits pending edits to the check and type cells, then rebuilds the pivot fields from
        ' scratch on each run.
        dtConfig.AcceptChanges()
        PivotGridControl1.Fields.Clear()
        For Each dr As DataRow In dtConfig.Rows
            ' A B_SEL of Decimal 1 gives "1"; a value of 0 or a null cell gives something else, so
            ' that row is skipped.
            If dr("B_SEL").ToString() = "1" Then
                Dim field As New DevExpress.XtraPivotGrid.PivotGridField
                field.Caption = dr("FNAME").ToString()
                field.FieldName = dr("FCODE").ToString()
                ' The three FTYPE labels map to the column, row and data areas; an empty or any
                ' other value puts the field in the filter area.
                If dr("FTYPE") = "横轴" Then
                    field.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea
                ElseIf dr("FTYPE") = "纵轴" Then
                    field.Area = DevExpress.XtraPivotGrid.PivotArea.RowArea
                ElseIf dr("FTYPE") = "数据" Then
                    field.Area = DevExpress.XtraPivotGrid.PivotArea.DataArea
                Else
                    field.Area = DevExpress.XtraPivotGrid.PivotArea.FilterArea
                End If
                PivotGridControl1.Fields.Add(field)
            End If
        Next
        PivotGridControl1.DataSource = dtOri
    End Sub
    ''' <summary>
    ''' Returns the caption of the first grid column with this field name, or an empty string if
    ''' none matches or an exception occurs.
    ''' </summary>
    Private Function getCaptionByField(ByVal field As String) As String
        Try
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In grv.Columns
                If col.FieldName = field Then
                    Return col.Caption
                End If
            Next
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub CButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton1.Click
        runChart()
        resetChk()
    End Sub
    Private Sub resetChk()

    End Sub

    Private Sub GridView1_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        ' Negative handles are group or special rows, which have no data row.
        If e.RowHandle >= 0 Then
            If GridView1.GetDataRow(e.RowHandle)("B_SEL").ToString() = "1" Then
                e.Appearance.BackColor = Color.FromArgb(255, 215, 0)
                e.Appearance.ForeColor = Color.Black
            End If
        End If
    End Sub
End Class
