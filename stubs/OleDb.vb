' Stand-in for the Jet text driver (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0 and
' "text;HDR=Yes;FMT=Delimited"), which is Windows-only; Mono's OleDb throws NotImplementedException.
' Compiled into the program, these classes win over Mono's. Fill reads the CSV file named in the
' SQL's brackets from the connection's Data Source folder, in Shift_JIS, the first line as column
' names.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly Folder As String

        Public Sub New(connectionString As String)
            Folder = Regex.Match(connectionString, "Data Source=([^;]*)").Groups(1).Value
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly file As String

        Public Sub New(sql As String, connection As OleDbConnection)
            file = connection.Folder & Regex.Match(sql, "\[(.*?)\]").Groups(1).Value
        End Sub

        ''' <summary>
        ''' Adds the file's records to table, adding the columns it lacks. As the Jet text driver
        ''' does, a column whose values are all whole numbers is Integer, and an empty field is
        ''' DBNull.
        ''' </summary>
        Public Function Fill(table As DataTable) As Integer
            Dim records As List(Of String()) = ReadCsv(IO.File.ReadAllText(file, Encoding.GetEncoding("Shift_JIS")))
            Dim header() As String = records(0)
            records.RemoveAt(0)
            For c As Integer = 0 To header.Length - 1
                If table.Columns.Contains(header(c)) Then Continue For
                Dim values = records.Where(Function(r) c < r.Length AndAlso r(c) <> "").Select(Function(r) r(c))
                Dim whole As Boolean = values.Any() AndAlso values.All(Function(v) Integer.TryParse(v, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, Nothing))
                table.Columns.Add(header(c), If(whole, GetType(Integer), GetType(String)))
            Next
            For Each r As String() In records
                Dim row As DataRow = table.NewRow()
                For c As Integer = 0 To Math.Min(r.Length, header.Length) - 1
                    If r(c) <> "" Then row(header(c)) = r(c)
                Next
                table.Rows.Add(row)
            Next
            Return records.Count
        End Function

        ' Splits CSV text into records. A quoted field may hold commas, line breaks and doubled
        ' quotes. Blank lines are skipped.
        Private Shared Function ReadCsv(text As String) As List(Of String())
            Dim records As New List(Of String())
            Dim fields As New List(Of String)
            Dim field As New StringBuilder
            Dim quoted As Boolean = False
            For i As Integer = 0 To text.Length
                Dim ch As Char = If(i < text.Length, text(i), ControlChars.Lf)
                If quoted Then
                    If ch <> """"c Then
                        field.Append(ch)
                    ElseIf i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                        field.Append(ch)
                        i += 1
                    Else
                        quoted = False
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = ","c Then
                    fields.Add(field.ToString())
                    field.Clear()
                ElseIf ch = ControlChars.Cr OrElse ch = ControlChars.Lf Then
                    If fields.Count > 0 OrElse field.Length > 0 Then
                        fields.Add(field.ToString())
                        records.Add(fields.ToArray())
                    End If
                    fields.Clear()
                    field.Clear()
                Else
                    field.Append(ch)
                End If
            Next
            Return records
        End Function
    End Class
End Namespace
