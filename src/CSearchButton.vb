''' <summary>
''' CButton with a fixed &amp;F caption and a color pinned to buttonColor.蓝色 by both getter and
''' setter.
''' </summary>
Public Class CSearchButton
    Inherits CButton

    Sub New()
        InitializeComponent()
        ' This runs after InitializeComponent, so any image assigned there is cleared; later
        ' assignments still take effect.
        Me.Image = Nothing
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

    End Sub

    Public Overrides Property Text() As String
        Get
            Return "检索(&F)"
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    Public Overrides Property ButtonColor() As TMS.GUI.Control.buttonColor
        Get
            Return buttonColor.蓝色
        End Get
        Set(ByVal value As TMS.GUI.Control.buttonColor)
            MyBase.ButtonColor = buttonColor.蓝色
        End Set
    End Property

End Class
