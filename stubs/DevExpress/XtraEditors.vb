' Stand-in for the DevExpress WinForms suite, written from the library's callers: the editors,
' buttons, forms and containers, plainly on System.Windows.Forms.
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>
    ''' Editors built on Windows Forms controls. Each BaseEdit creates its repository item first,
    ''' then an inner control that fills it. It keeps EditValue in step with that control, and sets
    ''' Syncing while a value is being shown so the text-changed handler does not take it back as
    ''' typing. A changed value is written into the bound data row before TextChanged is raised. A
    ''' Properties change reaches UpdateView, which subclasses override to show read-only state,
    ''' colours, buttons or captions. Button editors rebuild their buttons from Properties.Buttons
    ''' and open drop-downs through ShowPopup, and the forms and containers copy their Appearance
    ''' colours and font onto themselves whenever it changes.
    ''' </summary>
    Public Enum ImageLocation
        [Default]
        TopCenter
        MiddleCenter
        MiddleRight
    End Enum

    ''' <summary>
    ''' An editor: a value (EditValue) shown by an inner control. Keys typed into the inner control
    ''' reach this control's OnKeyDown and OnKeyPress first.
    ''' </summary>
    Public Class BaseEdit
        Inherits Control
        Protected fProperties As RepositoryItem
        Protected Inner As Control
        Private fEditValue As Object
        Protected Syncing As Boolean
        Public Event PropertiesChanged As EventHandler
        Public Property EnterMoveNextControl As Boolean
        ''' <summary>
        ''' LookAndFeel is only held: nothing in this stub reads it. DevExpress, by contrast, paints
        ''' its editors, forms and controls by the skin and style set there.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub New()
            fProperties = CreateRepositoryItem()
            AddHandler fProperties.PropertiesChanged, AddressOf OnPropertiesChanged
            Inner = CreateInner()
            Inner.Dock = DockStyle.Fill
            ' The editor is the tab stop; its inner control is not, so moving to the next control
            ' leaves the editor instead of stepping into it.
            Inner.TabStop = False
            Controls.Add(Inner)
            AddHandler Inner.KeyDown, AddressOf InnerKeyDown
            AddHandler Inner.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler Inner.Enter, Sub(s, e) ShowColors(True)
            AddHandler Inner.Leave, AddressOf InnerLeave
            Size = New Size(100, 21)
        End Sub

        Protected Overridable Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItem
        End Function

        Protected Overridable Function CreateInner() As Control
            Dim t As New TextBox
            t.BorderStyle = BorderStyle.FixedSingle
            AddHandler t.TextChanged, AddressOf InnerTextChanged
            Return t
        End Function

        Public ReadOnly Property Properties As RepositoryItem
            Get
                Return fProperties
            End Get
        End Property

        ''' <summary>
        ''' The binding manager of this editor's first binding.
        ''' </summary>
        Public ReadOnly Property BindingManager As BindingManagerBase
            Get
                If DataBindings.Count = 0 Then Return Nothing
                Return DataBindings(0).BindingManagerBase
            End Get
        End Property

        ''' <summary>
        ''' Mono's Control has no ImeModeBase; the editors keep it here.
        ''' </summary>
        Protected Shadows Property ImeModeBase As ImeMode
            Get
                Return ImeMode
            End Get
            Set(value As ImeMode)
                ImeMode = value
            End Set
        End Property

        Public Overridable Property EditValue As Object
            Get
                Return fEditValue
            End Get
            Set(value As Object)
                If Object.Equals(fEditValue, value) Then Return
                fEditValue = value
                PushBindings()
                ShowValue()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If Inner Is Nothing Then Return MyBase.Text
                Return Inner.Text
            End Get
            Set(value As String)
                If Inner Is Nothing Then
                    MyBase.Text = value
                Else
                    EditValue = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The text that shows a value.
        ''' </summary>
        Protected Overridable Function FormatValue(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString()
        End Function

        ''' <summary>
        ''' The value typed text stands for; False keeps the value as it is.
        ''' </summary>
        Protected Overridable Function ParseText(ByVal text As String, ByRef value As Object) As Boolean
            value = text
            Return True
        End Function

        ''' <summary>
        ''' Shows EditValue in the inner control without taking it back as typing.
        ''' </summary>
        Protected Overridable Sub ShowValue()
            Dim old As String = Inner.Text
            Syncing = True
            Inner.Text = FormatValue(fEditValue)
            Syncing = False
            If old <> Inner.Text Then OnTextChanged(EventArgs.Empty)
        End Sub

        Private Sub InnerTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Syncing Then Return
            Dim v As Object = Nothing
            If ParseText(Inner.Text, v) AndAlso Not Object.Equals(fEditValue, v) Then
                fEditValue = v
                PushBindings()
            End If
            OnTextChanged(EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Writes a changed value into the row its EditValue binding shows, before the change is
        ''' announced, so a handler's EndCurrentEdit commits it.
        ''' </summary>
        Private Sub PushBindings()
            For Each b As Binding In DataBindings
                Dim row As DataRowView = TryCast(If(b.BindingManagerBase Is Nothing, Nothing, b.BindingManagerBase.Current), DataRowView)
                If b.PropertyName = "EditValue" AndAlso row IsNot Nothing AndAlso Not Object.Equals(row(b.BindingMemberInfo.BindingField), fEditValue) Then
                    b.WriteValue()
                End If
            Next
        End Sub

        Private Sub InnerKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyDown(e)
            If Not e.Handled AndAlso e.KeyCode = Keys.Enter AndAlso EnterMoveNextControl AndAlso Parent IsNot Nothing Then
                Parent.SelectNextControl(Me, True, True, True, True)
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub InnerLeave(ByVal sender As Object, ByVal e As EventArgs)
            ShowColors(False)
            ShowValue()
        End Sub

        Private Sub ShowColors(ByVal focused As Boolean)
            If focused AndAlso Not fProperties.AppearanceFocused.BackColor.IsEmpty Then
                Inner.BackColor = fProperties.AppearanceFocused.BackColor
            ElseIf Not fProperties.Appearance.BackColor.IsEmpty Then
                Inner.BackColor = fProperties.Appearance.BackColor
            Else
                Inner.ResetBackColor()
            End If
            If Not fProperties.Appearance.ForeColor.IsEmpty Then Inner.ForeColor = fProperties.Appearance.ForeColor
        End Sub

        ''' <summary>
        ''' Shows the settings: read-only, colours, and the value again unless the user is typing.
        ''' </summary>
        Protected Overridable Sub UpdateView()
            If TypeOf Inner Is TextBoxBase Then
                DirectCast(Inner, TextBoxBase).ReadOnly = fProperties.ReadOnly OrElse Not fProperties.Editable
            End If
            ShowColors(Inner.Focused)
            If Not Inner.Focused Then ShowValue()
        End Sub

        Private Sub OnPropertiesChanged(ByVal sender As Object, ByVal e As EventArgs)
            UpdateView()
            RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
            MyBase.OnForeColorChanged(e)
            Inner.ForeColor = ForeColor
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Inner.Focus()
        End Sub
    End Class

    Public Class TextEdit
        Inherits BaseEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemTextEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return fProperties
            End Get
        End Property
        Public Property SelectionLength As Integer
            Get
                Return DirectCast(Inner, TextBox).SelectionLength
            End Get
            Set(value As Integer)
                DirectCast(Inner, TextBox).SelectionLength = value
            End Set
        End Property
        Public Property SelectionStart As Integer
            Get
                Return DirectCast(Inner, TextBox).SelectionStart
            End Get
            Set(value As Integer)
                DirectCast(Inner, TextBox).SelectionStart = value
            End Set
        End Property
    End Class

    Public Class MemoEdit
        Inherits TextEdit
        Public Sub New()
            Dim t As TextBox = Inner
            t.Multiline = True
            t.AcceptsReturn = True
            t.ScrollBars = ScrollBars.Vertical
            ' Mono's text box takes back its first height when its window is made: it is laid out
            ' again to fill the editor.
            AddHandler t.Resize, Sub(s, e) If t.Height <> ClientSize.Height Then PerformLayout()
        End Sub
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemMemoEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return fProperties
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A text editor with buttons at its right; the visible buttons are shown.
    ''' </summary>
    Public Class ButtonEdit
        Inherits TextEdit
        Private buttonBar As New FlowLayoutPanel
        Public Sub New()
            buttonBar.Dock = DockStyle.Right
            buttonBar.AutoSize = True
            buttonBar.WrapContents = False
            buttonBar.Margin = Padding.Empty
            Controls.Add(buttonBar)
            ShowButtons()
        End Sub
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemButtonEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return fProperties
            End Get
        End Property
        Private Sub ShowButtons()
            If buttonBar Is Nothing Then Return
            buttonBar.Controls.Clear()
            For Each eb As EditorButton In Properties.Buttons
                If Not eb.Visible Then Continue For
                Dim b As New Button
                b.Text = If(eb.Kind = ButtonPredefines.Ellipsis, "…", "▾")
                b.Size = New Size(18, Math.Max(Height - 2, 16))
                b.Margin = Padding.Empty
                b.TabStop = False
                b.Enabled = Not Properties.ReadOnly
                Dim clicked As EditorButton = eb
                AddHandler b.Click, Sub(s, e) OnButtonClick(clicked)
                buttonBar.Controls.Add(b)
            Next
        End Sub
        Protected Overrides Sub UpdateView()
            MyBase.UpdateView()
            ShowButtons()
        End Sub
        ''' <summary>
        ''' Clicking a button does nothing unless a subclass overrides this. So LookUpEdit and
        ''' PopupContainerEdit open no drop-down in this stub, unlike DevExpress, which shows the
        ''' lookup rows or the popup container.
        ''' </summary>
        Protected Overridable Sub OnButtonClick(ByVal button As EditorButton)
        End Sub
        ''' <summary>
        ''' Shows a drop-down under the editor holding the given control.
        ''' </summary>
        Protected Function ShowPopup(ByVal content As Control) As ToolStripDropDown
            Dim dd As New ToolStripDropDown
            Dim host As New ToolStripControlHost(content)
            host.AutoSize = False
            host.Size = content.Size
            dd.Items.Add(host)
            dd.Show(Me, New Point(0, Height))
            Return dd
        End Function
    End Class

    ''' <summary>
    ''' Its button drops down Properties.Items to pick from.
    ''' </summary>
    Public Class ComboBoxEdit
        Inherits ButtonEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemComboBox
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return fProperties
            End Get
        End Property
        ''' <summary>
        ''' The list opens only from a button click in this stub. DevExpress combo boxes also open
        ''' from the keyboard, with F4 or Alt+Down.
        ''' </summary>
        Protected Overrides Sub OnButtonClick(ByVal button As EditorButton)
            Dim lb As New ListBox
            lb.Size = New Size(Math.Max(Width, 80), 150)
            For Each o As Object In Properties.Items
                lb.Items.Add(o)
            Next
            Dim dd As ToolStripDropDown = ShowPopup(lb)
            AddHandler lb.Click, Sub(s, e)
                                     If lb.SelectedItem IsNot Nothing Then EditValue = lb.SelectedItem
                                     dd.Close()
                                 End Sub
        End Sub
    End Class

    ''' <summary>
    ''' This editor behaves exactly as ComboBoxEdit here: a typed value is not added to Items.
    ''' DevExpress's MRUEdit adds newly entered values to its list.
    ''' </summary>
    Public Class MRUEdit
        Inherits ComboBoxEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemMRUEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemMRUEdit
            Get
                Return fProperties
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Picking an item sets EditValue, through ComboBoxEdit, to the picked list object itself. In
    ''' DevExpress, the value of an image combo box is the picked item's Value, and its Description
    ''' is what is shown.
    ''' </summary>
    Public Class ImageComboBoxEdit
        Inherits ComboBoxEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemImageComboBox
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemImageComboBox
            Get
                Return fProperties
            End Get
        End Property
    End Class

    Public Class LookUpEdit
        Inherits ButtonEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemLookUpEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return fProperties
            End Get
        End Property
    End Class

    Public Class PopupContainerEdit
        Inherits ButtonEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemPopupContainerEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemPopupContainerEdit
            Get
                Return fProperties
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A date picked from the calendar, or typed whole in DisplayFormat.FormatString, is the value
    ''' (Nothing while empty), shown in that format.
    ''' </summary>
    Public Class DateEdit
        Inherits ButtonEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemDateEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return fProperties
            End Get
        End Property
        Public Property DateTime As DateTime
            Get
                If TypeOf EditValue Is DateTime Then Return EditValue
                Return DateTime.MinValue
            End Get
            Set(value As DateTime)
                EditValue = value
            End Set
        End Property
        Protected Overrides Function FormatValue(ByVal value As Object) As String
            If TypeOf value Is DateTime Then Return CDate(value).ToString(If(Properties.DisplayFormat.FormatString = "", "d", Properties.DisplayFormat.FormatString))
            Return MyBase.FormatValue(value)
        End Function
        Protected Overrides Function ParseText(ByVal text As String, ByRef value As Object) As Boolean
            Dim d As DateTime
            If text.Trim() = "" Then
                value = Nothing
            ElseIf DateTime.TryParseExact(text, Properties.DisplayFormat.FormatString, Nothing, Globalization.DateTimeStyles.None, d) Then
                value = d
            Else
                Return False
            End If
            Return True
        End Function
        Protected Overrides Sub OnButtonClick(ByVal button As EditorButton)
            Dim cal As New MonthCalendar
            cal.MaxSelectionCount = 1
            If TypeOf EditValue Is DateTime Then cal.SetDate(EditValue)
            Dim dd As ToolStripDropDown = ShowPopup(cal)
            AddHandler cal.DateSelected, Sub(s, e)
                                             EditValue = e.Start
                                             dd.Close()
                                         End Sub
        End Sub
    End Class

    ''' <summary>
    ''' Color is the value, picked through a colour dialog.
    ''' </summary>
    Public Class ColorEdit
        Inherits ButtonEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemColorEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemColorEdit
            Get
                Return fProperties
            End Get
        End Property
        Public Property Color As Color
            Get
                If TypeOf EditValue Is Color Then Return EditValue
                Return Color.Empty
            End Get
            Set(value As Color)
                EditValue = value
            End Set
        End Property
        Protected Overrides Function FormatValue(ByVal value As Object) As String
            If TypeOf value Is Color Then Return If(CType(value, Color).IsEmpty, "", CType(value, Color).Name)
            Return MyBase.FormatValue(value)
        End Function
        Protected Overrides Function ParseText(ByVal text As String, ByRef value As Object) As Boolean
            Return False
        End Function
        Protected Overrides Sub OnButtonClick(ByVal button As EditorButton)
            Using dlg As New ColorDialog
                dlg.Color = Color
                If dlg.ShowDialog(Me) = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' A check box: Checked maps to ValueChecked / ValueUnchecked in EditValue.
    ''' </summary>
    Public Class CheckEdit
        Inherits BaseEdit
        Public Event CheckedChanged As EventHandler
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemCheckEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return fProperties
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            Dim c As New CheckBox
            AddHandler c.CheckedChanged, AddressOf InnerCheckedChanged
            AddHandler c.Click, Sub(s, e)
                                    If Properties.RadioGroupIndex >= 0 Then Checked = True
                                End Sub
            Return c
        End Function
        Private ReadOnly Property Box As CheckBox
            Get
                Return Inner
            End Get
        End Property
        Public Property Checked As Boolean
            Get
                Return Box.Checked
            End Get
            Set(value As Boolean)
                Box.Checked = value
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return Properties.Caption
            End Get
            Set(value As String)
                Properties.Caption = value
            End Set
        End Property
        Protected Overrides Sub ShowValue()
            Syncing = True
            Box.Checked = EditValue IsNot Nothing AndAlso EditValue.Equals(Properties.ValueChecked)
            Syncing = False
        End Sub
        Protected Overrides Sub UpdateView()
            Box.Text = Properties.Caption
            Box.AutoCheck = Properties.RadioGroupIndex < 0 AndAlso Not Properties.ReadOnly
        End Sub
        Private Sub InnerCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not Syncing Then
                MyBase.EditValue = If(Box.Checked, Properties.ValueChecked, Properties.ValueUnchecked)
            End If
            If Box.Checked AndAlso Properties.RadioGroupIndex >= 0 AndAlso Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    If c IsNot Me AndAlso TypeOf c Is CheckEdit AndAlso DirectCast(c, CheckEdit).Properties.RadioGroupIndex = Properties.RadioGroupIndex Then
                        DirectCast(c, CheckEdit).Checked = False
                    End If
                Next
            End If
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            Properties.RaiseCheckedChanged(Me)
        End Sub
    End Class

    Public Class PictureEdit
        Inherits BaseEdit
        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemPictureEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemPictureEdit
            Get
                Return fProperties
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            Return New PictureBox
        End Function
        Protected Overrides Sub ShowValue()
            Dim v As Object = EditValue
            If TypeOf v Is Byte() Then
                v = System.Drawing.Image.FromStream(New IO.MemoryStream(CType(v, Byte())))
            End If
            DirectCast(Inner, PictureBox).Image = TryCast(v, Image)
        End Sub
        Protected Overrides Sub UpdateView()
            Dim modes() As PictureBoxSizeMode = {PictureBoxSizeMode.Normal, PictureBoxSizeMode.StretchImage}
            DirectCast(Inner, PictureBox).SizeMode = modes(Properties.SizeMode)
        End Sub
    End Class

    Public Class ListBoxControl
        Inherits ListBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A flat button painted in its Appearance colours.
    ''' </summary>
    Public Class SimpleButton
        Inherits Button
        Public ReadOnly Property Appearance As New AppearanceObject
        ''' <summary>
        ''' ButtonStyle and ImageLocation are stored but never used for drawing in this stub.
        ''' DevExpress draws the border by ButtonStyle and places the image by ImageLocation.
        ''' </summary>
        Public Property ButtonStyle As BorderStyles
        Public Property ImageLocation As ImageLocation
        Public Sub New()
            FlatStyle = FlatStyle.Flat
            AddHandler Appearance.Changed, AddressOf ShowAppearance
        End Sub
        Private Sub ShowAppearance(ByVal sender As Object, ByVal e As EventArgs)
            If Not Appearance.BackColor.IsEmpty Then BackColor = Appearance.BackColor
            If Not Appearance.BorderColor.IsEmpty Then FlatAppearance.BorderColor = Appearance.BorderColor
            If Not Appearance.ForeColor.IsEmpty Then ForeColor = Appearance.ForeColor
        End Sub
        Public Overridable Shadows Property Image As Image
            Get
                Return MyBase.Image
            End Get
            Set(value As Image)
                MyBase.Image = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' This is a plain button here, with no drop-down arrow part and no drop-down menu.
    ''' DevExpress's DropDownButton has both.
    ''' </summary>
    Public Class DropDownButton
        Inherits SimpleButton
        Public Property BorderStyle As BorderStyles
    End Class

    ''' <summary>
    ''' A form whose Appearance gives its back colour and font.
    ''' </summary>
    Public Class XtraForm
        Inherits Form
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) ApplyAppearance(Me, Appearance)
        End Sub
        Friend Shared Sub ApplyAppearance(ByVal c As Control, ByVal a As AppearanceObject)
            If Not a.BackColor.IsEmpty Then c.BackColor = a.BackColor
            If Not a.ForeColor.IsEmpty Then c.ForeColor = a.ForeColor
            If a.FontSet Then c.Font = a.Font
        End Sub
    End Class

    Public Class XtraUserControl
        Inherits UserControl
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) XtraForm.ApplyAppearance(Me, Appearance)
        End Sub
    End Class

    Public Class XtraScrollableControl
        Inherits Panel
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) XtraForm.ApplyAppearance(Me, Appearance)
        End Sub
    End Class

End Namespace
