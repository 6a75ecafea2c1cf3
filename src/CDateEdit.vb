Imports DevExpress.XtraEditors

''' <summary>
''' 日期时间选择器
''' </summary>
Public Class CDateEdit : Inherits DateEdit

    ''' <summary>
    ''' Container overload for the designer, which passes its components collection here.
    ''' Adding the editor to the container lets the container dispose it along with itself.
    ''' </summary>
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
        ' IME is turned off so typed characters reach the date mask directly.
        Me.ImeModeBase = Windows.Forms.ImeMode.Disable
        ' Mask, display and edit formats must stay identical, or text entered under the mask is
        ' shown differently once focus leaves.
        Me.Properties.EditMask = "yyyy-MM-dd"
        Me.Properties.DisplayFormat.FormatString = "yyyy-MM-dd"
        Me.Properties.EditFormat.FormatString = "yyyy-MM-dd"
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)

    End Sub
End Class
