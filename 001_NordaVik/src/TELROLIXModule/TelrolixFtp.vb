Imports System.Net.Security
Imports System.Threading
Imports FluentFTP


Namespace TELROLIXModule
''' <summary>
''' Follows CTelrolixFtp's single shared instance with a connection per call. It adds uploads that
''' pair each file with a .dat sibling and a batch download that reports a status.
''' </summary>
Public Class TelrolixFtp

    '' 强制为单例模式
    Private Shared _object As TelrolixFtp
    Private Shared FtpPort As Integer
    Private Shared FtpUser As String
    Private Shared FtpPwd As String
    ''' <summary>
    ''' The stored port and credentials are used only at the first CreateObject call.
    ''' </summary>
    Public Shared Sub InitConnectParams(port As Integer, user As String, pwd As String)
        FtpPort = port
        FtpUser = user
        FtpPwd = pwd
    End Sub
    Private Shared ReadOnly InitLock As New Object()
    ''' <summary>获取UtsFtp唯一实例
    ''' 其他类可以通过此方法获取 唯一实例交互文件
    ''' </summary>
    ''' <returns>返回唯一实例</returns>
    Public Shared Function CreateObject() As TelrolixFtp
        ' The lock plus the second Nothing check let only one thread build the instance.
        If _object Is Nothing Then
            SyncLock InitLock
                Thread.MemoryBarrier()
                If _object Is Nothing Then
                    _object = New TelrolixFtp(My.Settings.FtpHost, FtpPort, FtpUser, FtpPwd)
                End If
            End SyncLock
        End If
        Return _object
    End Function

    Dim _ftpUser As String
    Dim _ftpPwd As String
    Dim _ftpPort As Integer
    Dim _ftpHost As String
    Dim Default_FTP_Host As String = My.Settings.FtpHost

    Private Sub New(host As String, port As Integer, user As String, pwd As String)
        Me._ftpHost = host
        Me._ftpPort = port
        Me._ftpUser = user
        Me._ftpPwd = pwd
    End Sub

    Public Property FtpHost As String
        Get
            Return _ftpHost
        End Get
        Set(value As String)
            _ftpHost = value
        End Set
    End Property

    Private Sub OnValidateCertificate(control As FtpClient, e As FtpSslValidationEventArgs)
        e.Accept = (e.PolicyErrors = SslPolicyErrors.None)
    End Sub

    Public Function FtpFileExists(path As String) As Boolean
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            Dim ret As Boolean = client.FileExists(path)
            client.Disconnect()
            Return ret
        End Using
    End Function

    ''' <summary>
    ''' Reads the host through the FtpHost property, which returns the same _ftpHost used elsewhere.
    ''' </summary>
    Public Sub CreateDir(remoteDir As String, Optional force As Boolean = False)
        Using client As FtpClient = New FtpClient(FtpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            client.CreateDirectory(remoteDir, force)
            client.Disconnect()
        End Using
    End Sub
    ''' <summary>
    ''' Single upload that returns FluentFTP's status, overwrites the remote file and creates
    ''' missing remote directories.
    ''' </summary>
    Public Function FtpUpload2(remotePath As String, loadPath As String) As FtpStatus
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            Dim uploadStatus = client.UploadFile(loadPath, remotePath, FtpRemoteExists.Overwrite, True)
            client.Disconnect()
            Return uploadStatus
        End Using
    End Function
    ''' <summary>
    ''' Uploads an .xml file and then its .dat sibling. Each goes to a temporary name and is renamed
    ''' to its final name only after its transfer, so the final name never points at a partly
    ''' written file.
    ''' </summary>
    Public Function FtpUpload(remotePath As String, loadPath As String) As FtpStatus
        Dim uploadStatus As FtpStatus
        Dim fileremo As String
        Dim fileload As String
        Try
            ' Every ".xml" in the path is replaced, so remote "cfg/101.xml" gives "cfg/101.dat",
            ' and the local .dat is found the same way. If loadPath has no ".xml", fileload equals
            ' loadPath and the same local file is uploaded twice.
            fileremo = remotePath.Replace(".xml", ".dat")
            fileload = loadPath.Replace(".xml", ".dat")
            ' For "cfg/101.xml" the temporary names are "cfg/101.nxml" and "cfg/101.ndat".
            Dim remoteNxnl = remotePath.Replace(".xml", ".nxml")   ''利用标识文件夹 做替换
            Dim ndat = remotePath.Replace(".xml", ".ndat")   ''利用标识文件夹 做替换
            Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
                AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
                client.EncryptionMode = FtpEncryptionMode.Auto
                client.AutoConnect()
                uploadStatus = client.UploadFile(loadPath, remoteNxnl, FtpRemoteExists.Overwrite, True)
                ' The .dat pair is sent only after this rename, so the final .xml name appears
                ' before its .dat exists.
                client.Rename(remoteNxnl, remotePath)
                ' This overwrites uploadStatus, so the returned value reports only the .dat
                ' upload.
                uploadStatus = client.UploadFile(fileload, ndat, FtpRemoteExists.Overwrite, True)
                client.Rename(ndat, fileremo)
                client.Disconnect()
            End Using
        Catch ex As Exception
            ' Any exception, including connection or rename errors, shows a message box and yields
            ' Failed instead of propagating.
            MsgBox(String.Format("发布错误：{0}", ex.Message))
            Return FtpStatus.Failed
        End Try
        Return uploadStatus
    End Function
    ''' <summary>
    ''' Uploads a .pelretia file and then its .dat sibling, found by replacing ".pelretia" the way
    ''' FtpUpload replaces ".xml", without temporary names.
    ''' </summary>
    Public Function FtpUploadPelretia(remotePath As String, loadPath As String) As FtpStatus
        Dim fileremo = remotePath.Replace(".pelretia", ".dat")
        Dim fileload = loadPath.Replace(".pelretia", ".dat")
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            Dim uploadStatus = client.UploadFile(loadPath, remotePath, FtpRemoteExists.Overwrite, True)
            ' The .dat sibling is sent only when the first upload succeeded; otherwise the first
            ' status is returned.
            If uploadStatus = FtpStatus.Success Then
                uploadStatus = client.UploadFile(fileload, fileremo, FtpRemoteExists.Overwrite, True)
            End If
            client.Disconnect()
            ' Returns the status of the last upload attempted.
            Return uploadStatus
        End Using
    End Function
    ''' <summary>
    ''' Single download; by default an existing local file is overwritten.
    ''' </summary>
    Public Function FtpDownload(remotePath As String, loadPath As String, Optional existMode As FtpLocalExists = FtpLocalExists.Overwrite) As FtpStatus
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            Dim returnValue As FtpStatus = client.DownloadFile(loadPath, remotePath, existMode)
            client.Disconnect()
            Return returnValue
        End Using
    End Function
    ''' <summary>
    ''' Keys are remote paths and values are local paths. With flag set, each successful download
    ''' also fetches the .dat sibling. The loop stops at the first status that is not Success and
    ''' returns it, and an empty dictionary returns Success.
    ''' </summary>
    Public Function FtpDownload(FtpDownloadfile As Dictionary(Of String, String), Optional flag As Boolean = False, Optional existMode As FtpLocalExists = FtpLocalExists.Overwrite) As FtpStatus
        Dim returnValue As FtpStatus = FtpStatus.Success
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            For Each ftp In FtpDownloadfile
                returnValue = client.DownloadFile(ftp.Value, ftp.Key, existMode)
                ' Example: key "cfg/101.xml" with value "C:\cfg\101.xml" also fetches
                ' "cfg/101.dat" into "C:\cfg\101.dat".
                If flag AndAlso returnValue = FtpStatus.Success Then
                    returnValue = client.DownloadFile(ftp.Value.Replace(".xml", ".dat"), ftp.Key.Replace(".xml", ".dat"), existMode)
                End If

                ' Files already downloaded earlier in the batch stay on disk when a later one
                ' fails.
                If returnValue <> FtpStatus.Success Then
                    Exit For
                End If
            Next
            client.Disconnect()
            Return returnValue
        End Using
    End Function


End Class
End Namespace
