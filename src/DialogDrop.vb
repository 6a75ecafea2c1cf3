' Shows a modal dialog with a dropdown whose items are loaded on open from one of two sources. The
' source depends on which public code field the caller set before showing the form. With dropCode,
' the items are S_SYS_CODE values of that type in SEQ_NO order. Otherwise dropCode2 names an
' S_DROP row whose stored SQL supplies the items. The OK and Cancel buttons set the matching
' DialogResult and close the form.
Imports TMS.GUI.LogixConnector

Public Class DialogDrop
    ''' <summary>
    ''' Set one of these before showing the form; dropCode wins when both are non-empty, and when
    ''' both are empty no items are loaded.
    ''' </summary>
    Public dropCode As String
    Public dropCode2 As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogDrop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If dropCode <> "" Then
            Try
                ' Single quotes are doubled so the code value cannot end the SQL string literal
                ' early.
                Dim dt As DataTable = UIProxy.GetDataSet("S_SYS_CODE", " AND TYPE_CODE='" & dropCode.Replace("'", "''") & "' ORDER BY SEQ_NO").Tables(0)
                Me.edtComboBox.Properties.Items.Clear()
                ' A leading empty item lets the user pick no value.
                Me.edtComboBox.Properties.Items.Add("")
                For Each r As DataRow In dt.Rows
                    Me.edtComboBox.Properties.Items.Add(r("CODE_VALUE").ToString)
                Next
                ' A B_EDIT of "1" allows free typing; any other result restricts the editor to the
                ' listed choices.
                Dim str As String = UIProxy.GetSingleValBySQL("SELECT B_EDIT FROM S_SYSCODE_TYPE where type_code = '" & dropCode.Replace("'", "''") & "'")
                If str = "1" Then
                    Me.edtComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                Else
                    Me.edtComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                End If
            Catch ex As Exception
                ' Any lookup failure is shown in a message and the form still opens, possibly with
                ' a partial list.
                MessageBox.Show(ex.Message)
            End Try
        ElseIf dropCode2 <> "" Then
            Try
                Dim dt2 As DataTable = UIProxy.GetDataSet("S_DROP", " AND TYPE_CODE='" & dropCode2.Replace("'", "''") & "'").Tables(0)
                ' The SQL from the first S_DROP row is run, and only its first column fills the
                ' list; if no row matches, the error is caught below.
                Dim dt As DataTable = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", dt2.Rows(0)("SQL").ToString).Tables(0)
                Me.edtComboBox.Properties.Items.Clear()
                Me.edtComboBox.Properties.Items.Add("")
                For Each r As DataRow In dt.Rows
                    Me.edtComboBox.Properties.Items.Add(r(0).ToString)
                Next
                If dt2.Rows(0)("B_EDIT").ToString = "1" Then
                    Me.edtComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                Else
                    Me.edtComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub
End Class
