''' <summary>
''' Modal dialog that collects a provider reference and a procedure code, typed or scanned through
''' oPDA, and checks the pair against the database for the current patient site. On load it makes
''' DataRcvd the data callback: the first scan fills the provider field, and the second fills the
''' procedure field and runs the same checks as the OK link. The read-only properties are set only
''' after a successful lookup. DialogResult becomes OK only when the user confirms the surgeon and
''' procedure found.
''' </summary>
Public Class frmPrefCard
    Private sProvider_ref As String
    Private sProcID As String
#Region "Props"
    ReadOnly Property provider_ref() As String
        Get
            Return sProvider_ref
        End Get
    End Property
    ReadOnly Property procid() As String
        Get
            Return sProcID
        End Get
    End Property
#End Region
#Region "evHandlers"
    Private Sub frmPrefCard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        'Load Info Msges as per Pref Cards spec
        For i = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items(i))
        Next

        'Start Data Recv
        oPDA.SetSendData = AddressOf DataRcvd
        oPDA.StartRead()

        edProRef.Focus()
    End Sub
    Private Sub DataRcvd(ByVal value As String)

        ' A scan fills the provider field only while it has focus. Any other scan, including one
        ' that arrives while focus is on some other control, fills the procedure field and submits
        ' at once.
        If edProRef.Focused Then
            edProRef.Text = value
            edProc.Focus()
        Else
            edProc.Text = value
            cmdOK_LinkClicked(Nothing, Nothing)
        End If

    End Sub
    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        Dim sSurg As String
        Dim sProc As String

        'Check Data Entered
        If Trim(edProRef.Text) = "" Then
            ShowMsg("Please scan a Provider Ref.", MsgType.mtError)
            edProRef.Focus()
            Exit Sub
        End If

        If Trim(edProc.Text) = "" Then
            ShowMsg("Please scan a Procedure Code", MsgType.mtError)
            edProc.Focus()
            Exit Sub
        End If

        'Read  SQL DB for Prov Ref/Proc Code
        sSurg = ""
        sProc = ""
        ' The lookup uses the text as entered. sSurg and sProc start empty and are shown in the
        ' confirmation prompt below.
        If Not sqlCheckPrefCardHdr(edProRef.Text, edProc.Text, currentRec.PatientSite, sSurg, sProc) Then
            ShowMsg("Surgeon/Procedure details not found", MsgType.mtError)
            edProRef.Focus()
            Exit Sub
        End If

        sProvider_ref = edProRef.Text.ToUpper
        sProcID = edProc.Text.ToUpper

        ' If the user declines, the form still closes but DialogResult is not OK, so GetPrefCardFF
        ' ignores the stored values.
        If ShowMsg("Use these values:" & vbNewLine & sSurg & vbNewLine & sProc, MsgType.mtConfirm) = MsgBoxResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        'Close
        Me.Close()
    End Sub
    Private Sub btnSip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSip.Click
        If SipOn Then
            HideSip()
        Else
            ShowSip()
        End If
    End Sub
#End Region
    Public Sub New()
        InitializeComponent()
        StartFullScreen(Me, lblDummy)

    End Sub

End Class
