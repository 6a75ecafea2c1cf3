''' <summary>
''' CButton whose Text getter always returns a fixed caption with an &amp;P mnemonic, whatever value
''' the setter stored in the base.
''' </summary>
Public Class CPrintButton
    Inherits CButton

    Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub

    Public Overrides Property Text() As String
        Get
            Return "打印(&P)"
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property
End Class
