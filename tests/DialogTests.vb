Imports DevExpress.XtraEditors
Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' The small dialogs, the code-table list, named layouts, the calc SQL test window
''' and the column choosers.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Shows the dialog as the host does and runs the user's steps on it; a failed step closes it.
    ''' </summary>
    Private Shared Function Shown(Of T As Form)(ByVal dlg As T, ByVal steps As Action(Of T)) As DialogResult
        ' An exception thrown inside the steps would otherwise be lost while the modal loop runs;
        ' it is kept here, the dialog is closed so ShowDialog can return, and it is thrown again
        ' below.
        Dim failed As Exception = Nothing
        ' The steps are registered before ShowDialog because ShowDialog does not return until the
        ' dialog closes; the steps themselves must end by closing it, normally through one of its
        ' buttons.
        OnNextForm(Of T)(Sub(f)
                             Try
                                 steps(f)
                             Catch ex As Exception
                                 failed = ex
                                 ' Closing lets the blocked ShowDialog below return; without it, a
                                 ' failed step would leave the test waiting on an open dialog.
                                 f.Close()
                             End Try
                         End Sub)
        Dim result As DialogResult = dlg.ShowDialog()
        ' The step's exception is wrapped rather than rethrown as is, so its own stack stays
        ' available as InnerException.
        If failed IsNot Nothing Then Throw New Exception(failed.Message, failed)
        Return result
    End Function

    ''' <summary>
    ''' Invokes LinkLabel's protected OnLinkClicked through reflection with the first link, which
    ''' raises LinkClicked as a mouse click would, without anything on screen.
    ''' </summary>
    Private Shared Sub Click(ByVal link As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    <Fact>
    Public Sub SmallDialogs_GiveBackWhatWasEntered()
        NewDatabase()
        ' Each dialog lives until the end of the Using, so Shown can show one instance more than
        ' once, as it does with the text dialog below.
        Using d As New DialogDate, t As New DialogText, c As New frmColor
            Assert.Equal(DialogResult.OK, Shown(d, Sub(f)
                                                      Find(Of CDateEdit)(f, "CDateEdit1").EditValue = New DateTime(2026, 12, 5)
                                                      Press(f, "确定")
                                                  End Sub))
            ' The entered value is read back from the closed dialog's control, which is where a
            ' caller takes it from.
            Assert.Equal(New DateTime(2026, 12, 5), Find(Of CDateEdit)(d, "CDateEdit1").EditValue)
            Assert.Equal(DialogResult.OK, Shown(t, Sub(f)
                                                      Find(Of CTextEdit)(f, "CTextEdit1").Text = "京A12345"
                                                      Press(f, "确定")
                                                  End Sub))
            Assert.Equal("京A12345", Find(Of CTextEdit)(t, "CTextEdit1").Text)
            ' The same text dialog is shown again; pressing 取消 must give Cancel even though an
            ' earlier showing ended with OK.
            Assert.Equal(DialogResult.Cancel, Shown(t, Sub(f) Press(f, "取消")))
            Assert.Equal(DialogResult.OK, Shown(c, Sub(f)
                                                      Find(Of ColorEdit)(f, "edtColor").Color = Color.Red
                                                      Press(f, "确定")
                                                  End Sub))
            Assert.Equal(Color.Red, Find(Of ColorEdit)(c, "edtColor").Color)
        End Using
    End Sub

    <Fact>
    Public Sub ListDialog_ShowsTheList_ClearsIt_AndGivesBackTheTrimmedListAndLike()
        NewDatabase()
        Using m As New frmMuti
            ' list is set before the dialog is shown, and the first step checks that it appears in
            ' edtList.
            m.list = "B001" & vbCrLf & "B002"
            Assert.Equal(DialogResult.OK, Shown(m, Sub(f)
                                                      Dim edt As MemoEdit = Find(Of MemoEdit)(f, "edtList")
                                                      Assert.Equal("B001" & vbCrLf & "B002", edt.Text)
                                                      Press(f, "清空")
                                                      Assert.Equal("", edt.Text)
                                                      ' A pasted list shows in the box at its designed size.
                                                      Dim box As TextBox = FindAll(Of TextBox)(edt)(0)
                                                      ' The pasted text starts and ends with line breaks;
                                                      ' after the dialog closes, list must hold only the
                                                      ' two lines with those outer breaks trimmed off.
                                                      Clipboard.SetText(vbCrLf & "B7" & vbCrLf & "B8" & vbCrLf)
                                                      box.Paste()
                                                      Assert.Equal(New Size(324, 242), box.Size)
                                                      ' Ticking chkLike is what makes b_like True once the
                                                      ' dialog closes with OK.
                                                      Find(Of CCheckEdit)(f, "chkLike").Checked = True
                                                      Press(f, "确定")
                                                  End Sub))
            Assert.Equal("B7" & vbCrLf & "B8", m.list)
            Assert.True(m.b_like)
        End Using
    End Sub

    ''' <summary>
    ''' Opens DialogDrop modelessly, with both codes set before Show so they are in place when it
    ''' loads. Returns the combo's items joined by commas, a space, then Editable; for example
    ''' ",上海,北京 True", where an empty first item gives the leading comma.
    ''' </summary>
    Private Shared Function DropList(ByVal code As String, ByVal code2 As String) As String
        Using d As New DialogDrop
            d.dropCode = code
            d.dropCode2 = code2
            d.Show()
            Dim combo As CComboBoxEdit = Find(Of CComboBoxEdit)(d, "edtComboBox")
            Return String.Join(",", combo.Properties.Items) & " " & combo.Properties.Editable
        End Using
    End Function

    <Fact>
    Public Sub DropDialog_ListsByCodeOrByDropSql_FreeTypingOnlyWhereAllowed()
        NewDatabase()
        ' CITY is a list the user may type into, and CARGO and DRIVER are not.
        Assert.Equal(",上海,北京 True", DropList("CITY", Nothing))
        Assert.Equal(",钢材,煤炭 False", DropList("CARGO", Nothing))
        Assert.Equal(",李四,王五 False", DropList(Nothing, "DRIVER"))
        ' With both codes set, the result matches dropCode alone, so dropCode takes precedence
        ' over dropCode2.
        Assert.Equal(",钢材,煤炭 False", DropList("CARGO", "DRIVER"))
        ' Setting B_EDIT on every S_DROP row turns on free typing for the DRIVER list; an empty
        ' dropCode is treated like Nothing, so the list again comes from dropCode2.
        Exec("UPDATE S_DROP SET B_EDIT='1'")
        Assert.Equal(",李四,王五 True", DropList("", "DRIVER"))
    End Sub

    ''' <summary>
    ''' Creates the layout folder if needed and writes a minimal "&lt;layout/&gt;" file for each
    ''' name; the name is appended to LayoutDir as it stands.
    ''' </summary>
    Private Shared Function LayoutFiles(ByVal ParamArray names As String()) As String
        IO.Directory.CreateDirectory(LayoutDir)
        For Each n As String In names
            IO.File.WriteAllText(LayoutDir & n, "<layout/>")
        Next
        Return LayoutDir
    End Function

    <Fact>
    Public Sub LayoutDialog_ListsTheUsersNamedLayouts_DeletesOne_AndChoosesOne()
        NewDatabase()
        ' A random suffix keeps this test's files apart from any others in the layout folder, and
        ' DeleteLayouts matches on it afterwards.
        Dim biz As String = "LT" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Of these five files only 宽 and 窄 must be listed: the file with no layout name, the other
        ' user's file and the one whose biz type only begins with biz are all left out.
        Dim dir As String = LayoutFiles("张三_宽_" & biz & ".xml", "张三_窄_" & biz & ".xml", "张三_" & biz & ".xml",
                                        "李四_长_" & biz & ".xml", "张三_短_" & biz & "2.xml")
        Try
            Using s As New frmSelectLayout
                s.bizType = biz
                Assert.Equal(DialogResult.OK, Shown(s, Sub(f)
                                                          Dim list As ListBoxControl = Find(Of ListBoxControl)(f, "lbcList")
                                                          ' Sorted before comparing, so the order the dialog
                                                          ' lists them in does not matter.
                                                          Assert.Equal({"宽", "窄"}, list.Items.Cast(Of String).OrderBy(Function(x) x))
                                                          list.SelectedItem = "宽"
                                                          ' With the confirmation answered No, the file must
                                                          ' still exist after the delete; the second delete is
                                                          ' answered Yes and then OK, and the file and its
                                                          ' list entry both go.
                                                          AnswerBox("No")
                                                          Press(f, "删除")
                                                          Assert.True(IO.File.Exists(dir & "张三_宽_" & biz & ".xml"))
                                                          AnswerBox("Yes", "OK")
                                                          Press(f, "删除")
                                                          Assert.False(IO.File.Exists(dir & "张三_宽_" & biz & ".xml"))
                                                          Assert.Equal({"窄"}, list.Items.Cast(Of String))
                                                          ' After the delete, 确定 does not close the dialog
                                                          ' (DialogResult stays None) until 窄 is selected
                                                          ' explicitly.
                                                          Press(f, "确定")
                                                          Assert.Equal(DialogResult.None, f.DialogResult)
                                                          list.SelectedItem = "窄"
                                                          Press(f, "确定")
                                                      End Sub))
                ' The chosen layout is read from the list box after the dialog closes.
                Assert.Equal("窄", Find(Of ListBoxControl)(s, "lbcList").SelectedItem)
            End Using
        Finally
            ' Runs even when an assertion fails, so no test files are left behind in the shared
            ' folder.
            DeleteLayouts(dir, biz)
        End Try
    End Sub

    Private Shared Sub DeleteLayouts(ByVal dir As String, ByVal biz As String)
        ' The pattern matches any .xml file containing biz anywhere in its name, which also
        ' removes the file whose biz type is biz followed by 2.
        For Each file As String In IO.Directory.GetFiles(dir, "*" & biz & "*.xml")
            IO.File.Delete(file)
        Next
    End Sub

    <Fact>
    Public Sub CalcTestWindow_RunsASelect_RefusesTruncateAndDelete_AndStopsTesting()
        NewDatabase()
        Using t As New frmCalcTest
            Assert.Equal(DialogResult.OK, Shown(t, Sub(f)
                                                      Dim sql As CMemoEdit = Find(Of CMemoEdit)(f, "edtSql")
                                                      Dim res As CTextEdit = Find(Of CTextEdit)(f, "edtRes")
                                                      ' The memo's inner TextBox must fill the memo's
                                                      ' whole client area.
                                                      Assert.Equal(sql.ClientSize, FindAll(Of TextBox)(sql)(0).Size)
                                                      ' Puts the SQL into the memo, presses 执行 and returns
                                                      ' edtRes; both query results and refusal or error
                                                      ' texts come back through that box.
                                                      Dim run As Func(Of String, String) = Function(s)
                                                                                                sql.Text = s
                                                                                                Press(f, "执行")
                                                                                                Return res.Text
                                                                                            End Function
                                                      Assert.Equal("14", run("SELECT SUM(QTY) FROM T_ORDER"))
                                                      Press(f, "复制")
                                                      Assert.Equal(sql.Text, Clipboard.GetText())
                                                      ' Lower-case delete and mixed-case Truncate are both
                                                      ' refused, so the keyword check ignores case, and
                                                      ' the refusal names the word it found.
                                                      Assert.Equal("包含delete", run("delete from T_ORDER"))
                                                      Assert.Equal("包含truncate", run("Truncate table T_ORDER"))
                                                      ' Only one SELECT runs; a ";" inside a quoted value or at the end is no second statement.
                                                      Assert.Equal("只能执行单条select语句", run("UPDATE T_ORDER SET QTY = 0"))
                                                      Assert.Equal("只能执行单条select语句", run("SELECT 1; UPDATE T_ORDER SET QTY = 0"))
                                                      ' A leading space, lower-case select, a ";" inside
                                                      ' quotes and a trailing ";" are all accepted, and
                                                      ' the quoted value a;b is returned.
                                                      Assert.Equal("a;b", run(" select 'a;b';"))
                                                      ' An unknown column gives a non-empty result in
                                                      ' edtRes rather than an exception escaping the
                                                      ' steps.
                                                      Assert.NotEqual("", run("SELECT NO_SUCH FROM T_ORDER"))
                                                      ' 中断调试 closes the window with OK and sets b_end, as
                                                      ' checked after it closes.
                                                      Press(f, "中断调试")
                                                  End Sub))
            Assert.True(t.b_end)
            ' The row count and the QTY total are still what the first query returned, so none of
            ' the refused statements changed T_ORDER.
            Assert.Equal("2", TMS.GUI.LogixConnector.UIProxy.GetSingleValBySQL("SELECT COUNT(*) FROM T_ORDER"))
            Assert.Equal("14", TMS.GUI.LogixConnector.UIProxy.GetSingleValBySQL("SELECT SUM(QTY) FROM T_ORDER"))
        End Using
    End Sub

    <Fact>
    Public Sub CalcChooser_ListsOnlyCalculatedColumnsWithoutAutoField_AllOrNone()
        NewDatabase()
        ' Row 9 has CALC_SQL and row 10 has CALC_MATH with an AUTO_FIELD; the list checked below
        ' holds 税额 and the 金额 column already in the data, but not 费用, so a column with AUTO_FIELD
        ' set is left out.
        Exec("INSERT INTO GRID_CAR (INTER_ID,BIZ_TYPE,COL_FIELD,COL_CAPTION,CALC_SQL,MATH_SEQ) VALUES (9,'ORDER','TAX','税额','SELECT 1',0);" &
             "INSERT INTO GRID_CAR (INTER_ID,BIZ_TYPE,COL_FIELD,COL_CAPTION,CALC_MATH,AUTO_FIELD) VALUES (10,'ORDER','FEE','费用','[数量]','QTY')")
        Using q As New frmAutoCalcQuest("ORDER")
            Assert.Equal(DialogResult.OK, Shown(q, Sub(f)
                                                      Dim boxes As List(Of CheckBox) = FindAll(Of CheckBox)(Find(Of FlowLayoutPanel)(f, "FlowLayoutPanel1"))
                                                      Assert.Equal({"税额", "金额"}, boxes.Select(Function(b) b.Text))
                                                      ' Every listed column starts checked; LinkLabel2
                                                      ' then clears all of them and LinkLabel1 checks them
                                                      ' all again.
                                                      Assert.All(boxes, Sub(b) Assert.True(b.Checked))
                                                      Click(Find(Of LinkLabel)(f, "LinkLabel2"))
                                                      Assert.All(boxes, Sub(b) Assert.False(b.Checked))
                                                      Click(Find(Of LinkLabel)(f, "LinkLabel1"))
                                                      Assert.All(boxes, Sub(b) Assert.True(b.Checked))
                                                      ' chkSelect starts checked, and checking chkAll
                                                      ' unchecks it, so at most one of the two is on;
                                                      ' ticking chkTest leaves both as they are.
                                                      Dim sel As CCheckEdit = Find(Of CCheckEdit)(f, "chkSelect"), all As CCheckEdit = Find(Of CCheckEdit)(f, "chkAll")
                                                      Assert.True(sel.Checked)
                                                      all.Checked = True
                                                      Find(Of CCheckEdit)(f, "chkTest").Checked = True
                                                      Assert.Equal({False, True}, {sel.Checked, all.Checked})
                                                      Press(f, "确定")
                                                  End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub BatchInputChooser_ListsOnlyWritableColumnsWithoutDropSql()
        NewDatabase()
        Using q As New frmMutiInput("ORDER")
            Dim chosen As DataRow = Nothing
            Assert.Equal(DialogResult.OK, Shown(q, Sub(f)
                                                      ' Only writable columns without a drop SQL get a
                                                      ' radio button, in configuration order.
                                                      Dim radios As List(Of RadioButton) = FindAll(Of RadioButton)(f)
                                                      Assert.Equal({"货物", "数量", "单价", "装货时间"}, radios.Select(Function(r) r.Text))
                                                      radios(2).Checked = True
                                                      ' Each radio carries its configuration row in Tag;
                                                      ' the third one, captioned 单价, holds the PRICE row.
                                                      chosen = radios(2).Tag
                                                      Dim sel As CCheckEdit = Find(Of CCheckEdit)(f, "chkSelect"), all As CCheckEdit = Find(Of CCheckEdit)(f, "chkAll")
                                                      ' chkAll and chkSelect exclude each other in both
                                                      ' directions, unlike the calc chooser test above,
                                                      ' which checks only one.
                                                      all.Checked = True
                                                      Assert.False(sel.Checked)
                                                      sel.Checked = True
                                                      Assert.False(all.Checked)
                                                      Press(f, "确定")
                                                  End Sub))
            Assert.Equal("PRICE", chosen("COL_FIELD"))
        End Using
    End Sub

End Class
