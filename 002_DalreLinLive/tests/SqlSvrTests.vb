Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' SqlSvr and SqlJsx against the SQL Server stand-in (stubs/SqlServer, started by stubs/start.sh on 127.0.0.1:14330).
''' </summary>
Public Class SqlSvrTests
    ''' <summary>
    ''' Runs once, before the first test, and writes the settings file with the columns that
    ''' CnStrGet and the CustomerID setter read.
    ''' </summary>
    Shared Sub New()
        ' The settings file the library reads beside the program: DEMO reaches the stand-in, DOWN a port where nothing listens.
        Dim dt As New DataTable
        For Each c In {"CustomerID", "DataName", "Server", "Database", "UserID", "Password", "BranchID", "LoginID",
                       "SkinName", "AppCode", "AppTitle", "LivePath"}
            dt.Columns.Add(c, GetType(String))
        Next
        dt.Columns.Add("CreatedDate", GetType(Date))
        ' The Server value uses SqlClient's "host,port" form; because SqlSvr passes an empty
        ' database, the Database column supplies the catalog.
        dt.Rows.Add("DEMO", "Demo", "127.0.0.1,14330", "Fennorex", "fennorex", "fennorex", "", "admin", "", "FNX", "Fennorex", "", Now)
        dt.Rows.Add("DOWN", "Down", "127.0.0.1,14339", "Fennorex", "fennorex", "fennorex", "", "admin", "", "FNX", "Fennorex", "", Now)
        Dim dir = Path.GetDirectoryName(GetType(SqlSvr).Assembly.Location)
        Assert.True(New XmlData().Table2XmlSchema(dt, "Connection", "Connections", Path.Combine(dir, "DalreLin.Info.xml")))
    End Sub
    ''' <summary>
    ''' IsShowEx is turned off first, so a failure gives an empty table or False instead of a
    ''' message box that would block the test.
    ''' </summary>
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
        Dim dt = sv.ReturnDataTable()
        Assert.Equal(New Date(2025, 1, 1, 8, 0, 0), CType(dt.Rows(0)(0), Date))
    End Sub

    <Fact>
    Public Sub ErrorsComeBackAsFailure()
        Dim sv = Svr(CommandType.StoredProcedure, "AD_spNoSuch_Load")
        Dim dt = sv.ReturnDataTable()
        ' A failed command returns a new table with neither rows nor columns, not Nothing.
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
        ' The test's own table.
        Assert.True(Svr(CommandType.Text, "CREATE TABLE IF NOT EXISTS Test_tblTrans (ID text PRIMARY KEY)").ExecNonTrans())
        ' Fresh keys keep reruns from colliding with rows left by earlier runs.
        Dim ok = Guid.NewGuid.ToString, bad = Guid.NewGuid.ToString
        Dim sv = Svr(CommandType.Text, "INSERT INTO Test_tblTrans VALUES (@ID)")
        sv.SqlParaAdd("@ID", ok)
        Assert.True(sv.ExecNonTrans())
        ' The second row repeats a key: the first row does not stay either.
        sv.SqlText = "INSERT INTO Test_tblTrans VALUES (@Bad), (@ID)"
        sv.SqlParaAdd("@Bad", bad)
        Assert.False(sv.ExecNonTrans())
        Dim q = Svr(CommandType.Text, "SELECT ID FROM Test_tblTrans WHERE ID IN (@Ok, @Bad)")
        q.SqlParaAdd("@Ok", ok)
        q.SqlParaAdd("@Bad", bad)
        Dim dt = q.ReturnDataTable()
        ' Only the committed row is found.
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(ok, dt.Rows(0)("ID"))
    End Sub

    <Fact>
    Public Sub JsxReadsTheCentralServer()
        ' SqlJsx opens the DalreLin database on the DEMO row's server, with a 3-second connect
        ' timeout.
        Dim sql As New SqlJsx
        sql.CustomerID = "DEMO"
        sql.Svr.IsShowEx = False
        Assert.True(sql.JsxConnectionTry())
        Dim pars As New List(Of SqlParameter) From {New SqlParameter("@CustomerID", "DEMO")}
        Dim dt = sql.JsxReturnDataTable(pars, "DalreLin_User_Get")
        Assert.Equal({"admin", "user1"}, dt.AsEnumerable.Select(Function(r) CStr(r("UserID"))).ToArray)
        ' The second row is user1, following the order asserted just above.
        Assert.Equal(New Date(2025, 6, 2, 8, 15, 0), dt.Rows(1)("LoginDate"))
    End Sub

    <Fact>
    Public Sub JsxConnectionTryFailsWhenUnreachable()
        Dim sql As New SqlJsx
        sql.CustomerID = "DOWN"
        ' Nothing listens on DOWN's port; the failed open is caught, and the 3-second timeout
        ' bounds the wait.
        Assert.False(sql.JsxConnectionTry())
    End Sub
End Class
