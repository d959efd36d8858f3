' Reads an RPC request: the procedure, then each parameter's name, type and value.
Public Class RpcReader
    Private ReadOnly b() As Byte
    Private p As Integer

    Public Sub New(ByVal msg() As Byte, ByVal start As Integer)
        b = msg
        p = start
    End Sub

    Public ReadOnly Property More As Boolean
        Get
            Return p < b.Length
        End Get
    End Property

    Public Function [Byte]() As Byte
        p += 1
        Return b(p - 1)
    End Function

    Public Function ReadUShort() As Integer
        p += 2
        Return BitConverter.ToUInt16(b, p - 2)
    End Function

    Private Function Int() As Integer
        p += 4
        Return BitConverter.ToInt32(b, p - 4)
    End Function

    Private Function Text(ByVal bytes As Integer) As String
        p += bytes
        Return Encoding.Unicode.GetString(b, p - bytes, bytes)
    End Function

    ''' <summary>The procedure's name, or its number when sent as one.</summary>
    Public Function ProcName() As String
        Dim n As Integer = ReadUShort()
        If n = &HFFFF Then Return ReadUShort().ToString()
        Return Text(n * 2)
    End Function

    Public Function Parameter() As KeyValuePair(Of String, Object)
        Dim name As String = Text([Byte]() * 2)
        [Byte]()
        Dim type As Byte = [Byte]()
        Dim value As Object = DBNull.Value
        Select Case type
            Case &H26, &H68, &H6D, &H6F ' intn, bitn, floatn, datetimen
                [Byte]()
                Dim len As Integer = [Byte]()
                If len > 0 Then
                    Select Case type
                        Case &H68 : value = b(p) <> 0
                        Case &H6D : value = If(len = 8, BitConverter.ToDouble(b, p), CDbl(BitConverter.ToSingle(b, p)))
                        Case &H6F : value = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, p)).AddMilliseconds(BitConverter.ToUInt32(b, p + 4) / 0.3)
                        Case Else : value = If(len = 8, BitConverter.ToInt64(b, p), CLng(If(len = 4, BitConverter.ToInt32(b, p), If(len = 2, BitConverter.ToInt16(b, p), b(p)))))
                    End Select
                    If type = &H26 AndAlso len <= 4 Then value = CInt(CLng(value))
                End If
                p += len
            Case &H38 : value = Int()
            Case &H3D
                value = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, p)).AddMilliseconds(BitConverter.ToUInt32(b, p + 4) / 0.3)
                p += 8
            Case &H6A, &H6C ' decimal, numeric
                [Byte]()
                [Byte]()
                Dim scale As Integer = [Byte]()
                Dim len As Integer = [Byte]()
                If len > 0 Then
                    Dim sign As Byte = [Byte]()
                    Dim mag(len - 1) As Byte
                    Array.Copy(b, p, mag, 0, len - 1)
                    Dim d As Decimal = CDec(New Numerics.BigInteger(mag).ToString()) / CDec(Math.Pow(10, scale))
                    value = If(sign = 1, d, -d)
                    p += len - 1
                End If
            Case &HE7, &HA7, &HEF, &HAF ' nvarchar, varchar, nchar, char
                ReadUShort()
                p += 5
                Dim len As Integer = ReadUShort()
                If len <> &HFFFF Then
                    value = If(type = &HE7 OrElse type = &HEF, Text(len), Encoding.Latin1.GetString(b, p, len))
                    If type = &HA7 OrElse type = &HAF Then p += len
                End If
            Case &H63, &H23 ' ntext, text
                Int()
                p += 5
                Dim len As Integer = Int()
                If len <> -1 Then
                    value = If(type = &H63, Text(len), Encoding.Latin1.GetString(b, p, len))
                    If type = &H23 Then p += len
                End If
            Case Else
                Throw New FormatException("Unsupported parameter type " & type)
        End Select
        Return New KeyValuePair(Of String, Object)(name, value)
    End Function
End Class
