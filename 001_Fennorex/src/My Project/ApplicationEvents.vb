Namespace My
    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' If Jx_Start returns False, startup is cancelled and the application ends before any
            ' form opens.
            If Not Jx_Start() Then e.Cancel = True
        End Sub
    End Class
End Namespace
