''' <summary>
''' Shows FrmInputLot modally and, only on OK, writes the accepted lot into pLotNo and returns True;
''' the form is disposed however the dialog ends.
''' </summary>
Module LotNo

    Public Function GetLotNoFF(ByRef pLotNo As String, ByVal pPartNo As String) As Boolean
        Dim fInputLot As New FrmInputLot()
        Try
            fInputLot.Init()
            If fInputLot.ShowDialog = DialogResult.OK Then
                pLotNo = fInputLot.LotNo
                GetLotNoFF = True
            Else
                GetLotNoFF = False
            End If

        Finally
            fInputLot.Dispose()
        End Try
    End Function

End Module
