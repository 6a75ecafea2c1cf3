''' <summary>
''' Builds a dialog with one radio button for each GRID_CAR row of the business type passed to the
''' constructor, in COL_SEQ order. Single quotes in the type are doubled so the value stays inside
''' the SQL literal. Rows whose B_EDIT is "只读" or whose DROP_SQL is non-blank get no button, and
''' each button's Tag holds its DataRow. The confirm and cancel buttons only set DialogResult to OK
''' or Cancel.
''' </summary>
Public Class frmMutiInput
    Public BizType As String
    Public Sub New(ByVal _bizType As String)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        BizType = _bizType
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    Private Sub CButton3_Click(sender As Object, e As EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
    Private Sub frmMutiInput_Load(sender As Object, e As EventArgs) Handles Me.Load
        FlowLayoutPanel1.Controls.Clear()
        Dim dt As DataTable = GUI.LogixConnector.UIProxy.GetDataSet("GRID_CAR", " AND BIZ_TYPE='" & Replace(BizType, "'", "''") & "' order by COL_SEQ").Tables(0)
        For Each row As DataRow In dt.Rows

            If row("B_EDIT").ToString() <> "只读" AndAlso row("DROP_SQL").ToString().Trim() = "" Then
                Dim rad As New RadioButton
                rad.Text = row("COL_CAPTION").ToString()
                rad.Tag = row
                rad.Checked = False
                rad.Width = 120
                FlowLayoutPanel1.Controls.Add(rad)
            End If

        Next
    End Sub

    Private Sub CConfirmButton1_Click(sender As Object, e As EventArgs) Handles CConfirmButton1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub CCancelButton1_Click(sender As System.Object, e As System.EventArgs) Handles CCancelButton1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
