''' <summary>
''' Loads and saves inventory setup flags through the shared Jx_Svr command object. Data_Get runs
''' two queries in turn: a per-user stored procedure supplies IsHideCost, then the setup function
''' supplies the other flags. Each block resets the command type, text and parameters because Jx_Svr
''' is shared. Data_Save writes back every flag except IsHideCost.
''' </summary>
Public Class IM_clsSetup
	Public Property IsTime As Boolean = False
	Public Property IsService As Boolean = False
	Public Property IsHideCost As Boolean = False
	Public Property IsUsedScale As Boolean = False
	Public Property InvQtyMngBy As Byte = 1

	Public Sub Data_Get()
		With Jx_Svr
			.SqlCmdType = CommandType.StoredProcedure
			.SqlText = "IM_spUsers_Load"
			.SqlParaClear()
			.SqlParaAdd("@UserID", Jx_LoginID)
			Dim dt As DataTable
			dt = .ReturnDataTable()
			' With no row returned, the property keeps its prior value, which is False on a new
			' instance.
			If dt.Rows.Count > 0 Then
				IsHideCost = CBool(dt.Rows(0)("IsHideCost"))
			End If
		End With

		With Jx_Svr
			' The type must be set back to Text because the block above left it as
			' StoredProcedure.
			.SqlCmdType = CommandType.Text
			.SqlText = "SELECT * FROM dbo.IM_ftSetup()"
			.SqlParaClear()
			Dim dt As DataTable
			dt = .ReturnDataTable()
			If dt.Rows.Count > 0 Then
				Me.IsTime = CBool(dt.Rows(0)("IsTime"))
				Me.IsService = CBool(dt.Rows(0)("IsService"))
				Me.IsUsedScale = CBool(dt.Rows(0)("IsUsedScale"))
				Me.InvQtyMngBy = CByte(dt.Rows(0)("InvQtyMngBy"))
			End If
		End With
	End Sub

	Public Function Data_Save() As Boolean
		With Jx_Svr
			.SqlCmdType = CommandType.StoredProcedure
			.SqlText = "IM_spSetup_Save"
			.SqlParaClear()
			.SqlParaAdd("@IsTime", Me.IsTime)
			.SqlParaAdd("@IsService", Me.IsService)
			.SqlParaAdd("@IsUsedScale", Me.IsUsedScale)
			.SqlParaAdd("@InvQtyMngBy", Me.InvQtyMngBy)
			.SqlParaAdd("@LoginID", Jx_LoginID)
			' The Boolean result of ExecNonTrans becomes the save result.
			Return .ExecNonTrans()
		End With
	End Function
End Class
