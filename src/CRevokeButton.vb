''' <summary>
''' CButton with a fixed &amp;R caption, disabled at construction when TMS.Model.UserInfo.isReadonly
''' is set; this class reads that flag only then.
''' </summary>
Public Class CRevokeButton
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
            Return "作废(&R)"
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

End Class
