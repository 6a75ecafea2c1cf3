''' <summary>
''' MRU editor with a flat border, fixed colors and Enter navigation; its first button is hidden
''' whenever the properties change to read-only and shown again when they change back.
''' </summary>
Public Class CMRUEdit
    Inherits DevExpress.XtraEditors.MRUEdit

    Private _TypeCode As String

    ''' <summary>
    ''' Browsable exposes TypeCode in the designer's property grid; this class only stores it.
    ''' </summary>
    <ComponentModel.Browsable(True)> _
    Public Property TypeCode() As String
        Get
            Return _TypeCode
        End Get
        Set(ByVal Value As String)
            _TypeCode = Value
        End Set
    End Property

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)

    End Sub

    Private Sub readonlyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PropertiesChanged
        ' This guard keeps an editor with no buttons from indexing an empty collection.
        If Properties.Buttons.Count > 0 Then
            Properties.Buttons(0).Visible = Not Properties.ReadOnly
        End If
    End Sub

End Class
