<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectLayout
    Inherits CBaseForm

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbcList = New DevExpress.XtraEditors.ListBoxControl()
        Me.CCancelButton1 = New TMS.GUI.Control.CCancelButton()
        Me.CConfirmButton1 = New TMS.GUI.Control.CConfirmButton()
        Me.CDeleteButton1 = New TMS.GUI.Control.CDeleteButton()
        CType(Me.lbcList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbcList
        '
        Me.lbcList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbcList.Location = New System.Drawing.Point(76, 23)
        Me.lbcList.Name = "lbcList"
        Me.lbcList.Size = New System.Drawing.Size(232, 287)
        Me.lbcList.TabIndex = 0
        '
        'CCancelButton1
        '
        Me.CCancelButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CCancelButton1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.CCancelButton1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.CCancelButton1.Appearance.ForeColor = System.Drawing.Color.Black
        Me.CCancelButton1.Appearance.Options.UseBackColor = True
        Me.CCancelButton1.Appearance.Options.UseBorderColor = True
        Me.CCancelButton1.Appearance.Options.UseForeColor = True
        Me.CCancelButton1.ButtonColor = TMS.GUI.Control.buttonColor.白色
        Me.CCancelButton1.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.CCancelButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CCancelButton1.Location = New System.Drawing.Point(311, 328)
        Me.CCancelButton1.Name = "CCancelButton1"
        Me.CCancelButton1.Size = New System.Drawing.Size(75, 23)
        Me.CCancelButton1.TabIndex = 2
        Me.CCancelButton1.Text = "取消(&C)"
        '
        'CConfirmButton1
        '
        Me.CConfirmButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CConfirmButton1.Appearance.BackColor = System.Drawing.Color.Gold
        Me.CConfirmButton1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.CConfirmButton1.Appearance.ForeColor = System.Drawing.Color.Black
        Me.CConfirmButton1.Appearance.Options.UseBackColor = True
        Me.CConfirmButton1.Appearance.Options.UseBorderColor = True
        Me.CConfirmButton1.Appearance.Options.UseForeColor = True
        Me.CConfirmButton1.ButtonColor = TMS.GUI.Control.buttonColor.橙色
        Me.CConfirmButton1.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.CConfirmButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CConfirmButton1.Location = New System.Drawing.Point(216, 328)
        Me.CConfirmButton1.Name = "CConfirmButton1"
        Me.CConfirmButton1.Size = New System.Drawing.Size(75, 23)
        Me.CConfirmButton1.TabIndex = 3
        Me.CConfirmButton1.Text = "确定(&O)"
        '
        'CDeleteButton1
        '
        Me.CDeleteButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CDeleteButton1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.CDeleteButton1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.CDeleteButton1.Appearance.ForeColor = System.Drawing.Color.Black
        Me.CDeleteButton1.Appearance.Options.UseBackColor = True
        Me.CDeleteButton1.Appearance.Options.UseBorderColor = True
        Me.CDeleteButton1.Appearance.Options.UseForeColor = True
        Me.CDeleteButton1.ButtonColor = TMS.GUI.Control.buttonColor.灰色
        Me.CDeleteButton1.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.CDeleteButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CDeleteButton1.Location = New System.Drawing.Point(12, 328)
        Me.CDeleteButton1.Name = "CDeleteButton1"
        Me.CDeleteButton1.Size = New System.Drawing.Size(75, 23)
        Me.CDeleteButton1.TabIndex = 4
        Me.CDeleteButton1.Text = "删除(&D)"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Font = New System.Drawing.Font("微软雅黑", 9.0!)
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        '
        'frmSelectLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(407, 374)
        Me.Controls.Add(Me.CDeleteButton1)
        Me.Controls.Add(Me.CConfirmButton1)
        Me.Controls.Add(Me.CCancelButton1)
        Me.Controls.Add(Me.lbcList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectLayout"
        Me.Text = "选择自定义布局"
        CType(Me.lbcList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbcList As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents CCancelButton1 As CCancelButton
    Friend WithEvents CConfirmButton1 As CConfirmButton
    Friend WithEvents CDeleteButton1 As CDeleteButton
End Class
