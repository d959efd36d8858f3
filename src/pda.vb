Public Class pda

    Dim aReader As Symbol.Generic.Reader = Nothing
    Dim aDevice As Symbol.Generic.Device = Nothing
    Dim aReaderData As Symbol.Generic.ReaderData = Nothing
    Dim aReadNotifyHandler As EventHandler = Nothing
    Private fSendData As GotData
    Dim bScannerEnabled As Boolean

    ''' <summary>
    ''' Returns False if the reader already exists. The scanner is left stopped, so StartRead must
    ''' be called before any scan arrives.
    ''' </summary>
    Public Function Init_Scanner() As Boolean

        If aReader IsNot Nothing Then
            Return False 'already set
        End If

        'setup the barcode reader stuff
        aReader = New Symbol.Barcode.Reader
        aReaderData = aReader.Actions.NewReaderData
        aReader.Actions.Enable()

        aReadNotifyHandler = New EventHandler(AddressOf aReader_ReadNotify)

        bScannerEnabled = True
        StopRead()

        bScannerEnabled = False
        Return True

    End Function

    Private Sub Term_Scanner()

        If aReader IsNot Nothing Then
            aReader.Actions.Disable()
            aReader.Dispose()
            aReader = Nothing
        End If

        If aReaderData IsNot Nothing Then
            aReaderData.Dispose()
            aReaderData = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Must be set before the first scan, because a good read invokes it without a Nothing check.
    ''' </summary>
    Public WriteOnly Property SetSendData() As GotData
        Set(ByVal Value As GotData)
            fSendData = Value
        End Set
    End Property


    Private Sub aReader_ReadNotify(ByVal o As Object, ByVal e As System.EventArgs)
        ' Get the next available read 
        Dim data As Symbol.Generic.ReaderData
        data = aReader.GetNextReaderData
        ' Only use the read if it is a good decode 
        If Not data Is Nothing Then
            ' Only a good decode re-arms the reader through StartRead. After a failed or empty
            ' read no read is pending until StartRead is called again.
            If data.Result = Symbol.Results.SUCCESS Then
                gBarcodeType = data.Source
                Call fSendData.Invoke(data.Text)
                StartRead()
            End If
        End If
    End Sub

    Public Sub StartRead()
        'must be called after a reading from new_io_packet has been made
        Call StopRead()

        If aReader Is Nothing And aReaderData Is Nothing Then
            Exit Sub
        End If

        ' Add NotifyHandler for ReadNotify events 
        AddHandler aReader.ReadNotify, aReadNotifyHandler
        ' Put the data into the ReadData structure and trigger the decode 
        aReader.Actions.Read(aReaderData)
        bScannerEnabled = True
    End Sub


    Public Sub StopRead()

        If aReader IsNot Nothing Then
            ' Remove NotifyHandler for ReadNotify events 
            RemoveHandler aReader.ReadNotify, aReadNotifyHandler
            aReader.Actions.Flush()
            bScannerEnabled = False
        End If

    End Sub

End Class
