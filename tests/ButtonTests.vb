Imports TMS.GUI.Control
Imports TMS.Model
Imports Xunit

''' <summary>
''' The action buttons.
''' </summary>
Public Class ButtonTests

    ''' <summary>
    ''' This is the back colour every disabled button is expected to show, whatever scheme it has.
    ''' Both disabled-state tests check against it.
    ''' </summary>
    Private Shared ReadOnly Grey As Color = Color.FromArgb(192, 196, 204)

    <Fact>
    Public Sub ButtonsOnAShownForm_KeepTheirCaptionsAndSchemes()
        NewDatabase()
        ' The assertions below address buttons by their position in this array, for example 5 is
        ' the delete button and 12 is the save button, so the caption list must keep the same
        ' order.
        Dim buttons As CButton() = {New CAddButton, New CApproveButton, New CCancelButton, New CCloseButton, New CConfirmButton,
                                    New CDeleteButton, New CEditButton, New CPrintButton, New CRefreshButton, New CReplyButton,
                                    New CResetButton, New CRevokeButton, New CSaveButton, New CSearchButton, New CSendButton}
        Dim drop As New CDropDownButton
        ' Blue is assigned to the delete button before it is shown. The assertion on buttons(5)
        ' below still expects the same dark back colour as the close button, so the delete button
        ' keeps its own scheme.
        buttons(5).ButtonColor = buttonColor.蓝色
        Using f As New Form
            For Each b As CButton In buttons
                ' This caption is set before the form is shown. The caption assertion after Show
                ' expects each button's fixed text instead, so it checks that this value is
                ' replaced.
                b.Text = "x"
                f.Controls.Add(b)
            Next
            f.Controls.Add(drop)
            f.Show()
            Assert.Equal({"新增(&A)", "审核", "取消(&C)", "关闭(&C)", "确定(&O)", "删除(&D)", "编辑(&E)", "打印(&P)", "查询(&R)",
                          "回复(&R)", "重置(&C)", "作废(&R)", "保存(&S)", "检索(&F)", "发送(&S)"}, buttons.Select(Function(b) b.Text))
            Assert.Equal(Color.FromArgb(22, 186, 170), buttons(0).Appearance.BackColor)
            Assert.Equal(Color.White, buttons(0).ForeColor)
            Assert.Equal(Color.FromArgb(68, 68, 68), buttons(3).Appearance.BackColor)
            Assert.Equal(Color.FromArgb(68, 68, 68), buttons(5).Appearance.BackColor)
            Assert.Equal(Color.White, buttons(1).Appearance.BackColor)
            ' Save keeps its aqua green 水绿, also after a disable and re-enable.
            Assert.Equal(Color.FromArgb(22, 186, 170), buttons(12).Appearance.BackColor)
            ' Disabling turns a button grey, as the next test shows. This pair checks that
            ' re-enabling brings back the save button's scheme rather than some default.
            buttons(12).Enabled = False
            buttons(12).Enabled = True
            Assert.Equal(Color.FromArgb(22, 186, 170), buttons(12).Appearance.BackColor)
            Assert.All(buttons, Sub(b) Assert.Equal(Cursors.Hand, b.Cursor))
            Assert.Equal(Cursors.Hand, drop.Cursor)
            Assert.Equal(DevExpress.XtraEditors.Controls.BorderStyles.HotFlat, drop.BorderStyle)
        End Using
    End Sub

    <Fact>
    Public Sub DisabledButton_LooksGrey_AndGetsItsSchemeBackWhenEnabled()
        NewDatabase()
        Dim b As New CButton
        b.ButtonColor = buttonColor.橙色
        b.Enabled = False
        Assert.Equal(Grey, b.Appearance.BackColor)
        ' A scheme assigned while the button is disabled stays hidden behind the grey. Once
        ' Enabled is set back, the latest assigned scheme shows, not the first one.
        b.ButtonColor = buttonColor.紫色
        Assert.Equal(Grey, b.Appearance.BackColor)
        b.Enabled = True
        Assert.Equal(Color.FromArgb(162, 51, 198), b.Appearance.BackColor)
        Assert.Equal(Color.White, b.ForeColor)
    End Sub

    <Fact>
    Public Sub RefreshAndSearchButtons_StayBlueWhateverIsAssigned()
        NewDatabase()
        For Each b As CButton In {New CRefreshButton, New CSearchButton}
            ' Whatever is assigned, both the getter and the back colour report 蓝色, so the assigned
            ' value does not stick.
            b.ButtonColor = buttonColor.黑色
            Assert.Equal(buttonColor.蓝色, b.ButtonColor)
            Assert.Equal(Color.FromArgb(31, 159, 255), b.Appearance.BackColor)
        Next
    End Sub

    <Fact>
    Public Sub ReadOnlyUser_GetsChangingButtonsDisabled_AndTheOthersEnabled()
        NewDatabase()
        ' This is a shared static flag. The Finally block resets it so that later tests in the
        ' same process see a normal user.
        UserInfo.isReadonly = True
        Try
            Dim disabled As Control() = {New CAddButton, New CApproveButton, New CDeleteButton, New CReplyButton,
                                         New CRevokeButton, New CSaveButton, New CSendButton}
            Dim enabled As Control() = {New CRefreshButton, New CSearchButton, New CPrintButton, New CResetButton,
                                        New CCloseButton, New CConfirmButton, New CCancelButton, New CEditButton}
            Using f As New Form
                f.Controls.AddRange(disabled)
                f.Controls.AddRange(enabled)
                ' Enabled states are asserted only after Show, once the buttons sit on a visible
                ' form.
                f.Show()
                For Each b As CButton In disabled
                    Assert.False(b.Enabled, b.GetType().Name)
                    Assert.Equal(Grey, b.Appearance.BackColor)
                Next
                For Each b As CButton In enabled
                    Assert.True(b.Enabled, b.GetType().Name)
                Next
            End Using
        Finally
            UserInfo.isReadonly = False
        End Try
    End Sub

End Class
