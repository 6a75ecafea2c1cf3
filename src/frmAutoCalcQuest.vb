''' <summary>
''' Shows a dialog listing one checkbox, ticked by default, for each GRID_CAR row of the given
''' business type that has a calculation and no AUTO_FIELD. Two links tick or clear every box. The
''' confirm and cancel buttons close the dialog with OK or Cancel.
''' </summary>
Public Class frmAutoCalcQuest
  Public BizType As String
  Public Sub New(ByVal _bizType As String)
    InitializeComponent()
    Me.BizType = _bizType
  End Sub

  Private Sub CButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub frmAutoCalcQuest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.FlowLayoutPanel1.Controls.Clear()

    ' Quotes in BizType are doubled so the value stays one SQL literal, e.g. A'B becomes A''B.
    ' Rows come in math_seq order, which sets the box order.
    Dim dt As DataTable = LogixConnector.UIProxy.GetDataSet("GRID_CAR", " AND BIZ_TYPE='" + Replace(BizType, "'", "''") + "' order by math_seq").Tables(0)
    For Each dr As DataRow In dt.Rows
      ' Trim makes a blank-only CALC_MATH or CALC_SQL count as empty, but AUTO_FIELD must be
      ' exactly empty.
      If (dr("CALC_MATH").ToString.Trim.Length > 0 OrElse dr("CALC_SQL").ToString.Trim.Length > 0) AndAlso dr("AUTO_FIELD").ToString = "" Then
        Dim chk As New CheckBox
        chk.Text = dr("COL_CAPTION").ToString
        ' The Tag keeps the source row, so a box can be traced back to its GRID_CAR row.
        chk.Tag = dr
        chk.Checked = True
        chk.Width = 120
        Me.FlowLayoutPanel1.Controls.Add(chk)
      End If
    Next
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    ' Only CheckBox controls are touched, so other controls in the panel are skipped.
    For Each ctrl As System.Windows.Forms.Control In Me.FlowLayoutPanel1.Controls
      If TypeOf ctrl Is CheckBox Then
        CType(ctrl, CheckBox).Checked = True
      End If
    Next
  End Sub

  Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
    For Each ctrl As System.Windows.Forms.Control In Me.FlowLayoutPanel1.Controls
      If TypeOf ctrl Is CheckBox Then
        CType(ctrl, CheckBox).Checked = False
      End If
    Next
  End Sub

  Private Sub CConfirmButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CConfirmButton1.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  Private Sub CCancelButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCancelButton1.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub
End Class
