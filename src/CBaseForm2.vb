' Base form that registers the DevExpress skin libraries and enables skinned frames before
' designer initialisation. BindFields binds each DevExpress editor found anywhere in a control
' tree to the DataSet column named by its "Table.Field" Tag. Text and checked changes are pushed
' into the row at once through EditValueChanged.
Imports TMS.Model.Service
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Public Class CBaseForm2


    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        DevExpress.UserSkins.OfficeSkins.Register()
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private newPropertyValue As Integer
    Public Property NewProperty() As Integer
        Get
            Return Me.newPropertyValue
        End Get
        Set(ByVal Value As Integer)
            Me.newPropertyValue = Value
        End Set
    End Property

    Public Sub BindFields(ByVal control As System.Windows.Forms.Control, ByVal ds As DataSet)
        For Each ctl As System.Windows.Forms.Control In control.Controls
            If TypeOf (ctl) Is DevExpress.XtraEditors.BaseEdit Then
                Try
                    ' Given a Tag such as "Orders.Qty", index 0 gives the table and index 1 the
                    ' field. A null Tag, or one with no dot, throws, so the control and its
                    ' children are skipped.
                    Dim table As String = ctl.Tag.ToString.Split(".")(0).ToString
                    Dim field As String = ctl.Tag.ToString.Split(".")(1).ToString
                    ' Clearing first lets BindFields be called again without adding a second
                    ' EditValue binding. The event handlers, however, are added again on each
                    ' call.
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("EditValue", ds.Tables(table), field)
                    AddHandler ctl.TextChanged, AddressOf EditValueChanged
                    If TypeOf (ctl) Is CheckEdit Then
                        AddHandler CType(ctl, CheckEdit).CheckedChanged, AddressOf EditValueChanged
                    End If
                Catch ex As Exception
                    Continue For
                End Try
            End If
            BindFields(ctl, ds) '使用递归
        Next
    End Sub
    Private Sub EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim edt As BaseEdit = CType(sender, BaseEdit)
            edt.BindingManager.EndCurrentEdit()

        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' This is a shared switch on the class, so it affects every DevExpress data controller in
        ' the process, not only this form.
        CurrencyDataController.DisableThreadingProblemsDetection = True
    End Sub

End Class
