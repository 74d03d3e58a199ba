''' <summary>
''' Một dòng nhật ký thao tác, ghi bằng Jx_MenuMain.AD_Logs.
''' </summary>
Public Class Jx_Logs
    Public Property MenuID As String = ""
    Public Property Action As String = ""
    Public Property EntryID As String = ""
    Public Property MRowID As String = ""
    Public Property Notes As String = ""
End Class
