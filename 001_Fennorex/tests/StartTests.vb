Imports System.IO

''' <summary>The start, the main window's menu, Jx_MenuMdi, the connection list, the message box.</summary>
Public Class StartTests
    Implements IDisposable
    ''' <summary>
    ''' Puts the settings file back to the bytes SignIn first kept, so a test that deletes the file
    ''' or changes its login leaves nothing behind for the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SettingsRestore()
    End Sub

    ''' <summary>
    ''' Builds a fresh Jx_MenuMain and loads its menu, so the IDs it returns belong to whichever
    ''' login the last SignIn started.
    ''' </summary>
    Private Shared Function MenuIDs() As List(Of String)
        Dim F As New Jx_MenuMain
        F.MenuLoad()
        Return F.MenuData.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("MenuID"))).ToList
    End Function

    <Fact>
    Public Sub StartLoadsLoginAndMenu()
        SignIn()
        Assert.Equal("admin", Jx_LoginID)
        Assert.Equal(9, Jx_LoginRoles)
        Assert.Equal("CN01", Jx_BranchID)
        ' The period is the current year and month, so a run in June 2025 expects "202506".
        Assert.Equal(Today.ToString("yyyyMM"), Jx_PeriodID)
        Assert.Equal("http://127.0.0.1:14380/", Jx_Svr.Svr.WebLink)
        Assert.True(Jx_SetupAD.IsBranch)
        Dim ids = MenuIDs()
        Assert.Contains("ADES", ids)
        Assert.Contains("EMHO", ids)

        ' SignIn writes user1 into the settings row only for the start and then restores the file,
        ' so the session changes while the file does not.
        SignIn("user1")
        Assert.Equal(1, Jx_LoginRoles)
        ids = MenuIDs()
        Assert.Contains("EMHO", ids)
        ' user1 (roles 1) keeps EMHO, but ADES and its AD group are gone from the menu.
        Assert.DoesNotContain("ADES", ids)
        Assert.DoesNotContain("AD", ids)
    End Sub

    <Fact>
    Public Sub StartWithoutASettingsFileSaysSoAndStops()
        SignIn()
        ' SignIn has already put the file back, so this deletion is undone only by Dispose.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DalreLin.Info.xml"))
        ' MsgAnswer must come before Jx_Start: its timer closes the modal box that Jx_Start shows,
        ' and without it the call would not return.
        Dim msg = MsgAnswer()
        Assert.False(Jx_Start())
        Assert.Equal("Chưa có kết nối dữ liệu trong DalreLin.Info.xml.", msg())
    End Sub

    <Fact>
    Public Sub StartRefusesALoginTheDatabaseDoesNotHold()
        SignIn()
        Dim Settings = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DalreLin.Info.xml")
        ' Only the login in the settings row changes, so the connection still opens and the lookup
        ' of the user is what fails.
        File.WriteAllText(Settings, File.ReadAllText(Settings).Replace("<LoginID>admin</LoginID>", "<LoginID>nobody</LoginID>"))
        Dim msg = MsgAnswer()
        Assert.False(Jx_Start())
        Assert.Equal("Không tìm thấy người dùng: nobody", msg())
    End Sub

    <Fact>
    Public Sub MenuMdiRefusesWithoutRightAndWithoutScreen()
        SignIn("user1")
        Dim F As New Jx_MenuMain
        F.MenuLoad()
        Dim msg = MsgAnswer()
        ' ADES is absent from user1's menu, so opening it yields Nothing and a message about the
        ' missing right.
        Assert.Null(F.Jx_MenuMdi(New Jx_MenuAllow With {.ParaFR = New Jx_ParaList With {.MenuID = "ADES"}}))
        Assert.Contains("không có quyền", msg())

        SignIn()
        ' MenuData still holds user1's rows until the menu is loaded again for admin.
        F.MenuLoad()
        msg = MsgAnswer()
        ' Admin has the right to HMCK, so the refusal comes from the missing screen instead.
        Assert.Null(F.Jx_MenuMdi(New Jx_MenuAllow With {.ParaFR = New Jx_ParaList With {.MenuID = "HMCK"}}))
        Assert.Contains("không có màn hình", msg())
    End Sub
End Class

