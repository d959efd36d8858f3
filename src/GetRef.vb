''' <summary>
''' Shows frmGetRef modally and, only when it closes with OK, copies its input text into
''' brC.mPreAllocRef and returns True; otherwise returns False.
''' </summary>
Public Module GetRef
    Public Function GetRefFF(ByRef brC As BaseRecord) As Boolean
        Dim fGetRef As New frmGetRef
        Try
            fGetRef.Init()
            If fGetRef.ShowDialog = Windows.Forms.DialogResult.OK Then
                brC.mPreAllocRef = fGetRef.txtInput.Text
                Return True
            End If

            Return False
        Finally
            fGetRef.Dispose()
        End Try
    End Function

End Module
