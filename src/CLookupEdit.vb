''' <summary>
''' Lookup editor tuned for keyboard entry: on creation it opens the popup while typing, searches
''' the first column only inside the popup and shows 20 rows; Backspace clears the selected value to
''' DBNull instead of editing text.
''' </summary>
Public Class CLookupEdit
    Inherits DevExpress.XtraEditors.LookUpEdit

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.Properties.NullText = ""
        Me.Properties.ImmediatePopup = True
        Me.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
        Me.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.Properties.DropDownRows = 20
        Me.Properties.AutoSearchColumnIndex = 0
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)
    End Sub

    ''' <summary>
    ''' The Backspace character is always marked handled, even when read-only, so the base class
    ''' never receives it as text input.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = ControlChars.Back Then
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Back Then
            If Not Me.Properties.ReadOnly Then
                e.Handled = True
                ' Clears the selection; because NullText is empty, the editor then shows blank.
                Me.EditValue = DBNull.Value
            End If
        End If
        MyBase.OnKeyDown(e)
    End Sub
End Class
