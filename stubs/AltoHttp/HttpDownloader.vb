' Stand-in for AltoHttp.HttpDownloader: downloads a URL into a file, raising a progress event per block.
Imports System.IO
Imports System.Net

''' <summary>
''' These args carry no values in this stub, whereas AltoHttp's report the download's progress.
''' </summary>
Public Class ProgressChangedEventArgs : Inherits EventArgs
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
                    Dim Buf(16383) As Byte, n As Integer
                    Do
                        n = Src.Read(Buf, 0, Buf.Length)
                        If n <= 0 Then Exit Do
                        Dst.Write(Buf, 0, n)
                        RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs)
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
