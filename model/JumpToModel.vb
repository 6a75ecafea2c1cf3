''' <summary>
''' What a module hands the host when it asks to open another module (CUserControl.Jump).
''' </summary>
Public Class JumpToModel
    Public DLL_NAME As String = ""
    Public CLASS_NAME As String = ""
    Public BILL_ID As String = ""
    Public DETAIL_NODE As Boolean = False
End Class
