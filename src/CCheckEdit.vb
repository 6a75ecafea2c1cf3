''' <summary>
''' Check editor that lets the Enter key move focus onward once it is created.
''' </summary>
Public Class CCheckEdit

    Public Sub New()

        ' 设计器支持所必需的
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化

    End Sub
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
    End Sub
End Class
