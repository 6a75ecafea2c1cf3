''' <summary>
''' Picture editor that stretches its image to fill the control and moves focus on Enter, both set
''' when the control is created.
''' </summary>
Public Class CPictureEdit
    Inherits DevExpress.XtraEditors.PictureEdit

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New(ByVal container As ComponentModel.IContainer)
        ' Registers with the container so the editor is disposed with it.
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.EnterMoveNextControl = True
        Me.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
    End Sub

End Class
