Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports TMS.GUI.Control
Imports Xunit

''' <summary>
''' The editors in the house style.
''' </summary>
Public Class EditorTests

    ''' <summary>
    ''' Calls the protected OnKeyPress through reflection, so the control gets a KeyPress without a
    ''' real keystroke or keyboard focus.
    ''' </summary>
    Private Shared Sub KeyPress(ByVal c As Control, ByVal ch As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyPressEventArgs(ch)})
    End Sub

    <Fact>
    Public Sub EditorsOnAShownForm_TakeTheHouseLook_AndEnterMovesOn()
        Dim edits As BaseEdit() = {New CTextEdit, New CButtonEdit, New CComboBoxEdit, New CDateEdit, New CDateTimeEdit,
                                   New CLookupEdit, New CMRUEdit, New CMemoEdit, New CPopupEdit, New CImageComboBoxEdit}
        Dim label As New CLabel
        label.AutoSize = True
        Using f As New Form
            f.Controls.AddRange(edits)
            f.Controls.Add(label)
            ' The check and picture editors are kept out of the BaseEdit loop because they have
            ' checks of their own below.
            f.Controls.AddRange(New Control() {New CCheckEdit, New CPictureEdit})
            ' The form is shown before any look is checked, since the assertions are about editors
            ' on a shown form.
            f.Show()
            For Each e As BaseEdit In edits
                Dim name As String = e.GetType().Name
                ' CMemoEdit is exempt from EnterMoveNextControl, which leaves Enter to the memo's
                ' own text; every other editor in the array must have it.
                Assert.True(e.EnterMoveNextControl OrElse TypeOf e Is CMemoEdit, name)
                Assert.Equal(BorderStyles.Flat, e.Properties.BorderStyle)
                Assert.Equal(Color.FromArgb(17, 17, 17), e.ForeColor)
                Assert.Equal(Color.FromArgb(255, 246, 122), e.Properties.AppearanceFocused.BackColor)
            Next
            Assert.True(FindAll(Of CCheckEdit)(f)(0).EnterMoveNextControl)
            Assert.Equal(PictureSizeMode.Stretch, FindAll(Of CPictureEdit)(f)(0).Properties.SizeMode)
            ' AutoSize was set True above, yet the label keeps a fixed 90 by 21 size.
            Assert.Equal(New Size(90, 21), label.Size)
            Assert.Equal(BorderStyle.FixedSingle, label.BorderStyle)
            Assert.Equal(ContentAlignment.MiddleCenter, label.TextAlign)

            ' The form is activated and the first editor focused so the Enter below goes to the
            ' focused inner TextBox, which is the control that receives keys inside the editor.
            f.Activate()
            edits(0).Focus()
            PressKey(FindAll(Of TextBox)(edits(0))(0), Keys.Enter)
            ' ContainsFocus is used because focus lands on the next editor's inner control, not on
            ' the editor itself.
            Assert.True(edits(1).ContainsFocus)
        End Using
    End Sub

    <Fact>
    Public Sub Backspace_ClearsTextAndLookupEditorsToDBNull_UnlessReadOnly()
        Dim text As New CTextEdit, lookup As New CLookupEdit
        text.Text = "A"
        ' One character with the caret after it: Backspace would leave the box empty, and the
        ' editor stores DBNull instead of an empty string.
        text.SelectionStart = 1
        PressKey(text, Keys.Back)
        Assert.Equal(DBNull.Value, text.EditValue)
        text.Text = "AB"
        PressKey(text, Keys.Back)
        Assert.Equal("AB", text.EditValue)
        lookup.EditValue = "王五"
        ' A lookup with any value is cleared to DBNull by Backspace; no caret position is set for
        ' it.
        PressKey(lookup, Keys.Back)
        Assert.Equal(DBNull.Value, lookup.EditValue)

        text.Text = "A"
        ' Once ReadOnly is set, Backspace changes neither editor's value.
        text.Properties.ReadOnly = True
        PressKey(text, Keys.Back)
        Assert.Equal("A", text.EditValue)
        lookup.EditValue = "王五"
        lookup.Properties.ReadOnly = True
        PressKey(lookup, Keys.Back)
        Assert.Equal("王五", lookup.EditValue)
    End Sub

    <Fact>
    Public Sub Period_ClearsAComboBoxToDBNull_OnlyWhileTheUserMayType()
        Dim combo As New CComboBoxEdit
        combo.EditValue = "钢材"
        ' Typed into the box: the "." clears it and is not typed after.
        Dim box As TextBox = FindAll(Of TextBox)(combo)(0)
        ' &H102 is the Windows WM_CHAR message, passed straight to the inner TextBox's WndProc so
        ' the "." arrives as typed text rather than as a KeyPress event.
        Dim m As Message = Message.Create(box.Handle, &H102, New IntPtr(AscW("."c)), IntPtr.Zero)
        GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {m})
        Assert.Equal(DBNull.Value, combo.EditValue)
        ' The box is empty afterwards, so the "." itself is not inserted after the value is
        ' cleared.
        Assert.Equal("", box.Text)

        combo.EditValue = "钢材"
        ' With the text editor disabled, or with ReadOnly set below, the same "." leaves the value
        ' as it was.
        combo.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
        KeyPress(combo, "."c)
        Assert.Equal("钢材", combo.EditValue)

        combo.Properties.TextEditStyle = TextEditStyles.Standard
        combo.Properties.ReadOnly = True
        KeyPress(combo, "."c)
        Assert.Equal("钢材", combo.EditValue)
    End Sub

    <Fact>
    Public Sub ReadOnly_HidesTheFirstButton_AndShowsItAgain()
        ' For each of these ButtonEdit types, ReadOnly hides the first button and clearing
        ' ReadOnly shows it again.
        For Each e As ButtonEdit In {New CButtonEdit, New CComboBoxEdit, New CDateEdit, New CDateTimeEdit, New CMRUEdit}
            e.Properties.ReadOnly = True
            Assert.False(e.Properties.Buttons(0).Visible, e.GetType().Name)
            e.Properties.ReadOnly = False
            Assert.True(e.Properties.Buttons(0).Visible, e.GetType().Name)
        Next
    End Sub

    <Fact>
    Public Sub DateEditors_ShowTheirFormats_AndTakeOnlyAWholeTypedDate()
        NewDatabase()
        Using f As New CBaseForm
            ' The Tag names the table and column; BindFields binds the editor to T_ORDER's
            ' LOAD_DATE in the dataset.
            Dim d As New CDateEdit With {.Tag = "T_ORDER.LOAD_DATE"}, dt As New CDateTimeEdit
            f.Controls.AddRange(New Control() {d, dt})
            Dim ds As DataSet = TMS.GUI.LogixConnector.UIProxy.GetDataSet("T_ORDER", " AND ORDER_ID=1")
            f.Show()
            ' Binding happens after Show, with the form passed as the container to search for
            ' tagged editors.
            f.BindFields(f, ds)
            dt.EditValue = New DateTime(2026, 12, 1, 18, 5, 9)
            Assert.Equal({"2026-12-01", "2026-12-01 18:05"}, {d.Text, dt.Text})
            ' Types the text a key at a time over the shown text.
            Dim typeIn As Action(Of BaseEdit, String) = Sub(e, s) Enumerable.Range(1, s.Length).ToList().ForEach(Sub(n) FindAll(Of TextBox)(e)(0).Text = s.Substring(0, n))
            ' Month 13 and day 45 make no valid date, so the editor and the bound row both keep
            ' the stored value.
            typeIn(d, "2024-13-45")
            Assert.Equal(New DateTime(2026, 12, 1, 8, 0, 0), d.EditValue)
            Assert.Equal(New DateTime(2026, 12, 1, 8, 0, 0), ds.Tables(0).Rows(0)("LOAD_DATE"))
            ' A whole valid date is taken and written through the binding into the dataset row.
            typeIn(d, "2024-03-05")
            Assert.Equal(New DateTime(2024, 3, 5), ds.Tables(0).Rows(0)("LOAD_DATE"))
            typeIn(dt, "2024-03-05 14:30")
            Assert.Equal(New DateTime(2024, 3, 5, 14, 30, 0), dt.EditValue)
        End Using
    End Sub

End Class
