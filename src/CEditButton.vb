''' <summary>
''' Edit button whose Text always returns the fixed caption with an Alt+E access key; assignments
''' reach the base but are never read back.
''' </summary>
Public Class CEditButton
    Inherits CButton


    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Overrides Property Text As String
        Get
            Return "编辑(&E)"
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property
End Class
