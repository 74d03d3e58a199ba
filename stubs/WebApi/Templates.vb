' Stand-in for the template file server: GET /{HashCode} answers the Excel template stored for the
' hash. templates/{HashCode}.txt holds the sheet name on its first line and the sheet's rows,
' tab-separated, on the next ones; the .xlsx is built from it on request.
Imports System.IO
Imports System.IO.Compression
Imports System.Security

Module Templates
    Public Function Find(Hash As String) As Byte()
        If Not Text.RegularExpressions.Regex.IsMatch(Hash, "^[A-Za-z0-9_-]+$") Then Return Nothing
        Dim F = Path.Combine(Folder, "templates", Hash & ".txt")
        If Not File.Exists(F) Then Return Nothing
        Dim Lines = File.ReadAllLines(F).Where(Function(l) l <> "").ToList
        Return Xlsx(Lines(0), Lines.Skip(1).Select(Function(l) l.Split(vbTab)))
    End Function

    ''' <summary>A one-sheet workbook whose cells are inline strings.</summary>
    Private Function Xlsx(Sheet As String, Rows As IEnumerable(Of String())) As Byte()
        Const Ns = "http://schemas.openxmlformats.org/"
        Dim SheetXml As New Text.StringBuilder($"<worksheet xmlns=""{Ns}spreadsheetml/2006/main""><sheetData>")
        Dim r = 0
        For Each Cells In Rows
            r += 1
            SheetXml.Append($"<row r=""{r}"">")
            For c = 0 To Cells.Length - 1
                SheetXml.Append($"<c r=""{ChrW(65 + c)}{r}"" t=""inlineStr""><is><t>{SecurityElement.Escape(Cells(c))}</t></is></c>")
            Next
            SheetXml.Append("</row>")
        Next
        SheetXml.Append("</sheetData></worksheet>")
        Dim Parts As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", $"<Types xmlns=""{Ns}package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", $"<Relationships xmlns=""{Ns}package/2006/relationships""><Relationship Id=""rId1"" Type=""{Ns}officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", $"<workbook xmlns=""{Ns}spreadsheetml/2006/main"" xmlns:r=""{Ns}officeDocument/2006/relationships""><sheets><sheet name=""{SecurityElement.Escape(Sheet)}"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", $"<Relationships xmlns=""{Ns}package/2006/relationships""><Relationship Id=""rId1"" Type=""{Ns}officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", SheetXml.ToString}}
        Using Ms As New MemoryStream
            Using Zip As New ZipArchive(Ms, ZipArchiveMode.Create)
                For Each P In Parts
                    Using W As New StreamWriter(Zip.CreateEntry(P.Key).Open())
                        W.Write("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & P.Value)
                    End Using
                Next
            End Using
            Return Ms.ToArray
        End Using
    End Function
End Module
