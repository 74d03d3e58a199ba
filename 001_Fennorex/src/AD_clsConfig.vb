Imports System.Data.SqlClient
Public Class AD_clsConfig
#Region " Declare " 'Khai báo 
    Public Property CustomerID As String = ""
    Public Property DataName As String
    Public Property AppTitle As String = ""
    Public Property AppCode As String = ""

    Public Property LoginID As String = ""
    Public Property SkinName As String = ""
    Public Property BranchID As String = ""
    ''' <summary>
    ''' XML helper that ListLoad uses to read XmlFile and every save method uses to write ListData
    ''' back to it.
    ''' </summary>
    Private Property Jx_Xml As New SV.XmlData()  'Sử dụng global control trên winform
    ''' <summary>
    ''' Fixed by the constructor; every load and save reads or rewrites this same file.
    ''' </summary>
    Private Property XmlFile As String
    ''' <summary>
    ''' Replaced by a new table on each ListLoad, so rows taken from an earlier load are not part of
    ''' the current table.
    ''' </summary>
    Public Property ListData As New DataTable    'Chua danh sach kiem tra thong tin
    Public Property ListBind As New BindingSource
    Public Sub New()
        ' The file sits beside the executable; with DirectoryPath C:\App the path becomes
        ' C:\App\DalreLin.Info.xml.
        XmlFile = $"{My.Application.Info.DirectoryPath}\DalreLin.Info.xml"
    End Sub
#End Region
#Region " Function Nhom Chuc Nang1 last add " 'Các hàm trích lọc, nạp, ghi dữ liệu...
    ''' <summary>
    ''' Reloads the file, reshapes the columns, then copies the most recently created entry into the
    ''' public properties; an empty table leaves the properties unchanged.
    ''' </summary>
    Public Sub LastGet()
        ListLoad()
        If ListData Is Nothing Then Return
        ' ConfigCol moves columns by name, so the file must already supply CustomerID, DataName,
        ' BranchID, LoginID, SkinName, AppTitle, LivePath and CreatedDate.
        ConfigCol(ListData)
        If ListData.Rows.Count > 0 Then
            Dim xx = From rd In ListData Order By rd.Field(Of DateTime)("CreatedDate") Descending Select rd 'Sắp xếp  giảm dần
            ' With CreatedDate values of day 1 and day 3, the day 3 row sorts first and is the one
            ' copied.
            Dim rx = xx.First
            CustomerID = rx("CustomerID")
            LoginID = rx("LoginID")
            ' AppCode, AppTitle, SkinName and BranchID go through SV.Libs.Jx_IsNull with "" as its
            ' second argument, while CustomerID and LoginID are assigned directly.
            AppCode = SV.Libs.Jx_IsNull(rx("AppCode"), "")
            AppTitle = SV.Libs.Jx_IsNull(rx("AppTitle"), "")
            SkinName = SV.Libs.Jx_IsNull(rx("SkinName"), "")
            BranchID = SV.Libs.Jx_IsNull(rx("BranchID"), "")
        End If
    End Sub
    ''' <summary>
    ''' Works on the ListData already in memory and does not reload it; the properties change only
    ''' when exactly one row matches, so zero or duplicate matches leave them as they were.
    ''' </summary>
    Public Sub ListGet(id As String)
        Dim x = From rd In ListData Where rd.Field(Of String)("CustomerID").Equals(id) Select rd
        If x.Count = 1 Then
            CustomerID = x.First()("CustomerID")
            LoginID = x.First()("LoginID")
            AppCode = SV.Libs.Jx_IsNull(x.First()("AppCode"), "")
            AppTitle = SV.Libs.Jx_IsNull(x.First()("AppTitle"), "")
            SkinName = SV.Libs.Jx_IsNull(x.First()("SkinName"), "")
            BranchID = SV.Libs.Jx_IsNull(x.First()("BranchID"), "")
        End If
    End Sub
    Public Sub ListLoad()
        ListData = Jx_Xml.Table1XmlSchema(XmlFile)
        If ListData Is Nothing Then Return
        ' Only the default view is sorted; the Rows collection keeps its file order.
        ListData.DefaultView.Sort = "CreatedDate DESC"
        ListData.DefaultView.ApplyDefaultSort = True
        ' Controls bound to ListBind see the freshly loaded table.
        ListBind.DataSource = ListData
    End Sub
    ''' <summary>
    ''' Builds a new two-row language table on each call, independent of the XML file.
    ''' </summary>
    Public Function ListLang() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("LangID")
        dt.Columns.Add("LangName")

        Dim r1 As DataRow = dt.NewRow()

        Dim r2 As DataRow = dt.NewRow()
        With r1
            .Item("LangID") = "VN"
            .Item("LangName") = "Tiếng Việt"
        End With

        With r2
            .Item("LangID") = "EG"
            .Item("LangName") = "English"
        End With

        ' Rows are added in this order, so VN comes before EG.
        dt.Rows.Add(r1)
        dt.Rows.Add(r2)
        Return dt
    End Function
    ''' <summary>
    ''' Reloads, removes the entry whose CustomerID matches the property, and rewrites the file;
    ''' True means the write finished, even when no row matched.
    ''' </summary>
    Public Function ListDel() As Boolean
        ListLoad()
        If ListData Is Nothing Then Return False
        Dim rs As Boolean = False
        Try
            For Each rd As DataRow In ListData.Rows
                If Not rd("CustomerID").Equals(CustomerID) Then Continue For
                ListData.Rows.Remove(rd)
                ' Leaving the loop right after Remove keeps the enumeration from continuing over
                ' the changed collection, and only the first match is removed.
                Exit For
            Next
            ' Rows are committed before being written out.
            ListData.AcceptChanges()
            Jx_Xml.Table2XmlSchema(ListData, "Connection", "Connections", XmlFile)
            rs = True
        Catch ex As Exception
        End Try
        Return rs
    End Function
    ''' <summary>
    ''' Updates the entry for the current server CustomerID or, when none exists, appends a new row,
    ''' then rewrites the file.
    ''' </summary>
    Public Function ListSave() As Boolean
        ListLoad()
        If ListData Is Nothing Then Return False
        Dim rs As Boolean = False
        Dim rs1 As Boolean = False
        Try
            For Each rd As DataRow In ListData.Rows
                ' The lookup key is Jx_Common.Jx_Svr.CustomerID, but a newly added row is keyed by
                ' this object's CustomerID property.
                If Not rd("CustomerID").Equals(Jx_Common.Jx_Svr.CustomerID) Then Continue For
                With rd
                    .Item("DataName") = DataName
                    .Item("LoginID") = LoginID
                    .Item("SkinName") = SkinName
                    .Item("LivePath") = Jx_Common.Jx_Svr.Svr.LivePath
                    ' Stamping Now makes this entry the newest, so the next LastGet picks it.
                    .Item("CreatedDate") = Now
                End With
                rs1 = True
                Exit For
            Next
            ' rs1 is still False only when no row matched, and only then is a new row built.
            If Not rs1 Then
                Dim rx As DataRow = ListData.NewRow
                With rx
                    .Item("CustomerID") = CustomerID
                    .Item("CNStr") = ""
                    .Item("DataName") = DataName
                    .Item("LoginID") = LoginID
                    .Item("BranchID") = BranchID
                    .Item("SkinName") = SkinName
                    .Item("LivePath") = Jx_Common.Jx_Svr.Svr.LivePath
                    ' New entries always start with IsHideMaxim False and an empty CNStr.
                    .Item("IsHideMaxim") = False
                    .Item("CreatedDate") = Now
                End With

                ListData.Rows.Add(rx)
            End If

            ListData.AcceptChanges()
            Jx_Xml.Table2XmlSchema(ListData, "Connection", "Connections", XmlFile)
            rs = True
        Catch ex As Exception
        End Try
        Return rs
    End Function
    ''' <summary>
    ''' Stores just BranchID for the current server customer; with no matching row the file is still
    ''' rewritten and True is returned.
    ''' </summary>
    Public Function SessionSave() As Boolean
        ListLoad()
        If ListData Is Nothing Then Return False
        Dim rs As Boolean = False
        Try
            For Each rd As DataRow In ListData.Rows
                If Not rd("CustomerID").Equals(Jx_Common.Jx_Svr.CustomerID) Then Continue For
                With rd
                    .Item("BranchID") = BranchID
                End With
                Exit For
            Next
            ListData.AcceptChanges()
            Jx_Xml.Table2XmlSchema(ListData, "Connection", "Connections", XmlFile)
            rs = True
        Catch ex As Exception
        End Try
        Return rs
    End Function
    ''' <summary>
    ''' Same pattern as SessionSave, writing only SkinName.
    ''' </summary>
    Public Function SkinSave() As Boolean
        ListLoad()
        If ListData Is Nothing Then Return False
        Dim rs As Boolean = False
        Try
            For Each rd As DataRow In ListData.Rows
                If Not rd("CustomerID").Equals(Jx_Common.Jx_Svr.CustomerID) Then Continue For
                With rd
                    .Item("SkinName") = SkinName
                End With
                Exit For
            Next
            ListData.AcceptChanges()
            Jx_Xml.Table2XmlSchema(ListData, "Connection", "Connections", XmlFile)
            rs = True
        Catch ex As Exception
        End Try
        Return rs
    End Function
    ''' <summary>
    ''' Writes only LivePath, and its only caller is IsUpdate.
    ''' </summary>
    Private Function PathSave(ByVal fPath As String) As Boolean
        ListLoad()
        If ListData Is Nothing Then Return False
        Dim rs As Boolean = False
        Try
            For Each rd As DataRow In ListData.Rows
                If Not rd("CustomerID").Equals(Jx_Common.Jx_Svr.CustomerID) Then Continue For
                With rd
                    .Item("LivePath") = fPath
                End With
                Exit For
            Next
            ListData.AcceptChanges()
            Jx_Xml.Table2XmlSchema(ListData, "Connection", "Connections", XmlFile)
            rs = True
        Catch ex As Exception
        End Try
        Return rs
    End Function
    ''' <summary>
    ''' Reads the server's version date, compares it with the library file's write time, and reports
    ''' True when the server is newer.
    ''' </summary>
    Public Function IsUpdate() As Boolean
        Dim xdt As DataTable
        With Jx_Common.Jx_Svr
            .CustomerID = CustomerID
            .SqlCmdType = CommandType.Text
            .SqlText = "SELECT LiveDate FROM AD_tblVersion"
            .SqlParaClear()
            xdt = .ReturnDataTable()
        End With
        ' Takes the first column of the first returned row as the server date.
        Dim xdt_date As Date = CType(xdt.Rows(0)(0), Date)
        ' DateDiff is negative when Svr.LiveDate is earlier than the database date, for example
        ' 10:00 against 10:05 gives -5, and LiveDate is then raised to 10:05.
        If DateDiff(DateInterval.Minute, xdt_date, Jx_Common.Jx_Svr.Svr.LiveDate) < 0 Then
            Jx_Common.Jx_Svr.Svr.LiveDate = xdt_date
        End If

        Dim rs As Boolean = False
        Dim x As New IO.FileInfo($"{Application.StartupPath}\DalreLin.Libs.dll")
        ' A library written at 09:00 against a LiveDate of 10:05 compares below zero, so rs
        ' becomes True.
        Select Case Date.Compare(x.LastWriteTime, Jx_Common.Jx_Svr.Svr.LiveDate)
            Case Is < 0
                'Server moi hon
                rs = True
            Case Else
                rs = False
        End Select
        If rs Then
            ' The result of PathSave is not checked; IsUpdate returns rs either way.
            PathSave(Jx_Common.Jx_Svr.Svr.LivePath)
        End If
        ' AppDate is set on every call, whether or not an update is found.
        Jx_Common.Jx_Svr.Svr.AppDate = x.LastWriteTime
        Return rs
    End Function
