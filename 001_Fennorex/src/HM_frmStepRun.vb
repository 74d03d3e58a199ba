''' <summary>
''' Màn hình chạy một bước của quy trình tính lương: hiện kỳ và chi nhánh được giao, chạy thủ tục của
''' bước trong dữ liệu, báo IsRunned. Mỗi bước chỉ khai tên thủ tục của mình.
''' </summary>
Public Class HM_frmStepRun
    Inherits Jx_Form
    Public Property IsFlow As Boolean
    Public Property Date1 As Date
    Public Property Date2 As Date
    ''' <summary>
    ''' The empty default is what lets Load tell that no period was passed and derive one from
    ''' Date2.
    ''' </summary>
    Public Property PeriodID As String = ""
    Public Property BranchID As String = ""
    ''' <summary>
    ''' Holds the outcome of the last Run press only; it stays False if Run is never pressed, and
    ''' callers read it after the form closes because Close sets no DialogResult.
    ''' </summary>
    Public Property IsRunned As Boolean
    Private ReadOnly ProcName As String
    Friend WithEvents lblInfo As New Jx_Label With {.Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents lblMsg As New Jx_Label With {.Location = New Point(12, 40), .AutoSize = True}
    Friend WithEvents btnRun As New Jx_Button With {.Text = "Thực hiện", .Location = New Point(110, 70)}
    Friend WithEvents btnClose As New Jx_Button With {.Text = "Đóng", .Location = New Point(195, 70)}

    ''' <summary>
    ''' Protected, so the form is only created through a step subclass that names its procedure.
    ''' </summary>
    Protected Sub New(procName As String)
        Me.ProcName = procName
        ClientSize = New Size(330, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({lblInfo, lblMsg, btnRun, btnClose})
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Bước 2 nhận ngày đầu, cuối; các bước khác nhận mã kỳ.
        If PeriodID.Equals("") Then PeriodID = Jx_GetPeriodID(Date2)
        ' The caption comes from MenuAllow.ParaFR.MenuText, so each step's dialog shows its own
        ' menu text without hard-coding it.
        Text = MenuAllow.ParaFR.MenuText
        lblInfo.Text = $"Kỳ: {PeriodID}    Chi nhánh: {BranchID}"
    End Sub
    ''' <summary>
    ''' Run can be pressed more than once; each press calls the procedure again, and a failing rerun
    ''' after a success sets IsRunned back to False.
    ''' </summary>
    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = ProcName
            .SqlParaClear()
            .SqlParaAdd("@PeriodID", PeriodID)
            ' BranchID is sent as given, an empty string when the caller set none.
            .SqlParaAdd("@BranchID", BranchID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            IsRunned = .ExecNonTrans()
        End With
        lblMsg.Text = If(IsRunned, "Đã thực hiện xong.", "Thực hiện không thành công.")
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class

#Region " Các bước của quy trình "
''' <summary>
''' Each step subclass only passes its procedure name; the form, parameters and result handling all
''' come from HM_frmStepRun.
''' </summary>
Public Class HT_frmTimeMacRun : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HT_spTimeMacRun")
    End Sub
End Class
Public Class HT_frmTimeSheetRun : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HT_spTimeSheetRun")
    End Sub
End Class
Public Class HT_frmProdSheetRun : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HT_spProdSheetRun")
    End Sub
End Class
Public Class HS_frmPayment_Adv : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HS_spPayment_Adv")
    End Sub
End Class
Public Class HS_frmExtraCalc : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HS_spExtraCalc")
    End Sub
End Class
Public Class HS_frmLoanCalc : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HS_spLoanCalc")
    End Sub
End Class
Public Class HK_frmRatingCalc : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HK_spRatingCalc")
    End Sub
End Class
Public Class HK_frmBonusBsc : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HK_spBonusBsc")
    End Sub
End Class
Public Class HI_frmInsurCalc : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HI_spInsurCalc")
    End Sub
End Class
Public Class HI_frmPitaxCalc : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HI_spPitaxCalc")
    End Sub
End Class
Public Class HS_frmPayment_Pay : Inherits HM_frmStepRun
    Public Sub New()
        MyBase.New("HS_spPayment_Pay")
    End Sub
End Class
#End Region
