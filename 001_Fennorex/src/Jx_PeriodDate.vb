Imports DevExpress.XtraEditors

''' <summary>
''' Chọn kỳ và khoảng ngày: ô kỳ (danh sách AD_spPeriod_Load), từ ngày (cldDate1), đến ngày (cldDate2).
''' Chọn một kỳ thì hai ngày theo kỳ đó; Period1ID/Period2ID là kỳ chứa Date1/Date2.
''' </summary>
Public Class Jx_PeriodDate
    Inherits XtraUserControl
    Private Periods As DataTable
    ' Kỳ đổi do chương trình (nạp danh sách, đặt ngày, đặt PeriodID) thì không đặt lại hai ngày.
    Private IsSetting As Boolean
    Private ReadOnly lblPeriod As New Label With {.Text = "Kỳ:", .AutoSize = True, .Margin = New Padding(3, 6, 0, 0)}
    Private ReadOnly lblDate As New Label With {.Text = "Từ ngày - đến ngày:", .AutoSize = True, .Margin = New Padding(6, 6, 0, 0)}
    Private WithEvents cmbPeriod As New Jx_Combo With {.Width = 70, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public ReadOnly Property cldDate1 As New Jx_DateEdit With {.Width = 100}
    Public ReadOnly Property cldDate2 As New Jx_DateEdit With {.Width = 100}

    Public Property Range As Integer
    Public Property IsFullDate As Boolean
    Public Property ToolTips As String = ""

    Public Sub New()
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
        pnl.Controls.AddRange({lblPeriod, cmbPeriod, lblDate, cldDate1, cldDate2})
        Controls.Add(pnl)
    End Sub

    ''' <summary>Nạp danh sách kỳ (PeriodID, Date1, Date2) từ cơ sở dữ liệu.</summary>
    Public Sub DataLoad()
        With Jx_Svr
            .SqlParaClear()
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spPeriod_Load"
            Periods = .ReturnDataTable()
        End With
        IsSetting = True
        cmbPeriod.DataSource = Periods
        cmbPeriod.DisplayMember = "PeriodID"
        cmbPeriod.ValueMember = "PeriodID"
        IsSetting = False
    End Sub

    Public Property Date1 As Date
        Get
            Return cldDate1.DateTime
        End Get
        Set(value As Date)
            cldDate1.DateTime = value
        End Set
    End Property
    Public Property Date2 As Date
        Get
            Return cldDate2.DateTime
        End Get
        Set(value As Date)
            cldDate2.DateTime = value
            ' Ô kỳ hiện kỳ chứa ngày đến.
            If Periods IsNot Nothing Then PeriodID = Jx_GetPeriodID(value)
        End Set
    End Property
    Public Property PeriodID As String
        Get
            Return If(cmbPeriod.SelectedValue, "").ToString
        End Get
        Set(value As String)
            IsSetting = True
            cmbPeriod.SelectedValue = value
            IsSetting = False
        End Set
    End Property
    Public ReadOnly Property Period1ID As String
        Get
            Return Jx_GetPeriodID(Date1)
        End Get
    End Property
    Public ReadOnly Property Period2ID As String
        Get
            Return Jx_GetPeriodID(Date2)
        End Get
    End Property
    Public Property PeriodEnable As Boolean
        Get
            Return cmbPeriod.Enabled
        End Get
        Set(value As Boolean)
            cmbPeriod.Enabled = value
        End Set
    End Property
    Public Property Date1Enable As Boolean
        Get
            Return cldDate1.Enabled
        End Get
        Set(value As Boolean)
            cldDate1.Enabled = value
        End Set
    End Property
    Public Property Date2Enable As Boolean
        Get
            Return cldDate2.Enabled
        End Get
        Set(value As Boolean)
            cldDate2.Enabled = value
        End Set
    End Property

    ' Người dùng đổi kỳ, bằng chuột hay bàn phím: hai ngày theo kỳ đó.
    Private Sub cmbPeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPeriod.SelectedIndexChanged
        Dim R As DataRowView = TryCast(cmbPeriod.SelectedItem, DataRowView)
        If IsSetting OrElse R Is Nothing Then Exit Sub
        Date1 = CDate(R("Date1"))
        Date2 = CDate(R("Date2"))
    End Sub
End Class
