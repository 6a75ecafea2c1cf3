Imports TMS.GUI.Control
Imports TMS.GUI.LogixConnector
Imports TMS.Model

''' <summary>
''' A host program: signs a user in, opens a window holding one module and answers its events.
''' </summary>
Module Program

    Sub Main()
        AppDomain.CurrentDomain.SetData("DataDirectory", AppDomain.CurrentDomain.BaseDirectory)
        UserInfo.userName = "张三"
        UserInfo.userCode = "u1"
        UserInfo.isReadonly = False

        Dim page As New Form
        page.Text = "订单"
        page.Size = New Size(1000, 600)
        Dim m As New OrderModule
        m.DLLName = "Demo"
        m.CLASSName = "OrderModule"
        m.Dock = DockStyle.Fill
        page.Controls.Add(m)
        AddHandler m.ShowNormalMsgEvent, Sub(msg) MessageBox.Show(msg, "提示")
        AddHandler m.ShowAlertMsgEvent, Sub(msg) MessageBox.Show(msg, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        AddHandler m.ShowErrorMsgEvent, Sub(msg) MessageBox.Show(msg, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
        AddHandler m.ClosePageEvent, Sub(flag) page.Close()
        AddHandler m.JumpEvent, Sub(obj, caption) MessageBox.Show(obj.DLL_NAME & "." & obj.CLASS_NAME & " " & obj.BILL_ID, caption)
        AddHandler page.Shown, Sub(s, e) m.DoRefresh()
        Application.Run(page)
    End Sub

End Module

''' <summary>
''' The module: a configured grid of orders with a refresh and a close button.
''' </summary>
Public Class OrderModule
    Inherits CUserControl

    Private grid As New CGridControl
    Private WithEvents btnRefresh As New CRefreshButton
    Private WithEvents btnClose As New CCloseButton

    Public Sub New()
        Size = New Size(980, 540)
        grid.BizType = "ORDER"
        grid.ShowRowNumber = True
        grid.SetBounds(10, 45, 960, 480)
        grid.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        btnRefresh.SetBounds(10, 10, 90, 28)
        btnClose.SetBounds(110, 10, 90, 28)
        pnl.Controls.AddRange(New Control() {btnRefresh, btnClose, grid})
    End Sub

    ''' <summary>
    ''' Loads the grid's rows with its own SQL, in a table named after its BizTable.
    ''' </summary>
    Public Overrides Sub DoRefresh(Optional ByVal tag As Object = Nothing)
        Dim dt As DataTable = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", grid.SQL).Tables(0)
        dt.TableName = grid.BizTable
        grid.DataSource = dt
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        DoRefresh()
        ShowNormalMsg("已加载 " & DirectCast(grid.DataSource, DataTable).Rows.Count & " 条订单")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ClosePage()
    End Sub

End Class
