' Stages records in a scratch SQL Server Compact database file and then hands them on one row at a
' time through currentRec. CreateDB deletes and recreates the file with a single table named temp,
' whose columns depend on the kind of batch. The Add…ToTemp methods insert rows built from
' key/value lists, and the existence and count functions query that table. The Write… methods read
' every row back, copy its fields onto currentRec and call Save. Each method calls OpenConn, which
' replaces the shared connection and command, and closes them before returning, so these calls
' must not be nested.
Imports System.Data.SqlServerCe
Imports System.Data.Common
Imports System.IO
Imports System.Data.SqlClient

Public Module SQLCEStuff
    ''' <summary>
    ''' Set by CreateDB to build the database file.
    ''' </summary>
    Public mcEngine As SqlCeEngine = Nothing
    ''' <summary>
    ''' Shared by every method and replaced by each OpenConn call, so only one operation can hold
    ''' them at a time.
    ''' </summary>
    Public mcConn As SqlCeConnection = Nothing
    Public scCmd As SqlCeCommand = Nothing

    Public dsTemp As DataSet = Nothing
    Public daTemp As SqlCeDataAdapter = Nothing

    ''' <summary>
    ''' Opens a new connection to the scratch file and makes a fresh, parameter-free command on it.
    ''' Whatever mcConn held before is overwritten without being closed, so every OpenConn is paired
    ''' with a CloseConn.
    ''' </summary>
    Public Sub OpenConn()
        mcConn = New SqlCeConnection("data Source = \diskonchip\telmetor.net\temp.sdf")
        mcConn.Open()
        scCmd = mcConn.CreateCommand()
    End Sub

    ''' <summary>
    ''' Needs a prior OpenConn, because mcConn is used directly and is Nothing until then.
    ''' </summary>
    Public Sub CloseConn()
        mcConn.Close()
        scCmd = Nothing
    End Sub

    Public Sub CreateDB(ByVal sWhich As String)
        ' CreateDatabase throws if the file already exists, so the old file is removed first; this
        ' also discards every row of the previous batch.
        If File.Exists("\diskonchip\telmetor.net\temp.sdf") = True Then
            File.Delete("\diskonchip\telmetor.net\temp.sdf")
        End If
        mcEngine = New SqlCeEngine("Data Source = \diskonchip\telmetor.net\temp.sdf")
        mcEngine.CreateDatabase()
        OpenConn()
        ' sWhich picks one layout. A value that matches none of the five strings leaves no CREATE
        ' TABLE text in the command.
        If sWhich = "processed" Then
            scCmd.CommandText = "create table temp(fID int identity not null primary key, " & _
            "fProdCode nvarchar(25) not null, " & _
            "fSerialNo nvarchar(12) default '', " & _
            "fDesc nvarchar(60) not null) "
        End If
        ' This is the only layout with fPartNo and fStockType, which AddPatDataToTemp and
        ' WritePatData use. Here fSerialNo is fixed-length nchar(12).
        If sWhich = "patient" Then
            scCmd.CommandText = "create table temp(fID int identity not null primary key, " & _
            "fProdCode nvarchar(25) not null, " & _
            "fSerialNo nchar(12) default '', " & _
            "fDesc nvarchar(60) not null, " & _
            "fQty smallint, " & _
            "fLotNo nvarchar(20), " & _
            "fProdType nchar(1), " & _
            "fPartNo nvarchar(35) default '',fStockType smallint)"
        End If

        If sWhich = "stock" Then
            scCmd.CommandText = "create table temp(fID int identity not null primary key, " & _
            "fProdCode nvarchar(25) not null, " & _
            "fDesc nvarchar(100) not null, " & _
            "fQty smallint, " & _
            "fProdType nchar(1) " & _
            ")"
        End If

        If sWhich = "stocktake" Then
            scCmd.CommandText = "create table temp(fID int identity not null primary key, " & _
            "fProdCode nvarchar(25) not null, " & _
            "fSerialNo nvarchar(12) default '', " & _
            "fDesc nvarchar(100) not null, " & _
            "fQty smallint, " & _
            "fLotNo nvarchar(20), " & _
            "fProdType nchar(1) " & _
            ")"
        End If

        ' The cart layout holds only ids and a quantity, matching AddCartDataToTemp and
        ' WriteCartData.
        If sWhich = "cart" Then
            scCmd.CommandText = "create table temp(" & _
                "fID int identity not null primary key, " & _
                "fStaffId int not null, " & _
                "fTelmetorId int not null, " & _
                "fStoreId int not null, " & _
                "fQty smallint, " & _
                "fSupplierListId int not null, " & _
                "fStoreCatalogueId int not null " & _
                ")"
        End If

        ' A failed CREATE is shown in a message box rather than thrown, and the Finally closes the
        ' connection either way.
        Try
            scCmd.ExecuteNonQuery()
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one row of temp has this serial.
    ''' </summary>
    Public Function SerialNoExists(ByRef pSerialno As String) As Boolean
        OpenConn()
        ' The serial is compared with LIKE, so % or _ inside it act as wildcards. Without them the
        ' comparison behaves as equality.
        scCmd.CommandText = "select count(*) as cnt from temp where fSerialno like ?"
        scCmd.Parameters.Clear()
        scCmd.Parameters.Add(New SqlCeParameter("fSerialNo", SqlDbType.NVarChar)).Value = pSerialno
        Try
            ' Any error here is swallowed by the empty Catch, and the Finally still closes the
            ' connection. The function then ends without a Return and yields the Boolean default
            ' False, so a failed lookup reads as "not present".
            Try
                Dim dr As SqlCeDataReader
                dr = scCmd.ExecuteReader
                dr.Read()
                If dr("cnt") > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch
            Finally
                CloseConn()
            End Try
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Function

    ''' <summary>
    ''' Counts cart rows with this id. On a SqlCeException the message is shown and the function
    ''' returns the Boolean default False.
    ''' </summary>
    Public Function CartItemExists(ByVal pTelmetorId As Integer) As Boolean
        OpenConn()
        ' pTelmetorId is an Integer, so only its digits go into the SQL text.
        scCmd.CommandText = "select count(*) as cnt from temp where fTelmetorId = " & pTelmetorId.ToString
        Try
            Try
                Dim dr As SqlCeDataReader
                dr = scCmd.ExecuteReader
                dr.Read()
                If dr("cnt") > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch exp As SqlCeException
                MessageBox.Show(exp.Message)
            Finally
                CloseConn()
            End Try
        Catch ex As SqlCeException
            MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The count column is converted to Integer on return, so three inserted rows give 3. Any error
    ''' while reading is swallowed by the inner Catch and gives 0, and the Finally closes the
    ''' connection on both paths.
    ''' </summary>
    Public Function DBRecCount() As Integer
        OpenConn()
        scCmd.CommandText = "select count(*) as cnt from temp"
        Try
            Try
                Dim dr As SqlCeDataReader
                dr = scCmd.ExecuteReader
                dr.Read()
                Return (dr("cnt"))
            Catch
                Return (0)
            End Try
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
        End Try
    End Function

    Public Sub AddProcessedToTemp(ByRef sl As TelmeTor.NET.StringList)
        OpenConn()
        ' The ? placeholders are positional, so parameters must be added in the same order as the
        ' column list; their names do not bind them.
        scCmd.CommandText = "insert into temp(fProdCode, fSerialNo, fDesc) values(?, ?, ?)"
        scCmd.Parameters.Clear()
        scCmd.Parameters.Add(New SqlCeParameter("fProdCode", SqlDbType.NVarChar)).Value = sl.Item("prodcode")
        scCmd.Parameters.Add(New SqlCeParameter("fSerialNo", SqlDbType.NVarChar)).Value = sl.Item("serialno")

        ' fDesc is nvarchar(60) in the processed layout, so a 75-character description is cut to
        ' its first 60. Since sl is passed ByRef and its item is overwritten, the caller sees the
        ' shortened text too.
        If sl.Item("proddesc").Length > 60 Then
            sl.Item("proddesc") = sl.Item("proddesc").Substring(0, 60)
        End If

        scCmd.Parameters.Add(New SqlCeParameter("fDesc", SqlDbType.NVarChar)).Value = sl.Item("proddesc")
        Try
            scCmd.ExecuteNonQuery()
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
        End Try
    End Sub

    ''' <summary>
    ''' The maqsid item feeds the fTelmetorId column that CartItemExists searches.
    ''' </summary>
    Public Sub AddCartDataToTemp(ByRef sl As TelmeTor.NET.StringList)
        OpenConn()
        Try
            scCmd.CommandText = "insert into temp(fStaffId,fTelmetorId,fStoreId,fQty,fSupplierListId,fStoreCatalogueId) values(?, ?, ?, ?, ?, ?)"
            scCmd.Parameters.Clear()
            ' Only SqlCeException is caught. A non-numeric value (FormatException) or a qty
            ' outside -32768..32767 (OverflowException) still reaches the caller, after the
            ' Finally has closed the connection.
            scCmd.Parameters.Add(New SqlCeParameter("fStaffId", SqlDbType.Int)).Value = Convert.ToInt32(sl.Item("staffid"))
            scCmd.Parameters.Add(New SqlCeParameter("fTelmetorId", SqlDbType.Int)).Value = Convert.ToInt32(sl.Item("maqsid"))
            scCmd.Parameters.Add(New SqlCeParameter("fStoreId", SqlDbType.Int)).Value = Convert.ToInt32(sl.Item("storeid"))
            scCmd.Parameters.Add(New SqlCeParameter("fQty", SqlDbType.SmallInt)).Value = Convert.ToInt16(sl.Item("qty"))
            scCmd.Parameters.Add(New SqlCeParameter("fSupplierListId", SqlDbType.Int)).Value = Convert.ToInt32(sl.Item("supplierlistid"))
            scCmd.Parameters.Add(New SqlCeParameter("fStoreCatalogueId", SqlDbType.Int)).Value = Convert.ToInt32(sl.Item("storecatalogueid"))
            scCmd.ExecuteNonQuery()
        Catch exp As SqlCeException
            ' The HResult is shown together with the message.
            MessageBox.Show(exp.HResult.ToString & " " & exp.Message)
        Finally
            CloseConn()
        End Try
    End Sub

    Public Sub AddPatDataToTemp(ByRef sl As TelmeTor.NET.StringList)
        ' Missing items get defaults so that the later reads and Convert.ToInt16 have a value:
        ' lotno and partno become empty, and stocktype becomes "0".
        If sl.Get("lotno") Is Nothing Then sl.Item("lotno") = ""
        If sl.Get("partno") Is Nothing Then sl.Item("partno") = ""
        If sl.Get("stocktype") Is Nothing Then sl.Set("stocktype", "0")

        ' For type P the serial must be unique: a duplicate row is skipped without a message,
        ' otherwise the serial is also stored as the lot number. SerialNoExists opens and closes
        ' its own connection, so it has to run before the OpenConn below. Called later, it would
        ' replace the connection this method is using.
        If sl.Item("prodtype") = "P" Then
            If SerialNoExists(sl.Item("serialno")) Then Return 'SerialNoExists returns True if the serial no exists.
            sl.Item("lotno") = sl.Item("serialno")
        End If

        OpenConn()
        Try
            scCmd.CommandText = "insert into temp(fProdCode, fSerialNo, fDesc, fQty, fLotNo, fProdType, fPartNo, fStockType) " & _
            " values(?, ?, ?, ?, ?, ?, ?, ?)"
            scCmd.Parameters.Clear()
            scCmd.Parameters.Add(New SqlCeParameter("fProdCode", SqlDbType.NVarChar)).Value = sl.Item("prodcode")
            scCmd.Parameters.Add(New SqlCeParameter("fSerialNo", SqlDbType.NVarChar)).Value = sl.Item("serialno")

            ' Truncation keeps the text within fDesc nvarchar(60) of the patient layout.
            If sl.Item("proddesc").Length > 60 Then
                sl.Item("proddesc") = sl.Item("proddesc").Substring(0, 60)
            End If

            scCmd.Parameters.Add(New SqlCeParameter("fDesc", SqlDbType.NVarChar)).Value = sl.Item("proddesc")
            ' A qty or stocktype outside the smallint range throws OverflowException, which the
            ' SqlCeException Catch does not handle.
            scCmd.Parameters.Add(New SqlCeParameter("fQty", SqlDbType.SmallInt)).Value = Convert.ToInt16(sl.Item("qty"))
            scCmd.Parameters.Add(New SqlCeParameter("fLotNo", SqlDbType.NVarChar)).Value = sl.Item("lotno")

            scCmd.Parameters.Add(New SqlCeParameter("fProdType", SqlDbType.NVarChar)).Value = sl.Item("prodtype")
            scCmd.Parameters.Add(New SqlCeParameter("fPartNo", SqlDbType.NVarChar)).Value = sl.Item("partno")
            scCmd.Parameters.Add(New SqlCeParameter("fStockType", SqlDbType.SmallInt)).Value = Convert.ToInt16(sl.Item("stocktype"))
            scCmd.ExecuteNonQuery()
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally

            CloseConn()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the stocktake layout, where fDesc allows 100 characters. Unlike the patient path, no
    ''' defaults are set and serial numbers are not checked for duplicates.
    ''' </summary>
    Public Sub AddSTakeToTemp(ByRef sl As TelmeTor.NET.StringList)
        OpenConn()

        Try
            scCmd.CommandText = "insert into temp(fProdCode, fSerialNo, fDesc, fQty, fLotNo, fProdType) " & _
            " values(?, ?, ?, ?, ?, ?)"
            scCmd.Parameters.Clear()
            scCmd.Parameters.Add(New SqlCeParameter("fProdCode", SqlDbType.NVarChar)).Value = sl.Item("prodcode")
            scCmd.Parameters.Add(New SqlCeParameter("fSerialNo", SqlDbType.NVarChar)).Value = sl.Item("serialno")

            ' A 130-character description is cut to its first 100 here.
            If sl.Item("proddesc").Length > 100 Then
                sl.Item("proddesc") = sl.Item("proddesc").Substring(0, 100)
            End If

            scCmd.Parameters.Add(New SqlCeParameter("fDesc", SqlDbType.NVarChar)).Value = sl.Item("proddesc")
            scCmd.Parameters.Add(New SqlCeParameter("fQty", SqlDbType.SmallInt)).Value = Convert.ToInt16(sl.Item("qty"))
            scCmd.Parameters.Add(New SqlCeParameter("fLotNo", SqlDbType.NVarChar)).Value = sl.Item("lotno")

            scCmd.Parameters.Add(New SqlCeParameter("fProdType", SqlDbType.NVarChar)).Value = sl.Item("prodtype")
            scCmd.ExecuteNonQuery()
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the stock layout, which has no serial or lot columns.
    ''' </summary>
    Public Sub AddStockToTemp(ByRef sl As TelmeTor.NET.StringList)
        OpenConn()
        Try
            scCmd.CommandText = "insert into temp(fProdCode, fDesc, fQty, fProdType) values(?, ?, ?, ?)"
            scCmd.Parameters.Clear()
            scCmd.Parameters.Add(New SqlCeParameter("fProdCode", SqlDbType.NVarChar)).Value = sl.Item("prodcode")
            ' fDesc is nvarchar(100) in the stock table.
            If sl.Item("proddesc").Length > 100 Then
                sl.Item("proddesc") = sl.Item("proddesc").Substring(0, 100)
            End If
            scCmd.Parameters.Add(New SqlCeParameter("fDesc", SqlDbType.NVarChar)).Value = sl.Item("proddesc")
            scCmd.Parameters.Add(New SqlCeParameter("fQty", SqlDbType.SmallInt)).Value = Convert.ToInt16(sl.Item("qty"))
            scCmd.Parameters.Add(New SqlCeParameter("fProdType", SqlDbType.NVarChar)).Value = sl.Item("prodtype")
            scCmd.ExecuteNonQuery()
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
        End Try
    End Sub

    ''' <summary>
    ''' The caller must set currentRec beforehand. One object is reused for every row: each row
    ''' overwrites its product and serial fields and calls Save. The Finally sets currentRec to
    ''' Nothing, so any later Write needs a new assignment.
    ''' </summary>
    Public Sub WriteProcessed()
        OpenConn()
        scCmd.CommandText = "select fProdCode, fSerialNo from temp"
        Try
            Dim dr As SqlCeDataReader
            dr = scCmd.ExecuteReader
            While dr.Read
                currentRec.ProductID = CStr(dr("fProdCode"))
                currentRec.SerialNo = CStr(dr("fSerialNo"))
                currentRec.Save()
            End While
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
            currentRec = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the stock layout. fQty goes through Convert.ToString, so a null quantity becomes an
    ''' empty string instead of failing.
    ''' </summary>
    Public Sub WriteStock()
        OpenConn()
        scCmd.CommandText = "select * from temp"
        Try
            Dim dr As SqlCeDataReader
            dr = scCmd.ExecuteReader
            While dr.Read
                currentRec.ProductID = CStr(dr("fProdCode"))
                currentRec.Quantity = Convert.ToString(dr("fQty"))
                currentRec.pType = CStr(dr("fProdType"))
                currentRec.Save()
            End While
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
            currentRec = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the patient layout, the only one with fPartNo and fStockType.
    ''' </summary>
    Public Sub WritePatData()
        OpenConn()
        scCmd.CommandText = "select * from temp"
        Try
            Dim dr As SqlCeDataReader
            dr = scCmd.ExecuteReader
            While dr.Read
                currentRec.ProductID = CStr(dr("fProdCode"))
                currentRec.SerialNo = CStr(dr("fSerialNo"))
                ' Quantity starts at "1", and the Select below overrides it only for some product
                ' types.
                currentRec.Quantity = "1"
                currentRec.LotNo = CStr(dr("flotno"))
                currentRec.pType = CStr(dr("fProdType"))
                currentRec.PartNo = CStr(dr("fPartNo"))

                currentRec.mStockType = CInt(dr("fStockType"))
                ' Example: a row of type "C" with fQty 5 gets Quantity "5". A row of type "P"
                ' keeps Quantity "1" and gets an empty PartNo. A type not listed keeps "1" and its
                ' stored part number.
                Select Case dr("fProdType")
                    Case "S", "C" : currentRec.Quantity = Convert.ToString(dr("fQty"))
                    Case "N", "B" : currentRec.LotNo = CStr(dr("fLotNo"))
                    Case "T" : currentRec.LotNo = CStr(dr("fLotNo")) : currentRec.Quantity = Convert.ToString(dr("fQty"))
                    Case "P" : currentRec.PartNo = ""
                End Select
                currentRec.Save()
            End While
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
            currentRec = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Copies the ids back as AddCartDataToTemp stored them, with the store id going to StoreLoc1.
    ''' </summary>
    Public Sub WriteCartData()
        OpenConn()
        scCmd.CommandText = "select * from temp"
        Try
            Dim dr As SqlCeDataReader
            dr = scCmd.ExecuteReader
            While dr.Read
                currentRec.mStaffid = CInt(dr("fStaffId"))
                currentRec.mTelmeTorId = CInt(dr("fTelmetorId"))
                currentRec.Quantity = Convert.ToString(dr("fQty"))
                ' These three values are assigned straight from the reader, with no explicit
                ' conversion.
                currentRec.StoreLoc1 = dr("fStoreid")
                currentRec.mSupplierListId = dr("fSupplierListId")
                currentRec.mStoreCatalogueId = dr("fStoreCatalogueId")
                currentRec.Save()
            End While
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
            currentRec = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the stocktake layout and reads back every column that AddSTakeToTemp wrote except the
    ''' description.
    ''' </summary>
    Public Sub WriteSTake()
        OpenConn()
        scCmd.CommandText = "select * from temp"
        Try
            Dim dr As SqlCeDataReader
            dr = scCmd.ExecuteReader
            While dr.Read
                currentRec.ProductID = CStr(dr("fProdCode"))
                currentRec.SerialNo = CStr(dr("fSerialNo"))
                currentRec.Quantity = Convert.ToString(dr("fQty"))
                currentRec.LotNo = CStr(dr("fLotNo"))
                currentRec.pType = CStr(dr("fProdType"))
                currentRec.Save()
            End While
        Catch exp As SqlCeException
            MessageBox.Show(exp.Message)
        Finally
            CloseConn()
            currentRec = Nothing
        End Try
    End Sub
End Module
