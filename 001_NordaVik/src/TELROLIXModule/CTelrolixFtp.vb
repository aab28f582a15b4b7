Imports System.Net.Security
Imports System.Threading
Imports FluentFTP


Namespace TELROLIXModule
''' <summary>
''' Wraps FluentFTP operations behind one shared instance. Each operation opens its own FtpClient
''' from the stored host, port and credentials, runs one command or a batch, and disconnects, so no
''' connection persists between calls.
''' </summary>
Public Class CTelrolixFtp

    '' 强制为单例模式
    Private Shared _object As CTelrolixFtp
    ''' <summary>
    ''' These values are read only when CreateObject builds the instance, so InitConnectParams must
    ''' run before the first CreateObject call. Later calls change nothing in an instance that
    ''' already exists.
    ''' </summary>
    Private Shared FtpPort As Integer
    Private Shared FtpUser As String
    Private Shared FtpPwd As String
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
    Public Shared Function CreateObject() As CTelrolixFtp
        ' Double-checked locking: the outer test skips the lock once the instance exists, and the
        ' inner test keeps two threads that both saw Nothing from creating two instances.
        If _object Is Nothing Then
            SyncLock InitLock
                Thread.MemoryBarrier()
                If _object Is Nothing Then
                    ' The host comes from application settings, not from InitConnectParams, and
                    ' can be changed later through FtpHost.
                    _object = New CTelrolixFtp(My.Settings.FtpHost, FtpPort, FtpUser, FtpPwd)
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

    ''' <summary>
    ''' A new host affects every later operation on the shared instance, because each operation
    ''' opens a fresh client from these fields.
    ''' </summary>
    Public Property FtpHost As String
        Get
            Return _ftpHost
        End Get
        Set(value As String)
            _ftpHost = value
        End Set
    End Property

    Private Sub OnValidateCertificate(control As FtpClient, e As FtpSslValidationEventArgs)
        ' The TLS certificate is accepted only when the platform reports no SSL policy errors.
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
    ''' With force set, FluentFTP also creates the missing parent parts of the path.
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

    Public Sub FtpUpload(remotePath As String, loadPath As String)
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            ' Overwrites an existing remote file, and the True argument creates missing remote
            ' directories first.
            client.UploadFile(loadPath, remotePath, FtpRemoteExists.Overwrite, True)
            client.Disconnect()
        End Using
    End Sub

    ''' <summary>
    ''' Returns FluentFTP's status for the single download; with the default mode an existing local
    ''' file is overwritten.
    ''' </summary>
    Public Function FtpDownload(remotePath As String, loadPath As String, Optional existMode As FtpLocalExists = FtpLocalExists.Overwrite) As FtpStatus
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            ' Uses Connect here, while the other operations use AutoConnect.
            client.Connect()
            Dim returnValue As FtpStatus = client.DownloadFile(loadPath, remotePath, existMode)
            client.Disconnect()
            Return returnValue
        End Using
    End Function
    ''' <summary>
    ''' Keys are remote paths and values are local paths. Every entry is downloaded over one
    ''' connection, and the status of each file is not returned.
    ''' </summary>
    Public Sub FtpDownload(FtpDownloadfile As Dictionary(Of String, String), Optional existMode As FtpLocalExists = FtpLocalExists.Overwrite)
        Using client As FtpClient = New FtpClient(_ftpHost, _ftpPort, _ftpUser, _ftpPwd)
            AddHandler client.ValidateCertificate, AddressOf OnValidateCertificate
            client.EncryptionMode = FtpEncryptionMode.Auto
            client.AutoConnect()
            For Each ftp In FtpDownloadfile
                client.DownloadFile(ftp.Value, ftp.Key, existMode)
            Next
            client.Disconnect()
        End Using
    End Sub

End Class
End Namespace
