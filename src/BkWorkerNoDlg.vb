Imports System.Threading
''' <summary>
''' 用于一般控件的BKWorker
''' </summary>
''' <remarks></remarks>
Public Class BkWorkerNoDlg

    ''' <summary>
    ''' Same as BkWorker without the wait dialog. BkWorkerToDo runs on a background thread, and
    ''' BkWorkerInvoke is raised on the control's thread.
    ''' </summary>
    Dim m_Thread As Thread = Nothing
    Dim m_Controler As System.Windows.Forms.Control = Nothing
    Dim m_Params As Object = Nothing

    Public Event BkWorkerToDo As BkWorkerToDoEventHandler
    Public Event BkWorkerInvoke As BkWorkerInvokeEventHandler

    Dim CallBackInvoke As New BkWorkerDelegate(AddressOf BkWorker_Invoke)

    Public Delegate Sub BkWorkerDelegate(ByVal Params As Object)
    Public Delegate Sub BkWorkerToDoEventHandler(ByRef Params As Object)
    Public Delegate Sub BkWorkerInvokeEventHandler(ByVal Params As Object)

    ''' <summary>
    ''' 初始化对象
    ''' </summary>
    Public Sub New(ByVal ctrl As System.Windows.Forms.Control)
        m_Controler = ctrl
    End Sub

    Public Sub Start()
        Dim ThreadToDo As New ThreadStart(AddressOf BkWorker_ToDo)
        m_Thread = New Thread(ThreadToDo)
        m_Thread.IsBackground = True
        m_Thread.Name = "BkWorkerThread" & Now.ToShortTimeString
        m_Thread.Start()
    End Sub

    Private Sub BkWorker_ToDo()
        Try
            RaiseEvent BkWorkerToDo(m_Params)
            ' This blocks until the callback has run on the UI thread. After an exception from either
            ' handler BkWorkerInvoke is not raised, and the error is shown instead.
            m_Controler.Invoke(CallBackInvoke, m_Params)
        Catch ex As Exception
            '出错处理: the error is shown on the control's thread, unless that control is gone
            If m_Controler.IsHandleCreated Then m_Controler.BeginInvoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message)))
        End Try
    End Sub

    Private Sub BkWorker_Invoke(ByVal Params As Object)
        RaiseEvent BkWorkerInvoke(Params)
    End Sub

End Class
