''' <summary>
''' Memo editor that, on control creation, applies a flat border and fixed text and
''' focused-background colors, without setting Enter navigation.
''' </summary>
Public Class CMemoEdit
    Inherits DevExpress.XtraEditors.MemoEdit

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)

    End Sub

End Class
