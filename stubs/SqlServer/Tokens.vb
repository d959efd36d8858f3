' Writes TDS response tokens, and result sets in the column types the program reads.
Imports Npgsql

Public Class Tokens
    Private ReadOnly session As Session
    Private ReadOnly ms As New MemoryStream
    Public Shared ReadOnly Collation() As Byte = {9, 4, &HD0, 0, &H34}

    Public Sub New(ByVal s As Session)
        session = s
    End Sub

    Public Sub [Byte](ByVal b As Byte)
        ms.WriteByte(b)
    End Sub

    Public Sub WriteUShort(ByVal v As UShort)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub Bytes(ByVal b() As Byte)
        ms.Write(b, 0, b.Length)
    End Sub

    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function

    ''' <summary>The TDS type of a PostgreSQL column: int, bigint, bit, datetime, numeric, else nvarchar.</summary>
    Private Shared Function Kind(ByVal t As Type) As Char
        If t Is GetType(Integer) OrElse t Is GetType(Short) Then Return "i"c
        If t Is GetType(Long) Then Return "l"c
        If t Is GetType(Boolean) Then Return "b"c
        If t Is GetType(DateTime) Then Return "d"c
        If t Is GetType(Decimal) Then Return "n"c
        Return "s"c
    End Function

    Private Const Scale As Byte = 4

    ''' <summary>COLMETADATA, a ROW per record and DONE with the count.</summary>
    Public Sub Results(ByVal reader As NpgsqlDataReader)
        Dim kinds(reader.FieldCount - 1) As Char
        [Byte](&H81)
        WriteUShort(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            kinds(i) = Kind(reader.GetFieldType(i))
            If session.Tds72 Then Bytes(BitConverter.GetBytes(0)) Else WriteUShort(0)
            WriteUShort(1)
            Select Case kinds(i)
                Case "i"c : Bytes(New Byte() {&H26, 4})
                Case "l"c : Bytes(New Byte() {&H26, 8})
                Case "b"c : Bytes(New Byte() {&H68, 1})
                Case "d"c : Bytes(New Byte() {&H6F, 8})
                ' Every decimal column is declared numeric(38,4) and its values rounded to four
                ' places, whatever the PostgreSQL column's precision and scale, where SQL Server
                ' declares each column's own.
                Case "n"c : Bytes(New Byte() {&H6C, 17, 38, Scale})
                Case Else
                    Bytes(New Byte() {&HE7, &H40, &H1F})
                    Bytes(Collation)
            End Select
            Dim name() As Byte = Encoding.Unicode.GetBytes(reader.GetName(i))
            [Byte](CByte(name.Length \ 2))
            Bytes(name)
        Next
        Dim rows As Long
        Do While reader.Read()
            rows += 1
            [Byte](&HD1)
            For i As Integer = 0 To reader.FieldCount - 1
                Dim v As Object = reader.GetValue(i)
                If v Is DBNull.Value Then
                    If kinds(i) = "s"c Then WriteUShort(&HFFFF) Else [Byte](0)
                    Continue For
                End If
                Select Case kinds(i)
                    Case "i"c : [Byte](4) : Bytes(BitConverter.GetBytes(Convert.ToInt32(v)))
                    Case "l"c : [Byte](8) : Bytes(BitConverter.GetBytes(CLng(v)))
                    Case "b"c : [Byte](1) : [Byte](If(CBool(v), CByte(1), CByte(0)))
                    Case "d"c
                        Dim d As DateTime = CDate(v)
                        [Byte](8)
                        Bytes(BitConverter.GetBytes(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)))
                        Bytes(BitConverter.GetBytes(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
                    Case "n"c
                        Dim value As Decimal = Math.Round(CDec(v) * 10000D)
                        Dim digits() As Byte = Numerics.BigInteger.Abs(New Numerics.BigInteger(value)).ToByteArray()
                        Dim data(15) As Byte
                        Array.Copy(digits, data, Math.Min(digits.Length, 16))
                        [Byte](17)
                        [Byte](If(value < 0, CByte(0), CByte(1)))
                        Bytes(data)
                    Case Else
                        Dim s() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                        ' Text over 8000 bytes (4000 characters) is cut to fit the nvarchar(4000)
                        ' declared for every text column, where SQL Server would send a longer
                        ' type whole.
                        WriteUShort(CUShort(Math.Min(s.Length, 8000)))
                        ms.Write(s, 0, Math.Min(s.Length, 8000))
                End Select
            Next
        Loop
        Bytes(session.Done(&H10, rows))
    End Sub
End Class
