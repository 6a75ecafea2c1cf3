''' <summary>
''' Date-time editor with minute precision. The container overload adds it to the designer's
''' container. When properties change, the first button is hidden while read-only. At creation it
''' applies the "yyyy-MM-dd HH:mm" pattern to the edit mask, display format and edit format,
''' disables the IME, lets Enter move to the next control and applies the shared flat, yellow-focus
''' styling.
''' </summary>
Public Class CDateTimeEdit

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        Me.New()

        ' 需要 Windows.Forms 类撰写设计器支持
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub
    Public Sub New()

        ' 设计器支持所必需的
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化

    End Sub
    Private Sub readonlyEvent(sender As Object, e As EventArgs) Handles Me.PropertiesChanged
        If Properties.Buttons.Count > 0 Then '设置readonly属性的时候,隐藏下拉按钮
            Properties.Buttons(0).Visible = Not Properties.ReadOnly
        End If
    End Sub
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.ImeModeBase = Windows.Forms.ImeMode.Disable
        Me.Properties.EditMask = "yyyy-MM-dd HH:mm"
        Me.Properties.DisplayFormat.FormatString = "yyyy-MM-dd HH:mm"
        Me.Properties.EditFormat.FormatString = "yyyy-MM-dd HH:mm"
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)

    End Sub
End Class
