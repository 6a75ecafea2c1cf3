''' <summary>
''' The signed-in user. The host program sets these when a user signs in.
''' </summary>
Public Class UserInfo
    Public Shared userName As String = ""
    Public Shared userCode As String = ""
    Public Shared isReadonly As Boolean = False
End Class