Public Class ConfigTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        SettingsRestore()
    End Sub

    <Fact>
    Public Sub ConnectionListJobs()
        SignIn()
        ' A new connection: the shared server points at the new customer before the save.
        Jx_Svr.CustomerID = "NEW1"
        ' The save returns True, and LastGet below then reads the newest row, which is this one.
        Assert.True(New AD_clsConfig With {.CustomerID = "NEW1", .DataName = "Mới", .LoginID = "user1", .BranchID = "CN02"}.ListSave())
        Dim X As New AD_clsConfig
        X.LastGet()
        Assert.Equal("NEW1", X.CustomerID)
        Assert.Equal("user1", X.LoginID)
        ' An existing connection is updated in place and becomes the newest.
        Jx_Svr.CustomerID = "DEMO"
        Assert.True(New AD_clsConfig With {.CustomerID = "DEMO", .DataName = "Demo", .LoginID = "admin", .SkinName = "Dark"}.ListSave())
        X.LastGet()
        Assert.Equal("DEMO", X.CustomerID)
        Assert.Equal("Dark", X.SkinName)
        ' Two rows, NEW1 and DEMO, show that saving DEMO changed its row rather than adding
        ' another.
        Assert.Equal(2, X.ListData.Rows.Count)
        X.ListGet("NEW1")
        ' ListGet loads one row by CustomerID; NEW1 keeps the BranchID of its own save.
        Assert.Equal("CN02", X.BranchID)
        ' Session and skin go to the shared server's row.
        Assert.True(New AD_clsConfig With {.BranchID = "CN02"}.SessionSave())
        Assert.True(New AD_clsConfig With {.SkinName = "Green"}.SkinSave())
        X.LastGet()
        Assert.Equal("CN02", X.BranchID)
        Assert.Equal("Green", X.SkinName)
        ' After NEW1 is deleted and the list reloaded, only DEMO is left.
        Assert.True(New AD_clsConfig With {.CustomerID = "NEW1"}.ListDel())
        X.ListLoad()
        Assert.Equal(1, X.ListData.Rows.Count)
    End Sub

    <Fact>
    Public Sub IsUpdateFollowsTheServersLiveDate()
        SignIn()
        Dim cfg As New AD_clsConfig
        cfg.LastGet()
        ' The database's LiveDate is kept so the Finally block can put it back.
        Dim Live = Scalar("SELECT LiveDate FROM AD_tblVersion")
        ' IsUpdate reads the library beside the running program; under the test host that is elsewhere.
        Dim LibFile = Path.Combine(Application.StartupPath, "DalreLin.Libs.dll")
        File.Copy(GetType(DalreLin.Live.XmlData).Assembly.Location, LibFile, True)
        Try
            ' Clearing the shared LiveDate first means the last assertion proves IsUpdate stored
            ' the server's value.
            Jx_Svr.Svr.LiveDate = Date.MinValue
            Assert.True(Execute("UPDATE AD_tblVersion SET LiveDate = @p0", New Date(2000, 1, 1)))
            ' A live date in 2000 is not reported as an update; a date 30 days ahead is, and it is
            ' copied into Jx_Svr.Svr.LiveDate.
            Assert.False(cfg.IsUpdate())
            Dim later = Now.AddDays(30)
            Assert.True(Execute("UPDATE AD_tblVersion SET LiveDate = @p0", later))
            Assert.True(cfg.IsUpdate())
            ' The "g" format drops seconds, so the two dates only have to agree to the minute.
            Assert.Equal(later.ToString("g"), Jx_Svr.Svr.LiveDate.ToString("g"))
        Finally
            ' Runs even when an assertion fails, so the version row and the copied library do not
            ' linger.
            Execute("UPDATE AD_tblVersion SET LiveDate = @p0", Live)
            File.Delete(LibFile)
        End Try
    End Sub
End Class

Public Class MsgBoxTests
    ''' <summary>Presses key on the next message box; Abort when the key left it open.</summary>
    Private Shared Function Press(key As Keys, style As MsgBoxStyle, button As Jx_MsgButton, Optional buttonStyle As DialogResult = DialogResult.None) As DialogResult
        ' The handler calls the protected OnKeyDown through reflection, as a key press would; if
        ' the key set no DialogResult, it sets Abort to close the box, so Abort means the key did
        ' nothing.
        OnDialog(Of Jx_MsgShow)(Sub(f)
                                    GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(key)})
                                    If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Abort
                                End Sub)
        ' Without a buttonStyle the box goes through Jx_MsgBox; with one, a Jx_MsgShow is built
        ' directly so that its ButtonStyle can be set.
        If buttonStyle = DialogResult.None Then Return Jx_MsgBox("?", style, Jx_MsgImage.Question, button)
        Using F As New Jx_MsgShow With {.Msg = "?", .ButtonStyle = buttonStyle}
            Return F.ShowDialog()
        End Using
    End Function

    <Fact>
    Public Sub ButtonsAndKeys()
        Assert.Equal(DialogResult.OK, Press(Keys.Enter, MsgBoxStyle.OkOnly, Jx_MsgButton.OKOnly))
        Assert.Equal(DialogResult.Abort, Press(Keys.Escape, MsgBoxStyle.OkOnly, Jx_MsgButton.OKOnly))
        ' With CancelOnly, Escape gives Cancel and Enter does nothing.
        Assert.Equal(DialogResult.Cancel, Press(Keys.Escape, MsgBoxStyle.Critical, Jx_MsgButton.CancelOnly))
        Assert.Equal(DialogResult.Abort, Press(Keys.Enter, MsgBoxStyle.Critical, Jx_MsgButton.CancelOnly))
        Assert.Equal(DialogResult.Yes, Press(Keys.Enter, MsgBoxStyle.YesNo, Jx_MsgButton.OKCancel))
        Assert.Equal(DialogResult.No, Press(Keys.Escape, MsgBoxStyle.YesNo, Jx_MsgButton.OKCancel))
        ' Whether ButtonStyle asks for Yes or No, Enter still answers Yes and Escape No.
        For Each asked In {DialogResult.Yes, DialogResult.No}
            Assert.Equal(DialogResult.Yes, Press(Keys.Enter, MsgBoxStyle.YesNo, Jx_MsgButton.OKCancel, asked))
            Assert.Equal(DialogResult.No, Press(Keys.Escape, MsgBoxStyle.YesNo, Jx_MsgButton.OKCancel, asked))
        Next
    End Sub
End Class
