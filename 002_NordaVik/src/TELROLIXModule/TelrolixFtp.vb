' Wraps FluentFTP's FtpClient for one FTP host shared across the process. InitConnectParams stores
' the port and credentials in shared fields, and CreateObject builds a single instance from them
' on its first call. The parameters must therefore be set before that call, and later changes to
' them never reach the existing instance. Every transfer method opens its own connection with
' automatic encryption and a certificate check, does its work, disconnects and disposes the
' client, so no connection is kept between calls. The host can be changed through FtpHost and
' applies from the next call.
Imports FluentFTP
Imports System.Net.Security
Imports System.IO

Namespace TELROLIXModule

Public Class TelrolixFtp

    ''' <summary>
    ''' The one instance handed out by CreateObject.
    ''' </summary>
    Private Shared _object As TelrolixFtp
    Private Shared FtpPort As Integer
    Private Shared FtpUser As String
    Private Shared FtpPwd As String

    Private _ftpUser As String
    Private _ftpPwd As String
    Private _ftpPort As Integer
    Private _ftpHost As String
    Private Default_FTP_Host As String = "files.example"

    Private Shared ReadOnly InitLock As New Object

    ''' <summary>
    ''' Only the first CreateObject call reads these values; calling this later does not change the
    ''' instance already built.
    ''' </summary>
    Public Shared Sub InitConnectParams(port As Integer, user As String, pwd As String)
        FtpPort = port
        FtpUser = user
        FtpPwd = pwd
    End Sub

    Public Shared Function CreateObject() As TelrolixFtp

        ' The unlocked check lets calls after creation return without locking. The second check
        ' inside the lock makes threads racing on first use build only one instance.
        If _object Is Nothing Then
            SyncLock InitLock
                System.Threading.Thread.MemoryBarrier()
                If _object Is Nothing Then
                    _object = New TelrolixFtp("files.example", FtpPort, FtpUser, FtpPwd)
                End If
            End SyncLock
        End If
        Return _object
    End Function

    Private Sub New(host As String, port As Integer, user As String, pwd As String)
        _ftpHost = host
        _ftpPort = port
        _ftpUser = user
        _ftpPwd = pwd
    End Sub

    Public Property FtpHost As String
        Get
            Return _ftpHost
        End Get
        Set(value As String)
            _ftpHost = value
        End Set
    End Property

    '验证证书
    Private Sub OnValidateCertificate(control As FtpClient, e As FtpSslValidationEventArgs)
        ' Accepts the server certificate only when no SSL policy errors are reported; a name
        ' mismatch or an untrusted chain rejects it and the TLS connection fails.
        e.Accept = (e.PolicyErrors = SslPolicyErrors.None)
    End Sub

    '检查文件是否存在
    Public Function FtpFileExists(path As String) As Boolean

        Using conn As New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            '处理证书验证
            AddHandler conn.ValidateCertificate, AddressOf OnValidateCertificate
            ' Auto uses TLS when the server offers it and plain FTP otherwise.
            conn.EncryptionMode = FtpEncryptionMode.Auto
            conn.AutoConnect()
            Dim isExist = conn.FileExists(path)
            conn.Disconnect()
            Return isExist
        End Using
    End Function

    'Ftp创建文件夹
    Public Sub CreateDir(remoteDir As String, Optional force As Boolean = False)

        Using conn As New FtpClient(FtpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler conn.ValidateCertificate, AddressOf OnValidateCertificate
            conn.EncryptionMode = FtpEncryptionMode.Auto
            conn.AutoConnect()
            ' With force True, FluentFTP also creates any missing parent directories.
            conn.CreateDirectory(remoteDir, force)
            conn.Disconnect()
        End Using
    End Sub

    'Ftp上传文件
    Public Function FtpUpload2(remotePath As String, loadPath As String) As FtpStatus

        Using conn As New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler conn.ValidateCertificate, AddressOf OnValidateCertificate
            conn.EncryptionMode = FtpEncryptionMode.Auto
            conn.AutoConnect()
            ' createRemoteDir makes any missing remote folders in remotePath before the file is
            ' written.
            Dim result = conn.UploadFile(loadPath, remotePath, createRemoteDir:=True)
            conn.Disconnect()
            Return result
        End Using

    End Function

    Public Function FtpUpload(remotePath As String, loadPath As String) As FtpStatus

        ' The .dat companion path is derived by replacing ".xml". A failed first upload's status
        ' is returned; otherwise the second upload's status is returned.
        Dim remotePath1 As String = remotePath.Replace(".xml", ".dat")
        Dim loadPath1 As String = loadPath.Replace(".xml", ".dat")

        Using conn As New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler conn.ValidateCertificate, AddressOf OnValidateCertificate
            conn.EncryptionMode = FtpEncryptionMode.Auto
            conn.AutoConnect()
            ' Both uploads share one connection, and the second runs even when the first failed.
            Dim result = conn.UploadFile(loadPath, remotePath, createRemoteDir:=True)
            Dim result1 = conn.UploadFile(loadPath1, remotePath1, createRemoteDir:=True)
            If result <> FtpStatus.Failed Then result = result1
            conn.Disconnect()

            Return result
        End Using

    End Function

    'FTP下载文件
    Public Function FtpDownload(remotePath As String, loadPath As String, Optional existMode As FtpLocalExists = FtpLocalExists.Append) As FtpStatus

        Using conn As New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler conn.ValidateCertificate, AddressOf OnValidateCertificate
            conn.EncryptionMode = FtpEncryptionMode.Auto
            conn.AutoConnect()

            ' FluentFTP takes the local path first and the remote path second.
            Dim result = conn.DownloadFile(loadPath, remotePath, existMode)

            conn.Disconnect()
            Return result
        End Using

    End Function


    ''' <summary>
    ''' The loop stops at the first failed entry and returns that status. An empty dictionary
    ''' returns Success without connecting for any transfer. With flag set, the .dat result replaces
    ''' the .xml result unless the .xml download failed.
    ''' </summary>
    Public Function FtpDownload(FtpDownloadfile As Dictionary(Of String, String), Optional flag As Boolean = False, Optional existMode As FtpLocalExists = FtpLocalExists.Append) As FtpStatus
        Dim result = FtpStatus.Success

        Using conn As New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler conn.ValidateCertificate, AddressOf OnValidateCertificate
            conn.EncryptionMode = FtpEncryptionMode.Auto
            conn.AutoConnect()

            ' Each key is a remote path, and each value is the local path it is saved to.
            For Each item In FtpDownloadfile
                'FTP下载.xml文件
                result = conn.DownloadFile(item.Value, item.Key, existMode)
                '是否下载.dat文件
                If flag Then

                    Dim datResult = conn.DownloadFile(item.Value.Replace(".xml", ".dat"), item.Key.Replace(".xml", ".dat"), existMode)
                    ' Example: .xml Success with .dat Failed gives Failed and stops the loop; an
                    ' .xml Failed keeps Failed whatever the .dat returns.
                    If result <> FtpStatus.Failed Then result = datResult

                End If
                If result = FtpStatus.Success Then
                    Continue For
                Else
                    Exit For
                End If

            Next

            conn.Disconnect()
        End Using

        Return result

    End Function


End Class
End Namespace
