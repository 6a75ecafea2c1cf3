' Delete button with a fixed Alt+D caption, black colouring and no image, disabled at construction
' when UserInfo.isReadonly is set.
Imports TMS.Model

Public Class CDeleteButton
    Inherits CButton


    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Applied at creation, after the constructor's white default, so black replaces it.
        ButtonColor = buttonColor.黑色
        MyBase.Image = Nothing
    End Sub
    Public Sub New()

        '此调用是设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
        If UserInfo.isReadonly Then
            Me.Enabled = False
        End If
    End Sub

    Public Overrides Property Text As String
        Get
            Return "删除(&D)"
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property
End Class
