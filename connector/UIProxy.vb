Imports System.Configuration
Imports Mono.Data.Sqlite

''' <summary>
''' The client's data access. The database is the connection string named TMS in the host
''' program's config file.
''' </summary>
Public Class UIProxy

    Friend Shared Function Query(ByVal sql As String, Optional ByVal tableName As String = "Table") As DataTable
        Using conn As New SqliteConnection(ConfigurationManager.ConnectionStrings("TMS").ConnectionString)
            conn.Open()
            Dim dt As New DataTable(tableName)
            Using da As New SqliteDataAdapter(sql, conn)
                da.Fill(dt)
            End Using
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' The rows of SELECT * FROM table WHERE 1=1 whereTail, in a DataTable named after the table.
    ''' </summary>
    Public Shared Function GetDataSet(ByVal table As String, ByVal whereTail As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(Query("SELECT * FROM " & table & " WHERE 1=1 " & whereTail, table))
        Return ds
    End Function

    ''' <summary>
    ''' The first cell of the first row as text, "" when there is none.
    ''' </summary>
    Public Shared Function GetSingleValBySQL(ByVal sql As String) As String
        Dim dt As DataTable = Query(sql)
        If dt.Rows.Count = 0 OrElse dt.Columns.Count = 0 Then
            Return ""
        End If
        Return dt.Rows(0)(0).ToString()
    End Function

    ''' <summary>
    ''' Calls the Shared method methodName of the business class bizName in this assembly.
    ''' </summary>
    Public Shared Function ExecuteQuery(ByVal bizName As String, ByVal methodName As String, ByVal ParamArray args() As Object) As DataSet
        Dim biz As Type = GetType(UIProxy).Assembly.GetType(GetType(UIProxy).Namespace & "." & bizName, True)
        Return biz.GetMethod(methodName).Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' A new unique key on each call.
    ''' </summary>
    Public Shared Function GetPKID() As Integer
        Return CInt(GetSingleValBySQL("INSERT INTO S_PKID DEFAULT VALUES; SELECT last_insert_rowid()"))
    End Function

End Class
