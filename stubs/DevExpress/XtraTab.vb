' Stand-in for DevExpress (DevExpress.XtraTab) on plain WinForms: a TabControl whose pages can be hidden
' (PageVisible) and shown again in their first order.
Namespace DevExpress.XtraTab
    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        ' Every page ever added, in order; TabPages holds only the visible ones.
        Private ReadOnly Pages As New List(Of XtraTabPage)
        Private PageSelected As XtraTabPage

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                PageSelected = value
                If TabPages.Contains(value) Then SelectedTab = value
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As XtraTabPage = TryCast(e.Control, XtraTabPage)
            If page Is Nothing OrElse Pages.Contains(page) Then Return
            Pages.Add(page)
            page.Owner = Me
            If page Is PageSelected Then SelectedTab = page
        End Sub

        Friend Sub PagesShow()
            Dim index As Integer = 0
            For Each page As XtraTabPage In Pages
                If page.PageVisible Then
                    If Not TabPages.Contains(page) Then TabPages.Insert(index, page)
                    index += 1
                ElseIf TabPages.Contains(page) Then
                    ' A hidden page leaves TabPages in this stub; in DevExpress, TabPages keeps
                    ' pages whose PageVisible is False.
                    TabPages.Remove(page)
                End If
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class XtraTabPage
        Inherits TabPage
        Private _pageVisible As Boolean = True
        Friend Owner As XtraTabControl

        Public Property PageVisible As Boolean
            Get
                Return _pageVisible
            End Get
            Set(value As Boolean)
                _pageVisible = value
                If Owner IsNot Nothing Then Owner.PagesShow()
            End Set
        End Property
    End Class
End Namespace
