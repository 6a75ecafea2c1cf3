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
        Dim dt As DataTable = UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", grid.SQL).Tables(0)
        dt.TableName = grid.BizTable
        grid.DataSource = dt
        Application.DoEvents()
        Return grid
    End Function

    ''' <summary>
    ''' Runs the action on the next form of type T that is shown (a dialog the code opens), from a
    ''' timer, so the test can pass through ShowDialog and MessageBox.Show.
    ''' </summary>
    Public Sub OnNextForm(Of T As Form)(ByVal action As Action(Of T))
        OnNext(Function(f) TypeOf f Is T, Sub(f) action(DirectCast(f, T)))
    End Sub

    ''' <summary>
    ''' Presses the button whose text starts with the given text on the next message box: the next
    ''' form shown that was not open at this call (so not the form the box is shown over). With
    ''' several texts, answers that many message boxes one after another.
    ''' </summary>
    Public Sub AnswerMessageBox(ByVal ParamArray buttons As String())
        If buttons.Length = 0 Then buttons = {"OK"}
        Dim seen As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim answered As Integer = 0
        Dim tm As New Timer
        tm.Interval = 50
        AddHandler tm.Tick, Sub(s, e)
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If f.Visible AndAlso Not seen.Contains(f) Then
                                        seen.Add(f)
                                        answered += 1
                                        If answered = buttons.Length Then
                                            tm.Stop()
                                            tm.Dispose()
                                        End If
                                        Press(f, buttons(answered - 1))
                                        Return
                                    End If
                                Next
                            End Sub
        tm.Start()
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
