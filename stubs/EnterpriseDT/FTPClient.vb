' Stand-in for the EnterpriseDT FTP client library: the FTPClient members the program calls,
' doing real FTP through the framework's FtpWebRequest.
Imports System.IO
Imports System.Net

Namespace Global.EnterpriseDT.Net.Ftp

    Public Class BytesTransferredEventArgs
        Inherits EventArgs

        Public ReadOnly ByteCount As Long

        Public Sub New(ByVal count As Long)
            ByteCount = count
        End Sub
    End Class

    Public Delegate Sub BytesTransferredHandler(ByVal ftpClient As Object, ByVal e As BytesTransferredEventArgs)

    Public Class FTPClient
        Private ReadOnly sServer As String
        Private credentials As NetworkCredential
        Private sDir As String = "/"

        ''' <summary>A BytesTransferred event is raised each time this many more bytes have moved.</summary>
        Public TransferNotifyInterval As Long = 4096L

        Public Event BytesTransferred As BytesTransferredHandler
        Public Event TransferStarted As EventHandler
        Public Event TransferComplete As EventHandler

        Public Sub New(ByVal address As IPAddress, ByVal port As Integer)
            Dim host As String = address.ToString()
            If address.AddressFamily = Sockets.AddressFamily.InterNetworkV6 Then host = "[" & host & "]"
            sServer = "ftp://" & host & ":" & port.ToString()
        End Sub

        Private Function Request(ByVal path As String, ByVal method As String) As FtpWebRequest
            Dim r As FtpWebRequest = CType(WebRequest.Create(sServer & path), FtpWebRequest)
            r.Method = method
            r.Credentials = credentials
            r.KeepAlive = False
            r.UseBinary = True
            r.UsePassive = True
            Return r
        End Function

        Private Function RemotePath(ByVal remoteFile As String) As String
            If remoteFile.StartsWith("/") Then Return remoteFile
            Return sDir & remoteFile
        End Function

        ''' <summary>Runs one command and closes its answer; a refusal throws with the command named.</summary>
        Private Sub Command(ByVal r As FtpWebRequest, ByVal what As String)
            Try
                r.GetResponse().Close()
            Catch ex As WebException
                Throw New FTPException(what, ex)
            End Try
        End Sub

        ''' <summary>Logs in; a refused login or an unreachable server throws.</summary>
        Public Sub Login(ByVal user As String, ByVal password As String)
            credentials = New NetworkCredential(user, password)
            Command(Request("/", WebRequestMethods.Ftp.PrintWorkingDirectory), "USER " & user)
        End Sub

        Public Sub ChDir(ByVal dir As String)
            If Not dir.EndsWith("/") Then dir &= "/"
            Dim target As String = RemotePath(dir)
            Command(Request(target, WebRequestMethods.Ftp.ListDirectory), "CWD " & dir)
            sDir = target
        End Sub

        ''' <summary>The size of a remote file in bytes, or -1 when the server has no such file.</summary>
        Public Function Size(ByVal remoteFile As String) As Long
            Try
                Using resp As FtpWebResponse = CType(Request(RemotePath(remoteFile), WebRequestMethods.Ftp.GetFileSize).GetResponse(), FtpWebResponse)
                    Return resp.ContentLength
                End Using
            Catch ex As WebException
                Dim resp As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
                If resp IsNot Nothing AndAlso resp.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then Return -1
                Throw New FTPException("SIZE " & remoteFile, ex)
            End Try
        End Function

        Private Sub Copy(ByVal source As Stream, ByVal target As Stream)
            Dim buffer(4095) As Byte
            Dim total, lastNotified As Long
            Dim n As Integer
            RaiseEvent TransferStarted(Me, EventArgs.Empty)
            n = source.Read(buffer, 0, buffer.Length)
            Do While n > 0
                target.Write(buffer, 0, n)
                total += n
                If total - lastNotified >= TransferNotifyInterval Then
                    lastNotified = total
                    RaiseEvent BytesTransferred(Me, New BytesTransferredEventArgs(total))
                End If
                n = source.Read(buffer, 0, buffer.Length)
            Loop
            RaiseEvent BytesTransferred(Me, New BytesTransferredEventArgs(total))
            RaiseEvent TransferComplete(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Uploads a local file under the remote name.</summary>
        Public Sub Put(ByVal localPath As String, ByVal remoteFile As String)
            Dim r As FtpWebRequest = Request(RemotePath(remoteFile), WebRequestMethods.Ftp.UploadFile)
            Try
                Using source As FileStream = File.OpenRead(localPath)
                    Using target As Stream = r.GetRequestStream()
                        Copy(source, target)
                    End Using
                End Using
                r.GetResponse().Close()
            Catch ex As WebException
                Throw New FTPException("STOR " & remoteFile, ex)
            End Try
        End Sub

        ''' <summary>Downloads a remote file to the local path; the local file is written only once the server sends it.</summary>
        Public Sub [Get](ByVal localPath As String, ByVal remoteFile As String)
            Try
                Using resp As WebResponse = Request(RemotePath(remoteFile), WebRequestMethods.Ftp.DownloadFile).GetResponse()
                    Using source As Stream = resp.GetResponseStream()
                        Using target As FileStream = File.Create(localPath)
                            Copy(source, target)
                        End Using
                    End Using
                End Using
            Catch ex As WebException
                Throw New FTPException("RETR " & remoteFile, ex)
            End Try
        End Sub

        Public Sub Rename(ByVal fromName As String, ByVal toName As String)
            Dim r As FtpWebRequest = Request(RemotePath(fromName), WebRequestMethods.Ftp.Rename)
            r.RenameTo = toName
            Command(r, "RNFR " & fromName)
        End Sub

        ''' <summary>Each command ran on its own connection, so there is nothing left open.</summary>
        Public Sub Quit()
        End Sub
    End Class

    ''' <summary>A command the server refused or could not be sent; the message names the command.</summary>
    Public Class FTPException
        Inherits Exception

        Public Sub New(ByVal command As String, ByVal inner As Exception)
            MyBase.New("Error in " & command & ": " & inner.Message, inner)
        End Sub
    End Class

End Namespace
