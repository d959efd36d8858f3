' Lets the user pick an item condition from the defect lines in defect.txt under General.dataDir,
' and returns the chosen text to the caller. The Load handler reads the file and puts one default
' defect on the OK button. The other defects go into the list, each followed by a blank entry.
' Clicking the button or an even list index sends the text through GetCondition, which in batch
' mode asks for confirmation first. It then stores the trimmed text in CondText and closes the
' form with OK. GetSterilizingConditionFF calls Init before ShowDialog, reads CondText only on OK,
' and always disposes the form.
Imports System.IO


Public Class FrmSterilizingCheckCond

    Private sCondText As String
    ''' <summary>
    ''' Set only by Init; decides whether GetCondition asks for confirmation before accepting a
    ''' choice.
    ''' </summary>
    Private bCalledFromBatchCheck As Boolean

#Region "FrmSterilizingCheckCond()"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Full Screen
        Utility.StartFullScreen(Me, lblDummy)

        lblDummy.Text = "Item Condition"

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public ReadOnly Property CondText() As String
        Get
            Return sCondText
        End Get
    End Property

    Public Sub Init(ByVal title As String, ByVal bBatch As Boolean)
        lblDescription.Text = title
        bCalledFromBatchCheck = bBatch

    End Sub

#End Region

    Private Sub FrmSterilizingCheckCond_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As String
        Dim i As Integer = 0
        ' Starts as an empty array, so Length is 0 when the file holds no non-blank lines.
        Dim defect(-1) As String
        Dim top As Integer = 56
        Dim nInterval As Integer = 28
        Dim sDefault As String
        Dim row As Integer
        Dim sr As StreamReader

        Try
            sr = New StreamReader(General.dataDir & "defect.txt")

            ' Blank lines are skipped and Nothing ends the loop; lines "Torn", "", "Wet" give
            ' defect = {"Torn", "Wet"}.
            Do
                s = sr.ReadLine
                If Not s Is Nothing AndAlso s <> "" Then
                    ReDim Preserve defect(i)
                    defect(i) = s.Trim()
                    i = i + 1
                End If
            Loop While Not s Is Nothing
            sr.Close()

            ' With more than 20 entries the form stays open with nothing loaded into the list.
            If defect.Length > 20 Then
                MsgBox("INVALID DEFECTS FILE.", vbExclamation)
                Exit Sub
            End If

            row = 1
            ' The DEFAULTDEFECT setup value picks the button entry; when it is empty the first
            ' defect is used.
            sDefault = General.NORVATECIni.slSetup("DEFAULTDEFECT")
            If defect.Length > 0 Then
                If sDefault = "" Then
                    sDefault = defect(0)
                    btnOK.Text = defect(0)
                End If
                lbDefects.Items.Clear()
                For i = 0 To defect.Length - 1
                    ' For {"Torn", "Wet", "Dirty"} with default "Wet", the button shows "Wet" and
                    ' the list holds "Torn", "", "Dirty", "", so real entries sit at even indexes.
                    If defect(i) = sDefault.Trim() Then
                        btnOK.Text = defect(i)
                    Else
                        lbDefects.Items.Add(defect(i))
                        lbDefects.Items.Add("")
                    End If
                Next i
                Me.Refresh()
            End If
        Catch IOEx As IOException
            Utility.ShowError("Could not retrieve defect descriptions.", IOEx, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal form; answering No in batch mode leaves it open with
    ''' CondText unchanged.
    ''' </summary>
    Private Sub GetCondition(ByVal s As String)

        If bCalledFromBatchCheck = True Then
            If MsgBox("Use " & s & " - are you sure?", MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.Yes Then
                sCondText = s.Trim()
                DialogResult = DialogResult.OK
            End If
        Else
            sCondText = s.Trim()
            DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub lbDefects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbDefects.Click
    End Sub

    Private Sub lbDefects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbDefects.SelectedIndexChanged
        ' Odd indexes are the blank spacer entries, so selecting one does nothing.
        If lbDefects.SelectedIndex Mod 2 = 0 Then
            GetCondition(lbDefects.SelectedItem.ToString())
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        GetCondition(CType(sender, Control).Text)
    End Sub
End Class

#Region "Module SterilizingCond"

Public Module SterilizingCond
    ''' <summary>
    ''' Returns False, leaving sText unassigned, unless the form closes with OK; the Finally
    ''' disposes the form even if ShowDialog throws.
    ''' </summary>
    Public Function GetSterilizingConditionFF(ByVal sTitle As String, ByRef sText As String, ByVal bBatch As Boolean) As Boolean

        Dim frm As New FrmSterilizingCheckCond()

        Try
            frm.Init(sTitle, bBatch)

            If frm.ShowDialog() = DialogResult.OK Then
                sText = frm.CondText
                GetSterilizingConditionFF = True
            End If
        Finally
            frm.Dispose()
        End Try
    End Function
End Module

#End Region
