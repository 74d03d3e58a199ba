''' <summary>
''' Tham số của một màn hình/báo cáo, chuyền từ menu sang form và mẫu in.
''' </summary>
Public Class Jx_ParaList
    ''' <summary>
    ''' Key that Jx_MenuAllow.AllowLoad sends to the database and that Jx_MenuMdi looks up in
    ''' MenuData.
    ''' </summary>
    Public Property MenuID As String = ""
    Public Property MenuText As String = ""
    Public Property ModuleID As String = ""
    Public Property RptListID As String = ""
    Public Property RptRowID As String = ""
    Public Property MRowID As String = ""
    Public Property EntryID As String = ""
    Public Property SessionID As String = ""
    Public Property BranchID As String = ""
    Public Property IsBranch As Boolean = False
    Public Property Period1ID As String = ""
    Public Property Period2ID As String = ""
    ''' <summary>
    ''' Date1 and Date2 both take today's date when the object is created, not when they are read.
    ''' </summary>
    Public Property Date1 As Date = Today
    Public Property Date2 As Date = Today
    Public Property CanPrt As Boolean = False
    Public Property IsSignature As Boolean = False
    Public Property IsPagination As Boolean = True

    Public Function Clone() As Jx_ParaList
        ' A memberwise copy. Every member is a string, Boolean or Date, so the clone shares
        ' nothing that can be changed through the original.
        Return CType(MemberwiseClone(), Jx_ParaList)
    End Function
End Class
