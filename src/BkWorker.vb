' Runs work on a background thread while a DevExpress wait dialog is shown, then hands the result
' back to the UI thread of the control passed to the constructor. Start creates the thread, which
' raises BkWorkerToDo with m_Params by reference. Handlers can therefore set the value that is
' then passed through Control.Invoke to BkWorkerInvoke. Exceptions are shown in a message box on
' the control's thread.
Imports System.Threading
Imports DevExpress.Utils
''' <summary>
''' 用于一般控件的BKWorker
''' </summary>
''' <remarks></remarks>
Public Class BkWorker
    Dim waitDialog As WaitDialogForm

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
            waitDialog = New WaitDialogForm("系统正在努力加载,请稍候...", "提示")
            ' m_Params starts as Nothing, and only a ByRef handler can give it a value.
            RaiseEvent BkWorkerToDo(m_Params)
            ' Invoke blocks until the UI-thread handler returns, so the dialog stays open through
            ' it.
            m_Controler.Invoke(CallBackInvoke, m_Params)
        Catch ex As Exception
            '出错处理: the error is shown on the control's thread, unless that control is gone
            If m_Controler.IsHandleCreated Then m_Controler.BeginInvoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message)))
        Finally
            waitDialog.Close()
            waitDialog.Dispose()
        End Try
    End Sub

    Private Sub BkWorker_Invoke(ByVal Params As Object)
        RaiseEvent BkWorkerInvoke(Params)
    End Sub

End Class
