''' <summary>
''' Shows the batch entry form modally after Init, returns True only on OK, and disposes the form
''' afterward.
''' </summary>
Module batch

    Public Function GetBatchFF() As Boolean

        Dim oItem As New FrmInputBatch
        Try
            oItem.Init()
            If oItem.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        Finally
            oItem.Dispose()
        End Try

    End Function

End Module
