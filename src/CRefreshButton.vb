''' <summary>
''' CButton with a fixed caption (&amp;R mnemonic) whose color is pinned to buttonColor.蓝色 by both
''' getter and setter.
''' </summary>
Public Class CRefreshButton
    Inherits CButton

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

    End Sub

    Public Overrides Property Text() As String
        Get
            Return "查询(&R)"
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
            ' The incoming value is ignored, so the base also always holds 蓝色 and changes from the
            ' designer or code have no effect.
            MyBase.ButtonColor = buttonColor.蓝色
        End Set
    End Property

End Class