#End Region
#Region " Function support "
    ''' <summary>
    ''' Adds any missing connection columns, removes CNStr, and fixes the column order for display.
    ''' </summary>
    Private Sub ConfigCol(ByVal dt As DataTable)
        If Not dt.Columns.Contains("Server") Then
            dt.Columns.Add("Server", GetType(String))
        End If
        If Not dt.Columns.Contains("Database") Then
            dt.Columns.Add("Database", GetType(String))
        End If
        If Not dt.Columns.Contains("UserID") Then
            dt.Columns.Add("UserID", GetType(String))
        End If
        If Not dt.Columns.Contains("Password") Then
            dt.Columns.Add("Password", GetType(String))
        End If
        If Not dt.Columns.Contains("AppCode") Then
            dt.Columns.Add("AppCode", GetType(String))
        End If
        If dt.Columns.Contains("CNStr") Then
            dt.Columns.Remove("CNStr")
        End If

        ' SetOrdinal looks each column up by name, so these calls need every listed column to
        ' exist, either from the file or from the additions above.
        dt.Columns("CustomerID").SetOrdinal(0)
        dt.Columns("DataName").SetOrdinal(1)
        dt.Columns("Server").SetOrdinal(2)
        dt.Columns("Database").SetOrdinal(3)
        dt.Columns("UserID").SetOrdinal(4)
        dt.Columns("Password").SetOrdinal(5)
        dt.Columns("BranchID").SetOrdinal(6)
        dt.Columns("LoginID").SetOrdinal(7)
        dt.Columns("SkinName").SetOrdinal(8)
        dt.Columns("AppCode").SetOrdinal(9)
        dt.Columns("AppTitle").SetOrdinal(10)
        dt.Columns("LivePath").SetOrdinal(11)
        dt.Columns("CreatedDate").SetOrdinal(12)

        ' Commits the in-memory shape; the file itself is not rewritten here.
        dt.AcceptChanges()
        dt.DefaultView.Sort = "CreatedDate DESC"
    End Sub
#End Region
End Class
