''' <summary>
''' CButton with a fixed &amp;S caption, disabled at construction when TMS.Model.UserInfo.isReadonly
''' is set; this class does not check the flag again later.
''' </summary>
Public Class CSendButton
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

    Public Overrides Property Text() As String
        Get
            Return "发送(&S)"
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

End Class
