' Records a stock take for one store. Store names and IDs are loaded from account.txt into two
' parallel combo boxes, so a name's index finds its ID. Scanning builds a STOCKTAKERECORD and
' collects scanned items in the shared sldata_col, asking for a quantity, serial or lot number by
' product type. It then shows a check dialog: OK saves one record per collected item, otherwise
' scanning resumes. Reset saves a RESETSTOCKRECORD for the selected store after a Yes
' confirmation.
Imports System.Windows.Forms
Imports OpenNETCF.Windows.Forms

Public Class frmStockTake
    'Procedure "btnScan_LinkClicked" second Screen
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        StartFullScreen(Me, lblDummy)

    End Sub


    Private Sub frmStockTake_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetStoreData(cbStores.Items, cbStoreIDs.Items)

        If cbStores.Items.Count > 0 Then cbStores.SelectedIndex = 0

    End Sub


    Private Sub cmdCancel_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancel.LinkClicked
        Me.Close()
    End Sub


    Private Sub btnScan_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnScan.LinkClicked
        ' With no store to choose there is nothing to count.
        If cbStores.SelectedIndex = -1 Then Exit Sub

        ' currentRec is reused for every item: the header fields set here stay the same, while the
        ' per-item fields are overwritten from each entry when saving.
        currentRec = New BaseRecord(STOCKTAKERECORD)
        currentRec.SetDateAndTime()
        currentRec.OperatorID = Op_Inst.OpCode
        currentRec.StoreLoc1 = CStr(cbStoreIDs.Items(cbStores.SelectedIndex))

        oDisplayInfo.Items.Clear()
        oDisplayInfo.Items.Add("OpID: " & Op_Inst.OpCode)
        oDisplayInfo.Items.Add("Store: " & currentRec.StoreLoc1)

        Dim fOK, fExitLvl As Boolean
        Dim items As StringList = New StringList
        Dim oDialog As frmProcCheck

        ' sldata_col is emptied at the start of each session, so items from an earlier scan are
        ' not saved again.
        If sldata_col Is Nothing Then sldata_col = New StringListCollection
        sldata_col.Clear()

        iLastItemScanned = oDisplayInfo.Items.Add(" ")              'Position validation line after last item scanned.
        iPartNoInx = 0                                              'This field is used as an index only on certain screens.
        fExitLvl = False
        ' Each pass scans until GetScanItemFF returns False, then asks for confirmation; apart
        ' from a cancelled prompt, only OK ends the loop, so a declined check keeps the collected
        ' items and returns to scanning.
        While Not fExitLvl
            fOK = GetScanItemFF(items)
            While fOK

                currentRec.ProductID = items("prodcode")
                currentRec.SerialNo = items("serialno")
                currentRec.Quantity = 1
                items("qty") = 1
                currentRec.LotNo = ""
                items("lotno") = ""
                currentRec.pType = items("prodtype")

                Select Case items("prodtype")
                    Case "P" 'Pack
                        sldata_col.Add(items)
                    Case "S" 'Store Item
                        ' Cancelling a prompt abandons the whole session: currentRec is dropped
                        ' and nothing collected so far is saved.
                        If Not GetQuantityFF(currentRec.Quantity, "", "") Then
                            currentRec = Nothing
                            Exit Sub
                        End If
                        items("qty") = currentRec.Quantity
                        sldata_col.Add(items)
                    Case "B" 'Batched Item
                        If Not GetSerialNoFF(currentRec.SerialNo, currentRec.PartNo) Then
                            currentRec = Nothing
                            Exit Sub
                        End If
                        items("serialno") = currentRec.SerialNo
                        sldata_col.Add(items)
                    Case "T" 'Tranche (Lot Numbered Item)
                        If Not GetLotNoFF(currentRec.LotNo, currentRec.PartNo) Then
                            currentRec = Nothing
                            ' Unlike the other prompts, a cancelled lot or quantity prompt also
                            ' sets the form's DialogResult to OK.
                            Me.DialogResult = DialogResult.OK
                            Exit Sub
                        End If
                        items("lotno") = currentRec.LotNo
                        If Not Qty.GetQuantityFF(currentRec.Quantity, "", "") Then
                            currentRec = Nothing
                            Me.DialogResult = DialogResult.OK
                            Exit Sub
                        End If
                        items("qty") = currentRec.Quantity
                        sldata_col.Add(items)
                    Case "C" 'Consumable
                        ' Consumables, and any type not listed, are not added to the collection.
                        MsgBox("Cannot stocktake Consumable Packs", MsgBoxStyle.Exclamation)
                End Select

                items.Clear()
                fOK = GetScanItemFF(items)

            End While
            oDialog = New frmProcCheck()
            Try
                oDialog.Init("stock")
                If oDialog.ShowDialog() = DialogResult.OK Then     ' Do not check here.
                    fExitLvl = True
                End If
            Finally
                oDialog.Dispose()
            End Try

            'If fExitLvl = true OK was chosen in calling.
            'If OK was not chosen then more items were scanned.

            If fExitLvl = True AndAlso sldata_col.Count > 0 Then   ' Possible for break (back) option to corrupt sldata_col
                For Each items In sldata_col
                    currentRec.ProductID = items("prodcode")
                    currentRec.SerialNo = items("serialno")
                    currentRec.Quantity = items("qty")
                    currentRec.LotNo = items("lotno")
                    currentRec.pType = items("prodtype")

                    ' Each item is saved as its own record, sharing the date, operator and store
                    ' set before scanning.
                    currentRec.Save()

                Next
                currentRec = Nothing
            End If
        End While

        sldata_col = Nothing
    End Sub


    Private Sub btnReset_LinkClicked(ByVal sender As System.Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnReset.LinkClicked
        If cbStores.SelectedIndex = -1 Then Exit Sub
        ' Only a Yes answer saves the reset record; it carries the operator and store ID but no
        ' scanned items.
        If MsgBox("Delete all stock records for " & cbStores.SelectedItem & " Are you sure?", MsgBoxStyle.YesNo, "") = vbYes Then
            currentRec = New BaseRecord(RESETSTOCKRECORD)
            currentRec.OperatorID = Op_Inst.OpCode
            currentRec.StoreLoc1 = CStr(cbStoreIDs.Items(cbStores.SelectedIndex))
            currentRec.Save()
        End If
    End Sub


    ''' <summary>
    ''' Fills the two collections in step, one entry per line, so index i of slNames names the store
    ''' whose ID is at index i of slIDs.
    ''' </summary>
    Public Sub GetStoreData(ByRef slNames As System.Windows.Forms.ComboBox.ObjectCollection, ByRef slIDs As System.Windows.Forms.ComboBox.ObjectCollection)
        ' store Id is in cols 1-20
        ' store Description is in cols 21-40

        Dim sl_in As IO.StreamReader
        Dim s As String

        slNames.Clear()
        slIDs.Clear()

        ' The True argument lets the reader detect the file's encoding from its byte order mark.
        sl_in = New IO.StreamReader(dataDir & "account.txt", True)
        Try
            Do
                s = sl_in.ReadLine
                If Not s Is Nothing Then
                    ' Each line must be at least 40 characters, since Substring(20, 20) reads
                    ' columns 21 to 40; both fields are trimmed of padding.
                    slNames.Add(Trim(s.Substring(20, 20)))
                    slIDs.Add(Trim(s.Substring(0, 20)))
                End If
            Loop Until s Is Nothing
        Finally
            ' Closing in Finally releases the file even if reading fails.
            sl_in.Close()
        End Try

    End Sub
End Class
