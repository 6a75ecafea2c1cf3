Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' Calculations (on a cell change, through the calc dialog, for selected or all rows) and batch
''' input.
''' </summary>
Public Class GridCalcTests
    Inherits GridTest

    ''' <summary>
    ''' Returns the AMOUNT of the first two rows, in that order.
    ''' </summary>
    Private Shared Function Amounts(ByVal grid As CGridControl) As Object()
        Return {Row(grid, 0)("AMOUNT"), Row(grid, 1)("AMOUNT")}
    End Function

    ''' <summary>
    ''' A grid whose AMOUNT cells are all 0, so a calculation shows where it ran; moreSql changes
    ''' the data or configuration before the grid is shown.
    ''' </summary>
    Private Shared Function GridWithZeroAmounts(Optional ByVal moreSql As String = "") As CGridControl
        NewDatabase()
        ' AMOUNT is zeroed first and moreSql runs after it in the same batch, before the grid is
        ' shown.
        Exec("UPDATE T_ORDER SET AMOUNT = 0;" & moreSql)
        Return ShowGrid()
    End Function

    <Fact>
    Public Sub EditingQty_RecalculatesAmountAndMarksTheChangedColumns()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' Row 0's PRICE is 5, so QTY 12 gives AMOUNT 12 * 5 = 60.
        Assert.True(EditCell(grid, 0, "QTY", "12"))
        Assert.Equal(60D, Row(grid, 0)("AMOUNT"))
        ' Both the edited column and the column recalculated from it count as changed; PRICE,
        ' which neither was, does not.
        Assert.True(grid.isChangeColumn("QTY"))
        Assert.True(grid.isChangeColumn("AMOUNT"))
        Assert.False(grid.isChangeColumn("PRICE"))
    End Sub

    <Fact>
    Public Sub CalcSql_RunsOnlyWhenItsAutoFieldChanges_BeforeLaterMath()
        NewDatabase()
        ' PRICE gets a SQL that depends on [CARGO], runs only when CARGO changes (B_AUTO_SQL with
        ' AUTO_FIELD CARGO), and with MATH_SEQ 0 runs before the AMOUNT math.
        Exec("UPDATE GRID_CAR SET CALC_SQL='SELECT CASE WHEN ''[CARGO]''=''煤炭'' THEN 3 ELSE 6 END', B_AUTO_SQL='1',
              AUTO_FIELD='CARGO', MATH_SEQ=0 WHERE COL_FIELD='PRICE'")
        Dim grid As CGridControl = ShowGrid()
        ' A QTY edit does not run the PRICE SQL: PRICE stays 5 and AMOUNT is 11 * 5 = 55.
        Assert.True(EditCell(grid, 0, "QTY", "11"))
        Assert.Equal({5D, 55D}, {Row(grid, 0)("PRICE"), Row(grid, 0)("AMOUNT")})
        ' CARGO 煤炭 makes the SQL give 3, and AMOUNT becomes 11 * 3 = 33, so the new PRICE was in
        ' place before AMOUNT was calculated.
        Assert.True(EditCell(grid, 0, "CARGO", "煤炭"))
        Assert.Equal({3D, 33D}, {CDec(Row(grid, 0)("PRICE")), Row(grid, 0)("AMOUNT")})
        Assert.True(grid.isChangeColumn("PRICE"))
    End Sub

    <Fact>
    Public Sub DoCalc_ThroughItsDialog_ForSelectedOrAllRows_SkippingLockedRows()
        Dim grid As CGridControl = GridWithZeroAmounts()
        Dim boxes As New List(Of String)
        ' Only row 1 is selected, so only row 1 is calculated.
        SelectCells(grid, 1, "CARGO")
        OnNextForm(Of frmAutoCalcQuest)(Sub(f)
                                            boxes.AddRange(FindAll(Of CheckBox)(Find(Of FlowLayoutPanel)(f, "FlowLayoutPanel1")).Where(Function(c) c.Checked).Select(Function(c) c.Text))
                                            Press(f, "确定")
                                        End Sub)
        ClickMenu(grid, "快捷计算")
        Assert.Equal({"金额"}, boxes)
        ' Row 1 has QTY 4 and PRICE 2.5, giving AMOUNT 10; row 0, not selected, stays 0.
        Assert.Equal({0D, 10D}, Amounts(grid))
        ' All rows, but with the ZD rules on the approved row 1 is left alone.
        Row(grid, 0)("AMOUNT") = 0
        Row(grid, 1)("AMOUNT") = 0
        ' With b_ZD on and APPROVED as the approval field, the approved row 1 keeps 0 while row 0
        ' gets 10 * 5 = 50.
        grid.b_ZD = True
        grid.ZD_APPROVE_FIELD = "APPROVED"
        OnNextForm(Of frmAutoCalcQuest)(Sub(f)
                                            Find(Of CCheckEdit)(f, "chkAll").Checked = True
                                            Press(f, "确定")
                                        End Sub)
        ClickMenu(grid, "快捷计算")
        Assert.Equal({50D, 0D}, Amounts(grid))
    End Sub

    <Fact>
    Public Sub DoCalc_TestModeShowsEachRowsSqlBeforeItRuns_UntilStopped()
        NewDatabase()
        ' A third row with only a bill number, so the calc has three rows to run on.
        Exec("INSERT INTO T_ORDER (ORDER_ID, BILL_NO) VALUES (3,'B003')")
        ' APPROVED gets a SQL that joins the row's bill number with "x" using the "||" operator.
        Exec("UPDATE GRID_CAR SET CALC_SQL='SELECT ''[BILL_NO]'' || ''x''' WHERE COL_FIELD='APPROVED'")
        Dim grid As CGridControl = ShowGrid()
        SelectCells(grid, 0, "CARGO", 1, "CARGO", 2, "CARGO")
        Dim sqls As New List(Of String)
        ' Declared first as Nothing so the lambda below can pass itself to OnNextForm for the next
        ' row's window.
        Dim answer As Action(Of frmCalcTest) = Nothing
        ' 关闭 goes on to the next row's window; 中断调试 opens no further window.
        answer = Sub(t)
                     sqls.Add(Find(Of Control)(t, "edtSql").Text)
                     OnNextForm(answer)
                     Press(t, If(sqls.Count = 1, "关闭", "中断调试"))
                 End Sub
        OnNextForm(answer)
        OnNextForm(Of frmAutoCalcQuest)(Sub(f)
                                            Find(Of CCheckEdit)(f, "chkTest").Checked = True
                                            Press(f, "确定")
                                        End Sub)
        ClickMenu(grid, "快捷计算")
        ' Only two SQLs were shown: after 中断调试 the third row ran with no window.
        Assert.Equal({"SELECT 'B001' || 'x'", "SELECT 'B002' || 'x'"}, sqls)
        ' All three rows still got their value, so stopping ends test mode but not the
        ' calculation.
        Assert.Equal({"B001x", "B002x", "B003x"}, {Row(grid, 0)("APPROVED"), Row(grid, 1)("APPROVED"), Row(grid, 2)("APPROVED")})
    End Sub

    <Fact>
    Public Sub DoCalcSelectedRows_AndDoCalcAllRows_WithoutDialog_SkippingOnlyLockedFields()
        ' QTY, calculated first, is locked in the approved row 1; its AMOUNT is calculated still.
        Dim grid As CGridControl = GridWithZeroAmounts("UPDATE GRID_CAR SET CALC_MATH='[单价]*2', MATH_SEQ=0 WHERE COL_FIELD='QTY'")
        SelectCells(grid, 1, "CARGO")
        ' Runs on the selected row 1 only, with no dialog; DoCalcAllRows then fills row 0 as well.
        grid.DoCalcSelectedRows()
        Assert.Equal({0D, 10D}, Amounts(grid))
        grid.DoCalcAllRows()
        Assert.Equal({50D, 10D}, Amounts(grid))
    End Sub

    <Fact>
    Public Sub NotEditableGrid_HasNoCalcMenuAndRefusesCalcAndBatchInput()
        NewDatabase()
        Dim f As New Form
        Dim grid As New CGridControl With {.BizType = "ORDER", .CanExport = False}
        ' The view is made read-only before the grid is added, so the menu is built without the
        ' edit actions.
        View(grid).OptionsBehavior.Editable = False
        f.Controls.Add(grid)
        f.Show()
        grid.DataSource = HostRows(grid)
        Assert.Null(MenuItem(grid.ContextMenuStrip.Items, "快捷计算"))
        Assert.Null(MenuItem(grid.ContextMenuStrip.Items, "批量录入"))
        ' CanExport False removes the export entry as well.
        Assert.Null(MenuItem(grid.ContextMenuStrip.Items, "导出为Excel"))
        Dim shown As New List(Of String)
        For Each act As Action In New Action() {AddressOf grid.DoCalc, AddressOf grid.DoCalcSelectedRows, AddressOf grid.DoCalcAllRows, AddressOf grid.MutiInput}
            ' A fresh AnswerBox list for each call collects what that call shows, so each refusal
            ' text is counted once and in order.
            Dim texts As List(Of String) = AnswerBox()
            act()
            shown.AddRange(texts)
        Next
        Assert.Equal({"表格为不可编辑状态，无法执行计算!", "表格为不可编辑状态，无法执行计算!", "表格为不可编辑状态，无法执行计算!", "表格为不可编辑状态，无法批量录入!"}, shown)
    End Sub

    <Fact>
    Public Sub ReplaceAndEval_FillFormulasFromTheRow()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Dim r As DataRow = Row(grid, 1)
        ' Row 1 has QTY 4 and PRICE 2.5; captions in brackets are replaced by the row's values.
        Assert.Equal("4*2.5", grid.ReplaceMath("[数量]*[单价]", r))
        Assert.Equal(10D, CDec(grid.Eval(grid.ReplaceMath("[数量]*[单价]", r))))
        ' ReplaceSQL fills brackets by field name instead of caption, and leaves the quotes as
        ' written.
        Assert.Equal("SELECT 'B002','李四'", grid.ReplaceSQL("SELECT '[BILL_NO]','[CREATE_BY]'", r))
        ' ReplaceInfo needs no row and fills in the current user's name.
        Assert.Equal("by 张三", grid.ReplaceInfo("by [USER_NAME]"))
        ' An incomplete expression gives DBNull instead of throwing.
        Assert.IsType(Of DBNull)(grid.Eval("4*"))
        r("QTY") = DBNull.Value
        ' With QTY DBNull, the formula still evaluates to 0 instead of DBNull.
        Assert.Equal(0D, CDec(grid.Eval(grid.ReplaceMath("[数量]*[单价]", r))))
    End Sub

    <Fact>
    Public Sub MutiInput_TextIntoTheSelectedRows_ThenRecalculates()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' Only row 0 is selected, so row 1 keeps PRICE 2.5 and AMOUNT 10.
        SelectCells(grid, 0, "CARGO")
        Dim choices As New List(Of String)
        OnNextForm(Of frmMutiInput)(Sub(f)
                                        Dim radios As List(Of RadioButton) = FindAll(Of RadioButton)(f)
                                        choices.AddRange(radios.Select(Function(b) b.Text))
                                        radios.First(Function(b) b.Text = "单价").Checked = True
                                        Press(f, "确定")
                                    End Sub)
        OnNextForm(Of DialogText)(Sub(f)
                                      Find(Of CTextEdit)(f, "CTextEdit1").Text = "8"
                                      Press(f, "确定")
                                  End Sub)
        ClickMenu(grid, "批量录入")
        Assert.Equal({"货物", "数量", "单价", "装货时间"}, choices)
        ' The typed 8 becomes PRICE, and AMOUNT is recalculated as 10 * 8 = 80.
        Assert.Equal({8D, 80D}, {CDec(Row(grid, 0)("PRICE")), Row(grid, 0)("AMOUNT")})
        Assert.Equal({2.5D, 10D}, {Row(grid, 1)("PRICE"), Row(grid, 1)("AMOUNT")})
    End Sub

    <Fact>
    Public Sub MutiInput_ListValueIntoAllRows_DateIntoTheSelectedRows()
        NewDatabase()
        ' Giving LOAD_DATE the date type makes batch input ask through DialogDate instead of
        ' DialogText.
        Exec("UPDATE GRID_CAR SET DATA_TYPE='日期' WHERE COL_FIELD='LOAD_DATE'")
        Dim grid As CGridControl = ShowGrid()
        ' Registers the chooser's answer: picks the radio with the given caption and, if all is
        ' True, ticks chkAll.
        Dim pick = Sub(caption As String, all As Boolean)
                       OnNextForm(Of frmMutiInput)(Sub(f)
                                                       FindAll(Of RadioButton)(f).First(Function(b) b.Text = caption).Checked = True
                                                       If all Then Find(Of CCheckEdit)(f, "chkAll").Checked = True
                                                       Press(f, "确定")
                                                   End Sub)
                   End Sub
        Dim listed As New List(Of String)
        pick("货物", True)
        OnNextForm(Of DialogDrop)(Sub(f)
                                      Dim cb As CComboBoxEdit = Find(Of CComboBoxEdit)(f, "edtComboBox")
                                      listed.AddRange(cb.Properties.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                                      cb.EditValue = "煤炭"
                                      Press(f, "确定")
                                  End Sub)
        ' Called directly rather than through the menu; with chkAll ticked, both rows get the
        ' chosen value.
        grid.MutiInput()
        ' CARGO is a drop-list column, so DialogDrop offers its list with an empty first entry.
        Assert.Equal({"", "钢材", "煤炭"}, listed)
        Assert.Equal({"煤炭", "煤炭"}, {Row(grid, 0)("CARGO"), Row(grid, 1)("CARGO")})
        SelectCells(grid, 1, "CARGO")
        pick("装货时间", False)
        OnNextForm(Of DialogDate)(Sub(f)
                                      Find(Of CDateEdit)(f, "CDateEdit1").EditValue = New DateTime(2027, 1, 5)
                                      Press(f, "确定")
                                  End Sub)
        grid.MutiInput()
        ' Row 0 was not selected this time and keeps its earlier date.
        Assert.Equal(New DateTime(2026, 12, 1, 8, 0, 0), Row(grid, 0)("LOAD_DATE"))
        Assert.Equal(New DateTime(2027, 1, 5), Row(grid, 1)("LOAD_DATE"))
    End Sub

End Class
