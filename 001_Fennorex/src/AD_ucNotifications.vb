' Keeps notification messages in an in-memory table bound to a grid, with the newest on top, and
' paints the rows of the current session in tomato red. LoadUC must run before MsgAdd or MsgClear,
' because it loads the grid layout, resets the session and creates the table they use. Only a call
' to MsgAdd with an empty id starts a new session; other calls tag their rows with the latest
' session.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports SV

Public Class AD_ucNotifications
    Private Property NotiData As DataTable
    Private Property SessionID As String

    Public Sub MsgAdd(msg As String, menuText As String, id As String)
        ' The id argument is only tested for emptiness and never stored, so a non-empty id reuses
        ' the current SessionID.
        If id.Equals("") Then
            SessionID = Jx_NewID()
        End If

        Dim dr As DataRow = NotiData.NewRow

        With dr
            .Item("MenuText") = menuText
            .Item("Notifications") = msg
            .Item("CreatedDate") = Now.ToString
            .Item("SessionID") = SessionID
        End With

        ' Inserting at position 0 keeps the newest message first, and focusing handle 0 selects
        ' it.
        NotiData.Rows.InsertAt(dr, 0)

        dgvNotifications.FocusedRowHandle = 0
    End Sub

    Public Sub MsgClear()
        NotiData.Rows.Clear()
        NotiData.AcceptChanges()
    End Sub

    Public Sub LoadUC()
        With dgvNotifications
            .GridID = "ADMN"
            .ViewCaption = Me.Text
            .LayoutLoad()
        End With
        SessionID = ""

        Dim aColumn() As String = {"Notifications", "MenuText", "CreatedDate", "SessionID"}
        Dim aStyle() As Byte = {4, 4, 3, 4}

        NotiData = Jx_TableCreate(aColumn, aStyle)

        dgcNotifications.DataSource = NotiData
    End Sub

    ' Thong bao cua minh thi mau do
    Private Sub Me_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles dgvNotifications.RowCellStyle
        With e
            ' Negative handles have no data row behind them, so they are left unstyled.
            If .RowHandle < 0 Then
                Return
            End If

            Dim dr As DataRow = dgvNotifications.GetDataRow(.RowHandle)

            ' Only rows tagged with the current SessionID are coloured, so earlier sessions fade
            ' to the default colour.
            If Not dr.Item("SessionID").Equals(SessionID) Then
                Return
            End If

            .Appearance.ForeColor = Color.Tomato
        End With
    End Sub
End Class
