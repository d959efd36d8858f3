' Stand-in for the SQL Server CE engine (System.Data.SqlServerCe): the members the program calls,
' on SQLite through Mono.Data.Sqlite. The database file is the connection string's Data Source,
' "?" marks take the parameters in order, and an "int identity" key numbers the rows.
Imports System.Data
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal inner As Exception)
            MyBase.New(inner.Message, inner)
        End Sub
    End Class

    Public Class SqlCeEngine
        Private ReadOnly sFile As String

        Public Sub New(ByVal connectionString As String)
            sFile = SqlCeConnection.DataSource(connectionString)
        End Sub

        ''' <summary>Creates the empty database file; an existing one is an error.</summary>
        Public Sub CreateDatabase()
            If IO.File.Exists(sFile) Then Throw New SqlCeException(New IO.IOException("File already exists: " & sFile))
            SqliteConnection.CreateFile(sFile)
        End Sub
    End Class

    Public Class SqlCeConnection
        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            ' Every key other than Data Source, such as a password, is dropped, unlike SQL Server
            ' CE, which applies them.
            Inner = New SqliteConnection("Data Source=" & DataSource(connectionString))
        End Sub

        ''' <summary>The file named by "Data Source = ...", a device path with backslashes made a local one.</summary>
        Friend Shared Function DataSource(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().ToLowerInvariant() = "data source" Then
                    Return kv(1).Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            Throw New ArgumentException("No Data Source in " & connectionString)
        End Function

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function CreateCommand() As SqlCeCommand
            Return New SqlCeCommand("", Me)
        End Function
    End Class

    Public Class SqlCeParameter
        Public ReadOnly ParameterName As String
        Public Value As Object

        ''' <summary>
        ''' The SqlDbType is ignored and the value is bound as it is, where SQL Server CE would
        ''' convert it to the declared type.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal type As SqlDbType)
            ParameterName = name
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly items As New Collections.Generic.List(Of SqlCeParameter)

        Public Function Add(ByVal p As SqlCeParameter) As SqlCeParameter
            items.Add(p)
            Return p
        End Function

        Public Sub Clear()
            items.Clear()
        End Sub

        Friend ReadOnly Property List() As Collections.Generic.List(Of SqlCeParameter)
            Get
                Return items
            End Get
        End Property
    End Class

    Public Class SqlCeCommand
        Private ReadOnly conn As SqlCeConnection
        Public CommandText As String
        Public ReadOnly Parameters As New SqlCeParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            conn = connection
        End Sub

        ''' <summary>The SQLite command: "int identity" becomes SQLite's row-numbering integer key,
        ''' and the parameters are bound unnamed, in order, to the "?" marks.</summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim sql As String = Text.RegularExpressions.Regex.Replace(CommandText, "\bint\s+identity\b", "integer", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim cmd As New SqliteCommand(sql, conn.Inner)
            For Each p As SqlCeParameter In Parameters.List
                Dim sp As New SqliteParameter()
                sp.Value = p.Value
                cmd.Parameters.Add(sp)
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Return ToSqlite().ExecuteNonQuery()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Try
                Return ToSqlite().ExecuteScalar()
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Try
                Return New SqlCeDataReader(ToSqlite().ExecuteReader())
            Catch ex As SqliteException
                Throw New SqlCeException(ex)
            End Try
        End Function
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly dr As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            dr = reader
        End Sub

        Public Function Read() As Boolean
            Return dr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return dr(name)
            End Get
        End Property
    End Class

    Public Class SqlCeDataAdapter
        Private ReadOnly cmd As SqlCeCommand

        Public Sub New(ByVal selectCommandText As String, ByVal connection As SqlCeConnection)
            cmd = New SqlCeCommand(selectCommandText, connection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            ' Errors here reach the caller as SqliteException, not wrapped in SqlCeException as
            ' the Execute methods wrap them, unlike SQL Server CE, which throws SqlCeException.
            Return New SqliteDataAdapter(cmd.ToSqlite()).Fill(dataSet, srcTable)
        End Function
    End Class

End Namespace
