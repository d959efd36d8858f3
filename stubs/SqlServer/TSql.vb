' The T-SQL that the program's SQL uses and PostgreSQL lacks, turned into PostgreSQL; and the
' parameters, each typed as PostgreSQL types a literal.
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Public Module TSql

    ''' <summary>A string goes untyped, so PostgreSQL types it as it would a literal; others keep their type.</summary>
    Public Function Parameter(ByVal name As String, ByVal value As Object) As NpgsqlParameter
        Dim p As New NpgsqlParameter()
        p.ParameterName = name.TrimStart("@"c)
        If TypeOf value Is String Then p.NpgsqlDbType = NpgsqlDbType.Unknown
        p.Value = value
        Return p
    End Function

    ''' <summary>select top N ... becomes select ... limit N; isnull keeps its name (tsql.sql);
    ''' convert(nvarchar(n), d, 103) becomes the day-first date text.</summary>
    Public Function ToPostgres(ByVal sql As String) As String
        Dim top As Match = Regex.Match(sql, "^\s*select\s+(distinct\s+)?top\s+(\d+)\s+", RegexOptions.IgnoreCase)
        If top.Success Then sql = "select " & top.Groups(1).Value & sql.Substring(top.Length) & " limit " & top.Groups(2).Value
        sql = Regex.Replace(sql, "convert\(\s*n?varchar\s*\(\s*\d+\s*\)\s*,\s*(.*?)\s*,\s*103\s*\)", "to_char($1, 'DD/MM/YYYY')", RegexOptions.IgnoreCase)
        Return sql
    End Function

    Public Function IsExecuteSql(ByVal sql As String) As Boolean
        Return Regex.IsMatch(sql, "^\s*exec(ute)?\s+sp_executesql\s", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>"exec sp_executesql N'stmt', N'@a int, ...', @a=1, ..." as its statement and
    ''' parameters, each value read as the type its declaration names.</summary>
    Public Function ExecuteSqlText(ByVal sql As String, ByVal params As List(Of NpgsqlParameter)) As String
        Dim literal As String = "(N?'(?:[^']|'')*'|[-\d.]+|NULL)"
        Dim head As Match = Regex.Match(sql, "^\s*exec(?:ute)?\s+sp_executesql\s+" & literal & "(?:\s*,\s*" & literal & ")?", RegexOptions.IgnoreCase)
        Dim statement As String = Unquote(head.Groups(1).Value)
        Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If head.Groups(2).Success Then
            For Each d As Match In Regex.Matches(Unquote(head.Groups(2).Value), "(@\w+)\s+(\w+)")
                types(d.Groups(1).Value) = d.Groups(2).Value.ToLowerInvariant()
            Next
        End If
        For Each a As Match In Regex.Matches(sql.Substring(head.Length), "(@\w+)\s*=\s*" & literal, RegexOptions.IgnoreCase)
            Dim text As String = a.Groups(2).Value
            Dim value As Object = DBNull.Value
            If Not text.Equals("NULL", StringComparison.OrdinalIgnoreCase) Then
                Dim t As String = ""
                types.TryGetValue(a.Groups(1).Value, t)
                text = Unquote(text)
                Select Case t
                    Case "int", "smallint", "tinyint" : value = Integer.Parse(text)
                    Case "bigint" : value = Long.Parse(text)
                    Case "bit" : value = text <> "0"
                    Case "datetime", "smalldatetime", "date" : value = DateTime.Parse(text, Globalization.CultureInfo.InvariantCulture)
                    Case "decimal", "numeric", "money", "float", "real" : value = Decimal.Parse(text, Globalization.CultureInfo.InvariantCulture)
                    Case Else : value = text
                End Select
            End If
            params.Add(Parameter(a.Groups(1).Value, value))
        Next
        Return statement
    End Function

    Private Function Unquote(ByVal s As String) As String
        If s.StartsWith("N'") Then s = s.Substring(1)
        If s.StartsWith("'") Then s = s.Substring(1, s.Length - 2).Replace("''", "'")
        Return s
    End Function
End Module
