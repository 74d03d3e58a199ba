''' <summary>The email sender screen, the notifications panel, the online users panel.</summary>
Public Class ADEmailTests
    ''' <summary>
    ''' Fills the four boxes, presses Save, then returns the first error text found on the boxes in
    ''' this order, or an empty string when none is set.
    ''' </summary>
    Private Shared Function Refusal(F As AD_frmEmailSender, name As String, addr As String, pass1 As String, pass2 As String) As String
        F.txtEmailSender.Text = name
        F.txtEmailAddr.Text = addr
        F.txtEmailText1.Text = pass1
        F.txtEmailText2.Text = pass2
        Press(F.Jx_ActionBar1, "btnSave")
        For Each c As Control In {F.txtEmailSender, F.txtEmailAddr, F.txtEmailText1, F.txtEmailText2}
            If Jx_ErrorPro.GetError(c) <> "" Then Return Jx_ErrorPro.GetError(c)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub RefusesBadEntriesAndSavesAGoodOne()
        SignIn()
        Dim M = MainShow()
        Dim F = CType(MenuOpen(M, "ADES"), AD_frmEmailSender)
        ' An empty sender name gets the default message of Jx_ErrorValidate.
        Assert.Equal("Không được để trống.", Refusal(F, "", "a@gmail.com", "abcdabcdabcdabcd", "abcdabcdabcdabcd"))
        ' The next three cases are refused in turn: a non-Gmail address, a 15-character password,
        ' and two passwords that differ in their last character.
        Assert.Contains("Gmail", Refusal(F, "Kế toán", "a@yahoo.com", "abcdabcdabcdabcd", "abcdabcdabcdabcd"))
        Assert.Contains("16 ký tự", Refusal(F, "Kế toán", "a@gmail.com", "abcdabcdabcdabc", "abcdabcdabcdabc"))
        Assert.Contains("không khớp", Refusal(F, "Kế toán", "a@gmail.com", "abcdabcdabcdabcd", "abcdabcdabcdabce"))
        ' After refusals the screen must still be open, with no OK result.
        Assert.NotEqual(DialogResult.OK, F.DialogResult)
        ' The log count is taken before the good save, so the later check proves that exactly one
        ' ADES log row was added.
        Dim logs = CLng(Scalar("SELECT count(*) FROM AD_tblLogs WHERE MenuID = 'ADES'"))
        Assert.Equal("", Refusal(F, "Kế toán", "ketoan@gmail.com", "abcdabcdabcdabcd", "abcdabcdabcdabcd"))
        Assert.Equal(DialogResult.OK, F.DialogResult)
        ' A successful save both sets OK and disposes the screen.
        Assert.True(F.IsDisposed)
        Assert.Equal(logs + 1, CLng(Scalar("SELECT count(*) FROM AD_tblLogs WHERE MenuID = 'ADES'")))
        M.Close()
        ' Reading back through AD_clsSender checks the stored address and the host derived from
        ' it.
        Dim S As New AD_clsSender
        S.Sender_Get()
        Assert.Equal("ketoan@gmail.com", S.Address)
        Assert.Equal("smtp.gmail.com", S.Host)
        ' Reopening the screen from a fresh main window must show the saved sender name.
        M = MainShow()
        F = CType(MenuOpen(M, "ADES"), AD_frmEmailSender)
        Assert.Equal("Kế toán", F.txtEmailSender.Text)
        M.Close()
    End Sub
End Class

Public Class ADPanelTests
    <Fact>
    Public Sub NotificationsNewestFirstSessionInRedAndClear()
        SignIn()
        Dim M = MainShow()
        ' Each alert also adds a row to the panel. Rows are newest first, so the count of 3
        ' includes the login message from Me_Load.
        Jx_ShowAlert(M, "Thông báo 1", "Thông báo")
        Jx_ShowAlert(M, "Thông báo 2", "Thông báo")
        Dim data = CType(M.ucNotifications.dgcNotifications.DataSource, DataTable)
        Assert.Equal("Thông báo 2", data.Rows(0)("Notifications"))
        Assert.Equal(3, data.Rows.Count)
        ' An empty id starts a new session; the rows before it keep theirs.
        M.ucNotifications.MsgAdd("Phiên mới", "Test", "")
        Assert.NotEqual(data.Rows(0)("SessionID"), data.Rows(1)("SessionID"))
        Assert.Equal(data.Rows(1)("SessionID"), data.Rows(2)("SessionID"))
        ' MsgClear empties the same DataTable the grid is bound to, not a replacement.
        M.ucNotifications.MsgClear()
        Assert.Equal(0, data.Rows.Count)
        M.Close()
    End Sub

    <Fact>
    Public Sub OnlineUsersMergedAndKeptWhenCentralIsDown()
        SignIn()
        Dim M = MainShow()
        Dim data = CType(M.ucOnline.dgcList.DataSource, DataTable)
        ' The admin row must carry both connection columns, showing that the two sources were
        ' merged.
        Dim admin = data.Select("UserID = 'admin'")(0)
        Assert.False(IsDBNull(admin("Connect_time")))
        Assert.False(IsDBNull(admin("LineID")))
        ' The central server unreachable: the grid keeps the list it showed.
        Dim Settings = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DalreLin.Info.xml")
        Try
            ' Rewrites the settings file so that the central server's port no longer answers, then
            ' reloads.
            IO.File.WriteAllText(Settings, IO.File.ReadAllText(Settings).Replace("127.0.0.1,14330", "127.0.0.1,14339"))
            M.ucOnline.DataLoad()
            ' Assert.Same checks that the grid still holds the very same table object, not an
            ' empty replacement.
            Assert.Same(data, M.ucOnline.dgcList.DataSource)
        Finally
            ' Restored in Finally so that later tests see the original settings even when an
            ' assertion fails.
            SettingsRestore()
            M.Close()
        End Try
    End Sub
End Class
