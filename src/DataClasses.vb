''' <summary>
''' Holds simple data values and builds event records that are appended to a text file. OpData,
''' EquipData, BatchData and StoreData are plain field holders whose constructors call clear, which
''' sets every string to empty and, where present, the integer id to -1, so a new object and a
''' cleared one look the same. BaseRecord is created with a record-type letter and stamps the
''' current time at once. Callers then fill properties and public fields and call Save, which picks
''' the line layout by that letter and appends one line to scanned.dat under dataDir. Fixed widths
''' come from PropVal, so what Save writes depends on whether a field was set through its property
''' or assigned directly.
''' </summary>
Public Class OpData
    Public permission As String
    Public OpCode As String
    Public OpName As String
    Public StaffID As Integer

    ''' <summary>
    ''' Resets every field so the object can be reused: the strings become empty and StaffID becomes
    ''' -1, the same state New gives.
    ''' </summary>
    Public Sub clear()
        permission = ""
        OpCode = ""
        OpName = ""
        StaffID = -1
    End Sub

    Public Sub New()
        clear()
    End Sub
End Class

Public Class EquipData
    Public CycleID As String
    Public CycleName As String
    Public ID As String
    Public Equip As String
    Public TypeID As String

    ''' <summary>
    ''' Resets every field to empty; New calls this so that a fresh object and a cleared one match.
    ''' </summary>
    Public Sub clear()
        CycleID = ""
        CycleName = ""
        ID = ""
        Equip = ""
        TypeID = ""
    End Sub

    Public Sub New()
        clear()
    End Sub
End Class

Public Class BatchData
    Public instruction As String
    Public batchno As String
    Public title As String

    ''' <summary>
    ''' Resets the three fields to empty, both from New and when a caller reuses the object.
    ''' </summary>
    Public Sub clear()
        instruction = ""
        batchno = ""
        title = ""
    End Sub

    Public Sub New()
        clear()
    End Sub
End Class

Public Class StoreData
    Public sstep As String
    Public accno As String
    Public cc As String
    Public detail As String
    Public title As String
    Public storeid As Integer

    ''' <summary>
    ''' Strings become empty and storeid becomes -1, not 0, so a cleared object never carries a
    ''' stale numeric id.
    ''' </summary>
    Public Sub clear()
        sstep = ""
        accno = ""
        cc = ""
        detail = ""
        title = ""
        storeid = -1
    End Sub

    Public Sub New()
        clear()
    End Sub
End Class

