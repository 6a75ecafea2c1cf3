''' <summary>
''' Drop-down button that gets a hand cursor and a HotFlat border when its control is created.
''' </summary>
Public Class CDropDownButton

    Public Sub New()

        ' 设计器支持所必需的
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化

    End Sub
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.Cursor = Cursors.Hand
        Me.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
    End Sub
End Class
