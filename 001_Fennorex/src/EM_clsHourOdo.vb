''' <summary>
''' Chỉ số giờ máy/km của các thiết bị một chi nhánh trong một ngày: nạp, sửa, lưu, nhận từ Excel.
''' </summary>
Public Class EM_clsHourOdo
    Public Property BranchID As String = ""
    Public Property MenuID As String = ""
    Public Property DateOdo As Date = Today
    Public Property ListData As New DataTable
    Public Property ListBind As New BindingSource
    Public ReadOnly Property ListCount As Integer
        Get
            Return ListData.Rows.Count
        End Get
    End Property

    Public Sub ListLoad()
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "EM_spHourOdo_Load"
            .SqlParaClear()
            .SqlParaAdd("@BranchID", BranchID)
            .SqlParaAdd("@DateOdo", DateOdo.Date)
            .SqlParaAdd("@MenuID", MenuID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            ListData = .ReturnDataTable()
        End With
        ListBind.DataSource = ListData
    End Sub
    ''' <summary>Lưu các dòng đã sửa; True khi mọi dòng đều lưu được.</summary>
    Public Function ListSave() As Boolean
        ListBind.EndEdit()
        Dim changes As DataTable = ListData.GetChanges(DataRowState.Modified)
        If changes Is Nothing Then Return True
        For Each R As DataRow In changes.Rows
            With Jx_Svr
                .SqlCmdType = CommandType.StoredProcedure
                .SqlText = "EM_spHourOdo_Save"
                .SqlParaClear()
                .SqlParaAdd("@EquipmentID", R("EquipmentID"))
                .SqlParaAdd("@DateOdo", R("DateOdo"))
                .SqlParaAdd("@HourOdo", R("HourOdo"))
                .SqlParaAdd("@KmOdo", R("KmOdo"))
                .SqlParaAdd("@Notes", R("Notes"))
                .SqlParaAdd("@LoginID", Jx_LoginID)
                If Not .ExecNonTrans() Then Return False
            End With
        Next
        ListData.AcceptChanges()
        Return True
    End Function
    ''' <summary>
    ''' Đưa các dòng vừa nhận vào EM_tmpHourOdo (cùng thiết bị, cùng ngày) vào danh sách để lưu.
    ''' </summary>
    Public Sub ListExcel()
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "EM_spHourOdo_Excel"
            .SqlParaClear()
            .SqlParaAdd("@BranchID", BranchID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            dt = .ReturnDataTable()
        End With
        For Each X As DataRow In dt.Rows
            If IsDBNull(X("DateOdo")) OrElse CDate(X("DateOdo")) <> DateOdo.Date Then Continue For
            For Each R As DataRow In ListData.Rows
                If Not R("EquipmentID").Equals(X("EquipmentID")) Then Continue For
                R("HourOdo") = X("HourOdo")
                R("KmOdo") = X("KmOdo")
                R("Notes") = X("Notes")
            Next
        Next
    End Sub
End Class
