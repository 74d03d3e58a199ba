' Stand-in for FastReport.Report: loads a plain text template, takes data tables and parameters,
' and prepares the filled text that the preview control shows.
'
' Template format (plain text, UTF-8):
'   [Name]                  the value of parameter Name
'   [Table.Column]          the column of the current row of a registered table
'                           (the first row outside a band)
'   [Token|format]          the value formatted with String.Format("{0:format}")
'   [Band:Table] ... [/Band] the lines between are written once for each row of Table
Imports System.Text.RegularExpressions

Public Class Report
    Private ReadOnly Tables As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly TokenRx As New Regex("\[([^\[\]\|:/]+)(\|([^\[\]]*))?\]")

    Private TemplateText As String = ""
    Public ReadOnly Property PreparedText As String = ""
    Public Property Preview As Preview.PreviewControl

    Public Sub LoadFromString(ByVal text As String)
        TemplateText = text
        _PreparedText = ""
    End Sub
    Public Sub RegisterData(ByVal table As DataTable, ByVal name As String)
        Tables(name) = table
    End Sub
    Public Sub SetParameterValue(ByVal name As String, ByVal value As Object)
        Parameters(name) = value
    End Sub
    Public Function GetParameterValue(ByVal name As String) As Object
        If Parameters.ContainsKey(name) Then Return Parameters(name)
        Return Nothing
    End Function

    ''' <summary>Fills the template; False when no template is loaded.</summary>
    Public Function Prepare() As Boolean
        If TemplateText.Equals("") Then Return False
        Dim sb As New System.Text.StringBuilder
        Dim lines = TemplateText.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
        Dim i As Integer = 0
        While i < lines.Length
            Dim L As String = lines(i)
            If L.Trim.StartsWith("[Band:", StringComparison.OrdinalIgnoreCase) Then
                Dim tName = L.Trim.Substring(6).TrimEnd("]"c)
                Dim body As New List(Of String)
                i += 1
                While i < lines.Length AndAlso Not lines(i).Trim.Equals("[/Band]", StringComparison.OrdinalIgnoreCase)
                    body.Add(lines(i))
                    i += 1
                End While
                If Tables.ContainsKey(tName) Then
                    For Each R As DataRow In Tables(tName).Rows
                        For Each B In body
                            sb.AppendLine(Fill(B, tName, R))
                        Next
                    Next
                End If
            Else
                sb.AppendLine(Fill(L, "", Nothing))
            End If
            i += 1
        End While
        _PreparedText = sb.ToString
        Return True
    End Function

    Private Function Fill(ByVal line As String, ByVal bandTable As String, ByVal bandRow As DataRow) As String
        Return TokenRx.Replace(line,
            Function(m)
                Dim name = m.Groups(1).Value.Trim
                Dim value As Object = Nothing
                Dim dot = name.IndexOf("."c)
                If dot > 0 Then
                    Dim tName = name.Substring(0, dot), cName = name.Substring(dot + 1)
                    Dim R As DataRow = Nothing
                    If bandRow IsNot Nothing AndAlso tName.Equals(bandTable, StringComparison.OrdinalIgnoreCase) Then
                        R = bandRow
                    ElseIf Tables.ContainsKey(tName) AndAlso Tables(tName).Rows.Count > 0 Then
                        R = Tables(tName).Rows(0)
                    End If
                    If R Is Nothing OrElse Not R.Table.Columns.Contains(cName) Then Return m.Value
                    value = R(cName)
                ElseIf Parameters.ContainsKey(name) Then
                    value = Parameters(name)
                Else
                    Return m.Value
                End If
                If value Is Nothing OrElse IsDBNull(value) Then Return ""
                If m.Groups(3).Success Then Return String.Format("{0:" & m.Groups(3).Value & "}", value)
                Return Convert.ToString(value)
            End Function)
    End Function

    ''' <summary>Shows the prepared text in Preview.</summary>
    Public Sub ShowPrepared()
        Preview.Report = Me
    End Sub
End Class

<Flags>
Public Enum PreviewButtons
    None = 0
    All = &HFFFF
End Enum
