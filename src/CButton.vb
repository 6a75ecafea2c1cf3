' Styles a button through a colour choice from the buttonColor enum, using DevExpress border
' styles. The ButtonColor setter maps each choice to fore, back and border colours with a HotFlat
' border, or paints a fixed grey look while the button is disabled. OnEnabledChanged runs that
' setter again from the stored field once the button is enabled. Subclasses call OnCreateControl
' through MyBase, so the hand cursor is applied before they add their own caption or colour.
Imports System.ComponentModel
Imports TMS.Model

''' <summary>
''' Base styled button. Its colour comes from ButtonColor, which is kept so it can be restored
''' after the button is re-enabled. The buttons that change data disable themselves for read-only users.
''' </summary>
Public Class CButton

    ''' <summary>
    ''' White is assigned after InitializeComponent, so every instance starts with a defined colour
    ''' that any later ButtonColor assignment replaces.
    ''' </summary>
    Sub New()
        MyBase.New()

        '此调用是设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
        ButtonColor = buttonColor.白色

    End Sub

    ''' <summary>
    ''' Disabling paints grey text and a grey fill with a Simple border. Enabling passes the stored
    ''' _buttonColor back through the setter. For example, a button set to 蓝色, then disabled and
    ''' enabled again, gets back the (31, 159, 255) fill and white text.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If Not Me.Enabled Then
            Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
            Me.ForeColor = Color.FromArgb(222, 222, 222)
            Me.Appearance.BackColor = Color.FromArgb(192, 196, 204)
            Me.Appearance.BorderColor = Color.FromArgb(222, 222, 222)
        Else
            Me.ButtonColor = _buttonColor
        End If
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Reads of Image return Nothing, while writes still reach the base control.
    ''' </summary>
    Public Overrides Property Image As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(value As System.Drawing.Image)
            MyBase.Image = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the chosen colour across disabling, because the visible appearance is overwritten with
    ''' grey while the button is disabled.
    ''' </summary>
    Private _buttonColor As buttonColor
    <Browsable(True)> _
    Public Overridable Property ButtonColor As buttonColor
        Get
            Return _buttonColor
        End Get
        Set(value As buttonColor)
            _buttonColor = value
            ' Setting a colour while disabled stores it but shows the grey look with a HotFlat
            ' border; the colour only appears on the next switch to enabled.
            If Not Me.Enabled Then
                Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                Me.ForeColor = Color.FromArgb(222, 222, 222)
                Me.Appearance.BackColor = Color.FromArgb(192, 196, 204)
                Me.Appearance.BorderColor = Color.FromArgb(222, 222, 222)
            Else
                ' Each case sets ForeColor, BackColor, BorderColor and HotFlat. There is no Case
                ' Else, so a value not listed here leaves the previous appearance in place.
                Select Case value
                    Case buttonColor.蓝色
                        Me.Appearance.BackColor = Color.FromArgb(31, 159, 255)
                        Me.Appearance.BorderColor = Color.FromArgb(31, 159, 255)
                        Me.ForeColor = Color.White
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.白色
                        Me.ForeColor = Color.Black
                        Me.Appearance.BackColor = Color.White
                        Me.Appearance.BorderColor = Color.Black
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat

                    Case buttonColor.紫黄色色
                        Me.ForeColor = Color.White
                        Me.Appearance.BackColor = Color.FromArgb(103, 194, 58)
                        Me.Appearance.BorderColor = Color.FromArgb(103, 194, 58)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.黄色
                        Me.ForeColor = Color.Black
                        Me.Appearance.BackColor = Color.Gold
                        Me.Appearance.BorderColor = Color.FromArgb(68, 68, 68)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.黑色
                        Me.ForeColor = Color.White
                        Me.Appearance.BackColor = Color.FromArgb(68, 68, 68)
                        Me.Appearance.BorderColor = Color.FromArgb(99, 99, 99)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.绿色
                        Me.ForeColor = Color.White
                        Me.Appearance.BackColor = Color.FromArgb(22, 186, 170)
                        Me.Appearance.BorderColor = Color.FromArgb(22, 186, 170)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.灰色
                        Me.ForeColor = Color.Black
                        Me.Appearance.BackColor = Color.FromArgb(244, 244, 245)
                        Me.Appearance.BorderColor = Color.FromArgb(244, 244, 245)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.橙色
                        Me.ForeColor = Color.White
                        Me.Appearance.BackColor = Color.FromArgb(255, 87, 34)
                        Me.Appearance.BorderColor = Color.FromArgb(255, 87, 34)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                    Case buttonColor.紫色
                        Me.ForeColor = Color.White
                        Me.Appearance.BackColor = Color.FromArgb(162, 51, 198)
                        Me.Appearance.BorderColor = Color.FromArgb(162, 51, 198)
                        Me.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
                End Select
            End If
        End Set
    End Property
End Class
