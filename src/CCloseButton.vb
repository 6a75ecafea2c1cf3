''' <summary>
''' A CButton that sets ButtonColor in its constructor and reports a fixed close label as its text.
''' </summary>
Public Class CCloseButton
    Inherits CButton


    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub
    Public Sub New()

        '此调用是设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。

        ButtonColor = buttonColor.黑色
    End Sub


    Public Overrides Property Text As String
        Get
            Return "关闭(&C)"
        End Get
        Set(value As String)
            ' The value still reaches the base property, but the getter above ignores it.
            MyBase.Text = value
        End Set
    End Property
End Class
