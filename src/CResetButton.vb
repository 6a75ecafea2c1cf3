''' <summary>
''' CButton whose Text getter always returns a fixed caption with an &amp;C mnemonic, ignoring any
''' value the setter stores.
''' </summary>
Public Class CResetButton
    Inherits CButton

    Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub

    Public Overrides Property Text() As String
        Get
            Return "重置(&C)"
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property
End Class
