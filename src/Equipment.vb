''' <summary>
''' Shows the equipment input form modally after initializing it, and returns True only when that
''' form closes with OK; the form is disposed either way.
''' </summary>
Public Module Equipment

    Function GetEquipmentDetailsFF() As Boolean
        Dim frmEquip As New FrmInputEquipment
        With frmEquip
            Try
                .Init()
                If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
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
