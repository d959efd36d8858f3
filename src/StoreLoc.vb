''' <summary>
''' Shows the store location form, with online lookup only when requested, and returns True only
''' when a location was confirmed.
''' </summary>
Module StoreLoc
    Public Function GetStoreLocDetailsFF(Optional ByVal pOnline As Boolean = False) As Boolean
        Using F As New FrmInputStoreLoc
            F.Init(pOnline)
            If F.ShowDialog = DialogResult.OK Then
                GetStoreLocDetailsFF = True
            Else
                GetStoreLocDetailsFF = False
            End If
        End Using
    End Function
End Module
