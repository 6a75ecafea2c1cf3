Imports System.Reflection
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPivotGrid
Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' The data pivot chart the grid's menu opens, and the pivot grid: fields chosen
''' in the form's field list as a user does.
''' </summary>
Public Class PivotTests
    Inherits GridTest

    ''' <summary>The seed orders plus a second 煤炭 order, shown in the configured grid.</summary>
    Private Shared Function ShowOrders(Optional ByVal moreRows As String = "") As CGridControl
        NewDatabase()
        Exec("INSERT INTO T_ORDER VALUES (3,'B003','煤炭','王五',20,1,20,NULL,NULL,'张三')" & moreRows & ";")
        Return ShowGrid()
    End Function

    Private Shared Function OpenChart(ByVal grid As CGridControl) As frmChart
        ClickMenu(grid, "数据透视")
        Return Application.OpenForms.OfType(Of frmChart)().Single()
    End Function

    ''' <summary>
    ''' In the form's field list (grdData over config): clicks the field's 选 box, then picks the
    ''' given 统计方式 and 图例 from their combo boxes.
    ''' </summary>
    Private Shared Sub Choose(ByVal frm As Form, ByVal config As DataTable, ByVal field As String, Optional ByVal ftype As String = "", Optional ByVal fline As String = "")
        Dim dgv As DataGridView = DirectCast(Find(Of CGridControl)(frm, "grdData").Controls(0), DataGridView)
        Dim row As Integer = config.Rows.IndexOf(config.Select("FCODE='" & field & "'")(0))
        Edit(dgv, row, "B_SEL", Nothing)
        If ftype <> "" Then Edit(dgv, row, "FTYPE", ftype)
        If fline <> "" Then Edit(dgv, row, "FLINE", fline)
    End Sub

    ''' <summary>Clicks the check box cell (value Nothing) or picks the value in the cell's combo box.</summary>
    Private Shared Sub Edit(ByVal dgv As DataGridView, ByVal row As Integer, ByVal field As String, ByVal value As String)
        Dim col As Integer = dgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) DirectCast(c.Tag, GridColumn).FieldName = field).Index
        dgv.CurrentCell = dgv(col, row)
        dgv.BeginEdit(True)
        If value Is Nothing Then
            GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(col, row)})
        Else
            Dim cb As ComboBox = DirectCast(dgv.EditingControl, ComboBox)
            cb.SelectedIndex = cb.Items.IndexOf(value)
        End If
        dgv.EndEdit()
    End Sub

    ''' <summary>The rows the list under the chart shows, in order, as "field=value" lines.</summary>
    Private Shared Function ListRows(ByVal frm As frmChart, ParamArray fields() As String) As String()
        Dim gv As GridView = DirectCast(Find(Of CGridControl)(frm, "grdList").MainView, GridView)
        Return Enumerable.Range(0, gv.RowCount).Select(Function(r) String.Join(" ", fields.Select(Function(f) f & "=" & gv.GetDataRow(r)(f).ToString()))).ToArray()
    End Function

    <Fact>
    Public Sub PivotChart_FromGridMenu_GroupsSumsCountsAveragesIntoListAndSeries()
        Dim grid As CGridControl = ShowOrders()
        Dim frm As frmChart = OpenChart(grid)
        Choose(frm, frm.dtConfig, "CARGO", "分组")
        Choose(frm, frm.dtConfig, "QTY", "求和")
        Choose(frm, frm.dtConfig, "PRICE", "计数")
        Choose(frm, frm.dtConfig, "AMOUNT", "平均", "饼图")
        Find(Of CButton)(frm, "CButton1").PerformClick()

        ' Sorted descending by the first aggregate (QTY): 煤炭 24 before 钢材 10.
        Assert.Equal({"CARGO=煤炭 QTY=24 PRICE=2 AMOUNT=15", "CARGO=钢材 QTY=10 PRICE=1 AMOUNT=50"}, ListRows(frm, "CARGO", "QTY", "PRICE", "AMOUNT"))
        Dim gvList As GridView = DirectCast(Find(Of CGridControl)(frm, "grdList").MainView, GridView)
        Assert.False(gvList.Columns("MY_COL").Visible)
        Assert.Equal({"货物", "数量", "单价", "金额"}, {"CARGO", "QTY", "PRICE", "AMOUNT"}.Select(Function(f) gvList.Columns(f).Caption))

        Dim chart As CChartControl = Find(Of CChartControl)(frm, "chartData")
        Dim series As List(Of Series) = chart.Series.Cast(Of Series)().ToList()
        Assert.Same(Find(Of CGridControl)(frm, "grdList").DataSource, chart.DataSource)
        Assert.Equal({"数量:QTY", "单价:PRICE", "金额:AMOUNT"}, series.Select(Function(s) s.Name & ":" & s.ValueDataMembers(0)))
        Assert.All(series, Sub(s) Assert.Equal("MY_COL", s.ArgumentDataMember))
        Assert.Equal(PointView.ArgumentAndValues, series(2).PointOptions.PointView)
        Assert.Equal(NumericFormat.Percent, series(2).PointOptions.ValueNumericOptions.Format)
    End Sub

    ''' <summary>
    ''' A ticked field left without a type groups too; groups join with "_"; an empty group value
    ''' and a value with a quote are matched; with no aggregate left the list and chart are cleared;
    ''' with a value field but no group the click ends without a throw.
    ''' </summary>
    <Fact>
    Public Sub PivotChart_GroupsByEveryTickedField_EmptyAndQuotedValues_ClearsWithoutAggregate()
        Dim grid As CGridControl = ShowOrders(",(4,'B004',NULL,'O''Neil',7,1,7,NULL,NULL,'张三'),(5,'B005','','赵六',3,1,3,NULL,NULL,'张三')")
        Dim frm As frmChart = OpenChart(grid)
        Choose(frm, frm.dtConfig, "CARGO")
        Choose(frm, frm.dtConfig, "DRIVER", "分组")
        Choose(frm, frm.dtConfig, "QTY", "求和")
        Find(Of CButton)(frm, "CButton1").PerformClick()
        Assert.Equal({"MY_COL=煤炭_王五 QTY=20", "MY_COL=钢材_王五 QTY=10", "MY_COL=_O'Neil QTY=7", "MY_COL=煤炭_李四 QTY=4", "MY_COL=_赵六 QTY=3"}, ListRows(frm, "MY_COL", "QTY"))

        Choose(frm, frm.dtConfig, "QTY")
        Find(Of CButton)(frm, "CButton1").PerformClick()
        Dim chart As CChartControl = Find(Of CChartControl)(frm, "chartData")
        Assert.Null(Find(Of CGridControl)(frm, "grdList").DataSource)
        Assert.Null(chart.DataSource)
        Assert.Empty(chart.Series.Cast(Of Series)())

        ' Only a value field ticked, no group: the click ends without a throw.
        Choose(frm, frm.dtConfig, "CARGO")
        Choose(frm, frm.dtConfig, "DRIVER")
        Choose(frm, frm.dtConfig, "QTY", "求和")
        Find(Of CButton)(frm, "CButton1").PerformClick()
        Assert.Empty(chart.Series.Cast(Of Series)())
    End Sub

    ''' <summary>The heights of the bars the chart draws in the colour, left to right (below its legend).</summary>
    Private Shared Function Bars(ByVal chart As Control, ByVal tint As Color) As List(Of Integer)
        Dim heights As New List(Of Integer)
        Using bmp As New Bitmap(chart.Width, chart.Height)
            chart.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
            Dim before As Integer = 0
            For x As Integer = 0 To bmp.Width - 1
                Dim h As Integer = Enumerable.Range(20, bmp.Height - 20).Count(Function(y) bmp.GetPixel(x, y).ToArgb() = tint.ToArgb())
                If h > 0 AndAlso before = 0 Then heights.Add(h)
                before = h
            Next
        End Using
        Return heights
    End Function

    ''' <summary>
    ''' 只显示前10项 keeps each series' own ten largest values and 显示其他 one 其他 point with the rest
    ''' of that series; scrolling and zoom reach the chart; 导出图片 saves a PNG through its dialog.
    ''' </summary>
    <Fact>
    Public Sub PivotChart_TopTenOthersScrollZoom_AndExportsPng()
        ' Twelve orders: QTY's largest sums and AMOUNT's come from different orders.
        Dim grid As CGridControl = ShowOrders(String.Concat(Enumerable.Range(4, 9).Select(Function(i) $",({i},'B{i:000}','钢材','王五',{23 - i},1,{i + 7},NULL,NULL,'张三')")))
        Dim png As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        Dim frm As frmChart = OpenChart(grid)
        Choose(frm, frm.dtConfig, "BILL_NO", "分组")
        Choose(frm, frm.dtConfig, "QTY", "求和")
        Choose(frm, frm.dtConfig, "AMOUNT", "求和")
        Find(Of CButton)(frm, "CButton1").PerformClick()
        Dim chart As CChartControl = Find(Of CChartControl)(frm, "chartData")
        Dim top10 As CCheckEdit = Find(Of CCheckEdit)(frm, "chk10")
        Dim others As CCheckEdit = Find(Of CCheckEdit)(frm, "chkSHowOthers")
        top10.Checked = True
        Assert.True(others.Enabled)
        others.Checked = True
        ' QTY in blue, AMOUNT in orange, measured against AMOUNT's largest, 50.
        Dim qty As List(Of Integer) = Bars(chart, Color.SteelBlue), amount As List(Of Integer) = Bars(chart, Color.DarkOrange)
        Dim unit As Double = amount.Max() / 50
        Assert.Equal({20, 19, 18, 17, 16, 15, 14, 13, 12, 11, 14}, qty.Select(Function(h) CInt(Math.Round(h / unit))))
        Assert.Equal({50, 20, 19, 18, 17, 16, 15, 14, 13, 12, 21}, amount.Select(Function(h) CInt(Math.Round(h / unit))))
        top10.Checked = False
        Assert.False(others.Enabled)
        Assert.Equal(12, Bars(chart, Color.SteelBlue).Count)
        Find(Of CCheckEdit)(frm, "chkScrolling").Checked = True
        Find(Of CCheckEdit)(frm, "chkZoom").Checked = True
        Dim diagram As XYDiagram = DirectCast(chart.Diagram, XYDiagram)
        Assert.True(diagram.EnableAxisXScrolling AndAlso diagram.EnableAxisXZooming)

        SaveAs(png)
        Find(Of CButton)(frm, "CButton2").PerformClick()
        Using img As Image = Image.FromFile(png)
            Assert.Equal(Imaging.ImageFormat.Png.Guid, img.RawFormat.Guid)
        End Using
        IO.File.Delete(png)
    End Sub

    ''' <summary>The host gives frmChart2 a shown grid's rows and view.</summary>
    <Fact>
    Public Sub PivotGrid_PutsChosenFieldsInAreas()
        Dim grid As CGridControl = ShowOrders()
        Dim frm As New frmChart2 With {.dtOri = DirectCast(grid.DataSource, DataTable), .grv = DirectCast(grid.MainView, GridView)}
        frm.Show()
        Choose(frm, frm.dtConfig, "CARGO", "纵轴")
        Choose(frm, frm.dtConfig, "DRIVER", "横轴")
        Choose(frm, frm.dtConfig, "QTY", "数据")
        Choose(frm, frm.dtConfig, "APPROVED", "筛选")
        Choose(frm, frm.dtConfig, "BILL_NO")
        Dim generate As Action = Sub() Find(Of CButton)(frm, "CButton1").PerformClick()
        generate()
        Dim pivot As PivotGridControl = Find(Of PivotGridControl)(frm, "PivotGridControl1")
        Dim areas As Func(Of String()) = Function() pivot.Fields.Cast(Of PivotGridField)().Select(Function(f) f.Caption & ":" & f.FieldName & ":" & f.Area.ToString()).ToArray()
        Assert.Equal({"单号:BILL_NO:FilterArea", "货物:CARGO:RowArea", "司机:DRIVER:ColumnArea", "数量:QTY:DataArea", "审核:APPROVED:FilterArea"}, areas())

        Choose(frm, frm.dtConfig, "BILL_NO")
        generate()
        Assert.Equal(4, areas().Length)
    End Sub

End Class
