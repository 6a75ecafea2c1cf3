Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' Which cells a user may edit, what an edit writes, and the grid's keys.
''' </summary>
Public Class GridEditTests
    Inherits GridTest

    ''' <summary>
    ''' AllowEdit is read after FocusCell arrives from another row, so it reflects this row's rules,
    ''' which the grid sets on the focused column as focus moves.
    ''' </summary>
    Private Shared Function CanEdit(ByVal grid As CGridControl, ByVal h As Integer, ByVal field As String) As Boolean
        FocusCell(grid, h, field)
        Return View(grid).FocusedColumn.OptionsColumn.AllowEdit
    End Function

    <Fact>
    Public Sub EditRules_ReadOnlyColumnsAndLockedCellsDoNotEdit()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' Row 1 is approved: QTY's LOCK_ID field APPROVED has a value.
        Assert.False(EditCell(grid, 1, "QTY", "7"))
        Assert.False(View(grid).FocusedColumn.OptionsColumn.AllowEdit)
        ' The refused edit leaves the seeded QTY of 4 in place.
        Assert.Equal(4D, Row(grid, 1)("QTY"))
        Assert.True(CanEdit(grid, 1, "PRICE"))
        ' BILL_NO does not edit on the unapproved row 0 either, while QTY does there.
        Assert.False(CanEdit(grid, 0, "BILL_NO"))
        Assert.True(CanEdit(grid, 0, "QTY"))
    End Sub

    <Fact>
    Public Sub EditRules_ApprovedEasyCheckedOwnAndAdminRows()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' With the approve field set, row 1's non-empty APPROVED locks every column of that row,
        ' not only QTY.
        grid.ZD_APPROVE_FIELD = "APPROVED"
        Assert.False(CanEdit(grid, 1, "PRICE"))
        Assert.True(CanEdit(grid, 0, "PRICE"))
        grid.ZD_APPROVE_FIELD = ""
        grid.ZD_EASY_CHECK = "APPROVED"
        Assert.False(CanEdit(grid, 1, "PRICE"))
        grid.ZD_EASY_CHECK = ""
        ' Own rows only: row 1 was made by 李四.
        grid.ZD_B_OWN = True
        grid.ZD_CREATE_BY_CODE = "CREATE_BY"
        ' Row 0 was made by the signed-in user 张三, so only it stays editable.
        Assert.False(CanEdit(grid, 1, "PRICE"))
        Assert.True(CanEdit(grid, 0, "PRICE"))
        ' A row without its creator is nobody's own row.
        Row(grid, 1)("CREATE_BY") = DBNull.Value
        Assert.False(CanEdit(grid, 1, "PRICE"))
        ' An admin edits every row, but not approved ones.
        grid.ZD_ADMIN_USER = "u9/u1"
        ' An admin list that matches the signed-in user lifts the own-row rule, so row 1 edits
        ' again even with no creator.
        Assert.True(CanEdit(grid, 1, "PRICE"))
        grid.ZD_APPROVE_FIELD = "APPROVED"
        Assert.False(CanEdit(grid, 1, "PRICE"))
    End Sub

    <Fact>
    Public Sub EditingToEmpty_WritesDBNull()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' Emptying a text cell stores DBNull, not an empty string.
        Assert.True(EditCell(grid, 0, "CARGO", ""))
        Assert.IsType(Of DBNull)(Row(grid, 0)("CARGO"))
        ' A number cell too: the emptied cell leaves editing.
        Assert.True(EditCell(grid, 0, "QTY", ""))
        Assert.False(View(grid).IsEditing)
        Assert.IsType(Of DBNull)(Row(grid, 0)("QTY"))
    End Sub

    <Fact>
    Public Sub DropSql_ListsEachRowItsOwnValues()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' DROP_SQL leaves out the row's creator.
        Assert.Equal({"", "王五", "李四"}, EditList(grid, 0, "DRIVER"))
        Assert.Equal({"", "王五"}, EditList(grid, 1, "DRIVER"))
        Assert.True(EditCell(grid, 1, "DRIVER", "王五"))
        Assert.Equal("王五", Row(grid, 1)("DRIVER"))
    End Sub

    <Fact>
    Public Sub CtrlC_CopiesTheFocusedCell()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        FocusCell(grid, 1, "PRICE")
        SelectCells(grid, 1, "PRICE")
        ' The clipboard is primed with x so a copy that does nothing fails; row 1's PRICE is 2.5.
        Clipboard.SetText("x")
        PressKey(Dgv(grid), Keys.Control Or Keys.C)
        Assert.Equal("2.5", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub Delete_ClearsOnlyTheEditableSelectedCells()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' PRICE and CARGO on row 0 are editable, BILL_NO is not, and QTY on row 1 is locked, so
        ' only the first two are cleared.
        SelectCells(grid, 0, "PRICE", 0, "CARGO", 0, "BILL_NO", 1, "QTY")
        PressKey(Dgv(grid), Keys.Delete)
        Assert.IsType(Of DBNull)(Row(grid, 0)("PRICE"))
        Assert.IsType(Of DBNull)(Row(grid, 0)("CARGO"))
        Assert.Equal("B001", Row(grid, 0)("BILL_NO"))
        Assert.Equal(4D, Row(grid, 1)("QTY"))
    End Sub

    <Fact>
    Public Sub CtrlV_PastesLinesDownwards()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' Two lines fill the selected cell and the one below it in the same column: row 0 gets 7,
        ' row 1 gets 8.
        Clipboard.SetText("7" & vbCrLf & "8")
        SelectCells(grid, 0, "PRICE")
        PressKey(Dgv(grid), Keys.Control Or Keys.V)
        Assert.Equal({7D, 8D}, {Row(grid, 0)("PRICE"), Row(grid, 1)("PRICE")})
        ' Each line's own row decides its lock: QTY is locked on the approved row 1.
        SelectCells(grid, 0, "QTY")
        PressKey(Dgv(grid), Keys.Control Or Keys.V)
        Assert.Equal({7D, 4D}, {Row(grid, 0)("QTY"), Row(grid, 1)("QTY")})
    End Sub

    <Fact>
    Public Sub CtrlV_PastesADateIntoDateColumnsAndTextElsewhere()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Clipboard.SetText("2027-01-05 10:00")
        ' The date text goes only into LOAD_DATE: CARGO keeps 钢材.
        SelectCells(grid, 0, "LOAD_DATE", 0, "CARGO")
        PressKey(Dgv(grid), Keys.Control Or Keys.V)
        Assert.Equal(New DateTime(2027, 1, 5, 10, 0, 0), Row(grid, 0)("LOAD_DATE"))
        Assert.Equal("钢材", Row(grid, 0)("CARGO"))
        Clipboard.SetText("煤炭")
        ' Plain text goes into CARGO but not into the date column, and row 1's APPROVED keeps Y.
        SelectCells(grid, 0, "LOAD_DATE", 0, "CARGO", 1, "APPROVED")
        PressKey(Dgv(grid), Keys.Control Or Keys.V)
        Assert.Equal("煤炭", Row(grid, 0)("CARGO"))
        Assert.Equal(New DateTime(2027, 1, 5, 10, 0, 0), Row(grid, 0)("LOAD_DATE"))
        Assert.Equal("Y", Row(grid, 1)("APPROVED"))
    End Sub

    <Fact>
    Public Sub F1_ShowsTheBizType()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ' The answerer is armed before F1 because the message box it shows blocks until answered;
        ' its text lands in shown.
        Dim shown As List(Of String) = AnswerBox()
        PressKey(Dgv(grid), Keys.F1)
        Assert.Equal({"表格自定义类型：ORDER"}, shown)
    End Sub

End Class
