' Lists, deletes and picks named layouts for the current user and bizType. Layouts are XML files
' in the Layout folder beside the executable, named user_layout_bizType.xml. loadList creates the
' folder if it is absent and refills the list; it runs on load and again after each delete.
' Confirm and double-click close the dialog with OK only while an item is selected.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports TMS.Model

Public Class frmSelectLayout
    Public bizType As String
    Public userName As String = UserInfo.userName
    Private Sub frmSelectLayout_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        loadList()
    End Sub
    Private Sub loadList()
        If Not System.IO.Directory.Exists(Application.StartupPath & "/Layout/") Then
            System.IO.Directory.CreateDirectory(Application.StartupPath & "/Layout/")
        End If
        lbcList.Items.Clear()
        Dim fileArray As String() = System.IO.Directory.GetFiles(Application.StartupPath & "/Layout/")
        For Each filePath As String In fileArray
            ' GetFiles is given a path ending in "/", so the text after the last "/" is the bare
            ' file name.
            Dim fileName As String = filePath.Split("/")(filePath.Split("/").Length - 1)
            If fileName.EndsWith(bizType & ".xml") AndAlso fileName.StartsWith(userName & "_") Then
                ' The file named user_bizType.xml has no layout segment, so it is left out of the
                ' list.
                If fileName = userName & "_" & bizType & ".xml" Then Continue For
                ' The segment after the first underscore is the layout name; for example,
                ' "alice_Wide_ORDER.xml" gives "Wide".
                Dim layoutName As String = fileName.Split("_")(1).ToString()
                lbcList.Items.Add(layoutName)
            End If
        Next
    End Sub
    Private Sub CDeleteButton1_Click(sender As System.Object, e As System.EventArgs) Handles CDeleteButton1.Click
        If lbcList.SelectedItem Is Nothing Then Return
        If MessageBox.Show("真的要删除布局 " & lbcList.SelectedItem.ToString() & " 吗？", "提示", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            ' The path is rebuilt from the selected name in the same user_layout_bizType.xml form;
            ' if no such file exists, nothing happens and no message is shown.
            If System.IO.File.Exists(Application.StartupPath & "/Layout/" & UserInfo.userName & "_" & lbcList.SelectedItem.ToString() & "_" & bizType & ".xml") Then
                System.IO.File.Delete(Application.StartupPath & "/Layout/" & UserInfo.userName & "_" & lbcList.SelectedItem.ToString() & "_" & bizType & ".xml")
                loadList()
                MessageBox.Show("已删除该布局")
            End If
        End If
    End Sub

    Private Sub CConfirmButton1_Click(sender As System.Object, e As System.EventArgs) Handles CConfirmButton1.Click
        If lbcList.SelectedItem IsNot Nothing Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub CCancelButton1_Click(sender As System.Object, e As System.EventArgs) Handles CCancelButton1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub lbcList_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lbcList.DoubleClick
        If lbcList.SelectedItem IsNot Nothing Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
