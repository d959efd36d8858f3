''' <summary>
''' Shows the patient form modally and, on OK, fills the passed record. A skip sets only the skipped
''' flag to 1; otherwise the flag is 0 and the patient ID, episode, type and site are copied.
''' </summary>
Module patient
    Public Function GetPatientIDFF(ByRef brC As BaseRecord) As Boolean

        Dim frm As New FrmInputPatient
        Try
            frm.Init()
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If frm.Skipped = True Then
                    brC.mMRNSkipped = 1
                Else
                    brC.mMRNSkipped = 0
                    brC.PatientID = frm.PatientID
                    brC.Episode = frm.Episode
                    brC.PrivPatient = frm.PatType
                    brC.PatientSite = frm.Site_id
                End If
                Return True
            Else
                Return False
            End If
        Finally
            frm.Dispose()
        End Try
    End Function
End Module
