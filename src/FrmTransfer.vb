''' <summary>
''' Moves data between the device and an FTP server in one direction, chosen by Init: Upload sends
''' the local scanned.dat file, and Download fetches the one entry of downloadFiles picked by index.
''' Init must be called before the form loads, because Load sets the titles from mode and the first
''' Paint runs the transfer on the UI thread. The server, credentials and port are read from the
''' setup settings on each run. The client's transfer events drive the progress bar, which relies on
''' each transfer setting currentFileSize before bytes move. A download closes the form by itself
''' and reports its outcome through GotFile, while an upload leaves OK visible for the user.
''' </summary>
Public Class FrmTransfer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Utility.StartFullScreen(Me, lblDummy)
        Me.lblDummy.Text = "Transfer Files"
        Me.Text = frmMainInstance.Text
    End Sub

    Private mode As General.TransferMode
    Private iWhichFile As Integer
    Private bGotFile As Boolean
    Private bStarted As Boolean
    Private ftpThread As OpenNETCF.Threading.ThreadEx
    Private ftpTimeout As Integer = 30000
    ''' <summary>
    ''' Indexed by the position passed to Init, and the status line shows that position plus one out
    ''' of the array length, so index 2 reads "Eqptask.txt, 3 of 8 files".
    ''' </summary>
    Public Shared downloadFiles() As String = {"stores.txt", "stercomb.txt", "Eqptask.txt", "Operator.txt", "Product.txt", "sites.txt", "discreason.txt", "stockid.txt"}

    Private WithEvents ftp As EnterpriseDT.Net.Ftp.FTPClient
    ''' <summary>
    ''' Size in bytes of the file now moving. ftp_BytesTransferred divides by it, so it must be set
    ''' before Put or Get starts.
    ''' </summary>
    Private currentFileSize As Long
    Private totalBytesTransferred As Long

#Region "Public Properties"
    Public ReadOnly Property GotFile() As Boolean
        Get
            Return bGotFile
        End Get
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Only stores the values. Load and the first Paint both read mode, so this must run before the
    ''' form is shown.
    ''' </summary>
    Public Sub Init(ByVal mode As General.TransferMode, ByVal pWhichFile As Integer)
        Me.mode = mode
        iWhichFile = pWhichFile
    End Sub

    Private Sub UploadData()
        'Upload file of scanned values
        'If the file doesn't exists then inform the user
        Dim remoteHost As String, username As String, pwd As String
        Dim port As Integer


        ' With nothing to send, the user is told and OK is shown without contacting the server.
        If Not OpenNETCF.IO.FileEx.Exists(dataDir & "scanned.dat") Then
            Me.lblStatus.Text = "No data to send!"
            Me.cmdOK.Visible = True
            Exit Sub
        End If

        remoteHost = NORVATECIni.slSetup("REMOTE HOST")
        username = NORVATECIni.slSetup("USERNAME")
        pwd = NORVATECIni.slSetup("PASSWORD")

        ' A port that is not a number ends the upload before any connection is made.
        Try
            port = Convert.ToInt32(NORVATECIni.slSetup("FTP PORT"))
        Catch ex As Exception
            Me.lblStatus.Text = "Invalid FTP port. Check INI file."
            Me.cmdOK.Visible = True
            Exit Sub
        End Try

        Try
            ' A literal address is parsed directly; otherwise the first address that DNS returns
            ' is used.
            If Utility.IsAddrIP(remoteHost) Then
                ftp = New EnterpriseDT.Net.Ftp.FTPClient(System.Net.IPAddress.Parse(remoteHost), port)
            Else
                ftp = New EnterpriseDT.Net.Ftp.FTPClient(System.Net.Dns.GetHostEntry(remoteHost).AddressList(0), port)
            End If

            ' The client raises BytesTransferred about every 256 bytes, which sets how often the
            ' progress bar moves.
            ftp.TransferNotifyInterval = 256L
            lblStatus.Text = "Transferring data ..."

            ftp.Login(username, pwd)
            ftp.ChDir("/")

            Dim f As New System.IO.FileInfo(dataDir & "scanned.dat")
            currentFileSize = f.Length

            Dim remoteFile As String
            ' HH is the 24-hour clock, so a morning and an afternoon time on the same day give
            ' different names.
            remoteFile = "SCAN" & NORVATECIni.slSetup("UNIT ID") & System.DateTime.Now.ToString("ddMMyyyyHHmmss")
            ' The file is sent under a .dtx name and renamed afterwards, so the .dat name appears
            ' on the server only after Put has returned.
            ftp.Put(dataDir & "scanned.dat", remoteFile & ".dtx")
            Me.lblStatus.Text = "Transfer successful."

            ftp.Rename(remoteFile & ".dtx", remoteFile & ".dat")
            ftp.Quit()

            ' The local file is removed only after Put, Rename and Quit have all succeeded. Any
            ' exception skips this line, so the file stays on the device.
            System.IO.File.Delete(dataDir & "scanned.dat")

        Catch ex As Exception
            Dim msg As String = "Error transferring data. "
            If debugMode Then msg += ex.Message
            Me.lblStatus.Text = msg
            ' As after a download, the connection is let go; a failing Quit is dropped.
            If Not ftp Is Nothing Then
                Try
                    ftp.Quit()
                Catch
                End Try
            End If
        End Try

        Me.cmdOK.Visible = True
    End Sub

    Private Sub DownloadData()
        Dim remoteHost As String
        Dim port As Integer
        Dim username As String, pwd As String
        Dim fileName As String

        remoteHost = NORVATECIni.slSetup("REMOTE HOST")
        username = NORVATECIni.slSetup("USERNAME")
        pwd = NORVATECIni.slSetup("PASSWORD")

        fileName = ""

        Try
            port = Convert.ToInt32(NORVATECIni.slSetup("FTP PORT"))
        Catch ex As Exception
            Me.lblStatus.Text = "Invalid FTP port. Check INI file."
        End Try


        Try
            ' connect to server
            If Utility.IsAddrIP(remoteHost) Then
                ftp = New EnterpriseDT.Net.Ftp.FTPClient(System.Net.IPAddress.Parse(remoteHost), port)
            Else
                ftp = New EnterpriseDT.Net.Ftp.FTPClient(System.Net.Dns.GetHostEntry(remoteHost).AddressList(0), port)
            End If

            lblStatus.Text = "Transferring data ..."
            ' The label is forced to repaint now, because the calls below block the UI thread
            ' until they finish.
            Me.Update()

            ' login
            ftp.Login(username, pwd)
            ftp.ChDir("/")

            Dim cnt As Integer = 0

            fileName = downloadFiles(iWhichFile)
            pbProgress.Value = 0
            totalBytesTransferred = 0L
            lblStatus.Text = String.Format("Downloading: {0}, {1} of {2} files ...", fileName, iWhichFile + 1, downloadFiles.Length())

            Me.Update()

            ' download files
            currentFileSize = ftp.Size(fileName)
            ' The flag is cleared first, so a Get that throws leaves GotFile reporting False.
            bGotFile = False
            Try
                ftp.Get(dataDir & fileName, "/" & fileName)
                bGotFile = True
            Catch ex As Exception
                'Might throw exception on first file
                If ex.Message.IndexOf("RETR") > 0 Then
                    If iWhichFile = 11 Then
                        bGotFile = True
                    Else
                        Msg.ShowMsg("File " & fileName & " not available for transfer", General.MsgType.mtError)
                        bGotFile = False
                    End If
                End If
            End Try

            lblStatus.Text = "Transfer successful."

            If System.IO.File.Exists(dataDir & "files.zip") Then
                UnzipFiles()
            End If
            ftp.Quit()

        Catch ex As Exception
            If Not ftp Is Nothing Then
                Try
                    ftp.Quit()
                Catch
                End Try
            End If
        End Try

        ' The form closes whether or not the file arrived; the caller reads GotFile to learn the
        ' result.
        cmdOK_LinkClicked(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' The transfer starts from the first Paint so the form is drawn before the blocking FTP
    ''' calls; later repaints leave it alone.
    ''' </summary>
    Private Sub FrmTransfer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint fires again on every redraw, and this flag keeps the transfer from being started a
        ' second time.
        If bStarted Then Exit Sub
        bStarted = True
        If mode = TransferMode.Upload Then
            UploadData()
        Else
            DownloadData()
        End If
    End Sub

    Private Sub ftp_BytesTransferred(ByVal ftpClient As Object, ByVal bytesTransferred As EnterpriseDT.Net.Ftp.BytesTransferredEventArgs) Handles ftp.BytesTransferred
        Try
            ' The value is a percentage, so 512 of 2048 bytes gives 25. A zero size gives
            ' infinity, which Convert rejects; the error is dropped and the bar keeps its last
            ' value.
            pbProgress.Value = Convert.ToInt32(bytesTransferred.ByteCount / currentFileSize * 100)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ftp_TransferStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ftp.TransferStarted
        ' The bar is reset at the start of each transfer so it does not show the previous file's
        ' progress.
        pbProgress.Value = 0
        totalBytesTransferred = 0L
    End Sub

    Private Sub ftp_TransferComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles ftp.TransferComplete
        ' The bar is set to full on completion, even if the last notification fell short of 100.
        pbProgress.Value = 100
        totalBytesTransferred = 0L
    End Sub

    Private Sub FrmTransfer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' mode is already set here only because Init is required before Show.
        If mode = TransferMode.Upload Then
            Me.lblTitle.Text = "Transmit files"
            Me.lblStatus.Text = "Uploading files ..."
        Else
            Me.lblTitle.Text = "Receive files"
            Me.lblStatus.Text = "Downloading files ..."
        End If
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub cmdOK_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOK.LinkClicked
        Me.Close()
    End Sub
#End Region

#Region "********* Non Used Methods *************"
    Private Sub UnzipFiles()
    End Sub
#End Region
End Class
