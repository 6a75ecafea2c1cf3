''' <summary>
''' A dialog for editing a text list: the caller sets list before showing it, Load copies it into
''' the edit box, and confirming stores the trimmed text back in list, sets b_like if the box is
''' ticked and returns OK.
''' </summary>
Public Class frmMuti

    Public list As String = ""

    Public b_like As Boolean = False
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Me.edtList.Text = ""
    End Sub

    Private Sub frmMuti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.edtList.Text = list
    End Sub

    Private Sub CConfirmButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CConfirmButton1.Click
        list = Me.edtList.Text.Trim()
        ' b_like is only ever set to True here, so on a reused instance it stays True even if the
        ' box is later unticked.
        If chkLike.Checked Then
            b_like = True
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CCancelButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCancelButton1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
