''' <summary>
''' Business methods that UIProxy.ExecuteQuery calls by name.
''' </summary>
Public Class CommonBiz

    ''' <summary>
    ''' The rows of the given SQL.
    ''' </summary>
    Public Shared Function GetDataBySql(ByVal sql As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(UIProxy.Query(sql))
        Return ds
    End Function

End Class
