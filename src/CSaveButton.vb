''' <summary>
''' CButton with a fixed &amp;S caption, no image through its getter and a color pinned to
''' buttonColor.水绿; it starts disabled when TMS.Model.UserInfo.isReadonly is set at construction.
''' </summary>
Public Class CSaveButton
    Inherits CButton

    Sub New()
        InitializeComponent()
        If TMS.Model.UserInfo.isReadonly Then
            Me.Enabled = False
        End If
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub

    Public Overrides Property Image() As System.Drawing.Image
        Get
            ' Readers always get Nothing, even though the setter passes images on to the base.
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.Image = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return "保存(&S)"
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    Public Overrides Property ButtonColor() As TMS.GUI.Control.buttonColor
        Get
            Return buttonColor.水绿
        End Get
        Set(ByVal value As TMS.GUI.Control.buttonColor)
            MyBase.ButtonColor = buttonColor.水绿
        End Set
    End Property

End Class
