''' <summary>
''' Shows the theatre picker modally and returns the chosen theatre's id, writing its room name into
''' pRoom; a cancelled dialog returns -1, leaves pRoom unchanged, and the form is disposed either
''' way.
''' </summary>
Public Module Theatre
    Public Function GetTheatreID(ByRef pRoom As String) As Integer
        Dim frmInputTheatre As New frmInputTheatre
        Try
            frmInputTheatre.Init()
            If frmInputTheatre.ShowDialog() = DialogResult.OK Then
                pRoom = frmInputTheatre.cbTheatre.Text
                frmInputTheatre.cbId.SelectedIndex = frmInputTheatre.cbTheatre.SelectedIndex
                GetTheatreID = Convert.ToInt16(frmInputTheatre.cbId.Text)
            Else
                GetTheatreID = -1
            End If
        Finally
            frmInputTheatre.Dispose()
        End Try
    End Function
End Module
