Imports DevExpress.XtraEditors

''' <summary>
''' 日期时间选择器
''' </summary>
Public Class CDateEdit : Inherits DateEdit
    ''' <summary>
    ''' Container overload for the designer, which passes its components collection here.
    ''' </summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub
End Class
