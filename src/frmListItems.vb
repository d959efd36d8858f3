''' <summary>
''' Lists the rows of the local temp table in one of two grids and lets the user delete them one at
''' a time. Init must run before the form loads, because it chooses the visible grid and its single
''' table style, and FillList binds data to whichever grid is visible. Loading the form and each
''' removal reload the table. When the table has no fID left, the form closes itself with OK.
''' </summary>
Public Class frmListItems

    Private iTable As String

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        StartFullScreen(Me, lblDummy)
        lblDummy.Text = "Items Scanned"
    End Sub

    ''' <summary>
    ''' Any nonzero pTable, not only 1, selects dbg2.
    ''' </summary>
    Public Sub Init(ByVal pTable As Integer)
        '0 processed
        '1 unprocessed

        dbg1.Visible = False
        ' Clearing first keeps the added style at TableStyles(0), which FillList reads when it
        ' sets MappingName.
        dbg1.TableStyles.Clear()
        dbg2.Visible = False
        dbg2.TableStyles.Clear()
        If pTable = 0 Then
            dbg1.Visible = True
            dbg1.TableStyles.Add(tsProcessed)
        Else
            dbg2.Visible = True
            dbg2.TableStyles.Add(tsPatient)
        End If
    End Sub

    Private Sub FillList()
        Dim iCount As Integer
        mcConn.Open()
        scCmd = mcConn.CreateCommand
        scCmd.CommandText = "select max(fID) as maxid from temp"
        Try
            ' On an empty table max(fID) is NULL, and converting it to Integer throws, so the
            ' catch leaves iCount at 0.
            iCount = scCmd.ExecuteScalar
        Catch
            iCount = 0
        End Try
        Try
            dsTemp = New DataSet("tmp")
            daTemp = New SqlServerCe.SqlCeDataAdapter("select * from temp", mcConn)
            daTemp.Fill(dsTemp, "temp")
            If dbg1.Visible Then
                dbg1.DataSource = dsTemp.Tables(0)
                ' The style applies only when MappingName matches the filled table's name, "temp".
                dbg1.TableStyles(0).MappingName = dsTemp.Tables(0).TableName
            Else
                dbg2.DataSource = dsTemp.Tables(0)
                dbg2.TableStyles(0).MappingName = dsTemp.Tables(0).TableName
            End If
        Catch x As Exception
            MessageBox.Show(x.Message)
        Finally
            mcConn.Close()
        End Try
        ' This closes the dialog once the table is empty, whether at load or after the last row is
        ' removed.
        If iCount = 0 Then
            DialogResult = Windows.Forms.DialogResult.OK

        End If
    End Sub

    Private Sub frmListItems_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillList()
    End Sub

    Private Sub cmdRemove_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdRemove.LinkClicked
        Dim iID As Integer
        If dbg1.Visible Then
            ' The first grid column is read as the row's fID key.
            iID = dbg1.Item(dbg1.CurrentRowIndex, 0)
        Else
            iID = dbg2.Item(dbg2.CurrentRowIndex, 0)
        End If
        mcConn.Open()
        scCmd = mcConn.CreateCommand
        scCmd.CommandText = "delete from temp where fID = ?"
        scCmd.Parameters.Clear()
        scCmd.Parameters.Add(New SqlServerCe.SqlCeParameter("fID", SqlDbType.Int)).Value = iID
        Try
            scCmd.ExecuteNonQuery()
        Catch x As Exception
            MessageBox.Show(x.Message)
        Finally
            mcConn.Close()
        End Try
        FillList()
    End Sub

    Private Sub cmdClose_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdClose.LinkClicked
        DialogResult = DialogResult.OK
    End Sub

    Private Sub dbgData_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dbg1.MouseUp
        cmdRemove.Enabled = True
        ' Highlights the whole current row, the one Remove will delete.
        dbg1.Select(dbg1.CurrentRowIndex)
    End Sub

    Private Sub dbg2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dbg2.MouseUp
        cmdRemove.Enabled = True
        dbg2.Select(dbg2.CurrentRowIndex)
    End Sub
End Class
