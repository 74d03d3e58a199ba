''' <summary>E-invoice publishing through the provider's API (the web services stand-in).</summary>
Public Class GATests
    ''' <summary>
    ''' Signs in, targets invoice HD0001 and requires ApiGet to succeed. Tests call Push again after
    ''' changing GA_tblInvApi so that the new settings are read.
    ''' </summary>
    Private Shared Function Push() As Hilo_Push
        SignIn()
        Dim P As New Hilo_Push
        P.InvPub.InvoiceID = "HD0001"
        Assert.True(P.ApiGet())
        Return P
    End Function
    Private Shared Function Saved(column As String) As Object
        ' Reads one column of HD0001 as currently stored.
        Return Scalar($"SELECT {column} FROM GA_tblInvoice WHERE InvoiceID = 'HD0001'")
    End Function

    <Fact>
    Public Sub InvoiceXmlMapsVatWordsAndProducts()
        SignIn()
        ' A customer name containing & and angle brackets, plus a null email, checks that the XML
        ' escapes the name and turns the null into an empty element. The Finally restores both
        ' columns.
        Execute("UPDATE GA_tblInvoice SET CusName = 'Thép & Sắt <A>', CusEmail = NULL WHERE InvoiceID = 'HD0001'")
        Try
            Push()
            Dim xml = New Hilo_Invoice().XmlInvoice()
            Assert.Contains("<VATRate>10</VATRate>", xml)
            Assert.Contains("<AmountInWords>Một triệu chín trăm hai mươi lăm nghìn đồng</AmountInWords>", xml)
            Assert.Equal(2, Split(xml, "<Product>").Length - 1)
            Assert.Contains("<ProdName>Sơn chống gỉ</ProdName>", xml)
            Assert.DoesNotContain("<Products></Products>", xml)
            Dim inv = XDocument.Parse(xml).Descendants("Invoice").Single
            Assert.Equal("Thép & Sắt <A>", inv.Element("CusName").Value)
            Assert.Equal("", inv.Element("CusEmail").Value)
        Finally
            Execute("UPDATE GA_tblInvoice SET CusName = 'Công ty Thép Miền Bắc', CusEmail = 'ketoan@thepmienbac.example' WHERE InvoiceID = 'HD0001'")
        End Try
    End Sub

    <Fact>
    Public Sub InvoiceOverTwentyOneMillionKeepsItsAmounts()
        SignIn()
        ' Multiplying quantity and base by 20 takes the lines from 1,750,000 to 35,000,000 before
        ' VAT. At the 10 rate asserted earlier, that becomes 38,500,000, which is 20 times the
        ' 1,925,000 read out in words in the other test. The Finally divides by 20.
        Execute("UPDATE GA_tblInvoiceLine SET Unit0Qty = Unit0Qty * 20, BaseBefVat = BaseBefVat * 20 WHERE InvoiceID = 'HD0001'")
        Try
            Push()
            Dim xml = New Hilo_Invoice().XmlInvoice()
            Assert.Contains("<Total>35000000", xml)
            Assert.Contains("<Amount>38500000", xml)
        Finally
            Execute("UPDATE GA_tblInvoiceLine SET Unit0Qty = Unit0Qty / 20, BaseBefVat = BaseBefVat / 20 WHERE InvoiceID = 'HD0001'")
        End Try
    End Sub

    <Fact>
    Public Sub InvJsonHasNoLineBreaks()
        Dim json = Push().InvJson()
        Assert.DoesNotContain("\n", json)
        Assert.DoesNotContain("\t", json)
        Assert.Contains("""Pattern"":""1/001""", json)
    End Sub

    <Fact>
    Public Sub PublishSavesNumberAndKeyThenInvGetRefreshes()
        Dim P = Push()
        ' Clearing the key and number first means the values checked below can only come from this
        ' publish.
        Execute("UPDATE GA_tblInvoice SET VanGuiID = NULL, InvNo = NULL WHERE InvoiceID = 'HD0001'")
        Dim msg = MsgAnswer()
        Assert.True(P.InvPus())
        Assert.StartsWith("Đã phát hành hóa đơn số: 0", msg())
        Dim no = CStr(Saved("InvNo"))
        Dim key = CStr(Saved("VanGuiID"))
        Assert.Equal(P.InvPub.InvNo, no)
        Assert.False(String.IsNullOrEmpty(key))

        ' Blanking the number and date in memory shows that InvGet refills them by the saved key,
        ' with today's date as the invoice date.
        P.InvPub.InvNo = ""
        P.InvPub.InvDate = ""
        Assert.True(P.InvGet())
        Assert.Equal(no, P.InvPub.InvNo)
        Assert.Equal(key, P.InvPub.VanGuiID)
        Assert.Equal(Today.ToString("dd/MM/yyyy"), P.InvPub.InvDate)
    End Sub

    <Fact>
    Public Sub InvGetOfAnUnknownKeySaysSo()
        Dim P = Push()
        ' An unknown key must return False with a message naming that key.
        P.InvPub.VanGuiID = "khong-co"
        Dim msg = MsgAnswer()
        Assert.False(P.InvGet())
        Assert.Equal("Không tìm thấy hóa đơn có Fkey khong-co.", msg())
        ' A service that cannot be reached.
        Execute("UPDATE GA_tblInvApi SET UrlWS = 'http://127.0.0.1:1/'")
        ' Push is called again after the URL change so the new address is used. The Finally
        ' restores the URL.
        Try
            P = Push()
            msg = MsgAnswer()
            Assert.False(P.InvGet())
            Assert.StartsWith("Hilo: ", msg())
        Finally
            Execute("UPDATE GA_tblInvApi SET UrlWS = 'http://127.0.0.1:14380/'")
        End Try
    End Sub

    <Fact>
    Public Sub RefusedPublishShowsTheProvidersMessageAndSavesNothing()
        Dim P = Push()
        ' A wrong password is written, and Push runs again to read it. The refused publish must
        ' leave InvNo as it was before, and the Finally restores the password.
        Execute("UPDATE GA_tblInvApi SET Userpass = 'sai'")
        Try
            P = Push()
            Dim before = Saved("InvNo")
            Dim msg = MsgAnswer()
            Assert.False(P.InvPus())
            Assert.StartsWith("Hilo: ", msg())
            Assert.Equal(before, Saved("InvNo"))
        Finally
            Execute("UPDATE GA_tblInvApi SET Userpass = 'demo@123'")
        End Try
    End Sub
End Class
