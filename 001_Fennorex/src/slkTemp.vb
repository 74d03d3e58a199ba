''' <summary>
''' Fills a lookup control with open objects (IsClosed = 0) kept in the shared Jx_dtObject table.
''' The constructor queries only when caching is off or the table is Nothing; otherwise the existing
''' table is reused. DataSet binds to Search when it is set and to SearchX otherwise. DataRefresh
''' re-queries and rebinds, then sets IsRefresh, so later refresh requests do nothing while that
''' flag stays True.
''' </summary>
Public Class slkTemp
	Public Property Search As Jx_Search
	Public Property SearchX As Jx_SearchX
	Private Property GridID As String = "LK.CLO"
	Private Property IsCreated As Boolean = False

	Sub New()
		If (Jx_SetupAD.IsCached = False) OrElse (Jx_dtObject Is Nothing) Then
			DataGet()
		End If
	End Sub

	Public Sub DataGet()
		Dim where As String
		where = " WHERE (IsClosed = 0)"

		With Jx_Svr
			.SqlParaClear()
			.SqlCmdType = CommandType.StoredProcedure
			.SqlText = "CL_spObject_Find"
			.SqlParaAdd("@IsCombo", 1)
			.SqlParaAdd("@Where", where)
			.SqlParaAdd("@UserRoles", Jx_LoginRoles)
			.SqlParaAdd("@LoginID", Jx_LoginID)
			' The result replaces the shared table, so other users of Jx_dtObject see the new
			' rows.
			Jx_dtObject = .ReturnDataTable()
		End With
	End Sub

	Public Sub DataSet(data As DataTable)
		If (Search Is Nothing) = False Then
			With Search
				.GridID = GridID
				.Properties.DisplayMember = "ObjectID"
				.Properties.ValueMember = "ObjectID"
				.DataSource = data
			End With

			' Without this guard, each DataSet call would add the handlers again, and one event
			' would then run DataRefresh several times.
			If IsCreated = False Then
				IsCreated = True
				AddHandler Search.DataRefresh, AddressOf DataRefresh
				AddHandler Search.MenuItemClick, AddressOf MenuItemClick
			End If
		Else
			With SearchX
				.GridID = GridID
				.DisplayMember = "ObjectID"
				.ValueMember = "ObjectID"
				.DataSource = data
			End With

			If IsCreated = False Then
				IsCreated = True
				AddHandler SearchX.DataRefresh, AddressOf DataRefresh
				AddHandler SearchX.MenuItemClick, AddressOf MenuItemClick
			End If
		End If
	End Sub

	Private Sub DataRefresh()
		If (Search Is Nothing) = False Then
			If Search.IsRefresh = True Then Exit Sub
		Else
			If SearchX.IsRefresh = True Then Exit Sub
		End If

		DataGet()
		DataSet(Jx_dtObject)

		If (Search Is Nothing) = False Then
			Search.IsRefresh = True
		Else
			SearchX.IsRefresh = True
		End If
	End Sub

	Private Sub MenuItemClick(sender As Object, e As EventArgs)
		' Only the item named "mnuData" refreshes; any other sender is ignored.
		Select Case sender.Name
			Case "mnuData"
				DataRefresh()
		End Select
	End Sub
End Class
