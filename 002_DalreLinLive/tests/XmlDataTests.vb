Imports System.IO

Public Class XmlDataTests
    Private ReadOnly Xml As New XmlData
    ''' <summary>
    ''' Builds a one-row table whose Date column lets the round trip check that column types come
    ''' back, not only values.
    ''' </summary>
    Private Shared Function Sample() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("CustomerID", GetType(String))
        dt.Columns.Add("CreatedDate", GetType(Date))
        dt.Rows.Add("DEMO", New Date(2026, 12, 1))
        Return dt
    End Function
    ''' <summary>
    ''' Each call gives a fresh name in the system temp folder, so tests never share a file; nothing
    ''' here deletes these files afterwards.
    ''' </summary>
    Private Shared Function TempFile() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xml")
    End Function

    <Fact>
    Public Sub TableWithSchemaRoundTrips()
        Dim f = TempFile()
        Assert.True(Xml.Table2XmlSchema(Sample(), "Connection", "Connections", f))
        Dim dt = Xml.Table1XmlSchema(f)
        Assert.Equal("Connection", dt.TableName)
        Assert.Equal("DEMO", dt.Rows(0)("CustomerID"))
        Assert.Equal(GetType(Date), dt.Columns("CreatedDate").DataType)
    End Sub

    <Fact>
    Public Sub WriteAndReadFailures()
        Dim dt = Sample()
        Dim ds As New DataSet("Other")
        ds.Tables.Add(dt)
        ' The table already belongs to the Other DataSet, so writing it into a new Connections set
        ' is expected to return False instead of throwing.
        Assert.False(Xml.Table2XmlSchema(dt, "Connection", "Connections", TempFile()))
        ' A path that was never written is expected to read back as Nothing.
        Assert.Null(Xml.Table1XmlSchema(TempFile()))
        Dim f = TempFile()
        Dim plain = Sample()
        plain.TableName = "Connection"
        ' WriteXml without a write mode stores no schema, and reading such a file back is expected
        ' to give Nothing.
        plain.WriteXml(f)
        Assert.Null(Xml.Table1XmlSchema(f))
    End Sub

    <Fact>
    Public Sub Table2XmlGivesText()
        Dim s = Xml.Table2Xml(Sample(), "Product", "Products")
        Assert.StartsWith("<Products>", s)
        Assert.Contains("<CustomerID>DEMO</CustomerID>", s)
        Assert.Equal("", Xml.Table2Xml(Nothing, "Product", "Products"))
    End Sub

    <Fact>
    Public Sub Table2XmlFileAppendsAndFallsBackToTemp()
        Dim f = TempFile()
        File.WriteAllText(f, "")
        Assert.True(Xml.Table2Xml(Sample(), "Product", "Products", f, True))
        Assert.True(Xml.Table2Xml(Sample(), "Product", "Products", f, True))
        ' Splitting on the root tag yields one piece more than the tag's count: two appends give
        ' three pieces, hence 2.
        Assert.Equal(2, Split(File.ReadAllText(f), "<Products>").Length - 1)
        Assert.True(Xml.Table2Xml(Sample(), "Product", "Products", f, False))
        Assert.Equal(1, Split(File.ReadAllText(f), "<Products>").Length - 1)

        ' A bare file name is expected to go to the Temp folder under the application base
        ' directory, which the test creates first.
        Dim temp = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Temp")
        Directory.CreateDirectory(temp)
        Dim name = Guid.NewGuid.ToString("N") & ".xml"
        Assert.True(Xml.Table2Xml(Sample(), "Product", "Products", name, False))
        Assert.True(File.Exists(Path.Combine(temp, name)))
    End Sub
End Class
