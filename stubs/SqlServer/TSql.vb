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
End Module
