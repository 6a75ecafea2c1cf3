Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports NPOI.SS.UserModel
Imports TMS.GUI.Control
Imports TMS.Model
Imports Xunit

''' <summary>
''' The grid menu: layouts, column tools, Excel export and printing.
''' </summary>
Public Class GridMenuTests
    Inherits GridTest

    ''' <summary>
    ''' PRICE's DataGridView width; a grid with no saved layout shows it at 60.
    ''' </summary>
    Private Shared Function PriceWidth(ByVal grid As CGridControl) As Integer
        Return DgvCol(grid, "PRICE").Width
    End Function

    ''' <summary>
    ''' Armed before the menu click that opens the blocking DialogText: it types into CTextEdit1 and
    ''' confirms.
    ''' </summary>
    Private Shared Sub EnterText(ByVal text As String)
        OnNextForm(Of DialogText)(Sub(f)
                                     Find(Of CTextEdit)(f, "CTextEdit1").Text = text
                                     Press(f, "确定")
                                 End Sub)
    End Sub

    <Fact>
    Public Sub PersonalLayout_IsSavedLoadedOnOpeningAndDeleted()
        NewDatabase()
        ' A fresh user name keeps this test's layout files apart and lets CleanUp delete them.
        SignInLayoutUser()
        Dim grid As CGridControl = ShowGrid()
        DgvCol(grid, "PRICE").Width = 150
        Dim said As List(Of String) = AnswerBox()
        ClickMenu(grid, "保存当前布局")
        Assert.Equal({"已保存个性化布局，下次打开模块会默认加载此布局"}, said)
        ' The personal layout file is the user name plus _ORDER.xml under LayoutDir.
        Assert.True(IO.File.Exists(LayoutDir & UserInfo.userName & "_ORDER.xml"))
        grid.FindForm().Dispose()
        ' Reopening loads the saved layout, so PRICE comes back at 150 with no menu click.
        grid = ShowGrid()
        Assert.Equal(150, PriceWidth(grid))
        DgvCol(grid, "PRICE").Width = 70
        ' Reading the layout by hand undoes the change to 70.
        ClickMenu(grid, "读取个性化布局")
        Assert.Equal(150, PriceWidth(grid))
        said = AnswerBox()
        ClickMenu(grid, "删除个性化布局")
        Assert.Equal({"已删除个性化布局，重新打开本模块会加载默认布局"}, said)
        grid.FindForm().Dispose()
        ' Once deleted, a fresh grid falls back to the default width of 60.
        Assert.Equal(60, PriceWidth(ShowGrid()))
    End Sub

    <Fact>
    Public Sub NamedLayout_IsSavedUnderItsNameAndReadBack()
        NewDatabase()
        SignInLayoutUser()
        Dim grid As CGridControl = ShowGrid()
        DgvCol(grid, "PRICE").Width = 150
        EnterText("宽表")
        Dim said As List(Of String) = AnswerBox()
        ClickMenu(grid, "保存为自定义布局")
        Assert.Equal({"已保存为自定义布局：宽表"}, said)
        ' A named layout's file puts the name between the user name and _ORDER.xml.
        Assert.True(IO.File.Exists(LayoutDir & UserInfo.userName & "_宽表_ORDER.xml"))
        DgvCol(grid, "PRICE").Width = 70
        Dim listed As New List(Of String)
        ' The picker lists the saved names; choosing the first and confirming loads 宽表 over the
        ' width of 70.
        OnNextForm(Of frmSelectLayout)(Sub(f)
                                          Dim lb As ListBoxControl = Find(Of ListBoxControl)(f, "lbcList")
                                          listed.AddRange(lb.Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                                          lb.SelectedIndex = 0
                                          Press(f, "确定")
                                      End Sub)
        ClickMenu(grid, "读取我的自定义布局")
        Assert.Equal({"宽表"}, listed)
        Assert.Equal(150, PriceWidth(grid))
        ' The name box offers the current layout's name; an empty name saves nothing.
        Dim offered As String = Nothing
        OnNextForm(Of DialogText)(Sub(f)
                                     offered = Find(Of CTextEdit)(f, "CTextEdit1").Text
                                     ' The offered name is read first, then replaced by a single
                                     ' space, which the save treats as empty.
                                     Find(Of CTextEdit)(f, "CTextEdit1").Text = " "
                                     Press(f, "确定")
                                 End Sub)
        said = AnswerBox()
        ClickMenu(grid, "保存为自定义布局")
        Assert.Equal("宽表", offered)
        Assert.Equal({"名称为空，已取消保存"}, said)
        ' Only the 宽表 file exists, so the blank name wrote nothing.
        Assert.Single(IO.Directory.GetFiles(LayoutDir, UserInfo.userName & "_*"))
    End Sub

    <Fact>
    Public Sub ColumnCaption_IsRenamedAndReset()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        FocusCell(grid, 0, "QTY")
        EnterText("件数")
        ClickMenu(grid, "更改列名")
        Assert.Equal("件数", DgvCol(grid, "QTY").HeaderText)
        ' GetColCaption maps a shown caption back to the configured one, or "" when unknown;
        ' GetZDYcaption maps the other way and returns an unknown name unchanged.
        Assert.Equal("数量", grid.GetColCaption("件数"))
        Assert.Equal("件数", grid.GetZDYcaption("数量"))
        Assert.Equal("", grid.GetColCaption("无此列"))
        Assert.Equal("无此列", grid.GetZDYcaption("无此列"))
        ' Cancel on the confirm box keeps 件数; OK on the next try resets it.
        Dim said As List(Of String) = AnswerBox("Cancel")
        ClickMenu(grid, "重置列名")
        Assert.Equal({"是否要将列名 [件数] 重置为 [数量] ？"}, said)
        Assert.Equal("件数", DgvCol(grid, "QTY").HeaderText)
        AnswerBox()
        ClickMenu(grid, "重置列名")
        Assert.Equal("数量", DgvCol(grid, "QTY").HeaderText)
    End Sub

    <Fact>
    Public Sub ColumnTools_FixTheFocusedColumnAndCopyItsCell()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        FocusCell(grid, 0, "PRICE")
        ClickMenu(grid, "固定在左侧")
        ' Fixing left places PRICE right after the frozen BILL_NO and freezes it; fixing right
        ' moves it last and unfreezes it; clearing the fix returns it to index 4, after 数量.
        Assert.Equal({"单号", "单价"}, Headers(grid).Take(2))
        Assert.True(DgvCol(grid, "PRICE").Frozen)
        ClickMenu(grid, "固定在右侧")
        Assert.Equal("单价", Headers(grid).Last())
        Assert.False(DgvCol(grid, "PRICE").Frozen)
        ClickMenu(grid, "取消固定")
        Assert.Equal("单价", Headers(grid)(4))
        Clipboard.SetText("x")
        ClickMenu(grid, "复制选中单元格")
        ' The copy takes the focused row 0 PRICE cell, 5; the primed x shows a copy that does
        ' nothing.
        Assert.Equal("5", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ColumnColours_ArePickedInTheColourDialog()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        FocusCell(grid, 0, "CARGO")
        ' Armed before each menu click: the colour is set in edtColor and the given button
        ' pressed.
        Dim pick = Sub(c As Color, button As String)
                       OnNextForm(Of frmColor)(Sub(f)
                                                  Find(Of ColorEdit)(f, "edtColor").Color = c
                                                  Press(f, button)
                                              End Sub)
                   End Sub
        pick(Color.Green, "确定")
        ClickMenu(grid, "设置列的字体颜色")
        pick(Color.Yellow, "确定")
        ClickMenu(grid, "设置列的背景色")
        ' Cancel leaves the yellow background from the previous pick.
        pick(Color.Red, "取消")
        ClickMenu(grid, "设置列的背景色")
        Dgv(grid).ClearSelection()
        Assert.Equal(Color.Green, Look(grid, 1, "CARGO").ForeColor)
        Assert.Equal(Color.Yellow, Look(grid, 1, "CARGO").BackColor)
    End Sub

    <Fact>
    Public Sub FilterPopupMode_IsSetForTheFocusedColumnButNotForDateTimes()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        FocusCell(grid, 0, "CARGO")
        ClickMenu(grid, "标准模式")
        Assert.Equal(FilterPopupMode.List, View(grid).Columns("CARGO").OptionsFilter.FilterPopupMode)
        ClickMenu(grid, "勾选模式")
        Assert.Equal(FilterPopupMode.CheckedList, View(grid).Columns("CARGO").OptionsFilter.FilterPopupMode)
        FocusCell(grid, 0, "LOAD_DATE")
        ClickMenu(grid, "标准模式")
        ' LOAD_DATE keeps DateAlt, so 标准模式 does not change a date column.
        Assert.Equal(FilterPopupMode.DateAlt, View(grid).Columns("LOAD_DATE").OptionsFilter.FilterPopupMode)
    End Sub

    <Fact>
    Public Sub ExportToExcel_WritesXlsxAndXlsWithTheShownRows_OrSaysTheFileIsInUse()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tms-x" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Try
            ' Kind is the Save As filter index: 0 saves .xlsx, checked as an XSSF workbook, and 1
            ' saves .xls, checked as HSSF.
            For Each kind As Integer In {0, 1}
                Dim file As String = IO.Path.Combine(dir, "orders" & kind & If(kind = 0, ".xlsx", ".xls"))
                SaveAs(file, kind)
                ClickMenu(grid, "导出为Excel")
                Using book As IWorkbook = WorkbookFactory.Create(file)
                    Dim sheet As ISheet = book.GetSheetAt(0)
                    Assert.Equal(If(kind = 0, "NPOI.XSSF.UserModel.XSSFWorkbook", "NPOI.HSSF.UserModel.HSSFWorkbook"), book.GetType().FullName)
                    Assert.Equal({"单号", "货物", "司机", "数量"}, Enumerable.Range(0, 4).Select(Function(i) sheet.GetRow(0).GetCell(i).StringCellValue))
                    Assert.Equal("B002", sheet.GetRow(2).GetCell(0).StringCellValue)
                    Assert.Equal(4.0, sheet.GetRow(2).GetCell(3).NumericCellValue)
                    ' LastRowNum is zero-based: 2 means the header row plus the two orders, with
                    ' B002 and its QTY of 4 on row 2.
                    Assert.Equal(2, sheet.LastRowNum)
                End Using
            Next

            ' A file another program holds open: past the overwrite prompt, the export says so, and the
            ' grid's look is back.
            Dim busy As String = IO.Path.Combine(dir, "busy.xlsx")
            ' File.Create keeps the file open until End Using so the export cannot write it; the
            ' first OK answers the overwrite prompt for the existing file, the second the in-use
            ' message.
            Using IO.File.Create(busy)
                Dim texts As List(Of String) = AnswerBox("OK", "OK")
                SaveAs(busy)
                ClickMenu(grid, "导出为Excel")
                Assert.Equal("文件" & busy & "被其他程序占用，请关闭占用它的程序!", texts.Last())
            End Using
            Assert.True(View(grid).OptionsView.EnableAppearanceOddRow)
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub PrintGrid_OpensThePrintPreview()
        NewDatabase()
        Dim grid As CGridControl = ShowGrid()
        ClickMenu(grid, "打印表格")
        ' The preview counts as open when a visible form whose title holds 订单 is among the open
        ' forms.
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) f.Visible AndAlso f.Text.Contains("订单"))
    End Sub

End Class
