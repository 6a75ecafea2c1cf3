' Wraps the Win32 AnimateWindow function from user32 so that a window, given by its handle, can be
' shown or hidden with a slide or centred animation. Each public method combines a fixed set of
' flag constants with Or and passes the caller's duration, in milliseconds, straight through. The
' Clear methods add AW_HIDE and the Show methods add AW_ACTIVATE. The Boolean result of
' AnimateWindow is discarded.
Imports System.Runtime.InteropServices

Public Class AnimateHelper
    ' 字段
    Private Const AW_HOR_POSITIVE As Integer = 1
    ''' <summary>
    ''' Each flag is a distinct bit, so the methods can combine them with Or without overlap.
    ''' </summary>
    Private Const AW_HOR_NEGATIVE As Integer = 2
    Private Const AW_VER_POSITIVE As Integer = 4
    Private Const AW_VER_NEGATIVE As Integer = 8
    ''' <summary>
    ''' With AW_HIDE the window collapses inward, and otherwise it expands outward; the direction
    ''' flags have no effect alongside it.
    ''' </summary>
    Private Const AW_CENTER As Integer = 16
    Private Const AW_HIDE As Integer = 65536
    Private Const AW_ACTIVATE As Integer = 131072
    Private Const AW_SLIDE As Integer = 262144
    Private Const AW_BLEND As Integer = 524288
    ' 方法
    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function AnimateWindow(ByVal hwnd As IntPtr, ByVal dwTime As Integer, ByVal dwFlags As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Defaults to 300 ms, three times the 100 ms of the slide methods.
    ''' </summary>
    Public Shared Sub ClearCenter(ByVal handle As IntPtr, _
                             Optional ByVal speed As Integer = 300)
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_HIDE Or AW_CENTER))
    End Sub

    Public Shared Sub ClearUptoDown(ByVal handle As IntPtr, _
                               Optional ByVal speed As Integer = 100)
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_HIDE Or AW_VER_POSITIVE))
    End Sub
    Public Shared Sub ClearDowntoUp(ByVal handle As IntPtr, _
                               Optional ByVal speed As Integer = 100)
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_HIDE Or AW_VER_NEGATIVE))
    End Sub

    Public Shared Sub ClearRightToLeft(ByVal handle As IntPtr, _
                                  Optional ByVal speed As Integer = 100)
        ' The NEGATIVE flags animate right to left or bottom to top, and the POSITIVE ones left to
        ' right or top to bottom.
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_HIDE Or AW_HOR_NEGATIVE))
    End Sub

    Public Shared Sub ClearLeftToRight(ByVal handle As IntPtr, _
                               Optional ByVal speed As Integer = 100)
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_HIDE Or AW_HOR_POSITIVE))
    End Sub

    Public Shared Sub ShowUptoDown(ByVal handle As IntPtr, _
                             Optional ByVal speed As Integer = 100)
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_ACTIVATE Or AW_VER_POSITIVE))
    End Sub
    Public Shared Sub ShowDowntoUp(ByVal handle As IntPtr, _
                             Optional ByVal speed As Integer = 100)
        AnimateWindow(handle, speed, (AW_SLIDE Or AW_ACTIVATE Or AW_VER_NEGATIVE))
    End Sub
    Public Shared Sub ShowLeftToRight(ByVal handle As IntPtr, _
                             Optional ByVal speed As Integer = 100)
        AnimateWindow(handle, speed, AW_SLIDE Or AW_ACTIVATE Or AW_HOR_POSITIVE)
    End Sub
End Class
