Imports TMS.GUI.Control
Imports TMS.GUI.LogixConnector
Imports TMS.Model

''' <summary>
''' Test helpers: a fresh database per test, the signed-in user, a grid shown the way a host shows
''' it, and answers to the dialogs a test passes through.
''' </summary>
Friend Module TestSupport

    ''' <summary>
    ''' Makes a database from db/schema.sql (and seed.sql) in a new folder, points the TMS
    ''' connection string at it and signs in user u1.
    ''' </summary>
    Public Function NewDatabase(Optional ByVal seed As Boolean = True) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tms-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        AppDomain.CurrentDomain.SetData("DataDirectory", dir)
        Exec(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")))
        If seed Then Exec(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "seed.sql")))
        UserInfo.userName = "张三"
        UserInfo.userCode = "u1"
        UserInfo.isReadonly = False
        Return dir
    End Function

    Public Sub Exec(ByVal sql As String)
        CommonBiz.GetDataBySql(sql)
    End Sub

    ''' <summary>
    ''' A CGridControl for the BizType on a shown form, filled with the rows of its own SQL.
    ''' </summary>
    Public Function ShowGrid(Optional ByVal bizType As String = "ORDER") As CGridControl
        Dim f As New Form
        Dim grid As New CGridControl
        grid.BizType = bizType
        grid.Dock = DockStyle.Fill
        f.Controls.Add(grid)
        f.Show()
        grid.DataSource = HostRows(grid)
        Application.DoEvents()
        Return grid
    End Function

    ''' <summary>The rows of the grid's SQL, as a host loads them.</summary>
    Public Function HostRows(ByVal grid As CGridControl) As DataTable
        Dim dt As DataTable = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", grid.SQL).Tables(0)
        dt.TableName = grid.BizTable
        Return dt
    End Function

    ''' <summary>
    ''' Runs the action on the next form of type T that is shown (a dialog the code opens), from a
    ''' timer, so the test can pass through ShowDialog and MessageBox.Show.
    ''' </summary>
    Public Sub OnNextForm(Of T As Form)(ByVal action As Action(Of T))
        OnNext(Function(f) TypeOf f Is T, Sub(f) action(DirectCast(f, T)))
    End Sub

    Public Sub Press(ByVal f As Form, ByVal buttonText As String)
        For Each b As Button In FindAll(Of Button)(f)
            If b.Text.Replace("&", "").StartsWith(buttonText) Then
                b.PerformClick()
                Return
            End If
        Next
        f.Close()
    End Sub

    ''' <summary>
    ''' The control of that name inside a form or control, as a user finds it on screen.
    ''' </summary>
    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Function FindAll(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim list As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then list.Add(DirectCast(c, T))
            list.AddRange(FindAll(Of T)(c))
        Next
        Return list
    End Function

End Module
