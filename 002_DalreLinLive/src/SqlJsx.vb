Imports System.Data.SqlClient

''' <summary>
''' Truy cập máy chủ DalreLin trung tâm: cùng Server, UserID, Password với dòng của khách hàng trong
''' DalreLin.Info.xml, database DalreLin.
''' </summary>
Public Class SqlJsx
    Public Property Svr As New SvrInfo
    Private Property CnStr As String = ""
    Private _CustomerID As String = ""
    Public Property CustomerID As String
        Get
            Return _CustomerID
        End Get
        Set(value As String)
            _CustomerID = value
            CnStr = SqlSvr.CnStrGet(SqlSvr.InfoRow(value), "DalreLin", 3)
        End Set
    End Property

    ''' <summary>Mở rồi đóng một kết nối tới máy chủ trung tâm; False khi không tới được.</summary>
    Public Function JsxConnectionTry() As Boolean
        Try
            Using cn As New SqlConnection(CnStr)
                cn.Open()
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>Gọi thủ tục trên máy chủ trung tâm; bảng rỗng khi lỗi.</summary>
    Public Function JsxReturnDataTable(pars As List(Of SqlParameter), procName As String) As DataTable
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(CnStr), cmd As New SqlCommand(procName, cn) With {.CommandType = CommandType.StoredProcedure},
                  da As New SqlDataAdapter(cmd)
                For Each p In pars
                    cmd.Parameters.Add(p)
                Next
                da.Fill(dt)
                cmd.Parameters.Clear()
            End Using
        Catch ex As Exception
            If Svr.IsShowEx Then MsgBox(SqlSvr.ExText(ex), MsgBoxStyle.Critical)
            Return New DataTable
        End Try
        Return dt
    End Function
End Class
