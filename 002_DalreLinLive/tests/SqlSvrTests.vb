Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' SqlSvr and SqlJsx against the SQL Server stand-in (stubs/SqlServer, started by stubs/start.sh on 127.0.0.1:14330).
''' </summary>
Public Class SqlSvrTests
    Shared Sub New()
        ' The settings file the library reads beside the program: DEMO reaches the stand-in, DOWN a port where nothing listens.
        Dim dt As New DataTable
        For Each c In {"CustomerID", "DataName", "Server", "Database", "UserID", "Password", "BranchID", "LoginID",
                       "SkinName", "AppCode", "AppTitle", "LivePath"}
            dt.Columns.Add(c, GetType(String))
        Next
        dt.Columns.Add("CreatedDate", GetType(Date))
        dt.Rows.Add("DEMO", "Demo", "127.0.0.1,14330", "Fennorex", "fennorex", "fennorex", "", "admin", "", "FNX", "Fennorex", "", Now)
        dt.Rows.Add("DOWN", "Down", "127.0.0.1,14339", "Fennorex", "fennorex", "fennorex", "", "admin", "", "FNX", "Fennorex", "", Now)
        Dim dir = Path.GetDirectoryName(GetType(SqlSvr).Assembly.Location)
        Assert.True(New XmlData().Table2XmlSchema(dt, "Connection", "Connections", Path.Combine(dir, "DalreLin.Info.xml")))
    End Sub
    Private Shared Function Svr(type As CommandType, text As String) As SqlSvr
        Dim sv As New SqlSvr
        sv.Svr.IsShowEx = False
        sv.CustomerID = "DEMO"
        sv.SqlCmdType = type
        sv.SqlText = text
        sv.SqlParaClear()
        Return sv
    End Function

    <Fact>
    Public Sub TextQueriesAnswerFromTheCustomerDatabase()
        Dim sv = Svr(CommandType.Text, "SELECT LiveDate FROM AD_tblVersion")
        Assert.Equal("FNX", sv.Svr.AppCode)
        Dim dt = sv.ReturnDataTable()
        Assert.Equal(New Date(2025, 1, 1, 8, 0, 0), CType(dt.Rows(0)(0), Date))
        ' With parameters the text goes as sp_executesql.
        sv.SqlText = "SELECT [WebLink] FROM AD_tblVersion WHERE LivePath = @LivePath"
        sv.SqlParaAdd("@LivePath", "")
        Assert.Equal("http://127.0.0.1:14380/", sv.ReturnDataTable().Rows(0)("WebLink"))
    End Sub

    <Fact>
    Public Sub ProcedureParametersOfEachTypeComeBack()
        Dim memo As New String("ư"c, 6000)
        Dim bin = Enumerable.Range(0, 10000).Select(Function(i) CByte(i Mod 256)).ToArray
        Dim sv = Svr(CommandType.StoredProcedure, "Test_spTypes_Echo")
        With sv
            .SqlParaAdd("@Txt", "Hóa đơn 'A'")
            .SqlParaAdd("@Num", -123456)
            .SqlParaAdd("@Sml", CShort(-12))
            .SqlParaAdd("@Big", 9000000000L)
            .SqlParaAdd("@Tiny", CByte(200))
            .SqlParaAdd("@Flag", True)
            .SqlParaAdd("@Dt", New Date(2026, 2, 28, 13, 45, 10))
            .SqlParaAdd("@Amt", -1234567.891D)
            .SqlParaAdd("@Dbl", 0.1R)
            .SqlParaAdd("@Bin", bin)
            .SqlParaAdd("@Memo", memo)
        End With
        Dim r = sv.ReturnDataTable().Rows(0)
        Assert.Equal("Hóa đơn 'A'", r("r_txt"))
        Assert.Equal(-123456, r("r_num"))
        Assert.Equal(CShort(-12), r("r_sml"))
        Assert.Equal(9000000000L, r("r_big"))
        Assert.Equal(200, CInt(r("r_tiny")))
        Assert.Equal(True, r("r_flag"))
        Assert.Equal(New Date(2026, 2, 28, 13, 45, 10), r("r_dt"))
        Assert.Equal(-1234567.891D, r("r_amt"))
        Assert.Equal(0.1R, r("r_dbl"))
        Assert.Equal(bin, CType(r("r_bin"), Byte()))
        Assert.Equal(memo, r("r_memo"))
        Assert.True(IsDBNull(r("r_null")))
    End Sub

    <Fact>
    Public Sub ErrorsComeBackAsFailure()
        Dim sv = Svr(CommandType.StoredProcedure, "AD_spNoSuch_Load")
        Dim dt = sv.ReturnDataTable()
        Assert.Equal(0, dt.Rows.Count)
        Assert.Equal(0, dt.Columns.Count)
        sv.SqlCmdType = CommandType.Text
        sv.SqlText = "UPDATE AD_tblNoSuch SET LivePath = ''"
        Assert.False(sv.ExecNonTrans())
        ' The connection is still usable after the errors.
        sv.SqlText = "SELECT LiveDate FROM AD_tblVersion"
        Assert.Equal(1, sv.ReturnDataTable().Rows.Count)
    End Sub

    <Fact>
    Public Sub ExecNonTransCommitsOrRollsBack()
        Dim ok = Guid.NewGuid.ToString, bad = Guid.NewGuid.ToString
        Dim sv = Svr(CommandType.StoredProcedure, "Test_spTrans_Add")
        sv.SqlParaAdd("@ID", ok)
        sv.SqlParaAdd("@Fail", False)
        Assert.True(sv.ExecNonTrans())
        sv.SqlParaClear()
        sv.SqlParaAdd("@ID", bad)
        sv.SqlParaAdd("@Fail", True)
        Assert.False(sv.ExecNonTrans())
        Dim q = Svr(CommandType.Text, "SELECT ID FROM Test_tblTrans WHERE ID IN (@Ok, @Bad)")
        q.SqlParaAdd("@Ok", ok)
        q.SqlParaAdd("@Bad", bad)
        Dim dt = q.ReturnDataTable()
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(ok, dt.Rows(0)("ID"))
    End Sub

    <Fact>
    Public Sub JsxReadsTheCentralServer()
        Dim sql As New SqlJsx
        sql.CustomerID = "DEMO"
        sql.Svr.IsShowEx = False
        Assert.True(sql.JsxConnectionTry())
        Dim pars As New List(Of SqlParameter) From {New SqlParameter("@CustomerID", "DEMO")}
        Dim dt = sql.JsxReturnDataTable(pars, "DalreLin_User_Get")
        Assert.Equal({"admin", "user1"}, dt.AsEnumerable.Select(Function(r) CStr(r("UserID"))).ToArray)
        Assert.Equal(New Date(2025, 6, 2, 8, 15, 0), dt.Rows(1)("LoginDate"))
    End Sub

    <Fact>
    Public Sub JsxConnectionTryFailsWhenUnreachable()
        Dim sql As New SqlJsx
        sql.CustomerID = "DOWN"
        Assert.False(sql.JsxConnectionTry())
    End Sub
End Class
