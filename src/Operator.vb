''' <summary>
''' Shows the operator form modally, optionally as second operator. On OK it copies the operator
''' code and staff ID into the current record, and the form is disposed on every path.
''' </summary>
Public Module [Operator]
    Public Function GetOperatorDetails(Optional ByVal pSecondOp As Boolean = False) As Boolean
        Dim frm As New FrmInputOperator
        Try
            frm.Init(pSecondOp)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                currentRec.OperatorID = Op_Inst.OpCode
                currentRec.mStaffid = Op_Inst.StaffID
                Return True
            Else
                Return False
            End If
        Finally
            frm.Dispose()
        End Try
    End Function
End Module
