''' <summary>
''' Label that, when its control is created, forces a fixed 90×21 single-bordered, centered,
''' margin-free layout, replacing any size or alignment set earlier in the designer.
''' </summary>
Public Class CLabel
    Inherits System.Windows.Forms.Label

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's parameterless constructor; adding to the container lets
        ' the container dispose the label.
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Me.AutoSize = False
        Me.Size = New System.Drawing.Size(90, 21)
        Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Me.TextAlign = Drawing.ContentAlignment.MiddleCenter
        Me.Margin = New System.Windows.Forms.Padding(0)

    End Sub

End Class
