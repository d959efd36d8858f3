' Stand-in for the Symbol barcode scanner (the terminal's device). There is no scanner here: the
' reader never reads, and codes come in as typed input followed by Enter.
Namespace Global.Symbol
    Public Enum Results
        SUCCESS
    End Enum
End Namespace

Namespace Global.Symbol.Generic
    Public Class Device
    End Class

    Public Class ReaderData
        Implements IDisposable

        Public ReadOnly Result As Results = Results.SUCCESS
        Public ReadOnly Source As String = ""
        Public ReadOnly Text As String = ""

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ReaderActions
        Public Function NewReaderData() As ReaderData
            Return New ReaderData
        End Function

        Public Sub Enable()
        End Sub

        Public Sub Disable()
        End Sub

        Public Sub Read(ByVal data As ReaderData)
        End Sub

        Public Sub Flush()
        End Sub
    End Class

    Public Class Reader
        Implements IDisposable

        Public ReadOnly Actions As New ReaderActions
        Public Event ReadNotify As EventHandler

        ''' <summary>No scan is ever pending.</summary>
        Public Function GetNextReaderData() As ReaderData
            Return Nothing
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace Global.Symbol.Barcode
    Public Class Reader
        Inherits Symbol.Generic.Reader
    End Class
End Namespace
