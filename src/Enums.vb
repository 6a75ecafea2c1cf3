''' <summary>
''' The colour schemes of CButton.ButtonColor.
''' </summary>
Public Enum buttonColor
    蓝色
    白色
    紫黄色色
    黄色
    黑色
    绿色
    灰色
    橙色
    紫色
    红色
    水绿 = 绿色
End Enum
