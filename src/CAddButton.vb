''' <summary>
''' 新增按钮
''' </summary>
''' <remarks></remarks>
Public Class CAddButton
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Runs when the handle is first created, after the constructor, so it overrides any colour
        ' or image set in the designer.
        Me.ButtonColor = buttonColor.绿色
        Me.Image = Nothing
        
    End Sub
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()
        If (Model.UserInfo.isReadonly) Then
            Me.Enabled = False
        End If
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Public Overrides Property Text As String
        Get
            ' The caption is fixed whatever was set, and &A makes Alt+A the mnemonic.
            Return "新增(&A)"
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value

        End Set
    End Property
End Class
