Public Module Stocktype

    Public Function GetStockType() As Integer

        'show the modality screen to get the type of stock
        Dim frmSt As New frmStockType()

        Try
            frmSt.ShowDialog()

            ' Read the choice before Finally disposes the form. Owned gives 0, Consignment 1, Loan
            ' 2.
            If frmSt.rbOwned.Checked Then
                Return 0
            ElseIf frmSt.rbCons.Checked Then
                Return 1
            ElseIf frmSt.rbLoan.Checked Then
                Return 2
            End If
        Finally
            frmSt.Dispose()
        End Try

    End Function


End Module
