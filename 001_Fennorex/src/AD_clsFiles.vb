''' <summary>
''' Báo cáo lưu trữ của một danh sách và dòng (Para: ModuleID, MenuID, MRowID; CanPrt cho mở lại): ListLoad,
''' ListAdd một dòng mới, ListSave lưu dòng đó cùng nội dung file, ListOpen, ListDel dòng đang đứng.
''' </summary>
Public Class AD_clsFiles
    Public Property Para As New Jx_ParaList
    Public Property ListData As New DataTable
    Public Property ListBind As New BindingSource
    Private RowNew As DataRow

    Public Sub ListLoad()
        ListData = FR_clsFastPrint.SqlTable("AD_spFiles_Load", "@ModuleID", Para.ModuleID, "@MenuID", Para.MenuID, "@MRowID", Para.MRowID)
        ListBind.DataSource = ListData
    End Sub
    Public Function ListAdd() As DataRow
        RowNew = ListData.NewRow
        Return RowNew
    End Function
    ''' <summary>Lưu dòng ListAdd với nội dung data rồi nạp lại danh sách.</summary>
    Public Function ListSave(data As Byte()) As Boolean
        If RowNew Is Nothing Then Return False
        If Not FR_clsFastPrint.SqlRun("AD_spFiles_Save", "@ModuleID", Para.ModuleID, "@MenuID", Para.MenuID, "@MRowID", Para.MRowID,
            "@FileText", RowNew("FileText"), "@FileName", RowNew("FileName"), "@FileExt", RowNew("FileExt"), "@FileData", data, "@LoginID", Jx_LoginID) Then Return False
        RowNew = Nothing
        ListLoad()
        Return True
    End Function
    ''' <summary>Ghi file của dòng đang đứng vào thư mục Temp rồi mở.</summary>
    Public Function ListOpen() As Boolean
        Dim R As DataRowView = ListBind.Current
        If R Is Nothing OrElse IsDBNull(R("FileData")) Then Return False
        Dim FileName = IO.Path.Combine(My.Application.Info.DirectoryPath, "Temp", R("FileName"))
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
        IO.File.WriteAllBytes(FileName, R("FileData"))
        Return SV.Libs.Jx_OpenFile(FileName)
    End Function
    Public Function ListDel() As Boolean
        Dim R As DataRowView = ListBind.Current
        If R Is Nothing Then Return False
        If Not FR_clsFastPrint.SqlRun("AD_spFiles_Del", "@FileID", R("FileID")) Then Return False
        ListLoad()
        Return True
    End Function
End Class
