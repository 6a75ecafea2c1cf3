''' <summary>
''' Text editor with buttons. On creation it lets Enter move to the next control and applies a flat
''' border, dark text and a pale yellow focused background; whenever its properties change, the
''' first button is hidden while read-only.
''' </summary>
Public Class CButtonEdit
    Public Sub New()

        ' 设计器支持所必需的
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化

    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)
    End Sub

    Private Sub readonlyEvent(sender As Object, e As EventArgs) Handles Me.PropertiesChanged
        If Properties.Buttons.Count > 0 Then '设置readonly属性的时候,隐藏下拉按钮
            Properties.Buttons(0).Visible = Not Properties.ReadOnly
        End If
    End Sub
End Class
