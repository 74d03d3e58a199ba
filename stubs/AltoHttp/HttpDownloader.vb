' Stand-in for AltoHttp.HttpDownloader: downloads a URL into a file, reporting progress.
Imports System.IO
Imports System.Net

Public Class ProgressChangedEventArgs : Inherits EventArgs
    ''' <summary>Percent done, 0 to 100 (0 while the size is unknown).</summary>
    Public Property Progress As Double
    Public Property ReceivedBytes As Long
    ''' <summary>-1 when the server sends no length.</summary>
    Public Property TotalBytes As Long
End Class

Public Class HttpDownloader
    Private ReadOnly Url As String
    Private ReadOnly FullFileName As String

    Public Event ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
    Public Event DownloadCompleted(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New(ByVal url As String, ByVal fullFileName As String)
        Me.Url = url
        Me.FullFileName = fullFileName
    End Sub

    ''' <summary>Downloads synchronously; a failed download throws and leaves no partial file.</summary>
    Public Sub Start()
        Dim Req = CType(WebRequest.Create(Url), HttpWebRequest)
        Using Res = CType(Req.GetResponse(), HttpWebResponse), Src = Res.GetResponseStream()
            Try
                Using Dst = File.Create(FullFileName)
                    Dim Buf(16383) As Byte, Total = Res.ContentLength, Got As Long = 0, n As Integer
                    Do
                        n = Src.Read(Buf, 0, Buf.Length)
                        If n <= 0 Then Exit Do
                        Dst.Write(Buf, 0, n)
                        Got += n
                        RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs With {
                            .ReceivedBytes = Got, .TotalBytes = Total, .Progress = If(Total > 0, Got * 100.0 / Total, 0)})
                    Loop
                End Using
            Catch
                File.Delete(FullFileName)
                Throw
            End Try
        End Using
        RaiseEvent DownloadCompleted(Me, EventArgs.Empty)
    End Sub
End Class
