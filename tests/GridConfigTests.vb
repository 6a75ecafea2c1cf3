Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' The configured grid (InitGrid), its colour rules, row numbers and hot-track, the duplicate
''' check, and the data layer they stand on.
''' </summary>
Public Class GridConfigTests
    Inherits GridTest

    ''' <summary>
    ''' Application.DoEvents lets pending layout and paint messages run first, so the footer text is
    ''' current; First throws when no label is docked at the bottom, which fails the test instead of
    ''' returning Nothing.
    ''' </summary>
    Private Shared Function Footer(ByVal grid As CGridControl) As Label
        Application.DoEvents()
        Return FindAll(Of Label)(grid).First(Function(l) l.Dock = DockStyle.Bottom)
    End Function

    ''' <summary>
    ''' Serves both plain combo editors and MRU editors, since RepositoryItemMRUEdit derives from
    ''' RepositoryItemComboBox; items come back as strings in list order, so an empty first item
    ''' reads as "".
    ''' </summary>
    Private Shared Function Items(ByVal edit As RepositoryItem) As String()
        Return DirectCast(edit, RepositoryItemComboBox).Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub ConfiguredGrid_TakesColumnsViewAndMenuFromTheDatabase()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Dim gv = View(grid)
        Assert.Equal("SELECT * FROM T_ORDER", grid.SQL)
        Assert.Equal("T_ORDER", grid.BizTable)
        Assert.Equal({"单号", "货物", "司机", "数量", "单价", "金额", "装货时间", "审核"}, Headers(grid))
        ' Widths are read in DisplayIndex order, the same order Headers uses, so each width pairs
        ' with a caption: 单号 100, 货物 80, and so on to 审核 50.
        Assert.Equal({100, 80, 80, 60, 60, 80, 140, 50}, Dgv(grid).Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.Width))
        Assert.True(DgvCol(grid, "BILL_NO").Frozen)
        ' The expected text is built with the current culture's "f" pattern, so the check holds on
        ' any culture the tests run under.
        Assert.Equal(New DateTime(2026, 12, 1, 8, 0, 0).ToString("f"), Dgv(grid)(DgvCol(grid, "LOAD_DATE").Index, 0).FormattedValue)
        Assert.Contains(FindAll(Of Label)(grid), Function(l) l.Visible AndAlso l.Dock = DockStyle.Top AndAlso l.Text = "订单")
        Assert.True(Footer(grid).Visible)
        ' 60 is the AMOUNT sum over the two seeded rows; the ORDER2 grid reads the same column's
        ' average as 30.
        Assert.Contains("金额: 60", Footer(grid).Text)
        Assert.Equal(SummaryItemType.Sum, gv.Columns("QTY").SummaryItem.SummaryType)
        ' Single also asserts that the seed defines exactly one group summary.
        Dim qtySum As GridGroupSummaryItem = gv.GroupSummary.Single()
        Assert.Equal({"QTY", "Sum"}, {qtySum.FieldName, qtySum.SummaryType.ToString()})
        Assert.Same(gv.Columns("QTY"), qtySum.ShowInGroupColumnFooter)
        ' CARGO's code type has B_EDIT 0: a fixed list; DRIVER's list is S_DROP's SQL.
        Assert.IsNotType(Of RepositoryItemMRUEdit)(gv.Columns("CARGO").ColumnEdit)
        Assert.Equal({"", "钢材", "煤炭"}, Items(gv.Columns("CARGO").ColumnEdit))
        Assert.Equal({"", "李四", "王五"}, Items(gv.Columns("DRIVER").ColumnEdit))
        Assert.Equal(FilterPopupMode.CheckedList, gv.Columns("CARGO").OptionsFilter.FilterPopupMode)
        Assert.Equal(FilterPopupMode.DateAlt, gv.Columns("LOAD_DATE").OptionsFilter.FilterPopupMode)
        Assert.Equal(DataGridViewContentAlignment.MiddleCenter, DgvCol(grid, "AMOUNT").HeaderCell.Style.Alignment)
        ' Header and cell alignment are set apart: AMOUNT's header is centred while its cells are
        ' right-aligned, and QTY's cells are centred.
        Assert.Equal(DataGridViewContentAlignment.MiddleRight, Look(grid, 1, "AMOUNT").Alignment)
        Assert.Equal(DataGridViewContentAlignment.MiddleCenter, Look(grid, 1, "QTY").Alignment)
    End Sub

    <Fact>
    Public Sub InitGrid_SummaryKindsGroupingFixRightMruListsAlignmentAndViewOptions()
        NewDatabase()
        ' ORDER2 reuses T_ORDER with its own columns: BILL_NO counts with a head summary, QTY
        ' takes the max with a foot summary and is fixed right, PRICE and AMOUNT take min and
        ' average, CARGO uses code type CITY and DRIVER uses S_DROP row ME, whose query returns
        ' the [USER_NAME] placeholder as text.
        Exec("INSERT INTO GRID_BIZ_TYPE VALUES ('ORDER2','SELECT * FROM T_ORDER','T_ORDER','1','0','0','');
              INSERT INTO S_DROP VALUES ('ME','SELECT ''[USER_NAME]''','1');
              INSERT INTO GRID_CAR (INTER_ID,BIZ_TYPE,COL_FIELD,COL_CAPTION,COL_SEQ,COL_WIDTH,DATA_TYPE,B_GROUP,B_EDIT,COL_FOOT,
                B_SUM_HEAD,B_SUM_FOOT,COL_FOOT_FORMAT,COL_FIX,DROP_CODE,DROP_CODE2,HEAD_POS,CELL_POS) VALUES
              (21,'ORDER2','BILL_NO','单号',0,90,'文本',1,'只读','计数','1',NULL,'{0}单',NULL,NULL,NULL,'居左','居左'),
              (22,'ORDER2','QTY','数量',1,60,'数字',NULL,'可编辑','最大值',NULL,'1','{0}','右',NULL,NULL,'居右',NULL),
              (23,'ORDER2','PRICE','单价',2,60,'数字',NULL,'可编辑','最小值',NULL,NULL,'0.00',NULL,NULL,NULL,NULL,NULL),
              (24,'ORDER2','AMOUNT','金额',3,60,'数字',NULL,'可编辑','平均值',NULL,NULL,NULL,NULL,NULL,NULL,NULL,NULL),
              (25,'ORDER2','CARGO','城市',4,60,'文本',NULL,'可编辑',NULL,NULL,NULL,NULL,NULL,'CITY',NULL,NULL,NULL),
              (26,'ORDER2','DRIVER','司机',5,60,'文本',NULL,'可编辑',NULL,NULL,NULL,NULL,NULL,NULL,'ME',NULL,NULL);")
        Dim grid As CGridControl = ShowGrid("ORDER2")
        Dim gv = View(grid)
        ' AUTO_WIDTH fills the width; a COL_FOOT shows the footer though SHOW_FOOTER is 0.
        Assert.Equal(DataGridViewAutoSizeColumnMode.Fill, DgvCol(grid, "PRICE").AutoSizeMode)
        Assert.False(FindAll(Of Label)(grid).First(Function(l) l.Dock = DockStyle.Top).Visible)
        Dim text As String = Footer(grid).Text
        ' Worked footer: BILL_NO counts 2 rows and COL_FOOT_FORMAT '{0}单' makes 2单; QTY's max is
        ' 10 and PRICE's min 2.5 over the same rows; AMOUNT averages 30, half the 60 sum the ORDER
        ' grid shows.
        For Each part As String In {"单号: 2单", "数量: 10", "单价: 2.5", "金额: 30"}
            Assert.Contains(part, text)
        Next
        Assert.Equal(New SummaryItemType() {SummaryItemType.Count, SummaryItemType.Max, SummaryItemType.Min, SummaryItemType.Average},
                     {"BILL_NO", "QTY", "PRICE", "AMOUNT"}.Select(Function(f) gv.Columns(f).SummaryItem.SummaryType).ToArray())
        Assert.Equal(2, gv.GroupSummary.Count)
        ' The group summary's format puts the caption and a full-width colon before
        ' COL_FOOT_FORMAT, unlike the footer's half-width "单号: ".
        Assert.Equal({"BILL_NO", "单号：{0}单"}, {gv.GroupSummary(0).FieldName, gv.GroupSummary(0).DisplayFormat})
        ' B_SUM_HEAD gives a group summary tied to no column footer, while QTY's B_SUM_FOOT ties
        ' its summary to QTY's group footer.
        Assert.Null(gv.GroupSummary(0).ShowInGroupColumnFooter)
        Assert.Same(gv.Columns("QTY"), gv.GroupSummary(1).ShowInGroupColumnFooter)
        ' B_GROUP groups by the bill number; COL_FIX 右 puts QTY last.
        Assert.Equal(0, gv.Columns("BILL_NO").GroupIndex)
        Assert.True(gv.OptionsView.ShowGroupPanel)
        ' QTY has COL_SEQ 1, second after BILL_NO, yet COL_FIX 右 moves it to the last shown
        ' header.
        Assert.Equal("数量", Headers(grid).Last())
        ' HEAD_POS and CELL_POS 居左 both give MiddleLeft on BILL_NO; QTY sets only HEAD_POS 居右, so
        ' only its header is checked.
        Assert.Equal(DataGridViewContentAlignment.MiddleLeft, DgvCol(grid, "BILL_NO").HeaderCell.Style.Alignment)
        Assert.Equal(DataGridViewContentAlignment.MiddleLeft, Look(grid, 0, "BILL_NO").Alignment)
        Assert.Equal(DataGridViewContentAlignment.MiddleRight, DgvCol(grid, "QTY").HeaderCell.Style.Alignment)
        ' Code types and S_DROP rows with B_EDIT 1 let the user type; [USER_NAME] is the user.
        Assert.IsType(Of RepositoryItemMRUEdit)(gv.Columns("CARGO").ColumnEdit)
        Assert.Equal({"", "上海", "北京"}, Items(gv.Columns("CARGO").ColumnEdit))
        Assert.IsType(Of RepositoryItemMRUEdit)(gv.Columns("DRIVER").ColumnEdit)
        ' The list is the empty item plus the single row the query returns, 张三.
        Assert.Equal({"", "张三"}, Items(gv.Columns("DRIVER").ColumnEdit))
    End Sub

    <Fact>
    Public Sub DataGroupColumns_ShowByTheStaffsTitleAndDepartment()
        NewDatabase()
        Exec("UPDATE GRID_CAR SET DATA_GROUP='运输部' WHERE COL_FIELD='PRICE'; UPDATE GRID_CAR SET DATA_GROUP='财务部' WHERE COL_FIELD='AMOUNT';")
        ' Each pair sets TITLE on every S_STAFF row and gives which DATA_GROUP columns, 单价 (运输部)
        ' and 金额 (财务部), must show in header order: 部门 keeps only the 运输部 column, 司机 shows neither,
        ' and 全部, 个人 and an empty title show both.
        For Each c As String() In New String()() {New String() {"全部", "单价金额"}, New String() {"部门", "单价"},
                                                 New String() {"个人", "单价金额"}, New String() {"", "单价金额"}, New String() {"司机", ""}}
            Exec("UPDATE S_STAFF SET TITLE='" & c(0) & "'")
            Dim grid As CGridControl = ShowGrid()
            ' Only the two grouped captions are joined, so other headers cannot sway the
            ' comparison; an empty expected string means both are hidden.
            Assert.Equal(c(1), String.Concat(Headers(grid).Where(Function(h) h = "单价" OrElse h = "金额")))
            ' Disposing the form makes the next pass show a fresh grid that reads the new title.
            grid.FindForm().Dispose()
        Next
    End Sub

    <Fact>
    Public Sub ColourRules_PaintTheCellsTheyMatch()
        NewDatabase()
        ' Row 0 gets a far-future load date and row 1 a past one, so the date rule can tell them
        ' apart.
        Exec("UPDATE T_ORDER SET LOAD_DATE = CASE ORDER_ID WHEN 1 THEN '2999-01-01 00:00:00' ELSE '2000-01-01 00:00:00' END")
        ' Rule i targets fields(i): the leading numbers 8, 2, 3, 4, 1, 7, 5 line up with APPROVED,
        ' CARGO, DRIVER, QTY, BILL_NO, LOAD_DATE and PRICE. Rule 1 tests CREATE_BY but paints
        ' BILL_NO; '[AMOUNT]' compares QTY with the same row's AMOUNT.
        Dim rules As String() = {"8,'','为空',''", "2,'','在范围内','钢材,铁矿'", "3,'','不在范围内','王五,赵六'", "4,'','小于','[AMOUNT]'",
                                 "1,'CREATE_BY','等于','张三'", "7,'','日期+X天小于等于今天','0'", "5,'','大于等于','5'"}
        For i As Integer = 0 To rules.Length - 1
            ' Each rule paints its own back colour (10, 20, 30 + i), so a match traces to its
            ' rule; the fore colour -16777216 is opaque black, read back as Color.Black on QTY;
            ' only the QTY rule (i = 3) is bold, and each rule has SEQ 1.
            Exec(String.Format("INSERT INTO GRID_COLOR VALUES ({0},{1},-16777216,'{2}',1)", rules(i), Color.FromArgb(10, 20, 30 + i).ToArgb(), If(i = 3, "1", "0")))
        Next
        ' A second PRICE rule with SEQ 2 and no condition paints Color.Blue's ARGB value, reached
        ' only where PRICE's first rule fails.
        Exec("INSERT INTO GRID_COLOR VALUES (5,'','无条件','',-16776961,-1,'0',2)")
        Dim grid As CGridControl = ShowGrid()
        ' Clears the selection the grid starts with, so Look reads rule colours and not selection
        ' colours.
        Dgv(grid).ClearSelection()
        Dim fields As String() = {"APPROVED", "CARGO", "DRIVER", "QTY", "BILL_NO", "LOAD_DATE", "PRICE"}
        ' Each string holds the expected match for rows 0 and 1: QTY is below AMOUNT on both
        ' ("11"), LOAD_DATE matches only the past date on row 1 ("01"), and PRICE's 大于等于 5 holds
        ' only on row 0 ("10").
        Dim hits As String() = {"10", "10", "01", "11", "10", "01", "10"}
        For i As Integer = 0 To fields.Length - 1
            For h As Integer = 0 To 1
                Dim painted As Boolean = Look(grid, h, fields(i)).BackColor = Color.FromArgb(10, 20, 30 + i)
                Assert.True(painted = (hits(i)(h) = "1"c), fields(i) & " row " & h)
            Next
        Next
        Assert.True(Look(grid, 1, "QTY").Font.Bold)
        Assert.Equal(Color.Black.ToArgb(), Look(grid, 1, "QTY").ForeColor.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), Look(grid, 0, "AMOUNT").BackColor.ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), Look(grid, 1, "AMOUNT").BackColor.ToArgb())
        ' Rules go in SEQ order and the first that matches paints: PRICE's second rule on row 1 only.
        Assert.Equal(Color.Blue.ToArgb(), Look(grid, 1, "PRICE").BackColor.ToArgb())
        ' A selected cell is not painted by the rules.
        SelectCells(grid, 0, "AMOUNT")
        Assert.NotEqual(Color.Red.ToArgb(), Look(grid, 0, "AMOUNT").BackColor.ToArgb())
    End Sub

    ''' <summary>
    ''' 不在范围内 paints a value outside its list and stops; a value in the list goes on to the
    ''' column's next rules.
    ''' </summary>
    <Fact>
    Public Sub ColourRule_NotInList_PaintsAndStops_OrLeavesTheValueToTheNextRules()
        NewDatabase()
        Exec("UPDATE T_ORDER SET APPROVED = CASE ORDER_ID WHEN 1 THEN '运输中' ELSE '已完成' END")
        ' The new rows become handles 2 and 3 with no other fields set, giving four APPROVED
        ' values: 运输中, 已完成, 待发车, 已取消.
        Exec("INSERT INTO T_ORDER (ORDER_ID, BILL_NO, APPROVED) VALUES (3,'B003','待发车'),(4,'B004','已取消')")
        Dim colours As Color() = {Color.Orange, Color.Green, Color.Cyan}
        Exec(String.Format("INSERT INTO GRID_COLOR VALUES (8,'','不在范围内','已完成,已取消',{0},-1,'0',1),(8,'','等于','已完成',{1},-1,'0',2),
              (8,'','不为空','',{2},-1,'0',3)", colours(0).ToArgb(), colours(1).ToArgb(), colours(2).ToArgb()))
        Dim grid As CGridControl = ShowGrid()
        Dgv(grid).ClearSelection()
        ' Worked through: 运输中 and 待发车 are outside the list, so orange, and stop; 已完成 is in it and
        ' matches 等于 for green; 已取消 is in it, fails 等于 and falls to 不为空 for cyan, giving colours
        ' 0, 1, 0, 2.
        Assert.Equal({0, 1, 0, 2}.Select(Function(i) colours(i).ToArgb()), Enumerable.Range(0, 4).Select(Function(h) Look(grid, h, "APPROVED").BackColor.ToArgb()))
    End Sub

    <Fact>
    Public Sub RowNumbers_ShowInTheRowIndicator()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Dim drawn As New Dictionary(Of Integer, String)
        grid.ShowRowNumber = True
        ' The handler records the text the grid gives each row's indicator; DoEvents and Refresh
        ' make the rows paint so it runs before the asserts, and handle 0 shows 1, so numbers are
        ' one-based.
        AddHandler View(grid).CustomDrawRowIndicator, Sub(s, e) drawn(e.RowHandle) = e.Info.DisplayText
        Application.DoEvents()
        Dgv(grid).Refresh()
        Assert.Equal(40, View(grid).IndicatorWidth)
        Assert.Equal("1", drawn(0))
        Assert.Equal("2", drawn(1))
    End Sub

    <Fact>
    Public Sub HotTrack_HighlightsTheRowUnderTheMouse()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Dgv(grid).ClearSelection()
        ' The CARGO cell of row 1 in DataGridView client coordinates, so a point 5 pixels inside
        ' it lies over row 1.
        Dim r As Rectangle = Dgv(grid).GetCellDisplayRectangle(DgvCol(grid, "CARGO").Index, 1, False)
        MouseAt(grid, New Point(r.X + 5, r.Y + 5))
        Assert.Equal(Color.FromArgb(0, 206, 209), Look(grid, 1, "CARGO").BackColor)
        Assert.NotEqual(Color.FromArgb(0, 206, 209), Look(grid, 0, "CARGO").BackColor)
        ' Selecting another cell of the hovered row gives the whole row the selection colours,
        ' which win over the hover colour on CARGO too.
        SelectCells(grid, 1, "DRIVER")
        Assert.Equal(Color.FromArgb(65, 105, 225), Look(grid, 1, "CARGO").BackColor)
        Assert.Equal(Color.White, Look(grid, 1, "CARGO").ForeColor)
        ' Off the rows nothing is highlighted.
        MouseAt(grid, New Point(r.X + 5, 2))
        Assert.NotEqual(Color.FromArgb(0, 206, 209), Look(grid, 1, "CARGO").BackColor)
        Assert.NotEqual(Color.FromArgb(65, 105, 225), Look(grid, 1, "CARGO").BackColor)
    End Sub

    <Fact>
    Public Sub QuickUpdateView_CentersEveryColumnInTheDesignerOnly()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Dim amount As GridColumn = View(grid).Columns("AMOUNT")
        grid.QuickUpdateView = True
        ' Outside design mode, setting QuickUpdateView leaves AMOUNT's cells right-aligned (Far).
        Assert.Equal(HorzAlignment.Far, amount.AppearanceCell.TextOptions.HAlignment)
        ' The designer's licence context makes the grid see design mode.
        Dim runtime As System.ComponentModel.LicenseContext = System.ComponentModel.LicenseManager.CurrentContext
        System.ComponentModel.LicenseManager.CurrentContext = New System.ComponentModel.Design.DesigntimeLicenseContext()
        Try
            grid.QuickUpdateView = True
        Finally
            ' Restoring the previous context in Finally keeps later tests out of design mode even
            ' if the setter throws.
            System.ComponentModel.LicenseManager.CurrentContext = runtime
        End Try
        Assert.Equal(HorzAlignment.Center, amount.AppearanceCell.TextOptions.HAlignment)
        Assert.Equal(HorzAlignment.Center, amount.AppearanceHeader.TextOptions.HAlignment)
    End Sub

    <Fact>
    Public Sub CheckRptData_FindsDuplicatesInTheGridAndInTheDatabase()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' Rows added to this table are what the duplicate check sees in the grid.
        Dim dt As DataTable = grid.DataSource
        ' An edited row is not its own duplicate in the database.
        Assert.True(EditCell(grid, 0, "PRICE", "6"))
        ' ORDER_ID names the key column; the messages below quote the BILL_NO value that repeats.
        Assert.Equal("", grid.CheckRptData("ORDER_ID"))
        ' A check that cannot run says why, and is not read as no duplicates.
        Assert.Contains("NO_SUCH", grid.CheckRptData("NO_SUCH"))
        Dim r As DataRow = dt.NewRow()
        r("ORDER_ID") = 3
        r("BILL_NO") = "B001"
        dt.Rows.Add(r)
        ' The new row's BILL_NO B001 repeats row 0's within the grid, which gives the grid
        ' message, not the database one.
        Assert.Equal("检测到重复信息【B001】，请检查，并避免重复数据！", grid.CheckRptData("ORDER_ID"))
        Exec("INSERT INTO T_ORDER (ORDER_ID, BILL_NO) VALUES (9, 'B009')")
        r("BILL_NO") = "B009"
        ' B009 now exists only in a database row outside the grid, so the database message is
        ' returned.
        Assert.Equal("检测到数据库有重复信息【B009】，请检查，并避免重复录入！", grid.CheckRptData("ORDER_ID"))
        r("BILL_NO") = "B003"
        ' B003 is neither in the grid nor in T_ORDER, so the check returns an empty string.
        Assert.Equal("", grid.CheckRptData("ORDER_ID"))
    End Sub

End Class
