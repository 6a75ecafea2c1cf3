' Turns the rows of dtOri into an aggregated chart and list, based on the columns of the caller's
' grid view grv, which the caller must set before the form loads. On load, InitConfig builds the
' dtConfig schema and InitControl fills it with one row per grv column and binds it to grdData. In
' grdData the user selects columns, gives each a role in FTYPE and a chart kind in FLINE. CButton1
' runs runChart, which groups dtOri by the group columns, computes one aggregate column and one
' series per selected value column, and binds the sorted result to chartData and grdList. resetChk
' then unchecks the view options; the check boxes toggle axis scrolling, zooming and top-10
' display on the current chart, and CButton2 saves it as PNG.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmChart
    Public dtOri As DataTable
    Public dsGrid As DataSet
    Public grv As GridView
    Private Sub CCloseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCloseButton1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' InitConfig must run first, because InitControl adds rows to dtConfig, which is Nothing until
    ''' InitConfig creates it.
    ''' </summary>
    Private Sub frmChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitConfig()
        InitControl()
    End Sub
    ''' <summary>
    ''' Rows follow grv's column order and start unselected with an empty FTYPE, which runChart
    ''' treats as a group column once the row is selected. FLINE stays DBNull, which SetSeriesType
    ''' turns into a bar series.
    ''' </summary>
    Private Sub InitControl()
        For Each col As GridColumn In grv.Columns
            Dim row As DataRow = dtConfig.NewRow()
            row("B_SEL") = 0
            row("FNAME") = col.Caption
            row("FCODE") = col.FieldName
            row("FTYPE") = ""

            dtConfig.Rows.Add(row)
        Next
        grdData.DataSource = dtConfig

    End Sub
    ''' <summary>
    ''' One row per grid column: B_SEL 1 marks it selected, FNAME is the caption used as series
    ''' name, FCODE the field name in dtOri, FTYPE its role and FLINE the chart kind.
    ''' </summary>
    Public dtConfig As DataTable
    Private dt As DataTable

    Private Sub InitConfig()
        dtConfig = New DataTable

        ' Decimal, so the filters "B_SEL = 1" in Compute and Select compare numerically, and
        ' ToString of the value 1 matches the "1" checks in runChart.
        dtConfig.Columns.Add("B_SEL", GetType(Decimal))
        dtConfig.Columns.Add("FNAME")
        dtConfig.Columns.Add("FCODE")
        dtConfig.Columns.Add("FTYPE")
        dtConfig.Columns.Add("FLINE")
        dtConfig.Columns.Add("DATATYPE")

    End Sub

    Private Sub RepositoryItemCheckEdit1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemCheckEdit1.CheckedChanged
    End Sub

    ''' <summary>
    ''' Chooses the series view from the FLINE text; any other text, including empty or DBNull,
    ''' gives a bar. The series is created here and handed back through the ByRef parameter. Pie and
    ''' doughnut series also show the argument with the value, formatted as percent.
    ''' </summary>
    Private Sub SetSeriesType(ByVal row As DataRow, ByRef ser As Series)
        If row("FLINE").ToString = "线" Then
            ser = New Series(row("FNAME").ToString, ViewType.Line)
        ElseIf row("FLINE").ToString = "线（堆叠）" Then
            ser = New Series(row("FNAME").ToString, ViewType.StackedLine)
        ElseIf row("FLINE").ToString = "柱状图（堆叠）" Then
            ser = New Series(row("FNAME").ToString, ViewType.StackedBar)
        ElseIf row("FLINE").ToString = "点" Then
            ser = New Series(row("FNAME").ToString, ViewType.Point)
        ElseIf row("FLINE").ToString = "面" Then
            ser = New Series(row("FNAME").ToString, ViewType.Area)
        ElseIf row("FLINE").ToString = "面（堆叠）" Then
            ser = New Series(row("FNAME").ToString, ViewType.StackedArea)
        ElseIf row("FLINE").ToString = "饼图" Then
            ser = New Series(row("FNAME").ToString, ViewType.Pie)
            ser.PointOptions.PointView = PointView.ArgumentAndValues
            ser.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
        ElseIf row("FLINE").ToString = "环形图" Then
            ser = New Series(row("FNAME").ToString, ViewType.Doughnut)
            ser.PointOptions.PointView = PointView.ArgumentAndValues
            ser.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
        Else
            ser = New Series(row("FNAME").ToString, ViewType.Bar)
        End If

    End Sub

    ''' <summary>
    ''' Builds the whole result from scratch on each call: distinct group combinations, a text
    ''' argument per combination, one aggregated column per selected 求和, 计数 or 平均 row, then the
    ''' sorted binding.
    ''' </summary>
    Private Sub runChart()
        dtConfig.AcceptChanges()
        chartData.Series.Clear()
        dt = New DataTable
        ' Group columns are the selected rows whose type is 分组 or still empty. This count must
        ' match the loop below, or groupFields is indexed past its end.
        Dim groupCount As Integer = CInt(dtConfig.Compute("COUNT(B_SEL)", "B_SEL = 1 AND (FTYPE='分组' or FTYPE ='')"))
        ' With no group column, it returns with the series removed but the data sources still
        ' bound to the previous result.
        If groupCount = 0 Then
            Exit Sub
        End If
        Dim groupFields(groupCount - 1) As String
        Dim ii As Integer = 0
        For Each row As DataRow In dtConfig.Rows
            If row("B_SEL").ToString = "1" AndAlso (row("FTYPE").ToString = "分组" OrElse row("FTYPE").ToString = "") Then
                groupFields(ii) = row("FCODE").ToString
                ii += 1
            End If
        Next
        ' The distinct flag keeps one row per combination of group values, e.g. rows
        ' (N,2020),(N,2020),(S,2020) give two rows.
        Dim dtSrc As DataTable = dtOri.DefaultView.ToTable(True, groupFields)     '源表
        ' Copied before MY_COL and the value columns are added, so dtGroupCols holds only the
        ' group columns used to build each filter.
        Dim dtGroupCols As DataTable = dtSrc.Copy
        If dtSrc.Columns.Count >= 1 Then
            ' MY_COL is the chart argument: the group values joined with "_", so the row (N,2020)
            ' gives "N_2020" once the leading "_" is removed below.
            dtSrc.Columns.Add("MY_COL")
            For Each row As DataRow In dtSrc.Rows
                Dim argument = ""
                For jj As Integer = 0 To dtSrc.Columns.Count - 1
                    If dtSrc.Columns(jj).Caption <> "MY_COL" Then
                        argument += "_" + row(dtSrc.Columns(jj).Caption).ToString
                    End If

                Next
                If argument.Length > 0 Then
                    argument = argument.Remove(0, 1)
                End If
                row("MY_COL") = argument
            Next
        End If



        ' Only selected rows whose FTYPE is 求和, 计数 or 平均 add a value: each one adds a Decimal
        ' column named by FCODE to dtSrc and a series whose arguments come from MY_COL and whose
        ' values come from that column.
        For Each row As DataRow In dtConfig.Rows
            If row("B_SEL").ToString = "1" AndAlso row("FTYPE").ToString = "求和" Then
                Dim ser As Series
                SetSeriesType(row, ser)

                ser.ArgumentDataMember = "MY_COL"
                ser.ValueDataMembers(0) = row("FCODE").ToString
                dtSrc.Columns.Add(row("FCODE").ToString, GetType(Decimal))
                chartData.Series.Add(ser)

                ser.Visible = True
                For Each srcRow As DataRow In dtSrc.Rows
                    ' Starting with " 1=1 " lets every group condition be appended with " AND ",
                    ' e.g. " 1=1  AND REGION='N' AND YEAR is null ".
                    Dim groupFilter As String = " 1=1 "
                    For Each groupCol As DataColumn In dtGroupCols.Columns
                        ' A DBNull group value is matched with "is null", any other value (also
                        ' "") with an equality test.
                        If IsDBNull(srcRow(groupCol.Caption)) Then
                            groupFilter += " AND " + groupCol.Caption + " is null "
                        Else
                            groupFilter += " AND " + groupCol.Caption + "='" + srcRow(groupCol.Caption).ToString.Replace("'", "''") + "'"
                        End If

                    Next

                    ' SUM over the dtOri rows that match this combination; with no non-null value
                    ' the cell gets DBNull.
                    srcRow(row("FCODE").ToString) = dtOri.Compute("SUM(" + row("FCODE").ToString + ")", groupFilter)

                Next

            End If
            If row("B_SEL").ToString = "1" AndAlso row("FTYPE").ToString = "计数" Then
                Dim ser As Series

                SetSeriesType(row, ser)
                ser.ArgumentDataMember = "MY_COL"
                ser.ValueDataMembers(0) = row("FCODE").ToString
                dtSrc.Columns.Add(row("FCODE").ToString, GetType(Decimal))
                chartData.Series.Add(ser)

                ser.Visible = True
                For Each srcRow As DataRow In dtSrc.Rows
                    Dim groupFilter As String = " 1=1 "
                    For Each groupCol As DataColumn In dtGroupCols.Columns
                        If IsDBNull(srcRow(groupCol.Caption)) Then
                            groupFilter += " AND " + groupCol.Caption + " is null "
                        Else
                            groupFilter += " AND " + groupCol.Caption + "='" + srcRow(groupCol.Caption).ToString.Replace("'", "''") + "'"
                        End If

                    Next

                    ' COUNT counts only the non-null values of the field in the matching rows.
                    srcRow(row("FCODE").ToString) = dtOri.Compute("COUNT(" + row("FCODE").ToString + ")", groupFilter)

                Next
            End If

            If row("B_SEL").ToString = "1" AndAlso row("FTYPE").ToString = "平均" Then
                Dim ser As Series
                SetSeriesType(row, ser)

                ser.ArgumentDataMember = "MY_COL"
                ser.ValueDataMembers(0) = row("FCODE").ToString
                dtSrc.Columns.Add(row("FCODE").ToString, GetType(Decimal))
                chartData.Series.Add(ser)

                ser.Visible = True

                For Each srcRow As DataRow In dtSrc.Rows

                    Dim groupFilter As String = " 1=1 "
                    For Each groupCol As DataColumn In dtGroupCols.Columns
                        If IsDBNull(srcRow(groupCol.Caption)) Then
                            groupFilter += " AND " + groupCol.Caption + " is null "
                        Else
                            groupFilter += " AND " + groupCol.Caption + "='" + srcRow(groupCol.Caption).ToString.Replace("'", "''") + "'"
                        End If

                    Next

                    ' The average goes through ToString and Val, so a DBNull result becomes 0;
                    ' Math.Round to 0 digits rounds halves to even, e.g. 2.5 gives 2.
                    srcRow(row("FCODE").ToString) = Math.Round(Val(dtOri.Compute("AVG(" + row("FCODE").ToString + ")", groupFilter).ToString), 0)

                Next
            End If
        Next
        Dim eView As DataView = dtSrc.DefaultView
        ' Sorting descending by the first aggregate row in dtConfig order sets the order of both
        ' the chart points and the list rows. With no aggregate selected, chart and list are
        ' unbound.
        If dtConfig.Select("B_SEL=1 AND (FTYPE='计数' or FTYPE='求和' or FTYPE='平均')").Length > 0 Then
            eView.Sort = dtConfig.Select("B_SEL=1 AND (FTYPE='计数' or FTYPE='求和' or FTYPE='平均')")(0).Item("FCODE").ToString + " DESC"

            chartData.DataSource = eView
            ' Clearing the columns lets the grid rebuild them from the new view's schema; MY_COL
            ' is hidden because it repeats the group values.
            gvList.Columns.Clear()
            grdList.DataSource = eView
            gvList.Columns("MY_COL").Visible = False
            For Each col As GridColumn In gvList.Columns
                col.Caption = getCaptionByField(col.FieldName)
            Next
            chartData.Refresh()
            chartData.RefreshData()
        Else
            chartData.DataSource = Nothing
            gvList.Columns.Clear()
            grdList.DataSource = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Linear search in grv for the caption of a field; an unknown field or an exception gives "".
    ''' </summary>
    Private Function getCaptionByField(ByVal field As String) As String
        Try
            For Each column As GridColumn In grv.Columns
                If column.FieldName = field Then
                    Return column.Caption
                End If
            Next
            Return ""
        Catch
            Return ""
        End Try
    End Function
    Private Sub CButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton1.Click
        runChart()
        ' resetChk runs after the new series exist. Unchecking a box raises its handler only if
        ' the box was checked, which switches scrolling, zoom or top-N off again.
        resetChk()
    End Sub
    Private Sub resetChk()
        chkScrolling.Checked = False
        chkZoom.Checked = False
        chk10.Checked = False
        chkSHowOthers.Checked = False
        chkSHowOthers.Enabled = False
        If TypeOf chartData.Diagram Is XYDiagram Then
            CType(chartData.Diagram, XYDiagram).DiagramToPoint("", 1)
        End If
    End Sub
    Private Sub chkScrolling_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScrolling.CheckedChanged
        If TypeOf chartData.Diagram Is XYDiagram Then
            CType(chartData.Diagram, XYDiagram).EnableAxisXScrolling = chkScrolling.Checked
        End If

    End Sub

    Private Sub chkZoom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZoom.CheckedChanged
        If TypeOf chartData.Diagram Is XYDiagram Then
            CType(chartData.Diagram, XYDiagram).EnableAxisXZooming = chkZoom.Checked
        End If

    End Sub


    Private Sub chk10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk10.CheckedChanged
        ' Show-others can only be changed while top-10 is on. With top-N on, each series keeps its
        ' 10 top points, and the rest are merged under the argument "其他" when show-others is
        ' checked.
        chkSHowOthers.Enabled = chk10.Checked
        For Each s As Series In chartData.Series
            s.TopNOptions.Enabled = chk10.Checked
            s.TopNOptions.Count = 10
            s.TopNOptions.ShowOthers = chkSHowOthers.Checked
            s.TopNOptions.OthersArgument = "其他"
        Next
    End Sub

    Private Sub chkSHowOthers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSHowOthers.CheckedChanged
        ' Applies only to the series currently in the chart; a later runChart creates new series
        ' and resetChk unchecks the boxes again.
        For Each s As Series In chartData.Series
            s.TopNOptions.ShowOthers = chkSHowOthers.Checked
            s.TopNOptions.Count = 10
            s.TopNOptions.OthersArgument = "其他"
        Next
    End Sub

    Private Sub GridView1_RowCellStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        ' Negative handles are not data rows, so GetDataRow is only called for real config rows;
        ' selected ones are painted gold.
        If e.RowHandle < 0 Then Return
        If GridView1.GetDataRow(e.RowHandle)("B_SEL").ToString = "1" Then
            e.Appearance.BackColor = System.Drawing.Color.FromArgb(255, 215, 0)
            e.Appearance.ForeColor = System.Drawing.Color.Black
        End If
    End Sub

    Private Sub CButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton2.Click
        ' Saves the chart as it is currently shown, with its current view options, to the PNG file
        ' the user picks; cancelling does nothing.
        Dim sd As New SaveFileDialog
        sd.Filter = "图片文件(*.png)|*.png"

        If sd.ShowDialog = DialogResult.OK Then
            chartData.ExportToImage(sd.FileName, Drawing.Imaging.ImageFormat.Png)
        End If
    End Sub
End Class
