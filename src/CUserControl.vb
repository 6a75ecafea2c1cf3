' Base user control that the host GUI loads by JAR name and class name, and that talks back to the
' host only by raising events for jumps, page closing, messages and list refreshes. GetMyJump
' builds a JumpToModel from the caller-supplied DLLName, so that field should be set before it is
' used. BindFields and SetIsReadOnly each walk the whole control tree recursively. BindFields
' binds every DevExpress editor to a DataSet column named by its Tag, and makes edits commit to
' the data as soon as they change.
Imports DevExpress.XtraEditors
Imports TMS.Model

''' <summary>
''' 基础类,GUI调用时,传进的对象必须继承这个类
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class CUserControl

    ''' <summary>
    ''' 调用时，需传进JAR包名
    ''' </summary>
    Public DLLName As String = ""

    ''' <summary>
    ''' 调用时,需传进类名
    ''' </summary>
    Public CLASSName As String = ""

    ''' <summary>
    ''' The detection flag is a shared property, so setting it here affects every DevExpress
    ''' currency data controller in the process, not just this control.
    ''' </summary>
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        DevExpress.Data.CurrencyDataController.DisableThreadingProblemsDetection = True
    End Sub

#Region " Control Event "

    Public Event JumpEvent(ByVal obj As JumpToModel, ByVal Caption As String)
    ''' <summary>
    ''' If the host has attached no handler, RaiseEvent does nothing and the jump is silently
    ''' ignored.
    ''' </summary>
    Public Sub Jump(ByVal obj As JumpToModel, ByVal Caption As String)
        RaiseEvent JumpEvent(obj, Caption)
    End Sub

    Public Event ClosePageEvent(ByVal flag As Boolean)
    Public Sub ClosePage(Optional ByVal flag As Boolean = False)
        RaiseEvent ClosePageEvent(flag)
    End Sub


    Public Event ShowNormalMsgEvent(ByVal msg As String)
    Public Sub ShowNormalMsg(ByVal msg As String)
        RaiseEvent ShowNormalMsgEvent(msg)
    End Sub

    Public Event ShowAlertMsgEvent(ByVal msg As String)
    Public Sub ShowAlertMsg(ByVal msg As String)
        RaiseEvent ShowAlertMsgEvent(msg)
    End Sub

    Public Event ShowErrorMsgEvent(ByVal msg As String)
    Public Sub ShowErrorMsg(ByVal msg As String)
        RaiseEvent ShowErrorMsgEvent(msg)
    End Sub

    Public Event RefreshMainListEvent(ByVal ucName As String, ByVal tag As Object)
    ''' <summary>
    ''' Protected, so only derived controls can ask the host to refresh a list, passing their own
    ''' name and an optional tag.
    ''' </summary>
    Protected Sub CallBackRefresh(ByVal ucName As String, Optional ByVal tag As Object = Nothing)
        RaiseEvent RefreshMainListEvent(ucName, tag)
    End Sub


#End Region

#Region "Virtual Function"

    ''' <summary>
    ''' 重写函数,加载数据
    ''' </summary>
    ''' <param name="obj">导入的参数对象</param>
    Public Overridable Sub LoadByJump(ByVal obj As JumpToModel)

    End Sub

    ''' <summary>
    ''' 重写函数,刷新数据
    ''' </summary>
    Public Overridable Sub DoRefresh(Optional ByVal tag As Object = Nothing)

    End Sub

#End Region

    ''' <summary>
    ''' 获取自己的Jump
    ''' </summary>
    ''' <param name="ClassName">自己的类名</param>
    ''' <returns>返回JumpModel,可选择性添加其他属性,选择好以后,<b>一定要做跳转处理</b>
    ''' <example>如:
    '''    Dim JumpModel As JumpToModel = GetMyJump("UCBillCards") 
    '''    JumpModel.BILL_ID = tag.ToString
    '''    JumpModel.DETAIL_NODE = True
    '''    Jump(JumpModel, strCaption)
    ''' </example>
    ''' </returns>
    Public Function GetMyJump(ByVal ClassName As String) As JumpToModel
        ' Only DLL_NAME and CLASS_NAME are filled; the caller sets any other fields and then
        ' passes the model to Jump.
        Dim obj As New JumpToModel
        obj.DLL_NAME = DLLName
        obj.CLASS_NAME = ClassName

        Return obj
    End Function

#Region "DataBind"

    ''' <summary>
    ''' 绑定Grid下的控件
    ''' </summary>
    Sub BindFields(ByVal control As System.Windows.Forms.Control, ByVal ds As DataSet)

        For Each ctrl As System.Windows.Forms.Control In control.Controls

            If TypeOf ctrl Is DevExpress.XtraEditors.BaseEdit Then

                Try
                    ' Tag must look like "Table.Field". For example, "BILL.BILL_ID" binds to
                    ' column BILL_ID of table BILL. A missing Tag or one without a dot throws, and
                    ' the Catch skips that editor, including the recursion into its children.
                    Dim tableName As String = ctrl.Tag.ToString().Split(".")(0).ToString()
                    Dim fieldName As String = ctrl.Tag.ToString().Split(".")(1).ToString()

                    ' Clearing first lets BindFields be called again on a new DataSet without
                    ' adding a second EditValue binding.
                    ctrl.DataBindings.Clear()
                    ctrl.DataBindings.Add("EditValue", ds.Tables(tableName), fieldName)
                    AddHandler ctrl.TextChanged, AddressOf EditValueChanged

                    If TypeOf ctrl Is DevExpress.XtraEditors.CheckEdit Then
                        ' A CheckEdit toggle may not raise TextChanged, so CheckedChanged is
                        ' hooked as well.
                        AddHandler CType(ctrl, DevExpress.XtraEditors.CheckEdit).CheckedChanged, AddressOf EditValueChanged
                    End If

                Catch ex As Exception
                    Continue For
                End Try

            End If

            ' The recursion runs on every child, including plain containers, so editors nested in
            ' panels or groups are reached.
            BindFields(ctrl, ds)
        Next
    End Sub

    ''' <summary>
    ''' 点击其他控件,控件一下子失去焦点的问题
    ''' </summary>
    Private Sub EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim be As BaseEdit = sender
            ' EndCurrentEdit pushes the pending value into the bound row at once instead of
            ' waiting for focus to leave. Any failure, such as a sender that is not a BaseEdit, is
            ' swallowed.
            be.BindingManager.EndCurrentEdit()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 设置控件是否只读
    ''' </summary>
    Sub SetIsReadOnly(ByVal control As System.Windows.Forms.Control, ByVal isReadOnly As Boolean)

        For Each ctrl As System.Windows.Forms.Control In control.Controls

            If TypeOf ctrl Is DevExpress.XtraEditors.BaseEdit Then

                Try
                    Dim ctrlEdit As DevExpress.XtraEditors.BaseEdit = ctrl
                    ctrlEdit.Properties.ReadOnly = isReadOnly
                Catch ex As Exception
                    Continue For
                End Try

            End If

            ' Recursion reaches editors nested at any depth inside containers.
            SetIsReadOnly(ctrl, isReadOnly)
        Next

    End Sub

    ''' <summary>
    ''' 设置滚动条是否自动滚动
    ''' </summary>
    Public Property AutoPnlScroll() As Boolean
        Get
            ' Reads and writes the AutoScroll of the designer panel pnl.
            Return pnl.AutoScroll
        End Get
        Set(ByVal value As Boolean)
            pnl.AutoScroll = value
        End Set
    End Property

#End Region


End Class
