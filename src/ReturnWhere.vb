' Asks the user whether an item goes back to CSSD or to store, using a modal full-screen form.
' GetReturnToFF shows frmReturnWhere, copies its ReturnTo code into the caller's variable and then
' disposes the form. On load, the form fills a reason list from discreason.txt. Its OK handler
' sets the code to "C" or "S" and writes a discard reason into General.currentRec.
Option Explicit On 

Imports System.IO

Public Module ReturnWhere
    ''' <summary>
    ''' If the dialog closes without OK being pressed, ReturnTo is still Nothing, so sWhere receives
    ''' Nothing.
    ''' </summary>
    Public Sub GetReturnToFF(ByRef sWhere As String)
        Dim f As New frmReturnWhere
        Try
            f.ShowDialog()
            sWhere = f.ReturnTo
        Finally
            f.Dispose()
        End Try
    End Sub
End Module

Public Class frmReturnWhere

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        StartFullScreen(Me, lblDummy)

    End Sub

    Private sRet As String

    Public ReadOnly Property ReturnTo As String
        Get
            Return sRet
        End Get
    End Property

    Private Sub frmReturnWhere_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The file holds one reason per line, and the reasons are added in file order.
        Dim sd As StreamReader = File.OpenText(General.dataDir & "discreason.txt")
        Dim sLine As String = sd.ReadLine
        While Not sLine Is Nothing
            cbReason.Items.Add(sLine)
            sLine = sd.ReadLine
        End While
        sd.Close()
        ' The file needs at least one line, because index 0 selects the first reason as the
        ' default.
        cbReason.SelectedIndex = 0
        rbCSSD.ForeColor = Color.Red
        rbStore.ForeColor = Color.Green
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        If rbCSSD.Checked = True Then
            sRet = "C"
            ' Only a discard records a reason; a store return clears the one of an earlier item.
            General.currentRec.discreason = cbReason.Text
        Else
            sRet = "S"
            General.currentRec.discreason = ""
        End If
        ' Setting DialogResult closes the modal form, so ShowDialog returns in GetReturnToFF.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' The reason list can only be used while CSSD is chosen, which matches the OK handler reading
    ''' it only in that case.
    ''' </summary>
    Private Sub rbCSSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCSSD.CheckedChanged
        If rbCSSD.Checked = True Then cbReason.Enabled = True
    End Sub

    Private Sub rbStore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStore.CheckedChanged
        If rbStore.Checked = True Then cbReason.Enabled = False
    End Sub
End Class
