' Builds an invoice from two temporary SQL tables and posts it as JSON to the Hilo web service,
' then writes the returned invoice number and key back to a GA_clsInvPub record. Hilo_Push drives
' the work: ApiGet loads the form, series and connection row, and the other methods need that
' first. Hilo_Invoice fills an XML template with the data, and Hilo_Api sends the requests with
' signed headers. Replies are parsed into Hilo_ApiResult, and its Data is parsed again into
' Hilo_InvResult.
Imports RestSharp
Imports System.Net
Imports Newtonsoft.Json
Imports System.Text
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports SV

''' <summary>
''' Success starts False, so a reply that fails to deserialize in InvPus is treated as a service
''' error.
''' </summary>
Public Class Hilo_ApiResult
    Public Property Success As Boolean = False
    Public Property Messages As String = ""
    Public Property Data() As Object = Nothing
End Class
Public Class Hilo_InvResult
    Public Property Pattern As String = ""
    Public Property Serial As String = ""
    Public Property Fkey As String = ""
    Public Property Key As String = ""
    Public Property Searchkey As String = ""
    Public Property No As String = ""
    ''' <summary>
    ''' Fields default to empty strings and today's date, so missing JSON members still compare
    ''' safely with Equals("").
    ''' </summary>
    Public Property ArisingDate As String = Today.ToShortDateString

End Class
Public Class Hilo_Data
    Public Property Fkey As String
    Public Property Pattern As String
    Public Property Serial As String
    Public Property XmlData As String
End Class

Public Class Hilo_Api
    Public Property ApiInfo As DataRow
    Private Property Api_Uri As String = ""
    Private Property Api_User As String = ""
    Private Property Api_Pass As String = ""
    Private Property Api_Taxcode As String = ""
    ''' <summary>
    ''' Loads connection details lazily on the first call; ApiInfo must be set before any request
    ''' method runs.
    ''' </summary>
    Private Sub ApiGet()
        With ApiInfo
            Api_User = .Item("Userid")
            Api_Pass = .Item("Userpass")
            Api_Uri = .Item("UrlWS")
            Api_Taxcode = .Item("Taxcode")
        End With
    End Sub
    ''' <summary>
    ''' The URI comes from the UrlWS column and action is relative to it; status is set from the
    ''' reply, and a transport failure gives an empty Content.
    ''' </summary>
    Public Function CallApi(action As String, xmlData As String, ByRef status As HttpStatusCode, med As Method) As String
        If Api_Uri.Equals("") Then ApiGet()
        Dim client = New RestClient(Api_Uri)
        Dim request = New RestRequest(action)
        Dim response As RestResponse
        With request
            .Method = med
            .AddHeader("TaxCode", Api_Taxcode)
            .AddHeader("Content-Type", "application/json")
        End With
        ' A Nothing body sends the request with headers only.
        If xmlData IsNot Nothing Then request.AddParameter("application/json", xmlData, ParameterType.RequestBody)
        ' A fresh Authentication value is made for each request.
        request.AddHeader("Authentication", GenAuthentication())

        response = client.Execute(request)
        status = response.StatusCode
        Return response.Content
    End Function
    Public Function InvInfoGet(fkey As String) As String
        If Api_Uri.Equals("") Then ApiGet()
        Dim client = New RestClient(Api_Uri)
        Dim request = New RestRequest(String.Format("api/business/invoiceinfo?fkey={0}", fkey))
        Dim response

        With request
            .Method = Method.GET
            .AddHeader("TaxCode", Api_Taxcode)
            .AddHeader("Authentication", GenAuthentication())
        End With

        response = client.Execute(request)
        Return response.Content
    End Function
    Public Function InvInfoGet2(fkey As String) As String
        If Api_Uri.Equals("") Then ApiGet()
        Dim client = New RestClient(Api_Uri)
        ' Also passes the tax code as the mst query value, unlike InvInfoGet.
        Dim request = New RestRequest(String.Format("api/business/getInvInfo?fkey={0}&mst={1}", fkey, Api_Taxcode))
        Dim response

        With request
            .Method = Method.GET
            .AddHeader("TaxCode", Api_Taxcode)
            .AddHeader("Authentication", GenAuthentication())
        End With

        response = client.Execute(request)
        Return response.Content
    End Function
    Private Function GenAuthentication() As String
        ' A GUID in "N" format is 32 hex digits, so for user "u" and password "p" the encoded text
        ' is "u:p:" followed by those digits.
        Dim rid As String = Guid.NewGuid.ToString("N").ToLower()
        Dim credentials As String = String.Format("{0}:{1}:{2}", Api_User, Api_Pass, rid)
        Return Convert.ToBase64String(Encoding.Default.GetBytes(credentials))
    End Function
