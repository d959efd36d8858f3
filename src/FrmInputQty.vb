''' <summary>
''' Collects a quantity in a modal form that rejects non-integer entries and asks for confirmation
''' above 500. GetQuantityFF creates the form, calls Init to fill the labels and info list and to
''' preset the entry to "1", then shows it as a dialog. Setting DialogResult ends ShowDialog, and
''' the caller reads Qty only when the result is OK. The form is disposed in a Finally block however
''' the dialog ends.
''' </summary>
Public Class FrmInputQty

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        StartFullScreen(Me, Me.lblDummy)
    End Sub

    ''' <summary>
    ''' This holds the last submitted text. It is set before validation, so it only means something
    ''' once DialogResult is OK.
    ''' </summary>
    Private sQty As String
    Public ReadOnly Property Qty() As String
        Get
            Return sQty
        End Get
    End Property

    ''' <summary>
    ''' An empty sUOM leaves lbUOM as designed; "EA (3 on BO!)" becomes "UOM: EA (3 on BO!)". The
    ''' preset "1" is selected so that typing replaces it.
    ''' </summary>
    Public Sub Init(ByVal sUOM As String)
        lblTitle.Text = sProcedure
        If Not sUOM = "" Then lbUOM.Text = "UOM: " & sUOM

        Dim t As Integer
        For t = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items(t))
        Next

        oPDA.StopRead()

        txtInput.Text = "1"
        txtInput.Focus()
        txtInput.SelectAll()
    End Sub

    ''' <summary>
    ''' A received value is treated as typed input and goes through the same checks as the OK link.
    ''' </summary>
    Private Sub DataRcvd(ByVal value As String)
        txtInput.Text = value
        cmdOK_LinkClicked(Nothing, Nothing)
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Enter Then cmdOK_LinkClicked(sender, Nothing)
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        'Close form & Pass NOTHING!
        txtInput.Text = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        ' Empty text does nothing. Text such as "abc", "2.5" or a number beyond the Int32 range
        ' makes Convert.ToInt32 throw, and the entry is then put back for correction.
        If txtInput.Text.Length > 0 Then
            sQty = txtInput.Text
            txtInput.Text = ""
            Dim num As Integer
            Try
                num = Convert.ToInt32(sQty) 'Throwing er on purpose to induce err handling
            Catch ex As Exception
                Msg.ShowMsg("INVALID QUANTITY! Please enter a valid quantity.", MsgType.mtError)
                txtInput.Text = sQty
                txtInput.Focus()
                txtInput.SelectAll()
                Exit Sub
            End Try

            ' A value of 500 passes with no prompt, while 501 needs a Yes.
            If num > 500 Then
                If Msg.ShowMsg("Assign " & sQty & " as the quantity?", MsgType.mtConfirm) = MsgBoxResult.No Then
                    txtInput.Text = sQty
                    txtInput.Focus()
                    txtInput.SelectAll()
                    Exit Sub
                End If
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class

Public Module Qty
    Public Function GetQuantityFF(ByRef sQty As String, Optional ByVal sUOM As String = "", Optional ByVal sBOQty As String = "") As Boolean
        Dim frm As New FrmInputQty
        Try
            Dim sHeader As String
            If sUOM = "" Then
                sHeader = ""
            Else : sHeader = sUOM & " (" & sBOQty & " on BO!)"
            End If
            frm.Init(sHeader)
            If Not sLastDescScanned = "" Then
                frm.lblDesc.Text = sLastDescScanned
            End If
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                sQty = frm.Qty
                Return True
            Else : Return False
            End If
        Finally
            frm.Dispose()
        End Try
    End Function

End Module