'Base record definition
''' <summary>
''' One scanned event, which Save writes to scanned.dat as a single line of key=value fields. Most
''' setters pad or cut the value to a fixed width through PropVal, and the getters return it
''' trimmed.
''' </summary>
Public Class BaseRecord
    ''' <summary>
    ''' Set only in New. Its letter picks the line layout in Save, and a letter that no Case matches
    ''' writes nothing to the file.
    ''' </summary>
    Private mRecordType As String
    ''' <summary>
    ''' Always 12 characters in the form ddMMyyyyHHmm once New has run. Save cuts it at fixed
    ''' offsets, so that format must keep this length.
    ''' </summary>
    Private mDateAndTime As String
    ''' <summary>
    ''' Stored exactly as given, with no padding or cut. SetDefaultBatch builds an 18-character
    ''' value here.
    ''' </summary>
    Private mBatchNo As String
    Private mSterilID As String
    Private mProductID As String
    Private mSerialNo As String
    ''' <summary>
    ''' Holds the serial padded or cut to 20 characters, while mSerialNo keeps only 14; the SerialNo
    ''' setter fills both.
    ''' </summary>
    Private mSerial20 As String
    Private mOperatorID As String
    Private mOPID2 As String
    Private mCycleID As String
    Private mCycleNo As String
    Private mStatus As String
    Private mStoreLoc1 As String
    Private mReturnReason As String
    Private mQty As String
    Private mStoreLoc2 As String
    Private mLotNo As String
    Private mPatientID As String
    Private mEpisode As String
    Private mReturnTo As String
    Private mProcessedItem As String
    Private mType As String
    Private mProcDate As String
    Private mPrivPatient As String
    Private mProvider_ref As String
    Private mProc_id As String
    Private mSupplier As String
    Private mPartNo As String
    Private mSiteID As String
    Private mPatientSite As String
    Private mDiscReason As String
    Private mStocktakeID As String
    ''' <summary>
    ''' New sets only some of these public fields. mStaffid, mSupplierListId, mStoreCatalogueId,
    ''' mTelmeTorId and mPOHID stay 0 until the caller sets them, and Save writes that 0 to the file.
    ''' </summary>
    Public mStaffid As Integer
    Public mSupplierListId As Integer
    Public mStoreCatalogueId As Integer
    Public mTelmeTorId As Integer
    Public mPONumber As String
    Public mTheatreID As Integer
    Public mPreAllocFlag As Integer
    Public mMRNSkipped As Integer
    Public mPreAllocRef As String
    Public mSurgeonID As Integer
    Public mProcedureID As Integer
    Public mPrefCardID As Integer
    Public mPOHID As Integer
    Public mRoom As String
    ''' <summary>
    ''' Written only by layout C.
    ''' </summary>
    Public mStockType As Integer

    'Properties
    Public ReadOnly Property DateAndTime() As String
        Get
            ' Returned untrimmed; it carries no padding, because SetDateAndTime always produces 12
            ' digits.
            Return mDateAndTime
        End Get
    End Property

    Public Property BatchNo() As String
        Get
            Return mBatchNo.Trim
        End Get
        Set(ByVal Value As String)
            ' Stored without PropVal, so the value reaches Save as given; only the getter trims
            ' it.
            mBatchNo = Value
        End Set
    End Property

    Public Property SterilID() As String
        Get
            Return mSterilID.Trim
        End Get
        Set(ByVal Value As String)
            ' PropVal cuts to 10 or pads to 10, so "ST1" is stored with seven trailing spaces, and
            ' the getter trims them off again.
            mSterilID = PropVal(Value, 10)
        End Set
    End Property

    Public Property ProductID() As String
        Get
            Return mProductID.Trim
        End Get
        Set(ByVal Value As String)
            mProductID = PropVal(Value, 25)
        End Set
    End Property

    Public Property SerialNo() As String
        Get
            Return mSerialNo.Trim
        End Get
        Set(ByVal Value As String)
            ' The value is stored twice: cut or padded to 14 here and to 20 through Serial20. A
            ' 17-character serial is cut to its first 14 here but kept whole in mSerial20.
            mSerialNo = PropVal(Value, 14)
            ' Layouts B, C, D, G and M write mSerial20, while A, E, F and J write mSerialNo, so
            ' both copies must stay in step.
            Me.Serial20 = Value
        End Set
    End Property

    Public Property SiteID() As String
        Get
            Return mSiteID.Trim
        End Get
        Set(ByVal Value As String)
            ' No PropVal here, so the site value is written to the file at whatever length it has.
            mSiteID = Value
        End Set
    End Property

    Public Property PatientSite() As String
        Get
            Return mPatientSite.Trim
        End Get
        Set(ByVal Value As String)
            mPatientSite = Value
        End Set
    End Property


    ''' <summary>
    ''' Can also be set on its own after SerialNo to change only the 20-wide copy, leaving mSerialNo
    ''' as it was.
    ''' </summary>
    Public Property Serial20() As String
        Get
            Return mSerial20.Trim
        End Get
        Set(ByVal Value As String)
            mSerial20 = PropVal(Value, 20)
        End Set
    End Property

    Public Property OperatorID() As String
        Get
            Return mOperatorID.Trim
        End Get
        Set(ByVal Value As String)
            mOperatorID = PropVal(Value, 16)
        End Set
    End Property

    Public Property OpID2() As String
        Get
            Return mOPID2.Trim
        End Get
        Set(ByVal Value As String)
            mOPID2 = PropVal(Value, 16)
        End Set
    End Property

    Public Property CycleID As String
        Get
            Return mCycleID.Trim
        End Get
        Set(ByVal Value As String)
            ' Only two characters are kept: "123" becomes "12" and "7" becomes "7" plus one space.
            mCycleID = PropVal(Value, 2)
        End Set
    End Property

    Public Property Supplier() As String
        Get
            Return mSupplier.Trim
        End Get
        Set(ByVal Value As String)
            mSupplier = PropVal(Value, 20)
        End Set
    End Property


    Public Property CycleNo() As String
        Get
            Return mCycleNo.Trim
        End Get
        Set(ByVal Value As String)
            mCycleNo = PropVal(Value, 20)
        End Set
    End Property

    Public ReadOnly Property RecordType() As String
        Get
            Return mRecordType
        End Get
    End Property

    Public Property Quantity() As String
        Get
            Return mQty.Trim
        End Get
        Set(ByVal Value As String)
            ' The width passed is the value's own length, so a non-empty value passes through
            ' unchanged; an empty one becomes a single space through PropVal.
            mQty = PropVal(Value, Value.Length)
        End Set
    End Property

    Public Property StoreLoc1() As String
        Get
            Return mStoreLoc1.Trim
        End Get
        Set(ByVal Value As String)
            mStoreLoc1 = PropVal(Value, 20)
        End Set
    End Property

    Public Property StoreLoc2() As String
        Get
            Return mStoreLoc2.Trim
        End Get
        Set(ByVal Value As String)
            mStoreLoc2 = PropVal(Value, 20)
        End Set
    End Property

    Public Property Status() As String
        Get
            ' Unlike the getters around it, this returns the stored value with its padding to 20,
            ' and layouts F, H and K write it in that padded form.
            Return mStatus
        End Get
        Set(ByVal Value As String)
            mStatus = PropVal(Value, 20)
        End Set
    End Property

    Public Property ReturnReason() As String
        Get
            Return mReturnReason.Trim
        End Get
        Set(ByVal Value As String)
            mReturnReason = PropVal(Value, 30)
        End Set
    End Property

    Public Property LotNo() As String
        Get
            Return mLotNo.Trim
        End Get
        Set(ByVal Value As String)
            mLotNo = PropVal(Value, 20)
        End Set
    End Property

    Public Property PartNo() As String
        Get
            Return mPartNo.Trim
        End Get
        Set(ByVal Value As String)
            mPartNo = PropVal(Value, 35)
        End Set
    End Property

    Public Property PatientID() As String
        Get
            Return mPatientID.Trim
        End Get
        Set(ByVal Value As String)
            mPatientID = PropVal(Value, 20)
        End Set
    End Property

    Public Property Episode() As String
        Get
            Return mEpisode.Trim
        End Get
        Set(ByVal Value As String)
            mEpisode = PropVal(Value, 15)
        End Set
    End Property

    Public Property StocktakeID() As String
        Get
            Return mStocktakeID.Trim
        End Get
        Set(ByVal Value As String)
            mStocktakeID = PropVal(Value, 10)
        End Set
    End Property

    ''' <summary>
    ''' This property and the seven below it store and return values exactly as given, with no
    ''' PropVal and no trim.
    ''' </summary>
    Public Property ProcessedItem() As String
        Get
            Return mProcessedItem
        End Get
        Set(ByVal Value As String)
            mProcessedItem = Value
        End Set
    End Property

    Public Property pType() As String
        Get
            Return mType
        End Get
        Set(ByVal Value As String)
            mType = Value
        End Set
    End Property

    Public Property ReturnTo() As String
        Get
            Return mReturnTo
        End Get
        Set(ByVal Value As String)
            mReturnTo = Value
        End Set
    End Property

    Public Property ProcDate() As String
        Get
            Return mProcDate
        End Get
        Set(ByVal Value As String)
            mProcDate = Value
        End Set
    End Property

    Public Property PrivPatient() As String
        Get
            Return mPrivPatient
        End Get
        Set(ByVal Value As String)
            mPrivPatient = Value
        End Set
    End Property

    Public Property provider_ref() As String
        Get
            Return mProvider_ref
        End Get
        Set(ByVal Value As String)
            mProvider_ref = Value
        End Set
    End Property

    Public Property discreason() As String
        Get
            Return mDiscReason
        End Get
        Set(ByVal Value As String)
            mDiscReason = Value
        End Set
    End Property

    Public Property proc_id() As String
        Get
            Return mProc_id
        End Get
        Set(ByVal Value As String)
            mProc_id = Value
        End Set
    End Property


    ''' <summary>
    ''' Fits a value to a fixed width for the record line. A longer value is cut to its first lgth
    ''' characters and a shorter one is padded on the right with spaces. Nothing or an empty string
    ''' gives a single space whatever lgth is, so a field set to "" holds one blank, not lgth
    ''' blanks. With lgth 5, "ABCDEFG" gives "ABCDE" and "AB" gives "AB" plus three spaces.
    ''' </summary>
    Public Function PropVal(ByVal Val As String, ByVal lgth As Integer) As String
        If Val Is Nothing Then
            Return " "
        ElseIf Val.Length = 0 Then
            Return " "
        ElseIf Val.Length > lgth Then
            Return Val.Substring(0, lgth)
        Else
            Return Val.PadRight(lgth)
        End If
    End Function

    'public methods
    Public Sub New(ByVal Val As String)
        mRecordType = Val
        ' The time is stamped at construction, not at Save; call SetDateAndTime again before Save
        ' if the record should carry the moment of writing.
        SetDateAndTime()
        mBatchNo = "" 'set s/b first
        ' Setting fields through their properties runs PropVal, so each of these starts as a
        ' single space, while the fields assigned directly below start empty. Save writes either
        ' form as it is.
        SterilID = ""
        ProductID = ""
        ' Also sets mSerial20 to a single space through the Serial20 setter.
        SerialNo = ""
        OperatorID = ""
        OpID2 = ""
        CycleID = ""
        CycleNo = ""
        StoreLoc1 = ""
        StoreLoc2 = ""
        ReturnReason = ""
        Quantity = ""
        LotNo = ""
        PatientID = ""
        mEpisode = ""
        ' These defaults of "S", "P" and "N" are written as returnto and processeditem in layout G
        ' and as pp in layout C unless the caller changes them.
        ReturnTo = "S"
        ProcessedItem = "P"
        mType = ""
        mProcDate = ""
        mPrivPatient = "N"
        mSupplier = ""
        mPartNo = ""
        mSiteID = ""
        mPatientSite = ""
        mDiscReason = ""
        mStocktakeID = ""
        mPONumber = ""
        ' The four ids set to -1 here appear as -1 in layout C unless the caller assigns them,
        ' while the two flags and mStockType start at 0.
        mTheatreID = -1
        mPreAllocFlag = 0
        mMRNSkipped = 0
        mPreAllocRef = ""
        mSurgeonID = -1
        mProcedureID = -1
        mPrefCardID = -1
        mRoom = ""
        mStockType = 0
    End Sub

    ''' <summary>
    ''' Replaces the batch number with a unit prefix followed by the current time, giving 5 + 12 + 1
    ''' = 18 characters.
    ''' </summary>
    Public Sub SetDefaultBatch()
        Dim BatchPrefix As String

        'set the batch prefix
        BatchPrefix = NORVATECIni.slSetup("UNIT ID")
        ' The prefix is forced to exactly five characters: "ABCDEFG" is cut to "ABCDE" and "AB" is
        ' left-padded to three spaces plus "AB".
        If Len(BatchPrefix) > 5 Then BatchPrefix = BatchPrefix.Substring(0, 5)
        While Len(BatchPrefix) < 5 : BatchPrefix = " " & BatchPrefix : End While
        ' The time part is twelve digits running from the two-digit year down to the seconds in
        ' 24-hour form, and the record ends with a single trailing space.
        mBatchNo = BatchPrefix & System.DateTime.Now.ToString("yyMMddHHmmss") & " "
    End Sub

    ''' <summary>
    ''' Uses a 24-hour clock. The result is always 12 characters, which the Substring(0, 8) and
    ''' Substring(8, 4) calls in Save depend on.
    ''' </summary>
    Public Sub SetDateAndTime() ' day month year hours mins
        mDateAndTime = System.DateTime.Now.ToString("ddMMyyyyHHmm")
    End Sub

    ''' <summary>
    ''' Appends one line for this record to scanned.dat. The line starts with type= followed by the
    ''' letter, and each field is written as name=value and closed by ||. The site setting is read
    ''' again on every call, so the site written is the one in effect at save time.
    ''' </summary>
    Public Sub Save()
        'write the record to the data file
        Dim OutFile As System.IO.StreamWriter = Nothing
        ' Declared here because the Catch below reuses this variable instead of declaring its own;
        ' its type limits the catch to IOException.
        Dim FileErr As System.IO.IOException

        'open the text file if it exists for appending or write if not found
        'thus it is created.
        Try
            ' The second argument opens the file for appending, creating it if it does not exist.
            ' The file name is joined to dataDir without a separator, so dataDir must carry its
            ' own trailing one.
            OutFile = New System.IO.StreamWriter(dataDir & "scanned.dat", True)
            ' When the letter matches no Case, the file is still opened or created but no line is
            ' written.
            Select Case mRecordType
                Case "A"
                    ' Writes the padded fields as stored, so a line holds fixed-width values such
                    ' as a 10-wide steriliserid and a 14-wide serialno.
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||datetime=" + mDateAndTime + _
                            "||batchno=" + mBatchNo + _
                            "||steriliserid=" + mSterilID + _
                            "||productid=" + mProductID + _
                            "||serialno=" + mSerialNo + _
                            "||operatorid=" + mOperatorID + _
                            "||staffid=" + CStr(mStaffid) + _
                            "||cycleid=" + mCycleID + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||cycleno=" + mCycleNo + "||")

                ' The date field is characters 0 to 7 of mDateAndTime, ddMMyyyy, and hhmm is
                ' characters 8 to 11; a stamp ending in 1435 gives hhmm=1435.
                Case "B"
                    'mstoreloc1 is location, store/change/decontam
                    'mstoreloc2 is change new location
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||storeloc1=" + mStoreLoc1 + _
                            "||staffid=" + CStr(mStaffid) + _
                            "||storeloc2=" + mStoreLoc2 + _
                            "||date=" + mDateAndTime.Substring(0, 8) + _
                            "||productid=" + mProductID + _
                            "||serialno=" + mSerial20 + _
                            "||partno=" + mPartNo + _
                            "||qty=" + mQty + _
                            "||ptype=" + mType + _
                            "||operatorid=" + mOperatorID + _
                            "||hhmm=" + mDateAndTime.Substring(8, 4) + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||lotno=" + mLotNo + "||")

                ' Here every field whose setter pads to a fixed width is passed through Trim, so
                ' this line carries no padding; the fields assigned directly, mQty and mType are
                ' written as stored.
                Case "C"
                    OutFile.WriteLine( _
                           "type=" + mRecordType + _
                                "||patientid=" + Trim(mPatientID) + _
                                "||episode=" + Trim(mEpisode) + _
                                "||date=" + mDateAndTime.Substring(0, 8) + _
                                "||productid=" + Trim(mProductID) + _
                                "||serialno=" + Trim(mSerial20) + _
                                "||qty=" + mQty + _
                                "||ptype=" + mType + _
                                "||operatorid=" + Trim(mOperatorID) + _
                                "||storeloc1=" + Trim(mStoreLoc1) + _
                                "||hhmm=" + mDateAndTime.Substring(8, 4) + _
                                "||lotno=" + Trim(mLotNo) + _
                                "||partno=" + Trim(mPartNo) + _
                                "||pp=" + mPrivPatient + _
                                "||provider_ref=" + mProvider_ref + _
                                "||proc_id=" + mProc_id + _
                                "||prefcardid=" + mPrefCardID.ToString + _
                                "||surgeonid=" + mSurgeonID.ToString + _
                                "||procedureid=" + mProcedureID.ToString + _
                                "||site_id=" + mSiteID + _
                                "||patientsite=" + mPatientSite + _
                                "||procdate=" + mProcDate + _
                                "||prealloc=" + mPreAllocFlag.ToString + _
                                "||mrnskipped=" + mMRNSkipped.ToString + _
                                "||staffid=" + CStr(mStaffid) + _
                                "||theatreid=" + mTheatreID.ToString + _
                                "||room=" + mRoom + _
                                "||site=" + NORVATECIni.slSetup("SITE") + _
                                "||preallocref=" + mPreAllocRef + _
                                "||stocktype=" + mStockType.ToString + _
                                "||")

                ' Same fields as layout B except storeloc1, with the serial taken from the 20-wide
                ' copy.
                Case "D"

                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||storeloc2=" + mStoreLoc2 + _
                            "||date=" + mDateAndTime.Substring(0, 8) + _
                            "||productid=" + mProductID + _
                            "||serialno=" + mSerial20 + _
                            "||partno=" + mPartNo + _
                            "||qty=" + mQty + _
                            "||ptype=" + mType + _
                            "||operatorid=" + mOperatorID + _
                            "||hhmm=" + mDateAndTime.Substring(8, 4) + _
                            "||staffid=" + CStr(mStaffid) + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||lotno=" + mLotNo + _
                            "||")

                ' Takes the serial from the 14-wide mSerialNo and writes returnreason padded to
                ' 30.
                Case "E"
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||storeloc2=" + mStoreLoc2 + _
                            "||date=" + mDateAndTime.Substring(0, 8) + _
                            "||productid=" + mProductID + _
                            "||serialno=" + mSerialNo + _
                            "||operatorid=" + mOperatorID + _
                            "||staffid=" + CStr(mStaffid) + _
                            "||hhmm=" + mDateAndTime.Substring(8, 4) + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||returnreason=" + mReturnReason + "||")

                ' Writes the full twelve-character datetime rather than separate date and hhmm
                ' fields.
                Case "F"
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||datetime=" + mDateAndTime + _
                            "||serialno=" + mSerialNo + _
                            "||operatorid=" + mOperatorID + _
                            "||staffid=" + CStr(mStaffid) + _
                            "||status=" + mStatus + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||cycleno=" + mCycleNo + "||")

                ' The reason field comes from discreason, and returnto and processeditem keep
                ' their constructor defaults unless the caller sets them.
                Case "G"
                    'return from theatre product
                    OutFile.WriteLine( _
                        "type=" + mRecordType + _
                        "||storeloc1=" + mStoreLoc1 + _
                        "||date=" + mDateAndTime.Substring(0, 8) + _
                        "||productid=" + mProductID + _
                        "||serialno=" + mSerial20 + _
                        "||qty=" + mQty + _
                        "||ptype=" + mType + _
                        "||operatorid=" + mOperatorID + _
                        "||hhmm=" + mDateAndTime.Substring(8, 4) + _
                        "||lotno=" + mLotNo + _
                        "||partno=" + mPartNo + _
                        "||returnto=" + mReturnTo + _
                        "||processeditem=" + mProcessedItem + _
                        "||episode=" + mEpisode + _
                        "||patientid=" + mPatientID + _
                        "||reason=" + mDiscReason + _
                        "||patientsite=" + mPatientSite + _
                        "||staffid=" + CStr(mStaffid) + _
                        "||site=" + NORVATECIni.slSetup("SITE") + _
                        "||procdate=" + mProcDate + _
                        "||")

                ' Layout H and layout K write the same fields in the same order; only the type
                ' letter differs.
                Case "H"
                    'close cycle
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||datetime=" + mDateAndTime + _
                            "||operatorid=" + mOperatorID + _
                            "||status=" + mStatus + _
                            "||cycleno=" + mCycleNo + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||batchno=" + mBatchNo + "||")

                ' Same fields as layout A without staffid.
                Case "J"
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||datetime=" + mDateAndTime + _
                            "||batchno=" + mBatchNo + _
                            "||steriliserid=" + mSterilID + _
                            "||productid=" + mProductID + _
                            "||serialno=" + mSerialNo + _
                            "||operatorid=" + mOperatorID + _
                            "||cycleid=" + mCycleID + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||cycleno=" + mCycleNo + "||")

                Case "K"
                    'return from theatre pack
                    OutFile.WriteLine( _
                          "type=" + mRecordType + _
                          "||datetime=" + mDateAndTime + _
                          "||operatorid=" + mOperatorID + _
                          "||status=" + mStatus + _
                          "||cycleno=" + mCycleNo + _
                          "||site=" + NORVATECIni.slSetup("SITE") + _
                          "||batchno=" + mBatchNo + "||")

                ' Writes no date or time fields; the stocktake id is padded to 10.
                Case "L"
                    OutFile.WriteLine( _
                            "type=" + mRecordType + _
                            "||operatorid=" + mOperatorID + _
                            "||productid=" + mProductID + _
                            "||stocktakeid=" + mStocktakeID + _
                            "||qty=" + mQty + _
                            "||staffid=" + CStr(mStaffid) + _
                            "||ptype=" + mType + _
                            "||site=" + NORVATECIni.slSetup("SITE") + _
                            "||opid2=" + mOPID2 + "||")


                ' Writes no date or time fields; the serial comes from the 20-wide copy.
                Case "M" 'general removal going to xprod
                    OutFile.WriteLine( _
                      "type=" + mRecordType + _
                      "||operatorid=" + mOperatorID + _
                      "||storeloc1=" + mStoreLoc1 + _
                      "||productid=" + mProductID + _
                      "||serialno=" + mSerial20 + _
                      "||qty=" + mQty + _
                      "||lotno=" + mLotNo + _
                      "||staffid=" + CStr(mStaffid) + _
                      "||partno=" + mPartNo + _
                      "||site=" + NORVATECIni.slSetup("SITE") + _
                      "||ptype=" + mType + "||")


                ' Carries no product fields: only who scanned, which patient and episode, and the
                ' procedure date.
                Case "P" 'Prefcards batch
                    OutFile.WriteLine( _
                          "type=" + mRecordType + _
                          "||operatorid=" + mOperatorID + _
                          "||patientid=" + mPatientID + _
                          "||episode=" + mEpisode + _
                          "||staffid=" + CStr(mStaffid) + _
                          "||site=" + NORVATECIni.slSetup("SITE") + _
                          "||procdate=" + mProcDate + "||")

                ' The store location is trimmed and written as storeid, and maqsid is taken from
                ' mTelmeTorId.
                Case "O" 'Stock Requisition
                    OutFile.WriteLine( _
                          "type=" + mRecordType + _
                          "||staffid=" + CStr(mStaffid) + _
                          "||maqsid=" + CStr(mTelmeTorId) + _
                          "||storeid=" + Trim(mStoreLoc1) + _
                          "||SupplierListId=" + CStr(mSupplierListId) + _
                          "||StoreCatalogueId=" + CStr(mStoreCatalogueId) + _
                          "||site=" + NORVATECIni.slSetup("SITE") + _
                          "||qty=" + mQty + "||")

                ' Also writes maqsid from mTelmeTorId; pohid is written as an integer.
                Case "R" 'Buy-In from order
                    OutFile.WriteLine( _
                          "type=" + mRecordType + _
                          "||staffid=" + CStr(mStaffid) + _
                          "||PONumber=" + mPONumber + _
                          "||productid=" + mProductID + _
                          "||maqsid=" + CStr(mTelmeTorId) + _
                          "||lotno=" + mLotNo + _
                          "||qty=" + mQty + _
                          "||site=" + NORVATECIni.slSetup("SITE") + _
                          "||pohid=" + mPOHID.ToString + "||")

            End Select
            ' Close flushes the line to disk. The Finally block calls Close again, which has no
            ' effect on a writer that is already closed.
            OutFile.Close()
        Catch FileErr
            ' Only an IOException reaches here. The user sees the message and Save returns
            ' normally, so the caller is not told the line was not written; other exception types
            ' still propagate.
            MsgBox("Could not write record!", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Error writing record")
        Finally
            ' A failed write closes the file too.
            If Not OutFile Is Nothing Then OutFile.Close()
        End Try
    End Sub

End Class
