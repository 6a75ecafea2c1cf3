''' <summary>
''' Adds nothing to ChartControl beyond the component container it owns.
''' </summary>
Public Class CChartControl

    Public Sub New()

        ' 设计器支持所必需的
        InitializeComponent()

        ' 在 InitializeComponent() 调用后添加任何初始化

    End Sub

End Class
