' Shows the user list in a grid, enriched with each user's live login details from the server.
' Load, skipped at design time, first sets up the grid layout and then calls DataLoad. DataLoad
' reloads the user list, fetches logins through a stored procedure for the current customer, and
' copies LoginDate, AppDate and LineID onto every user row with a matching UserID. If the
' connection fails, DataLoad returns before binding the grid.
Imports System.Windows.Forms
Imports SV

Public Class AD_ucOnline
    Private Property UserOnline As New AD_clsUserOnline

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub IniGrid()
        dgcList.Dock = DockStyle.Fill

        With dgvList
            .GridID = "DBUO"
            .ViewCaption = Me.Text
            .LayoutLoad()
        End With
    End Sub

    Public Sub DataLoad()
        UserOnline.ListLoad()

        Dim dt As DataTable = SvrLoginGet()

        If dt Is Nothing Then
            Return
        End If

        ' For each user, the first login row with the same UserID is copied, and the inner loop
        ' then stops. Users without a login keep the values loaded by ListLoad.
        For Each dr As DataRow In UserOnline.ListData.Rows
            For Each drL As DataRow In dt.Rows
                If dr.Item("UserID") <> drL.Item("UserID") Then
                    Continue For
                End If
                dr.Item("Connect_time") = drL.Item("LoginDate")
                dr.Item("AppDate") = drL.Item("AppDate")
                dr.Item("LineID") = drL.Item("LineID")
                Exit For
            Next
        Next

        dgcList.DataSource = UserOnline.ListData
    End Sub

    Private Function SvrLoginGet() As DataTable
        Dim sql As New SqlJsx
        sql.CustomerID = Jx_Svr.CustomerID
        With sql
            .Svr.IsCfgSave = False
            ' A failed connection returns Nothing. DataLoad treats that as a signal to stop, so it
            ' leaves the grid's data source unchanged.
            If .JsxConnectionTry = False Then
                Return Nothing
            End If
        End With

        Dim alPars As New List(Of SqlClient.SqlParameter)
        alPars.Add(New SqlClient.SqlParameter("@CustomerID", Jx_Svr.CustomerID))
        Return sql.JsxReturnDataTable(alPars, "DalreLin_User_Get")
    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Me.DesignMode Then
            Return
        End If

        IniGrid()
        DataLoad()
    End Sub
End Class
