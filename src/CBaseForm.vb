' Base form that registers the DevExpress skin libraries and enables skinned form frames before
' the designer initialises the form. BindFields walks a control tree and binds each DevExpress
' editor's EditValue to a DataSet column named by that editor's Tag. EditValueChanged then commits
' each text or checked change to the bound row at once.
Imports TMS.Model.Service
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Public Class CBaseForm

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
                    ' The Tag must read "Table.Field"; for example, "Orders.Qty" gives table
                    ' Orders and field Qty. A missing Tag, or one with no dot, throws, and
                    ' Continue For then also skips the recursion into that control.
                    Dim table As String = ctl.Tag.ToString.Split(".")(0).ToString
                    Dim field As String = ctl.Tag.ToString.Split(".")(1).ToString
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
            ' The recursion reaches editors nested inside panels, groups and other containers.
            BindFields(ctl, ds) '使用递归
        Next
    End Sub
    Private Sub EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim edt As BaseEdit = CType(sender, BaseEdit)
            ' EndCurrentEdit writes the pending value into the bound row now instead of when focus
            ' is lost.
            edt.BindingManager.EndCurrentEdit()

        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        CurrencyDataController.DisableThreadingProblemsDetection = True
    End Sub

End Class
