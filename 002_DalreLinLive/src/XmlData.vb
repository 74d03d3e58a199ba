' Converts DataTables to and from XML. The schema pair writes a table with its inline schema to a
' file and reads it back. Table2Xml builds an XML string, and its file overload writes that string
' out. A non-empty dataset name first places the table in a new DataSet of that name.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

Public Class XmlData
    Public Function Table2XmlSchema(dtData As DataTable, dtName As String, dsName As String, xmlFile As String) As Boolean
        Try
            ' Tables.Add throws if the table already belongs to another DataSet, and the Catch
            ' turns that into False.
            If Not dsName.Equals("") Then
                Dim ds = New DataSet(dsName)
                ds.Tables.Add(dtData)
            End If
            dtData.TableName = dtName
            dtData.WriteXml(xmlFile, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function Table1XmlSchema(xmlFile As String) As DataTable
        ' A missing file and unreadable XML both return Nothing, so callers cannot tell the two
        ' apart.
        If Not Libs.Jx_ExistsFile(xmlFile) Then Return Nothing
        Dim dt As New DataTable
        Try
            dt.ReadXml(xmlFile)
        Catch ex As Exception
            Return Nothing
        End Try
        Return dt
    End Function

    Public Function Table2Xml(dtData As DataTable, dtName As String, dsName As String) As String
        If dtData Is Nothing Then Return ""
        dtData.TableName = dtName
        ' Nothing catches errors here, so a table already in another DataSet makes this throw to
        ' the caller.
        If Not dsName.Equals("") Then
            Dim ds = New DataSet(dsName)
            ds.Tables.Add(dtData)
        End If
        Dim str_io As New StringWriter()
        dtData.WriteXml(str_io, True)
        Return str_io.ToString
    End Function
    Public Function Table2Xml(dtData As DataTable, dtName As String, dsName As String, xmlFile As String, append As Boolean) As Boolean
        Dim bRet = False
        Try
            Dim tmp = Table2Xml(dtData, dtName, dsName)
            Dim sbTmp As New StringBuilder
            sbTmp.AppendLine(tmp)
            ' A path that is not found is treated as a bare file name under the application's Temp
            ' folder.
            If Not Libs.Jx_ExistsFile(xmlFile) Then
                Dim tmpFName = $"{My.Application.Info.DirectoryPath}\Temp\"
                xmlFile = tmpFName & xmlFile
            End If
            If append Then
                Using w As StreamWriter = File.AppendText(xmlFile)
                    w.WriteLine(sbTmp.ToString)
                End Using
            Else
                Using w As StreamWriter = File.CreateText(xmlFile)
                    w.WriteLine(sbTmp.ToString)
                End Using
            End If
            bRet = True
        Catch ex As Exception
        End Try
        Return bRet
    End Function

End Class
