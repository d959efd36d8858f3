''' <summary>The rules the scanning jobs rest on: lookups in the fixed-width files, record layout, equipment checks.</summary>
Public Class RulesTests

    ''' <summary>
    ''' These are the folder and INI settings the lookups need, without starting the main window.
    ''' </summary>
    Private Shared Sub UseFolders()
        General.find_data_dir("telmetor.net")
        General.NORVATECIni = New General.NORVATECIniRecord
    End Sub

    <Test()>
    Public Sub BinFindFindsEveryKeyOfASortedFileAndReportsMissingOnes()
        UseFolders()
        ' The codes are in the file's sorted order. The first 25 characters of each returned
        ' record hold its padded key.
        Dim codes() As String = {"CONS1", "LOAN1", "PACK1", "PACK2", "STOCK1", "TRACK1"}
        For Each code As String In codes
            Equal(code, Utility.BinFind(General.dataDir & "product.txt", code, 25, 109).Substring(0, 25).Trim(), "record of " & code)
        Next
        ' A lower-case key still finds PACK2.
        Equal("PACK2", Utility.BinFind(General.dataDir & "product.txt", "pack2", 25, 109).Substring(0, 25).Trim(), "case-insensitive fallback")
        ' PACK sorts between records, and ZZZ sorts after the last one. Both return the text NOT
        ' FOUND rather than an exception.
        Equal("NOT FOUND", Utility.BinFind(General.dataDir & "product.txt", "PACK", 25, 109), "key between records")
        Equal("NOT FOUND", Utility.BinFind(General.dataDir & "product.txt", "ZZZ", 25, 109), "key after the last record")
        ' The OK answer is queued before the call, since a missing file raises a modal message box
        ' inside BinFind.
        Dialogs.Answer("OK")
        Equal("NOT FOUND", Utility.BinFind(General.dataDir & "missing.txt", "PACK1", 25, 109), "missing file")
        Equal("Could not search file.", Dialogs.Messages.Single(), "missing file reported")
    End Sub

    <Test()>
    Public Sub Gs1LotIsFoundBehindAnElementOfAi23()
        ' Chr(29), the GS1 group separator, ends the variable-length AI 23 element, so the lot
        ' LOT7 is read after it.
        Equal("LOT7", General.Get_Value_For_GS1_AI("10", "0109501101530003" & "235X1" & Chr(29) & "10LOT7"), "lot")
    End Sub

    <Test()>
    Public Sub SaveWritesFixedWidthFieldsInRecordOrder()
        UseFolders()
        SetIni("SITE", "GENERAL")
        General.NORVATECIni.GetIniValues()
        Dim r As New BaseRecord("B")
        r.StoreLoc1 = "ST01"
        r.StoreLoc2 = "A-STORE-NAME-LONGER-THAN-TWENTY"
        r.ProductID = "STOCK1"
        r.SerialNo = "123456789012"
        r.Quantity = "12"
        r.pType = "S"
        r.OperatorID = "OP1"
        r.LotNo = "LOT7"
        r.mStaffid = 42
        ' A record of another type made before this one is saved leaves this one's type alone.
        Dim other As New BaseRecord("D")
        r.Save()
        Dim dt As String = r.DateAndTime
        ' Fields are written in record order, each as name=value||. Short values are padded with
        ' spaces, and storeloc2 is cut to its first 20 characters. The date and hhmm fields are
        ' the two parts of DateAndTime.
        Equal("type=B||storeloc1=ST01                ||staffid=42||storeloc2=A-STORE-NAME-LONGER-||date=" & dt.Substring(0, 8) &
              "||productid=STOCK1                   ||serialno=123456789012        ||partno=||qty=12||ptype=S||operatorid=OP1             " &
              "||hhmm=" & dt.Substring(8, 4) & "||site=GENERAL||lotno=LOT7                ||", Scanned().Single(), "B line")
    End Sub

    <Test()>
    Public Sub ProcessItemsRefusesUnknownEquipmentAndCycleUntilAKnownOneIsGiven()
        SetIni("SITE", "GENERAL")
        Dim main As frmMain0 = StartMain()
        Dialogs.Type(Of FrmInputOperator)("OP1")
        ' Unknown equipment STER9 and unknown cycle type 09 are each refused with a message, and
        ' the prompt is asked again.
        Dialogs.Type(Of FrmInputEquipment)("STER9")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputEquipment)("STER1")
        Dialogs.Type(Of FrmInputEquipCycle)("09")
        Dialogs.Answer("OK")
        Dialogs.Type(Of FrmInputEquipCycle)("02")
        Dialogs.Type(Of FrmInputItem)("PACK2000000000007")
        ' PACK1 cannot be processed in this equipment, so the only A record is PACK2 with cycle
        ' 02.
        Dialogs.Type(Of FrmInputItem)("PACK1000000000008")
        Dialogs.Answer("OK")
        Dialogs.Click(Of FrmInputItem)("cmdCancel")
        Dialogs.Click(Of frmProcCheck)("btnComplete")
        main.lbProcessItems.PerformClick()

        Equal("Equipment STER9 NOT FOUND|Equipment Cycle Type 09 NOT FOUND|Cannot process item in this equipment type", String.Join("|", Dialogs.Messages), "refusals")
        Equal("PACK2/02", String.Join(" ", ScanningTests.Records("A").Select(Function(a) a("productid") & "/" & a("cycleid"))), "records")
    End Sub

End Class
