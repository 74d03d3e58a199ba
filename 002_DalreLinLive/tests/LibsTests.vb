''' <summary>
''' Checks Jx_MoneyByWord: zero, "mười", "lăm", "mốt", "linh", a thousands group read in full after
''' millions (1005000), billions, and a non-VND currency name.
''' </summary>
Public Class LibsTests
    <Theory>
    <InlineData(0, "Không đồng")>
    <InlineData(15, "Mười lăm đồng")>
    <InlineData(21, "Hai mươi mốt đồng")>
    <InlineData(105, "Một trăm linh năm đồng")>
    <InlineData(1005000, "Một triệu không trăm linh năm nghìn đồng")>
    <InlineData(2000000000, "Hai tỷ đồng")>
    Public Sub MoneyByWord(amount As Decimal, words As String)
        Assert.Equal(words, Libs.Jx_MoneyByWord(amount, "VND"))
    End Sub

    <Fact>
    Public Sub MoneyByWordNamesTheCurrency()
        Assert.Equal("Ba mươi đô la Mỹ", Libs.Jx_MoneyByWord(30, "USD"))
    End Sub
End Class
