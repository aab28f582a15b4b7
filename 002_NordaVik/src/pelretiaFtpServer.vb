' Keeps a local folder in step with model files listed in a MySQL table by downloading them over
' FTP. FtpfileThread loops with one-second sleeps. Once the count passes num, it hashes every
' local file and reads the rows with Available = '1'. It then pairs rows with files by relative
' path and MD5, downloads the unmatched rows' files and checks their MD5s. A caller can also queue
' one .xml/.dat pair through separateMap and separateSart. Progress goes to _startFlag and the
' updateIcon event (0 syncing, 1 failed, 2 done), and each outcome resets num, the wait before the
' next full pass.
Imports NordaVik.TELROLIXModule
Imports FluentFTP
Imports System.Data.SQLite
Imports System.IO

Public Class pelretiaFtpServer


    'FTP地址
    Public FtpHost As String = "files.example"
    'FTP端口
    Public FtpPort As Integer = 50
    'FTP用户名
    Public FtpUser As String = "sync_user"
    'FTP密码
    Public FtpPwd As String = "<FTP_PASSWORD>"
    '同步线程状态标志 0.正在同步 1.同步失败 2.同步完成 
    Public _startFlag As Integer = 0
    '同步线程休眠秒数
    Public num As Integer = 30
    Public separateSart As Boolean = False '分开同步开关
    ''' <summary>
    ''' The key is the remote path and the value the local path. Only the first key picks the
    ''' database row, but the whole map is downloaded.
    ''' </summary>
    Public separateMap As New Dictionary(Of String, String)   '分开同步映射
    ''' <summary>
    ''' Indices into the database row list for the files Proofreadfile queued, added in step with
    ''' that download map and cleared after each pass.
    ''' </summary>
    Public SyncNumber As New List(Of Integer)
    Public _syn_thread As Threading.Thread
    Public _SyncLoadDirPath As String
    Public _dbLoginStr As String

    Public Sub New(loadpath As String, dbLoginStr As String)

        _dbLoginStr = dbLoginStr
        ' Ensures a trailing backslash so file paths can be built by plain concatenation: D:\Sync
        ' becomes D:\Sync\. An empty path makes Substring throw.
        If loadpath.Substring(loadpath.Length - 1, 1).Equals("\") Then
            _SyncLoadDirPath = loadpath
        Else
            _SyncLoadDirPath = loadpath + "\"
        End If

    End Sub

    Public Sub FtpfileMain()
        ' Runs the endless loop on the calling thread, so it returns only if the loop throws.
        FtpfileThread()
    End Sub

    ''' <summary>
    ''' Raised with the value just stored in _startFlag.
    ''' </summary>
    Public Event updateIcon(ftpflag As Integer)

    Public Sub FtpfileDownload(dirpath As String, filename As String)


        Try

            '初始化设置
            TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            ' Only the first CreateObject uses these parameters; the host is set on the shared
            ' instance on each call.
            Dim ftp = TelrolixFtp.CreateObject()
            ftp.FtpHost = FtpHost

            ' Only an exception marks this download as failed.
            ftp.FtpDownload(dirpath, filename, FtpLocalExists.Overwrite)

        Catch ex As Exception
            _startFlag = 1
            RaiseEvent updateIcon(1)
        End Try

    End Sub

    Public Sub FtpfileThread()
        ' Starting at 50, above the initial num of 30, makes the first full pass run on the first
        ' iteration; num is then seconds, counted by the one-second sleeps.
        Dim count As Integer = 50
        _startFlag = 0

        While (True)

            If count > num Then
                count = 0

                _startFlag = 0
                RaiseEvent updateIcon(0)
                ' FTPDownloadFile overwrites this with 3600 on success or 600 on failure.
                num = 1800
                Dim _FilePath_li As List(Of String) = Enumerationdirectory(_SyncLoadDirPath) '枚举本地所有文件
                Dim _Filerow_li As List(Of Dictionary(Of String, String)) = filetosqlfunction(_FilePath_li) '转成Dictionary结构
                Dim _DataBase_li As List(Of Dictionary(Of String, String)) = GetMysqlfiledata(_dbLoginStr)
                ' Nothing means the query failed, so the pass retries in 600 seconds. Continue
                ' While skips the queued single-file request and the sleep for this iteration;
                ' count is already 0, so the next pass still waits.
                If IsNothing(_DataBase_li) Then
                    _startFlag = 1
                    num = 600
                    RaiseEvent updateIcon(1)
                    Continue While
                End If
                Dim _Proofread_li As New Dictionary(Of String, String)
                _Proofread_li = Proofreadfile(_Filerow_li, _DataBase_li) '校对文件
                ' The list overload looks up each file's expected MD5 through SyncNumber.
                FTPDownloadFile(_Proofread_li, _DataBase_li)
                ' SyncNumber must be emptied so the next pass's indices start from the beginning.
                _DataBase_li.Clear()
                SyncNumber.Clear()
                _Proofread_li.Clear()
            End If

            If separateSart Then

                _startFlag = 0
                RaiseEvent updateIcon(0)
                ' The row is picked by the text after the last backslash of the first key, e.g.
                ' \room\a.xml gives a.xml.
                Dim afile As String = separateMap.Keys(0)
                afile = afile.Substring(afile.LastIndexOf("\") + 1)
                ' Single quotes are doubled so the name stays one SQL string literal, e.g. it's
                ' becomes it''s.
                Dim strs As String = String.Format(" `CONFIG_XML` = '{0}' ", afile.Replace("'", "''"))
                Dim _DataBase_li As List(Of Dictionary(Of String, String)) = GetMysqlfiledata(_dbLoginStr, strs)
                ' This overload returns a list even on error, so Count can be read directly. With
                ' no matching row nothing downloads and _startFlag stays 0.
                If _DataBase_li.Count > 0 Then
                    SyncNumber.Add(0)
                    ' With a single Dictionary as second argument, this calls the overload that
                    ' fetches the .xml and .dat files and checks them against CONFIG_XML_MD5 and
                    ' CONFIG_BIN_MD5.
                    FTPDownloadFile(separateMap, _DataBase_li(0))
                End If

                _DataBase_li.Clear()
                separateMap.Clear()
                SyncNumber.Clear()
                separateSart = False

            End If

            count += 1
            Threading.Thread.Sleep(1000)
        End While

    End Sub

    '枚举文件夹目录
    Public Function Enumerationdirectory(dirpath As String) As List(Of String)

        Dim filelist As New List(Of String)
        Dim dirlist As New List(Of String)

        ' A missing folder shows a message and yields an empty list, so every database row is then
        ' treated as missing locally.
        If Directory.Exists(dirpath) Then

            Dim files As String() = Directory.GetFiles(dirpath)
            If files.Length > 0 Then filelist.AddRange(files)

            Dim dirs As String() = Directory.GetDirectories(dirpath)
            dirlist.AddRange(dirs)

            ' Recursion is depth-first, with a folder's own files listed before those of its
            ' subfolders.
            For Each item As String In dirs

                filelist.AddRange(Enumerationdirectory(item))

            Next

        Else
            MessageBox.Show("同步文件夹不存在")

        End If

        Return filelist
    End Function

    '将本地文件信息数据结构化
    Public Function filetosqlfunction(ByRef _FilePath_li As List(Of String)) As List(Of Dictionary(Of String, String))

        Dim _Filerow_li As New List(Of Dictionary(Of String, String))

        For Each item As String In _FilePath_li

            Dim _dic As New Dictionary(Of String, String)
            ' Hash of the file's bytes, as uppercase hex.
            Dim md5 As String = GetStringMd5(item)
            ' Example: D:\Sync\room\a.xml gives Directory D:\Sync\room\ (trailing backslash kept)
            ' and FileName a.xml; Filecomparison depends on that split.
            Dim dirpath As String = item.Substring(0, item.LastIndexOf("\") + 1)
            Dim filename As String = item.Substring(dirpath.Length, item.Length - dirpath.Length)

            _dic.Add("Directory", dirpath)
            _dic.Add("Available", 1)
            _dic.Add("FileName", filename)
            _dic.Add("UploadDateTime", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            _dic.Add("MD5", md5)

            _Filerow_li.Add(_dic)

        Next

        ' Empties the caller's list of paths.
        _FilePath_li.Clear()

        Return _Filerow_li

    End Function

    'mysql
    Public Function GetMysqlfiledata(DbConnString As String) As List(Of Dictionary(Of String, String))

        Dim filerow_li As New List(Of Dictionary(Of String, String))
        Try

            Dim dt As DataTable
            Using SQLiteConn As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                SQLiteConn.Open()
                ' Only rows with Available = '1' take part. If the query fails, Nothing comes
                ' back, which the caller reports as a failed sync.
                dt = SQLiteConn.ExecuteDataTable(SQLiteConn.CmdHelper.SearchAll("tbl_model_file_data", "Available = '1'"), True)
                SQLiteConn.Close()
            End Using

            ' Each row becomes a map from column name to text, and NULL cells become empty
            ' strings.
            For Each item As DataRow In dt.Rows

                Dim _dic As New Dictionary(Of String, String)
                For i As Integer = 0 To dt.Columns.Count - 1

                    _dic.Add(dt.Columns(i).ColumnName, item(i).ToString)

                Next

                filerow_li.Add(_dic)

            Next

        Catch ex As Exception
            Return Nothing
        End Try

        Return filerow_li

    End Function

    ''' <summary>
    ''' Unlike the one-argument overload, this reads tbl_room_type_list with a caller-built WHERE
    ''' clause. On failure it marks the sync failed and returns whatever rows were read, usually
    ''' none.
    ''' </summary>
    Public Function GetMysqlfiledata(DbConnString As String, where As String) As List(Of Dictionary(Of String, String))

        Dim filerow_li As New List(Of Dictionary(Of String, String))
        Try

            Dim dt As DataTable
            Using SQLiteConn As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                SQLiteConn.Open()
                dt = SQLiteConn.ExecuteDataTable(SQLiteConn.CmdHelper.SearchAll("tbl_room_type_list", where), True)
                SQLiteConn.Close()
            End Using

            For Each item As DataRow In dt.Rows

                Dim _dic As New Dictionary(Of String, String)
                For i As Integer = 0 To dt.Columns.Count - 1

                    _dic.Add(dt.Columns(i).ColumnName, item(i).ToString)

                Next

                filerow_li.Add(_dic)

            Next

        Catch ex As Exception
            _startFlag = 1
            RaiseEvent updateIcon(1)
        End Try

        Return filerow_li

    End Function

    '校对数据库和本地的文件
    Public Function Proofreadfile(ByRef loadFilerow As List(Of Dictionary(Of String, String)), ByRef FileMysqlRow As List(Of Dictionary(Of String, String)))

        Dim SyncToLoadFile As New Dictionary(Of String, String)

        ' For each database row, look for a local file with the same relative path and MD5. A
        ' matched local row is removed so it cannot pair with another database row.
        For i = 0 To FileMysqlRow.Count - 1

            Dim flag As Boolean = False
            Dim SqlFileRow As Dictionary(Of String, String) = FileMysqlRow(i)

            For a = 0 To loadFilerow.Count - 1

                Dim LoadRow As Dictionary(Of String, String) = loadFilerow(a)
                If Filecomparison(SqlFileRow, LoadRow) Then
                    loadFilerow.RemoveAt(a)
                    flag = True
                    Exit For
                Else
                    flag = False
                End If
            Next

            If flag Then

                Continue For
            Else

                ' Example: Directory \Data\Model\room and XML_FileName a.xml give remote
                ' \Data\Model\room\a.xml and local path <sync folder>room\a.xml. Two rows with the
                ' same remote path make Add throw.
                Dim filename As String = FileMysqlRow(i)("Directory") + "\" + FileMysqlRow(i)("XML_FileName")
                Dim loadfilename As String = filename.Replace("\Data\Model\", "")
                ' SyncNumber and the map grow together, so the n-th map entry belongs to row
                ' SyncNumber(n).
                SyncNumber.Add(i)
                SyncToLoadFile.Add(filename, _SyncLoadDirPath + loadfilename)

            End If
        Next

        ' Empties the caller's local-file list.
        loadFilerow.Clear()

        Return SyncToLoadFile

    End Function

    '判断数据库和本地文件行的路径，文件名，MD5是否一致
    Public Function Filecomparison(sqlfile As Dictionary(Of String, String), loadfile As Dictionary(Of String, String)) As Boolean

        ' Both sides are reduced to a path under '_'. Local D:\Sync\room\ plus a.xml becomes
        ' _\room\a.xml, and database \Data\Model\room plus \a.xml also becomes _\room\a.xml.
        Dim loadDir As String = loadfile("Directory").Replace(_SyncLoadDirPath, "_\") + loadfile("FileName")
        Dim sqlDir As String = sqlfile("Directory").Replace("\Data\Model", "_") + "\" + sqlfile("XML_FileName")


        ' The MD5 test is case-sensitive and local hashes are uppercase, so a stored XLM_MD5
        ' matches only when it is uppercase too.
        If loadDir.Equals(sqlDir) AndAlso loadfile("MD5").Equals(sqlfile("XLM_MD5")) Then

            Return True
        Else

            Return False
        End If

    End Function

    'Ftp下载文件
    Public Sub FTPDownloadFile(SyncToLoadFile As Dictionary(Of String, String), dic As Dictionary(Of String, String))

        Try

            '初始化设置
            TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            Dim ftp = TelrolixFtp.CreateObject()
            ftp.FtpHost = FtpHost

            '下载入控制台文件
            If ftp.FtpDownload(SyncToLoadFile, True) = FtpStatus.Success Then

                ' Reached only when every .xml and .dat transfer succeeded. Only the first map
                ' entry is checked: its .xml against CONFIG_XML_MD5 and its .dat against
                ' CONFIG_BIN_MD5.
                Dim filemd5 As String = dic("CONFIG_XML_MD5")
                Dim file2md5 As String = dic("CONFIG_BIN_MD5")
                If VerifyFileMD5(SyncToLoadFile.Values(0), filemd5) AndAlso VerifyFileMD5(SyncToLoadFile.Values(0).Replace(".xml", ".dat"), file2md5) Then
                Else

                    _startFlag = 1
                    num = 600
                    RaiseEvent updateIcon(1)
                    Exit Sub
                End If
            Else
                _startFlag = 1
                num = 600
                RaiseEvent updateIcon(1)
                Exit Sub
            End If

            ' On success, report done and wait 3600 seconds before the next full pass; every
            ' failure path waits 600.
            _startFlag = 2
            num = 3600
            RaiseEvent updateIcon(2)

        Catch ex As Exception
            _startFlag = 1
            num = 600
            RaiseEvent updateIcon(1)
        End Try


    End Sub

    'Ftp下载文件
    Public Sub FTPDownloadFile(SyncToLoadFile As Dictionary(Of String, String), FileMysqlRow As List(Of Dictionary(Of String, String)))

        Try

            '初始化设置
            TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            Dim ftp = TelrolixFtp.CreateObject()
            ftp.FtpHost = FtpHost

            ' An empty download map counts as a completed sync.
            If SyncToLoadFile.Count = 0 Then
                _startFlag = 2
                num = 3600
                RaiseEvent updateIcon(2)
                Exit Sub
            End If

            '下载入控制台文件
            If ftp.FtpDownload(SyncToLoadFile) = FtpStatus.Success Then
                '校验MD5
                For i = 0 To SyncToLoadFile.Count - 1

                    ' SyncNumber(i) maps the i-th download back to its database row for the
                    ' expected hash. The first mismatch or missing file fails the whole pass.
                    Dim filemd5 As String = FileMysqlRow(SyncNumber(i))("XLM_MD5")
                    If VerifyFileMD5(SyncToLoadFile.Values(i), filemd5) Then
                        Continue For
                    Else
                        _startFlag = 1
                        num = 600
                        RaiseEvent updateIcon(1)
                        Exit Sub
                    End If
                Next
            Else
                _startFlag = 1
                num = 600
                RaiseEvent updateIcon(1)
                Exit Sub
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
    '校验MD5
    Public Function VerifyFileMD5(filePath As String, fileMd5 As String) As Boolean
        '步骤1：校验是文件是否存在
        If File.Exists(filePath) Then
            '步骤2：获取获取文件的md5值
            Dim md5 As String = GetStringMd5(filePath)
            '步骤3：把两个md5值通成统一大小写，然后做对比验证
            fileMd5 = fileMd5.ToUpper()
            md5 = md5.ToUpper()
            '步骤4：根据对比结果返回
            If fileMd5.Equals(md5) Then

                Return True
            Else

                Return False

            End If
        Else

            Return False

        End If
    End Function

    '获取文件Md5值
    Public Function GetStringMd5(filePath As String) As String
        ' The whole file is read into memory before hashing.
        Dim fsBytes As Byte() = File.ReadAllBytes(filePath)
        Dim fsMd5 As Byte() = System.Security.Cryptography.MD5.Create().ComputeHash(fsBytes)
        ' BitConverter gives uppercase pairs joined by dashes, e.g. bytes 0A 1B give 0A-1B, which
        ' becomes 0A1B.
        Dim md5Psw As String = BitConverter.ToString(fsMd5)
        Return md5Psw.Replace("-", "")
    End Function

    Public Function Utf8ToGB2312(ByVal utf8str As String) As String

        Dim src As Byte() = Text.Encoding.Default.GetBytes(utf8str)
        Text.Encoding.Convert(Text.Encoding.GetEncoding("utf-8"), Text.Encoding.GetEncoding("gb2312"), src)
        Return Text.Encoding.Default.GetString(src)

    End Function

End Class
