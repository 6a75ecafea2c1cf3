Imports DevExpress.XtraEditors
Imports TMS.GUI.Control
Imports TMS.GUI.LogixConnector
Imports TMS.Model
Imports Xunit

''' <summary>
''' Field binding, read-only switching, the module's host events, background work.
''' </summary>
Public Class ModuleTests

    ''' <summary>
    ''' A module as a host program writes one.
    ''' </summary>
    Private Class OrderModule
        Inherits CUserControl
        ''' <summary>
        ''' Hands the module name and the tag to CallBackRefresh, which the events test expects to
        ''' raise RefreshMainListEvent, logged as "refresh OrderModule 7".
        ''' </summary>
        Public Sub Refreshed(ByVal tag As Object)
            CallBackRefresh("OrderModule", tag)
        End Sub
    End Class

    ''' <summary>
    ''' Editors as a form lays them out: some inside a nested panel, one with a bad tag, one with none.
    ''' </summary>
    Private Shared Function Editors(ByVal parent As Control) As BaseEdit()
        ' The tag bad names only a table and no column, so it must stay unbound. The editor
        ' untagged carries no tag at all. The other three name T_ORDER columns.
        Dim bad As New CTextEdit, untagged As New CTextEdit, billNo As New CTextEdit, qty As New CTextEdit, approved As New CCheckEdit
        bad.Tag = "T_ORDER"
        billNo.Tag = "T_ORDER.BILL_NO"
        qty.Tag = "T_ORDER.QTY"
        approved.Tag = "T_ORDER.APPROVED"
        ' The check editor stores Y and N, so ticking it must write "Y" into APPROVED rather than
        ' a Boolean.
        approved.Properties.ValueChecked = "Y"
        approved.Properties.ValueUnchecked = "N"
        Dim panel As New Panel
        ' Three of the editors sit one level down in a panel, so binding and read-only switching
        ' have to descend into child controls to reach them.
        panel.Controls.AddRange(New Control() {bad, billNo, approved})
        parent.Controls.AddRange(New Control() {untagged, panel, qty})
        ' The return order fixes the indexes the tests use: 0 is bad, 1 untagged, 2 billNo, 3 qty
        ' and 4 approved.
        Return {bad, untagged, billNo, qty, approved}
    End Function

    <Fact>
    Public Sub BindFields_BindsNestedEditorsAndCommitsEachChangeAtOnce()
        NewDatabase()
        Dim m As New OrderModule
        ' The same checks run against three hosts: the module placed on a new form, and the two
        ' base form types. Because host is typed Object, BindFields is called late-bound on each
        ' of them.
        For Each host As Object In New Object() {m, New CBaseForm, New CBaseForm2}
            ' A form hosts its own editors, while the module needs a fresh Form so it can be
            ' shown.
            Dim f As Form = If(TryCast(host, Form), New Form)
            If host Is m Then f.Controls.Add(m)
            ' The module's editors go into its pnl, so binding is rooted there and not at the
            ' form.
            Dim e As BaseEdit() = Editors(If(host Is m, m.pnl, f))
            ' Seed order 1 supplies the B001 and 10 that the asserts below expect.
            Dim ds As DataSet = UIProxy.GetDataSet("T_ORDER", " AND ORDER_ID=1")
            Dim row As DataRow = ds.Tables(0).Rows(0)
            f.Show()
            host.BindFields(If(host Is m, m.pnl, f), ds)
            Assert.Equal("B001", e(2).Text)
            Assert.Equal("10", e(3).Text)
            ' A tag that names only a table binds nothing, so that editor's text stays empty.
            Assert.Equal("", e(0).Text)

            ' A change must reach the row at once. The row turns Modified, and no proposed version
            ' is left pending, so the edit has been ended and not just begun.
            e(2).Text = "B009"
            Assert.Equal(DataRowState.Modified, row.RowState)
            Assert.Equal("B009", row("BILL_NO"))
            DirectCast(e(4), CheckEdit).Checked = True
            Assert.False(row.HasVersion(DataRowVersion.Proposed))
            Assert.Equal("Y", row("APPROVED"))
            f.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub SetIsReadOnly_SwitchesEveryNestedEditor()
        Dim m As New OrderModule
        Dim e As BaseEdit() = Editors(m.pnl)
        ' The root passed in is the module, yet editors inside pnl's nested panel must switch too,
        ' untagged ones included.
        m.SetIsReadOnly(m, True)
        Assert.All(e, Sub(x) Assert.True(x.Properties.ReadOnly))
        m.SetIsReadOnly(m, False)
        Assert.All(e, Sub(x) Assert.False(x.Properties.ReadOnly))
    End Sub

    <Fact>
    Public Sub Module_RaisesItsHostEvents_AndBuildsItsOwnJump()
        Dim m As New OrderModule
        ' DLLName feeds the jump model built below and appears first in the logged jump line.
        m.DLLName = "TMS.Orders.dll"
        Dim log As New List(Of String)
        ' Each handler appends one line, so the final list checks both which events fired and in
        ' what order.
        AddHandler m.JumpEvent, Sub(obj, caption) log.Add(obj.DLL_NAME & "|" & obj.CLASS_NAME & "|" & obj.BILL_ID & "|" & caption)
        AddHandler m.ClosePageEvent, Sub(flag) log.Add("close " & flag)
        AddHandler m.ShowNormalMsgEvent, Sub(msg) log.Add("normal " & msg)
        AddHandler m.ShowAlertMsgEvent, Sub(msg) log.Add("alert " & msg)
        AddHandler m.ShowErrorMsgEvent, Sub(msg) log.Add("error " & msg)
        AddHandler m.RefreshMainListEvent, Sub(uc, tag) log.Add("refresh " & uc & " " & tag)

        ' GetMyJump fills DLL_NAME from DLLName and CLASS_NAME from its argument. The test sets
        ' BILL_ID itself.
        Dim jump As JumpToModel = m.GetMyJump("UCBillCards")
        jump.BILL_ID = "B001"
        m.Jump(jump, "运单")
        ' With no argument, ClosePage passes False, as the logged "close False" shows.
        m.ClosePage()
        m.ClosePage(True)
        m.ShowNormalMsg("a")
        m.ShowAlertMsg("b")
        m.ShowErrorMsg("c")
        m.Refreshed(7)
        Assert.Equal({"TMS.Orders.dll|UCBillCards|B001|运单", "close False", "close True", "normal a", "alert b", "error c",
                      "refresh OrderModule 7"}, log)
    End Sub

    <Fact>
    Public Sub BackgroundWork_RunsOffTheUIThread_ThenReportsOnIt()
        Using f As New Form
            f.Show()
            ' The UI thread id is kept so that each report's thread can be compared against it.
            Dim ui As Integer = Threading.Thread.CurrentThread.ManagedThreadId
            Dim done As New List(Of Object)
            Dim w1 As New BkWorker(f), w2 As New BkWorkerNoDlg(f)
            ' The work hands its own thread on to the report.
            AddHandler w1.BkWorkerToDo, Sub(ByRef p As Object) p = Threading.Thread.CurrentThread.ManagedThreadId
            AddHandler w2.BkWorkerToDo, Sub(ByRef p As Object) p = Threading.Thread.CurrentThread.ManagedThreadId
            ' Each report records the thread it ran on, together with the value the work produced.
            AddHandler w1.BkWorkerInvoke, Sub(p) done.Add({Threading.Thread.CurrentThread.ManagedThreadId, p})
            AddHandler w2.BkWorkerInvoke, Sub(p) done.Add({Threading.Thread.CurrentThread.ManagedThreadId, p})
            ' Both kinds of worker start together. WaitFor pumps messages so their reports can run
            ' on the UI thread.
            w1.Start()
            w2.Start()
            WaitFor(Function() done.Count = 2)
            Assert.Equal(2, done.Count)
            ' Reports must run on the UI thread. The value each work passed on, its own thread id,
            ' must be an Integer that differs from the UI thread's.
            Assert.All(done, Sub(d) Assert.Equal(ui, d(0)))
            Assert.All(done, Sub(d) Assert.True(TypeOf d(1) Is Integer AndAlso d(1) <> ui))
        End Using
    End Sub

    ''' <summary>Lets the UI thread run until the condition holds, for 20 seconds at most.</summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' A 20-second cap keeps a stuck worker from hanging the test. Callers assert afterwards,
        ' so a timeout fails there.
        Dim limit As DateTime = DateTime.Now.AddSeconds(20)
        While Not condition() AndAlso DateTime.Now < limit
            ' DoEvents lets queued UI-thread work run between checks, and the 10 ms sleep avoids a
            ' busy spin.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    <Fact>
    Public Sub BackgroundWork_ThatFails_ShowsItsErrorInsteadOfReporting()
        Using f As New Form
            f.Show()
            Dim reported As Boolean = False
            Dim w1 As New BkWorker(f), w2 As New BkWorkerNoDlg(f)
            AddHandler w1.BkWorkerToDo, Sub(ByRef p As Object) Throw New InvalidOperationException("加载失败")
            AddHandler w2.BkWorkerToDo, Sub(ByRef p As Object) Throw New InvalidOperationException("加载失败")
            AddHandler w1.BkWorkerInvoke, Sub(p) reported = True
            AddHandler w2.BkWorkerInvoke, Sub(p) reported = True
            Dim shown As New List(Of String)
            ' Workers start one at a time, each with a fresh list from AnswerBox. Waiting for one
            ' entry per run keeps each worker's shown text apart.
            For Each start As Action In New Action() {AddressOf w1.Start, AddressOf w2.Start}
                Dim texts As List(Of String) = AnswerBox()
                start()
                WaitFor(Function() texts.Count = 1)
                shown.AddRange(texts)
            Next
            ' Each failing worker shows its exception message once, and no report handler runs.
            Assert.Equal({"加载失败", "加载失败"}, shown)
            Assert.False(reported)
        End Using
    End Sub

End Class
