' Keeps a local folder in step with model files listed in a MySQL table, downloading over FTP each
' file that is missing locally or whose MD5 differs, and can also fetch one named configuration on
' request. PushBasket runs a polling loop on the calling thread that ticks about once a second; a
' full pass lists and hashes local files, reads the table, pairs rows with local records in
' Proofreadfile, and downloads the rest. SyncNumber carries the table row index of each queued
' file, in the same order as the download map, so FTPDownloadFile can find each file's expected
' hash. Outcomes are kept in _startFlag and num and announced through updateIcon: 0 when work
' starts, 1 on failure, 2 on success.
Imports System
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography
Imports NordaVik.TELROLIXModule
Imports FluentFTP

Public Class pelretiaFtpServer

    Public separateSart As Boolean = False
    ''' <summary>
    ''' Setting separateSart with an entry in separateMap requests one download on the next tick;
    ''' only the first key is used, and both are reset once handled.
    ''' </summary>
    Public separateMap As New Dictionary(Of String, String) 

    Public _syn_thread As Thread
    Public _SyncLoadDirPath As String
    Public _dbLoginStr As String
    ''' <summary>
    ''' _startFlag is the last reported state: 0 working, 1 failed, 2 succeeded.
    ''' </summary>
    Public _startFlag As Integer = 0
    ''' <summary>
    ''' num is the wait in ticks before the next full pass: 1800 at pass start, 600 after a failure,
    ''' 3600 after success.
    ''' </summary>
    Public num As Integer = 30

    Public IsRuning As Boolean
    Public SyncNumber As New List(Of Integer)
    Sub New(ByVal loadpath As String, ByVal dbLoginStr As String)
        _dbLoginStr = dbLoginStr
        ' Guarantees a trailing backslash, since local paths are built by plain concatenation onto
        ' _SyncLoadDirPath and Filecomparison strips it as a prefix.
        If loadpath.Substring(loadpath.Length - 1, 1).Equals("\") Then
            _SyncLoadDirPath = loadpath
        Else
            _SyncLoadDirPath = loadpath + "\"
        End If
    End Sub

    ''' <summary>
    ''' Runs the loop synchronously, so this call returns only after IsRuning is set to False
    ''' elsewhere.
    ''' </summary>
    Public Sub PushBasket()
        IsRuning = True
        FtpfileThread()
    End Sub

    ''' <summary>
    ''' Connection settings are read from application settings when the object is created; each
    ''' download passes them to InitConnectParams again.
    ''' </summary>
    Public FtpHost As String = My.Settings.FtpHost
    Public FtpPort As Integer = My.Settings.FtpPort
    Public FtpUser As String = My.Settings.FtpUser
    Public FtpPwd As String = My.Settings.FtpPassword
    ''' <summary>
    ''' Downloads one file, overwriting any local copy; any error is swallowed and the caller is not
    ''' told.
    ''' </summary>
    Public Sub FtpfileDownload(ByVal dirpath As String, ByVal filename As String)
        Try

            TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            Dim ftp As TelrolixFtp = TelrolixFtp.CreateObject()
            ftp.FtpHost = FtpHost
            ftp.FtpDownload(dirpath, filename, FtpLocalExists.Overwrite)
        Catch ex As Exception

        End Try
    End Sub

    'FTP文件加载线程
    Sub FtpfileThread()
        ' indexnum starts above num (50 > 30), so the first full pass runs on the first tick.
        Dim indexnum As Integer = 50
        _startFlag = 0
        While IsRuning
            If indexnum > num Then
                indexnum = 0
                _startFlag = 0
                RaiseEvent updateIcon(0)
                ' Until this pass reports an outcome the next one is 1800 ticks away; the download
                ' methods overwrite num with 600 or 3600.
                num = 1800
                Dim pathList As List(Of String) = Enumerationdirectory(_SyncLoadDirPath)
                ' Hashing reads every local file; a file that cannot be read is left out of the listing.
                Dim SQLfileData As List(Of Dictionary(Of String, String)) = filetosqlfunction(pathList)
                Dim FileMysqlRow As List(Of Dictionary(Of String, String)) = GetMysqlfiledata(_dbLoginStr)
                If IsNothing(FileMysqlRow) Then
                    _startFlag = 1
                    num = 600
                    RaiseEvent updateIcon(1)
                    ' Continue While skips this tick's single-file check and sleep; since indexnum
                    ' was just reset, the next pass still waits num ticks.
                    Continue While
                End If
                ' Proofreadfile fills SyncNumber and FTPDownloadFile reads it, so these calls must
                ' stay in this order; SyncNumber is cleared afterwards for the next pass.
                Dim SyncFile As Dictionary(Of String, String) = Proofreadfile(SQLfileData, FileMysqlRow)
                FTPDownloadFile(SyncFile, FileMysqlRow)
                FileMysqlRow.Clear()
                SyncNumber.Clear()
                SyncFile.Clear()
            End If
            If separateSart Then
                _startFlag = 0
                RaiseEvent updateIcon(0)
                ' Only the file name after the last backslash of the first key is matched against
                ' CONFIG_XML, with single quotes doubled for the SQL literal; e.g. a key ending in
                ' \RoomA\cfg.xml looks up 'cfg.xml'.
                Dim ckey As String = separateMap.Keys(0)
                ckey = ckey.Substring(ckey.LastIndexOf("\") + 1)
                Dim csql As String = String.Format(" `CONFIG_XML` = '{0}' ", ckey.Replace("'", "''"))
                Dim FileMysqlRow As List(Of Dictionary(Of String, String)) = GetMysqlfiledata(_dbLoginStr, csql)
                ' The filtered query also returns an empty list on error, so a database failure
                ' and a missing row both end in the failure state.
                If FileMysqlRow.Count > 0 Then
                    SyncNumber.Add(0)
                    ' Passing one row selects the single-row FTPDownloadFile overload, which
                    ' checks both the .xml and .dat hashes.
                    FTPDownloadFile(separateMap, FileMysqlRow(0))
                Else
                    _startFlag = 1
                    num = 600
                    RaiseEvent updateIcon(1)
                End If
                FileMysqlRow.Clear()
                separateMap.Clear()
                SyncNumber.Clear()
                separateSart = False
            End If

            ' Each tick sleeps one second on top of its work, so num counts at least that many
            ' seconds between full passes.
            indexnum += 1
            Thread.Sleep(1000)
        End While
    End Sub

    ''' <summary>
    ''' 遍历文件夹
    ''' </summary>
    ''' <param name="dirpath"></param>
    ''' <remarks></remarks>
    Public Function Enumerationdirectory(ByVal dirpath As String) As List(Of String)
        Dim FilePath_li As New List(Of String)
        Dim DirPath_li As New List(Of String)
        If Directory.Exists(dirpath) Then
            ' Separators are normalised to backslashes so the later LastIndexOf("\") splits and
            ' prefix replacements work.
            Dim files() As String = Directory.GetFiles(dirpath).Select(Function(p) p.Replace("\/", "\").Replace("/", "\")).ToArray()
            If files.Length > 0 Then
                FilePath_li.AddRange(files)
            End If
            Dim dirlist() As String = Directory.GetDirectories(dirpath).Select(Function(p) p.Replace("\/", "\").Replace("/", "\")).ToArray()
            DirPath_li.AddRange(dirlist)
            For Each d As String In dirlist
                ' Files come out with a folder's own files first, then each subfolder's files in
                ' turn, to any depth.
                FilePath_li.AddRange(Enumerationdirectory(d))
            Next
        Else
            ' A missing folder shows a modal message on the loop's thread and yields an empty
            ' list, so every table row is then queued for download.
            MessageBox.Show("同步文件夹不存在")
        End If
        Return FilePath_li
    End Function

    ''' <summary>
    ''' 路径转文件
    ''' </summary>
    ''' <param name="_FilePath_li"></param>
    ''' <remarks></remarks>
    Public Function filetosqlfunction(ByRef _FilePath_li As List(Of String)) As List(Of Dictionary(Of String, String))
        ' Builds one record per readable file. For example, "C:\Sync\RoomA\cfg.xml" gives Directory
        ' "C:\Sync\RoomA\" and FileName "cfg.xml". MD5 is uppercase hex. The caller's list is
        ' emptied.
        Dim SqlFileProperty_li As New List(Of Dictionary(Of String, String))
        For Each f As String In _FilePath_li
            Dim oneFile As New Dictionary(Of String, String)
            Dim FileMD5 As String = ""
            Try
                FileMD5 = GetStringMd5(f)
            Catch ex As Exception
                Continue For
            End Try
            ' With no backslash in f, LastIndexOf gives -1, DirPath is empty and the whole string
            ' becomes the file name.
            Dim DirPath As String = f.Substring(0, f.LastIndexOf("\") + 1)
            Dim FileName As String = f.Substring(DirPath.Length, f.Length - DirPath.Length)
            oneFile.Add("Directory", DirPath)
            oneFile.Add("Available", 1)
            oneFile.Add("FileName", FileName)
            ' UploadDateTime is stamped with the current time; Filecomparison reads only
            ' Directory, FileName and MD5.
            oneFile.Add("UploadDateTime", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            oneFile.Add("MD5", FileMD5)
            SqlFileProperty_li.Add(oneFile)
        Next
        _FilePath_li.Clear()
        Return SqlFileProperty_li
    End Function

    ''' <summary>
    ''' Each available row becomes a map from column name to string. Any error yields Nothing,
    ''' which the sync pass reports as a failed pass.
    ''' </summary>
    Public Function GetMysqlfiledata(ByVal DbConnString As String) As List(Of Dictionary(Of String, String))
        Dim ResultList As New List(Of Dictionary(Of String, String))
        Try
            Dim sqlDt As DataTable
            Using oDb As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                oDb.Open()
                sqlDt = oDb.ExecuteDataTable(oDb.CmdHelper.SearchAll("tbl_model_file_data", "Available = '1'"), True)
                oDb.Close()
            End Using
            For Each dr As DataRow In sqlDt.Rows
                Dim FileModelRow As New Dictionary(Of String, String)
                For i As Integer = 0 To sqlDt.Columns.Count - 1
                    ' Every value is stored as text; a DBNull becomes an empty string.
                    FileModelRow.Add(sqlDt.Columns(i).ColumnName, dr(i).ToString)
                Next
                ResultList.Add(FileModelRow)
            Next
        Catch ex As Exception
            Return Nothing
        End Try
        Return ResultList
    End Function

    ''' <summary>
    ''' Same row-to-map conversion on tbl_room_type_list, filtered by the caller's where text;
    ''' errors are swallowed and whatever rows were added before the error are returned.
    ''' </summary>
    Public Function GetMysqlfiledata(ByVal DbConnString As String, ByVal where As String) As List(Of Dictionary(Of String, String))
        Dim ResultList As New List(Of Dictionary(Of String, String))
        Try
            Dim sqlDt As DataTable
            Using oDb As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                oDb.Open()
                sqlDt = oDb.ExecuteDataTable(oDb.CmdHelper.SearchAll("tbl_room_type_list", where), True)
                oDb.Close()
            End Using
            For Each dr As DataRow In sqlDt.Rows
                Dim FileModelRow As New Dictionary(Of String, String)
                For i As Integer = 0 To sqlDt.Columns.Count - 1
                    FileModelRow.Add(sqlDt.Columns(i).ColumnName, dr(i).ToString)
                Next
                ResultList.Add(FileModelRow)
            Next
        Catch ex As Exception

        End Try
        Return ResultList
    End Function

    ''' <summary>
    ''' For each table row, searches the local records for one with the same relative path and MD5.
    ''' A match is removed from loadFilerow so it cannot satisfy another row; an unmatched row is
    ''' queued, its index going into SyncNumber and its remote path mapped to a local one. Example:
    ''' Directory "\Data\Model\RoomA" and XML_FileName "cfg.xml" give key
    ''' "\Data\Model\RoomA\cfg.xml" and, with root "C:\Sync\", local path "C:\Sync\RoomA\cfg.xml".
    ''' </summary>
    Public Function Proofreadfile(ByRef loadFilerow As List(Of Dictionary(Of String, String)), ByRef FileMysqlRow As List(Of Dictionary(Of String, String)))

        Dim syncfiledic As New Dictionary(Of String, String)
        For i As Integer = 0 To FileMysqlRow.Count - 1
            Dim o As Boolean = False
            Dim cmysqlRow As Dictionary(Of String, String) = FileMysqlRow.Item(i)
            For j As Integer = 0 To loadFilerow.Count - 1
                Dim cloadRow = loadFilerow.Item(j)
                Dim cf As Boolean = Filecomparison(cmysqlRow, cloadRow)
                If cf Then
                    loadFilerow.RemoveAt(j)
                    o = True
                    Exit For
                End If
                o = False
            Next
            If o Then
                Continue For
            End If

            Dim sf As String = FileMysqlRow(i)("Directory") + "\" + FileMysqlRow(i)("XML_FileName")
            Dim lf As String = sf.Replace("\Data\Model\", "")
            SyncNumber.Add(i)
            ' Two table rows with the same Directory and XML_FileName make Add throw
            ' ArgumentException.
            syncfiledic.Add(sf, _SyncLoadDirPath + lf)

        Next
        ' Both lists are passed ByRef, and the local list is emptied here as well.
        loadFilerow.Clear()
        Return syncfiledic
    End Function

    Public Function Filecomparison(ByVal sqlfile As Dictionary(Of String, String), ByVal loadfile As Dictionary(Of String, String)) As Boolean
        ' Both sides are reduced to a path under "_": local "C:\Sync\RoomA\" + "cfg.xml" and table
        ' "\Data\Model\RoomA" + "\" + "cfg.xml" both become "_\RoomA\cfg.xml".
        Dim lF As String = loadfile("Directory").Replace(_SyncLoadDirPath, "_\") + loadfile("FileName")
        Dim sF As String = sqlfile("Directory").Replace("\Data\Model", "_") + "\" + sqlfile("XML_FileName")
        If lF.Equals(sF) Then
            ' Hashes are compared case-sensitively; the local hash is uppercase, so a lowercase
            ' table hash never matches and that file is downloaded again.
            If loadfile("MD5").Equals(sqlfile("XLM_MD5")) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Single-row variant for on-request downloads: after a successful transfer, the first mapped
    ''' local file must match CONFIG_XML_MD5 and its .dat sibling CONFIG_BIN_MD5. A mismatch, failed
    ''' transfer or exception reports state 1 with a 600-tick wait; full success reports state 2
    ''' with 3600.
    ''' </summary>
    Public Sub FTPDownloadFile(ByVal SyncToLoadFile As Dictionary(Of String, String), ByVal dic As Dictionary(Of String, String))
        Try
            TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            Dim ftp As TelrolixFtp = TelrolixFtp.CreateObject()
            ftp.FtpHost = FtpHost
            Dim b As FtpStatus = ftp.FtpDownload(SyncToLoadFile, True, FtpLocalExists.Overwrite)
            If b = FtpStatus.Success Then
                Dim f As Boolean = VerifyFileMD5(SyncToLoadFile.Values(0), dic("CONFIG_XML_MD5"))
                If Not f Then
                    _startFlag = 1
                    num = 600
                    RaiseEvent updateIcon(1)
                    Return
                End If
                ' Replace changes every ".xml" in the path, directory names included.
                Dim bin As Boolean = VerifyFileMD5(SyncToLoadFile.Values(0).Replace(".xml", ".dat"), dic("CONFIG_BIN_MD5"))
                If Not bin Then
                    _startFlag = 1
                    num = 600
                    RaiseEvent updateIcon(1)
                    Return
                End If
            Else
                _startFlag = 1
                num = 600
                RaiseEvent updateIcon(1)
                Return
            End If
            _startFlag = 2
            num = 3600
            RaiseEvent updateIcon(2)
        Catch ex As Exception
            _startFlag = 1
            num = 600
            RaiseEvent updateIcon(1)
        End Try
    End Sub

    ''' <summary>
    ''' FTP文件下载
    ''' </summary>
    ''' <param name="dirpath"></param>
    ''' <param name="filename"></param>
    ''' <param name="md5"></param>
    ''' <remarks></remarks>
    Public Function FtpfileDownload(ByVal dirpath As String, ByVal filename As String, ByVal md5 As String) As Boolean

        ' Exceptions propagate to the caller; the result is True only when the transfer succeeds
        ' and the file at filename matches md5.
        CTelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
        Dim ftp As CTelrolixFtp = CTelrolixFtp.CreateObject()
        ftp.FtpHost = FtpHost
        Dim b As FtpStatus = ftp.FtpDownload(dirpath, filename, FtpLocalExists.Overwrite)


        If b = FtpStatus.Success Then
            Dim f As Boolean = VerifyFileMD5(filename, md5)
            If f Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Multi-file variant for the full pass: value i of SyncToLoadFile is checked against the
    ''' XLM_MD5 of table row SyncNumber(i), relying on Proofreadfile having added both in the same
    ''' order. The first mismatch stops checking and reports failure.
    ''' </summary>
    Public Sub FTPDownloadFile(ByVal SyncToLoadFile As Dictionary(Of String, String), ByVal FileMysqlRow As List(Of Dictionary(Of String, String)))
        Try
            TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            Dim ftp As TelrolixFtp = TelrolixFtp.CreateObject()
            ftp.FtpHost = FtpHost
            ' An empty map means the folder already matches the table, so success is reported
            ' without a transfer.
            If SyncToLoadFile.Count = 0 Then
                _startFlag = 2
                num = 3600
                RaiseEvent updateIcon(2)
                Return
            End If
            Dim b As FtpStatus = ftp.FtpDownload(SyncToLoadFile, False, FtpLocalExists.Overwrite)
            If b = FtpStatus.Success Then
                For i As Integer = 0 To SyncToLoadFile.Count - 1
                    Dim f As Boolean = VerifyFileMD5(SyncToLoadFile.Values(i), FileMysqlRow(SyncNumber.Item(i))("XLM_MD5"))
                    If Not f Then
                        _startFlag = 1
                        num = 600
                        RaiseEvent updateIcon(1)
                        Return
                    End If
                Next
            Else
                _startFlag = 1
                num = 600
                RaiseEvent updateIcon(1)
                Return
            End If
            _startFlag = 2
            num = 3600
            RaiseEvent updateIcon(2)
        Catch ex As Exception
            _startFlag = 1
            num = 600
            RaiseEvent updateIcon(1)
        End Try
    End Sub

    ''' <summary>
    ''' Handlers receive the state code and run synchronously on the thread running the loop.
    ''' </summary>
    Delegate Sub updateIconEventHandler(ftpflag As Integer)
    Public Event updateIcon As updateIconEventHandler

    Public Function VerifyFileMD5(ByVal filePath As String, ByVal fileMd5 As String) As Boolean
        ' A missing file counts as a mismatch; both hashes are uppercased before comparing, so
        ' case is ignored.
        If System.IO.File.Exists(filePath) Then


            Dim oldmd5 As String = GetStringMd5(filePath)
            fileMd5 = fileMd5.ToUpper
            oldmd5 = oldmd5.ToUpper
            If fileMd5.Equals(oldmd5) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Function GetStringMd5(ByVal filePath As String) As String

        ' Reads the whole file into memory before hashing; BitConverter gives uppercase hex pairs
        ' joined by dashes, which are removed, leaving 32 characters for an MD5 hash.
        Dim fileData As Byte() = IO.File.ReadAllBytes(filePath)
        Dim md5Data As Byte() = MD5.Create().ComputeHash(fileData)
        Dim result As String = BitConverter.ToString(md5Data)
        result = result.Replace("-", "")
        Return result
    End Function

    '转码 UTF-8 转 GB2312
    Public Function Utf8ToGB2312(ByVal utf8str As String) As String

        Dim gBuffer() As Byte = Encoding.Default.GetBytes(utf8str)
        Encoding.Convert(Encoding.GetEncoding("utf-8"), Encoding.GetEncoding("gb2312"), gBuffer)
        ' The returned text is decoded from gBuffer with Encoding.Default, the same encoding that
        ' produced gBuffer.
        Return Encoding.Default.GetString(gBuffer)
    End Function

End Class
