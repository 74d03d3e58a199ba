''' <summary>
''' Thiết lập hệ thống (AD): lưu đệm danh mục, quản lý theo chi nhánh, loại tiền hạch toán.
''' </summary>
Public Class AD_clsSetup
    Public Property IsCached As Boolean = False
    Public Property IsBranch As Boolean = False
    Public Property BaseID As String = "VND"

    Public Sub Data_Get()
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spSetup_Load"
            .SqlParaClear()
            Dim dt As DataTable = .ReturnDataTable()
            If dt.Rows.Count > 0 Then
                IsCached = CBool(dt.Rows(0)("IsCached"))
                IsBranch = CBool(dt.Rows(0)("IsBranch"))
                BaseID = dt.Rows(0)("BaseID")
            End If
        End With
    End Sub
End Class
