' Popup container editor with a flat border, fixed colors, Enter navigation and a text box that
' accepts typing, following the application's default look and feel.
Imports System.Windows.Forms
Public Class CPopupEdit
    Inherits DevExpress.XtraEditors.PopupContainerEdit
    ''' <summary>
    ''' Public fields for callers to hold a table and a chosen row; nothing in this class reads or
    ''' writes them.
    ''' </summary>
    Public dtData As DataTable
    Public selectedRow As DataRow
    Private _TypeCode As String

    <System.ComponentModel.Browsable(True)> _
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
        Me.LookAndFeel.UseDefaultLookAndFeel = True
        Me.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ForeColor = Color.FromArgb(17, 17, 17)
        Me.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.Properties.AppearanceFocused.BackColor = Color.FromArgb(255, 246, 122)

    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' This override only forwards to the base handler and adds no key handling of its own.
        MyBase.OnKeyDown(e)
    End Sub
End Class
