''' <summary>
''' 审核按钮
''' </summary>
''' <remarks></remarks>
Public Class CApproveButton
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' This is set after InitializeComponent, so it replaces any colour set in the designer.
        Me.ButtonColor = Global.TMS.GUI.Control.buttonColor.白色
        ' Read-only users get the button disabled once, at construction.
        If (Model.UserInfo.isReadonly) Then
            Me.Enabled = False
        End If
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    Public Overrides Property Text As String
        Get
            ' The getter ignores the value passed to the setter.
            Return "审核"
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
        End Set
    End Property
End Class
