''' <summary>
''' Shows the item input form with the last scanned description, and on OK fills the caller's list
''' with the form's result and remembers its product description.
''' </summary>
Public Module ScanItem

    Function GetScanItemFF(ByRef slData As StringList) As Boolean
        Dim frmInput As New FrmInputItem
        With frmInput
            Try

                .Init()
                .lblDesc.Text = General.sLastDescScanned

                If (.ShowDialog() = DialogResult.OK) Then
                    slData.Clear()
                    slData.Add(.Rslt)

                    ' Stored so that the next call shows this description in lblDesc before
                    ' anything new is scanned.
                    General.sLastDescScanned = slData.Item("proddesc")

                    .Rslt.Clear()

                    Return True
                Else
                    Return False
                End If
            Finally
                .Dispose()
            End Try
        End With
    End Function


End Module
