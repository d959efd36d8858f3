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
        ' Only intn, datetimen and nvarchar values are read; any other type throws
        ' FormatException, which Rpc turns into an error reply, where SQL Server would accept the
        ' parameter.
        Select Case type
            Case &H26, &H6F ' intn, datetimen
                [Byte]()
                Dim len As Integer = [Byte]()
                If len > 0 AndAlso type = &H6F Then
                    value = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, p)).AddMilliseconds(BitConverter.ToUInt32(b, p + 4) / 0.3)
                ElseIf len > 0 Then
                    value = If(len = 8, BitConverter.ToInt64(b, p), CLng(If(len = 4, BitConverter.ToInt32(b, p), If(len = 2, BitConverter.ToInt16(b, p), b(p)))))
                    If len <= 4 Then value = CInt(CLng(value))
                End If
                p += len
            Case &HE7 ' nvarchar
                ReadUShort()
                p += 5
                Dim len As Integer = ReadUShort()
                If len <> &HFFFF Then value = Text(len)
            Case Else
                Throw New FormatException("Unsupported parameter type " & type)
        End Select
        Return New KeyValuePair(Of String, Object)(name, value)
    End Function
End Class
