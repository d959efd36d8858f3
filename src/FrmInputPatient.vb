''' <summary>
''' Collects a patient ID and, optionally, an episode, from typing or from values pushed in through
''' oPDA, then checks the ID with sqlCheckPatientValid and closes with DialogResult.OK once the user
''' accepts it. The caller must run Init before showing the form. It reads the chosen PatientID,
''' Episode, Site_id, PatType and Skipped afterwards. cmdOK_LinkClicked is the single submit path
''' that Enter keys, received data and the OK link all converge on. The episode box's visibility,
''' stored as the shared NOEPISODE setting, decides whether a second value is expected before
''' submitting.
''' </summary>
Public Class FrmInputPatient

    Private sPatientID As String
    Private sEpisode As String
    Private sSite_id As String
    ''' <summary>
    ''' Set only by an empty submit while cmdOK reads "Skip"; Init clears it so a reused form starts
    ''' unskipped.
    ''' </summary>
    Dim bSkipped As Boolean

    Public ReadOnly Property PatientID() As String
        Get
            PatientID = sPatientID
        End Get
    End Property

    Public ReadOnly Property Episode() As String
        Get
            Episode = sEpisode
        End Get
    End Property

    Public ReadOnly Property Site_id() As String
        Get
            Site_id = sSite_id
        End Get
    End Property

    ''' <summary>
    ''' Read live from the checkbox, so it reflects the box's state at the time of reading, not at
    ''' submit.
    ''' </summary>
    Public ReadOnly Property PatType() As String
        Get
            If cbPrivPat.Checked = True Then
                PatType = "Y"
            Else
                PatType = "N"
            End If

        End Get
    End Property

    Public ReadOnly Property Skipped() As Boolean
        Get
            Skipped = bSkipped
        End Get
    End Property

    ''' <summary>
    ''' Must run before ShowDialog: it wires the data callback, applies the saved episode setting
    ''' and sets the Skip label. Fields other than bSkipped keep any earlier values.
    ''' </summary>
    Public Sub Init()

        Me.lblTitle.Text = sProcedure
        'Populate the display info
        Dim i As Integer

        For i = 0 To oDisplayInfo.Items.Count - 1
            mInfo.Items.Add(oDisplayInfo.Items.Item(i))
        Next i
        ' Selecting the last item shows the most recently added display entry.
        mInfo.SelectedIndex = mInfo.Items.Count - 1

        ' From here on, DataRcvd receives each value oPDA sends, routed by which text box has
        ' focus.
        oPDA.SetSendData = AddressOf DataRcvd
        oPDA.StartRead()

        ' Hidden episode box means received data and Enter submit straight after the patient ID.
        If NORVATECIni.slSetup.Item("NOEPISODE") = "YES" Then
            lbEpisode.Text = "Show Episode information"
            lbEpiText.Visible = False
            txtEpisode.Visible = False
        Else
            lbEpisode.Text = "Don't show Episode information"
            lbEpiText.Visible = True
            txtEpisode.Visible = True
        End If


        ' Only in pre-allocation mode does an empty submit count as a skip; txtInput_TextChanged
        ' keeps this label in step with the text.
        If currentRec.mPreAllocFlag = 1 Then
            Me.cmdOK.Text = "Skip"
        End If
        bSkipped = False
        txtInput.Text = ""
        txtInput.Focus()
    End Sub

    ''' <summary>
    ''' A value arriving while txtInput has focus becomes the patient ID; any other focus treats it
    ''' as the episode and submits at once.
    ''' </summary>
    Private Sub DataRcvd(ByVal value As String)

        If txtInput.Focused Then
            txtInput.Text = value
            If txtEpisode.Visible Then
                txtEpisode.Focus()
            Else
                Call cmdOK_LinkClicked(Nothing, Nothing)
            End If

        Else
            txtEpisode.Text = value
            Call cmdOK_LinkClicked(Nothing, Nothing)
        End If


    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown

        If e.KeyCode = Keys.Enter Then
            If txtEpisode.Visible Then
                txtEpisode.Focus()
            Else
                cmdOK_LinkClicked(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub cmdCancel_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.txtInput.Text = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Result codes drive the flow: 0 confirms the found patient, 9 warns and then falls into the 2
    ''' prompt, 2 asks to accept an unknown ID, 8 opens frmSelectMRN. Any other code leaves the form
    ''' open with no message.
    ''' </summary>
    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked

        Dim nResult As Short
        Dim sMsg As String

        Me.txtInput.Text = RTrim(LTrim(txtInput.Text))
        ' Empty input closes the form only in Skip mode; otherwise the click is ignored.
        If txtInput.Text.Length = 0 Then
            If cmdOK.Text = "Skip" Then
                bSkipped = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
            Exit Sub
        End If
        Dim sl As New StringList

        Dim p As String = txtInput.Text

        ' A value wrapped as a...b is unwrapped and left-padded to seven digits, e.g. "a123b"
        ' gives "123" then "0000123"; "ab" gives "0000000".
        If p.StartsWith("a") And p.EndsWith("b") Then
            'embedded ID
            p = p.Substring(1, p.Length - 2)
            Do While p.Length < 7
                p = "0" + p
            Loop
        End If
        txtInput.Text = p


        sl("patientid") = txtInput.Text
        If cbPrivPat.Checked Then
            sl("private") = "Y"
        Else
            sl("private") = "N"
        End If

        'for the patient report confirmation we need a sort of "skeleton" process..
        If sProcedure = "Patient Report" Then
            ' Patient Report needs only the ID, so site and episode are not set and keep their
            ' previous values.
            sPatientID = Me.txtInput.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If


        sl("storeloc") = currentRec.StoreLoc1
        sl("patientsite") = currentRec.PatientSite
        ' The lookup writes its outcome back into sl, including "result", "name", "dob", "episode"
        ' and "site"; Convert.ToInt16 throws if "result" is not numeric.
        sqlCheckPatientValid(sl)
        nResult = Convert.ToInt16(sl("result"))

        If nResult = 0 Then
            sMsg = "Patient: " + sl("name")
            ' The DOB line is left out when the lookup returns this fixed value.
            If sl("dob") <> "30/12/1899" Then
                sMsg = sMsg + Chr(13) + "DOB: " + sl("dob")
            End If
            If sl("episode") <> "" Then
                sMsg = sMsg + Chr(13) + sl("episode")
            End If


            ' Declining keeps the form open for another attempt.
            If Msg.ShowMsg(sMsg, MsgType.mtConfirm) = MsgBoxResult.No Then
                Me.txtInput.Focus()
                Exit Sub
            End If
            sPatientID = txtInput.Text
            sSite_id = sl("site")

            If txtEpisode.Visible Then
                sEpisode = txtEpisode.Text
            Else
                sEpisode = ""
            End If

            'Add to the display info
            oDisplayInfo.Items.Add("Patient: " + sPatientID)
            If sEpisode <> "" Then
                oDisplayInfo.Items.Add("Episode: " + sEpisode)
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

        ' Lowering the code to 2 lets the following block offer the ID anyway after the warning.
        If nResult = 9 Then
            Msg.ShowMsg("This is an invalid Patient ID", MsgType.mtStop)
            nResult = 2
            'Use the prompt mode anyways...
            txtInput.Focus()
        End If
        If nResult = 2 Then 'no name
            sMsg = "Use " + Me.txtInput.Text + " as Patient ID?"
            If Msg.ShowMsg(sMsg, MsgType.mtConfirm) = MsgBoxResult.Yes Then
                sPatientID = txtInput.Text

                If txtEpisode.Visible Then
                    sEpisode = txtEpisode.Text
                Else
                    sEpisode = ""
                End If

                'Add to the display info
                oDisplayInfo.Items.Add("Patient: " + sPatientID)
                If sEpisode <> "" Then
                    oDisplayInfo.Items.Add("Episode: " + sEpisode)
                End If

                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            Else
                txtInput.Focus()
                Exit Sub
            End If
        End If

        ' The selection form receives the same sl; its Site_ID replaces the lookup's site, and
        ' Cancel returns to input.
        If nResult = 8 Then
            Dim frmName As New frmSelectMRN
            Dim dr As DialogResult
            Try
                frmName.Init(sl)
                dr = frmName.ShowDialog()

                If dr = Windows.Forms.DialogResult.Cancel Then
                    txtInput.Focus()
                    Exit Sub
                End If

                sSite_id = frmName.Site_ID
                sPatientID = txtInput.Text
                If txtEpisode.Visible Then
                    sEpisode = txtEpisode.Text
                Else
                    sEpisode = ""
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Finally
                ' Runs on every path, including the early Exit Sub on Cancel.
                frmName.Dispose()
            End Try
        End If
    End Sub

    Private Sub txtEpisode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEpisode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the episode box always submits.
            cmdOK_LinkClicked(sender, Nothing)
        End If
    End Sub


    Private Sub btnSip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSip.Click
        ' Shows or hides the soft input panel depending on SipOn.
        If SipOn = True Then
            Utility.HideSip()
        Else
            Utility.ShowSip()
        End If
    End Sub


    ''' <summary>
    ''' Hides an open input panel so it does not stay up after the form closes.
    ''' </summary>
    Private Sub FrmInputPatient_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If SipOn = True Then
            Utility.HideSip()
        End If
    End Sub

    ''' <summary>
    ''' Writes the choice into the shared setup list, so Init on later uses of the form starts in
    ''' the same mode.
    ''' </summary>
    Private Sub lbEpisode_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbEpisode.LinkClicked
        If lbEpisode.Text = "Don't show Episode information" Then
            lbEpisode.Text = "Show Episode information"
            lbEpiText.Visible = False
            txtEpisode.Visible = False
            NORVATECIni.slSetup.Item("NOEPISODE") = "YES"
        Else
            lbEpisode.Text = "Don't show Episode information"
            lbEpiText.Visible = True
            txtEpisode.Visible = True
            NORVATECIni.slSetup.Item("NOEPISODE") = "NO"
        End If

    End Sub


    Private Sub cmdOK_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.TextChanged

    End Sub


    ''' <summary>
    ''' Empty or whitespace-only text relabels the button "Skip" in pre-allocation mode, matching
    ''' the empty-input check in cmdOK_LinkClicked.
    ''' </summary>
    Private Sub txtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
        If currentRec.mPreAllocFlag = 1 Then
            If Trim(txtInput.Text).Length = 0 Then
                cmdOK.Text = "Skip"
            Else
                cmdOK.Text = "OK"
            End If
        End If

    End Sub
End Class
