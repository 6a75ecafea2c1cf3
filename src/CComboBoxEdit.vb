' Combo box editor that gets the shared flat border, dark text and yellow focus styling at
' creation, with Enter moving to the next control. Typing a period clears the value to DBNull, the
' first button hides while read-only, and TypeCode carries a designer-visible string.
Imports System.ComponentModel

Public Class CComboBoxEdit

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


    ''' <summary>
    ''' Base handling runs first; setting Handled then keeps the period out of the text, so only the
    ''' cleared value remains.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If Not Properties.ReadOnly AndAlso Properties.Editable Then '防设置null时,手动输入英文句号,进可编辑状态下做此操作.
            If e.KeyChar = "."c Then
                Me.EditValue = DBNull.Value '清null
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub readonlyEvent(sender As Object, e As EventArgs) Handles Me.PropertiesChanged
        ' Only the first button is toggled.
        If Properties.Buttons.Count > 0 Then '设置readonly属性的时候,隐藏下拉按钮
            Properties.Buttons(0).Visible = Not Properties.ReadOnly
        End If
    End Sub
    ''' <summary>
    ''' Stored as given with no checks; nothing in this class reads it.
    ''' </summary>
    Private _TypeCode As String
    <Browsable(True)> _
    Public Property TypeCode() As String
        Get
            Return _TypeCode
        End Get
        Set(value As String)
            _TypeCode = value
        End Set
    End Property
End Class
