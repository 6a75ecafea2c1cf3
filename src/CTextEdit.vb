Public Class CTextEdit
    Inherits DevExpress.XtraEditors.TextEdit

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.LookAndFeel.UseDefaultLookAndFeel = True
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Back Then
            If Not Me.Properties.ReadOnly Then
                ' Backspace that deletes the only character (the caret after it) or a fully
                ' selected text sets DBNull, not an empty string. Read-only editors keep their
                ' value, and the base handler always runs.
                If (Me.Text.Length = 1 AndAlso Me.SelectionStart = 1) OrElse Me.SelectionLength = Me.Text.Length Then
                    Me.EditValue = DBNull.Value
                End If
            End If
        End If

        MyBase.OnKeyDown(e)
    End Sub

End Class
