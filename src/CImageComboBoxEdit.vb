''' <summary>
''' Image combo box that, when its control is created, sets Enter to move focus onward, a flat
''' border, and fixed text and focused-background colors.
''' </summary>
Public Class CImageComboBoxEdit
    Inherits DevExpress.XtraEditors.ImageComboBoxEdit

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)
    End Sub

End Class
