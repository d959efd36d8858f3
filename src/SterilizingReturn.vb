''' <summary>
''' Shows FrmSterilizingReturn with the given title and copies its Reason into sText, returning True
''' only on OK. The form is always disposed.
''' </summary>
Public Module SterilizingReturn

    Public Function GetReturnReasonFF(ByVal sTitle As String, ByRef sText As String) As Boolean

        Dim frm As New FrmSterilizingReturn()

        Try
            frm.Init(sTitle)

            If frm.ShowDialog() = DialogResult.OK Then
                sText = frm.Reason
                GetReturnReasonFF = True
            End If
        Finally
            frm.Dispose()
        End Try
    End Function

End Module
