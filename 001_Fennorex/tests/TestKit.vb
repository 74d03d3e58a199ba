Imports System.IO

''' <summary>
''' Test helpers: sign in through the program's start on the demo settings (the databases and the
''' stand-in servers are started by test.sh), keep the settings file as it was, answer modal dialogs.
''' </summary>
Public Module TestKit
    Private ReadOnly Settings As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DalreLin.Info.xml")
    Private Original As Byte()

    ''' <summary>Signs in as loginID (the settings row's login is set to it, then restored).</summary>
    Public Sub SignIn(Optional loginID As String = "admin")
        If Original Is Nothing Then Original = File.ReadAllBytes(Settings)
        File.WriteAllBytes(Settings, Original)
        If loginID <> "admin" Then File.WriteAllText(Settings, File.ReadAllText(Settings).Replace("<LoginID>admin</LoginID>", $"<LoginID>{loginID}</LoginID>"))
        Jx_Svr.Svr.IsShowEx = False
        Assert.True(Jx_Start())
        File.WriteAllBytes(Settings, Original)
    End Sub
    Public Sub SettingsRestore()
        If Original IsNot Nothing Then File.WriteAllBytes(Settings, Original)
    End Sub

    ''' <summary>Runs action on the next visible form of type T, or of the type named typeName (a modal dialog shown after this call).</summary>
    Public Sub OnDialog(Of T As Form)(action As Action(Of T), Optional typeName As String = "")
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso (typeName = "" OrElse x.GetType.Name = typeName))
                                   If f Is Nothing Then Return
                                   timer.Dispose()
                                   action(f)
                               End Sub
        timer.Start()
    End Sub
    ''' <summary>Answers the next Jx_MsgBox by closing it; returns a function giving the message shown.</summary>
    Public Function MsgAnswer() As Func(Of String)
        Dim shown As String = Nothing
        OnDialog(Of Jx_MsgShow)(Sub(f)
                                    shown = f.Msg
                                    f.Close()
                                End Sub)
        Return Function() shown
    End Function
    ''' <summary>One value of a query on the customer's database (values as @p0, @p1 ...).</summary>
    Public Function Scalar(sql As String, ParamArray pars() As Object) As Object
        Dim dt = Query(sql, pars).ReturnDataTable()
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function
    ''' <summary>A statement on the customer's database, in a transaction; True when it succeeded.</summary>
    Public Function Execute(sql As String, ParamArray pars() As Object) As Boolean
        Return Query(sql, pars).ExecNonTrans()
    End Function
    Private Function Query(sql As String, pars() As Object) As DalreLin.Live.SqlSvr
        With Jx_Svr
            .SqlCmdType = CommandType.Text
            .SqlText = sql
            .SqlParaClear()
            For i As Integer = 0 To pars.Length - 1
                .SqlParaAdd($"@p{i}", pars(i))
            Next
        End With
        Return Jx_Svr
    End Function
End Module
Public Module TestUI
    ''' <summary>Clicks a button of an action bar (btnAdd, btnEdit, btnSave, btnUndo, btnPrint ...).</summary>
    Public Sub Press(bar As Jx_ActionBar, button As String)
        CType(GetType(Jx_ActionBar).GetProperty(button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(bar), Button).PerformClick()
    End Sub
    ''' <summary>The main window (the program's default instance), shown, with the login's menu and panels.</summary>
    Public Function MainShow() As Jx_MenuMain
        For Each old In Application.OpenForms.OfType(Of Jx_MenuMain).ToList
            old.Close()
        Next
        Fennorex.My.MyProject.Forms.Jx_MenuMain = Nothing
        Dim M = Fennorex.My.MyProject.Forms.Jx_MenuMain
        M.Show()
        Application.DoEvents()
        Return M
    End Function
    Public Function MenuOpen(M As Jx_MenuMain, menuID As String) As Form
        Return M.Jx_MenuMdi(New Jx_MenuAllow With {.ParaFR = New Jx_ParaList With {.MenuID = menuID}})
    End Function
End Module
