Imports TMS.GUI.LogixConnector

Public Class frmCalcTest
    ''' <summary>
    ''' Set only by CButton2, so after the dialog closes a caller can tell that button from the
    ''' close button, since both return OK.
    ''' </summary>
    Public b_end As Boolean = False
    Private Sub CCloseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCloseButton1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton2.Click
        b_end = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton1.Click
        Windows.Forms.Clipboard.SetText(edtSql.Text)
    End Sub

    Private Sub CButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton3.Click
        ' Checks run in this order, so text holding both keywords reports TRUNCATE; ToUpper makes
        ' each match ignore case.
        If edtSql.Text.ToUpper.Contains("TRUNCATE") Then
            Me.edtRes.Text = "包含truncate"
        ElseIf edtSql.Text.ToUpper.Contains("DELETE") Then
            Me.edtRes.Text = "包含delete"
        ElseIf Not edtSql.Text.Trim.ToUpper.StartsWith("SELECT") OrElse System.Text.RegularExpressions.Regex.Replace(edtSql.Text, "'[^']*'", "").Trim.TrimEnd(";"c).Contains(";") Then
            Me.edtRes.Text = "只能执行单条select语句"
        Else
            Try
                ' Any error from the query is shown in the result box instead of leaving the
                ' handler.
                Me.edtRes.Text = UIProxy.GetSingleValBySQL(edtSql.Text)
            Catch ex As Exception
                Me.edtRes.Text = ex.Message
            End Try
        End If
    End Sub
End Class
