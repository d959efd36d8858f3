''' <summary>
''' Asks for a supplier ID, either typed and confirmed with Enter or the OK link, or delivered
''' through the General.oPDA read callback. The ID is upper-cased and looked up in supplier.txt with
''' Utility.BinFind, and the form closes with OK only when a name is found. GetSupplierFF then
''' copies the ID and name to its ByRef arguments and returns True; otherwise it returns False.
''' </summary>
Public Module Supplier

    Public Function GetSupplierFF(ByRef suppid As String, ByRef suppname As String, ByVal bFirsttime As Boolean) As Boolean

        Dim frm As New FrmInputSupplier()

        Try
            frm.Init(bFirsttime)
            If frm.ShowDialog() = DialogResult.OK Then

                suppid = frm.SupplierID
                suppname = frm.SuppName
                Return True

            End If
        Finally
            frm.Dispose()

        End Try

    End Function

End Module


Public Class FrmInputSupplier
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Both fields are filled in cmdOK_LinkClicked and are meaningful to callers only after an OK
    ''' result.
    ''' </summary>
    Private sSupplierID As String
    Private sSuppName As String
#End Region


#Region "FrmInputSupplier"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Full Screen
        Utility.StartFullScreen(Me, lblDummy)


    End Sub

    Public ReadOnly Property SupplierID() As String
        Get
            Return sSupplierID
        End Get
    End Property

    Public ReadOnly Property SuppName() As String
        Get
            Return sSuppName
        End Get
    End Property

    ''' <summary>
    ''' Registers DataRcvd as the oPDA data callback and starts reading, so Init must run before
    ''' ShowDialog for received data to reach the form.
    ''' </summary>
    Public Sub Init(ByVal bFirst As Boolean)

        If bFirst Then
            cmdCancel.Text = "Cancel"
        Else
            cmdCancel.Text = "Done"
        End If
        lblTitle.Text = General.sProcedure
        Dim i As Integer
        For i = 0 To General.oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(General.oDisplayInfo.Items(i))
        Next
        General.oPDA.SetSendData = New General.GotData(AddressOf DataRcvd)
        General.oPDA.StartRead()

        txtInput.Text = ""
        txtInput.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Received data replaces the typed text and goes through the same lookup as the OK link.
    ''' </summary>
    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        txtInput.Text = ""
        DialogResult = DialogResult.Cancel

    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Empty input is ignored; an unknown ID keeps the form open with the text selected for
        ' re-entry.
        If txtInput.Text.Length > 0 Then
            sSupplierID = txtInput.Text.ToUpper
            sSuppName = GetSupplier(sSupplierID).Trim()

            If sSuppName = "NOT FOUND" Then
                MsgBox("Supplier NOT FOUND", vbExclamation)
                txtInput.Focus()
                txtInput.SelectAll()
            Else
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Function GetSupplier(ByVal id As String) As String
        Dim ret As String
        Dim s As String

        ret = Utility.BinFind(General.dataDir & "supplier.txt", id, 20, 72)
        If ret = "NOT FOUND" Then
            GetSupplier = ret
        Else
            ' The name is the 50 characters starting at position 21 of the returned record,
            ' trimmed; a "NOT FOUND" result is passed back unchanged for the caller to test.
            s = Mid(ret, 21, 50)
            GetSupplier = Trim(s)
        End If
    End Function

End Class
