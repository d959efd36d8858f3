' Shows the preference card dialog modally; on an OK result it copies the procedure code and
' provider reference into the ByRef arguments and returns True, otherwise it returns False and
' leaves them unchanged.
Imports System.Windows.Forms
Public Module prefcard
    Public Function GetPrefCardFF(ByRef sProvider As String, ByRef sProc As String) As Boolean
        Dim frm As New TelmeTor.NET.frmPrefCard

        Try
            If frm.ShowDialog() = DialogResult.OK Then
                'Get Values
                sProc = frm.procid
                sProvider = frm.provider_ref
                GetPrefCardFF = True
            Else
                GetPrefCardFF = False
            End If
        Finally
            frm.Dispose()
        End Try
    End Function
End Module
