Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Data.Common

Public Module MsgSrvClient

    Dim bTryAgain As Boolean

    ''' <summary>
    ''' Shows the wait cursor around the store lookup; the Finally block restores the default cursor
    ''' even when the lookup throws, and the exception still reaches the caller.
    ''' </summary>
    Public Function StoreOwnsItem(ByVal sLoc As String, ByVal sSerNo As String) As Boolean
        ' Starts True, so the result is True unless sqlGetStoreOwnsItem changes it.
        Dim bInStore As Boolean = True
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            SQLServerStuff.sqlGetStoreOwnsItem(sLoc, sSerNo, bInStore)
            Return bInStore
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Returns the answer of sqlOKToAssign unchanged, with the same wait-cursor handling as
    ''' StoreOwnsItem.
    ''' </summary>
    Public Function OKtoAssign(ByVal sSerNo As String) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Return SQLServerStuff.sqlOKToAssign(sSerNo)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    Public Function StoreOwnsBuyIn(ByVal sType As String, ByVal sLoc As String, _
ByVal sProd As String, ByVal sSerNo As String, ByVal sLotNo As String, _
ByVal iQty As Integer, Optional ByRef bIsExpired As Boolean = False) As Boolean
        ' Arguments travel to sqlGetStoreOwnsBuyin as named text entries, and the answers are read
        ' back from the same list afterwards.
        Dim slData As New StringList
        slData("ptype") = sType
        slData("storeloc") = sLoc
        slData("productid") = sProd
        slData("serialno") = sSerNo
        slData("lotno") = sLotNo
        ' Quantity goes in as text, so 5 is stored as "5".
        slData("qty") = iQty.ToString
        ' Preset so that bIsExpired is False when the lookup leaves "expired" unchanged.
        slData("expired") = "0"

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            SQLServerStuff.sqlGetStoreOwnsBuyin(slData)
            ' Only the exact text "1" counts as expired; "0", "Y" or Nothing all give False.
            bIsExpired = slData("expired") = "1"
            ' A missing "result" key reads as Nothing, which gives False.
            Return slData("result") = "1"
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
            slData = Nothing
        End Try
    End Function

End Module