End Class
Public Class Hilo_Invoice
    Private Property XmlFile As String = String.Format("{0}\Pattern\Hilo_Inv.xml", My.Application.Info.DirectoryPath)
    Public Function XmlInvoice() As String
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = System.Data.CommandType.Text
            .SqlText = String.Format("SELECT * FROM [z{0}_GA_tmpInvPub1]", Jx_OutputName)
            .SqlParaClear()
            dt = .ReturnDataTable()
        End With

        ' Only the first row of tmpInvPub1 is used; an empty table throws here.
        Dim dr As DataRow = dt.Rows(0)
        Dim InWs As String = Libs.Jx_MoneyByWord(dr.Item("BaseAftVat"), Jx_SetupAD.BaseID)
        Dim Rs As String = IO.File.ReadAllText(XmlFile)
        ' The item XML is built before the "&" escaping below and inserted after it, so that pass
        ' does not touch it.
        Dim cdts As String = XmlItem()
        Rs = Rs.Replace("@InWords", InWs)
        ' This escaping runs after the amount in words is inserted but before the column values,
        ' so only template text and the words have "&" turned into "&amp;".
        Rs = Rs.Replace("&", "&amp;")
        For n As Integer = 0 To dt.Columns.Count - 1
            Dim Tag As String = "@" & dt.Columns(n).ColumnName
            ' VatText is reduced to a bare rate: "10%" becomes 10 and "8" becomes 8, while any
            ' other text, such as "7%", becomes -1.
            If Tag.Equals("@VatText") Then
                Dim value = Libs.Jx_IsNull(dr.Item(n), "")
                If value = "0" OrElse value = "0%" Then
                    Rs = Rs.Replace(Tag, 0)
                ElseIf value = "5" OrElse value = "5%" Then
                    Rs = Rs.Replace(Tag, 5)
                ElseIf value = "10" OrElse value = "10%" Then
                    Rs = Rs.Replace(Tag, 10)
                ElseIf value = "8" OrElse value = "8%" Then
                    Rs = Rs.Replace(Tag, 8)
                Else
                    Rs = Rs.Replace(Tag, -1)
                End If
            Else
                ' Every other column replaces its "@Name" placeholder with its value escaped for
                ' XML, and null becomes "".
                Rs = Rs.Replace(Tag, System.Security.SecurityElement.Escape(Libs.Jx_IsNull(dr.Item(n), "")))
            End If
        Next

        Rs = Rs.Replace("<Products></Products>", cdts)

        Return Rs
    End Function

    Private Function XmlItem() As String
        Dim x As New SV.XmlData
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = System.Data.CommandType.Text
            ' Rows follow iRow order; VATAmount and VATRate are fixed at 0, and Total and Amount
            ' both carry the pre-VAT amount.
            .SqlText = String.Format("SELECT ItemText AS ProdName, Remark, UnitText AS ProdUnit, 
                Unit0Qty AS ProdQuantity, BaseUnit AS ProdPrice, 
                0 AS VATAmount, BaseBefVat AS Total, 
                BaseBefVat AS Amount, 0 AS VATRate
                FROM [z{0}_GA_tmpInvPub2]
                ORDER BY iRow", Jx_OutputName)
            .SqlParaClear()
            dt = .ReturnDataTable()
        End With

        ' Each row becomes a "Product" element inside a "Products" root, which replaces the empty
        ' tag in the template.
        Return x.Table2Xml(dt, "Product", "Products")
    End Function

End Class
Public Class Hilo_Push
    Public Property InvPub As New GA_clsInvPub
    Private Property InvForm As String
    Private Property InvSeri As String
    Private Property ApiInfo As DataRow
    ''' <summary>
    ''' Returns False when no API row is configured, and the push and query methods depend on the
    ''' form and series read here.
    ''' </summary>
    Public Function ApiGet() As Boolean
        ApiInfo = InvPub.InvApiGet()
        If ApiInfo Is Nothing Then Return False
        With ApiInfo
            InvForm = .Item("InvForm")
            InvSeri = .Item("InvSeri")
        End With
        Return True
    End Function
    ''' <summary>
    ''' Always reports success without doing any work.
    ''' </summary>
    Public Function InvExcel() As Boolean
        Return True
    End Function
    Public Function InvPus() As Boolean
        Dim rVal As Boolean = False
        Dim rS As String = ""
        Dim xml As New Hilo_Invoice
        ' Fkey is left unset, so it is serialized as null.
        Dim data As New Hilo_Data With {.Pattern = InvForm, .Serial = InvSeri, .XmlData = xml.XmlInvoice}
        Dim fdata = JsonConvert.SerializeObject(data)
        Dim status As HttpStatusCode = HttpStatusCode.OK
        Dim api As New Hilo_Api With {.ApiInfo = ApiInfo}
        Dim rV As String = api.CallApi("api/hoadon/taohoadon", fdata, status, Method.POST)
        ' An empty reply shows the HTTP status and the sent payload.
        If rV.Equals("") Then
            rS = String.Format("Phát hành hóa đơn gặp lỗi: {0}", status)
            rS += vbCrLf
            rS += String.Format("Data: {0}", fdata)
        Else
            Dim rjs As New Hilo_ApiResult
            Try
                rjs = JsonConvert.DeserializeObject(Of Hilo_ApiResult)(rV)
            Catch ex As Exception
                Jx_MsgBox(ex.Message, , Jx_MsgImage.Warning)
            End Try
            If rjs.Success Then
                Dim dk = rjs.Data.ToString
                ' Data arrives as an indented array; removing the opening "[" line and the closing
                ' "]" line leaves the single object inside, so a reply with two objects would not
                ' parse.
                dk = Replace(dk, "[" & Environment.NewLine, "")
                dk = Replace(dk, Environment.NewLine & "]", "")
                Dim rjv As New Hilo_InvResult
                Try
                    ' If parsing fails, nothing is saved and False is returned.
                    rjv = JsonConvert.DeserializeObject(Of Hilo_InvResult)(dk)
                Catch ex As Exception
                    Jx_MsgBox(ex.Message, , Jx_MsgImage.Warning)
                    Return rVal
                End Try
                With InvPub
                    ' An empty Fkey keeps the existing VanGuiID.
                    If Not rjv.Fkey.Equals("") Then .VanGuiID = rjv.Fkey
                    .InvNo = rjv.No
                End With
                ' The result of the save is returned, but the issued-number message is shown
                ' whether or not it succeeds.
                rVal = InvPub.InvSave()
                rS = String.Format("Đã phát hành hóa đơn số: {0}", rjv.No)
            Else
                rS = String.Format("Hilo: {0}", rjs.Messages)
                rS += vbCrLf
                rS += String.Format("Data: {0}", fdata)
            End If
        End If

        If Not rS.Equals("") Then Jx_MsgBox(rS)
        Return rVal
    End Function
    ''' <summary>
    ''' Builds the same payload as InvPus without sending it, for display or export.
    ''' </summary>
    Public Function InvJson() As String
        Dim xml As New Hilo_Invoice
        Dim data As New Hilo_Data With {.Pattern = InvForm, .Serial = InvSeri, .XmlData = xml.XmlInvoice}
        Dim fdata = JsonConvert.SerializeObject(data)
        Dim rJson As String = fdata
        ' These patterns are the backslash escapes inside the serialized XmlData, not real line
        ' breaks. The combined sequences are removed first, then single ones, so the XML ends up
        ' on one line.
        rJson = Replace(rJson, "\r\n\t", "")
        rJson = Replace(rJson, "\t\r\n", "")
        rJson = Replace(rJson, "\r\n", "")
        rJson = Replace(rJson, "\t", "")
        rJson = Replace(rJson, "\n", "")
        Return rJson
    End Function
    Public Function InvGet() As Boolean
        Dim rVal As Boolean = False
        Dim rS As String = ""

        Dim api As New Hilo_Api With {.ApiInfo = ApiInfo}
        ' Looks the invoice up by the VanGuiID stored on InvPub.
        rS = api.InvInfoGet(InvPub.VanGuiID)
        ' An unparsable response throws to the caller here; an empty one (no service) is a failure.
        Dim rjs As Hilo_ApiResult = If(JsonConvert.DeserializeObject(Of Hilo_ApiResult)(rS), New Hilo_ApiResult With {.Messages = "Hilo: không nhận được dữ liệu."})
        If rjs.Success Then
            Dim dk = rjs.Data.ToString
            dk = Replace(dk, "[" & Environment.NewLine, "")
            dk = Replace(dk, Environment.NewLine & "]", "")
            Dim rjv As New Hilo_InvResult
            Try
                rjv = JsonConvert.DeserializeObject(Of Hilo_InvResult)(dk)
            Catch ex As Exception
                Jx_MsgBox(ex.Message, , Jx_MsgImage.Warning)
                Return rVal
            End Try
            ' Only the in-memory record is updated; unlike InvPus, nothing is saved here.
            With InvPub
                .VanGuiID = rjv.Fkey
                .InvNo = rjv.No
                .InvDate = rjv.ArisingDate
            End With
            ' Success clears the message, so nothing is shown.
            rVal = True
            rS = ""
        Else
            rS = rjs.Messages
        End If
        If Not rS.Equals("") Then Jx_MsgBox(rS)
        Return rVal
    End Function
End Class
