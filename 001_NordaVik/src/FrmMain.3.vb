Option Compare Text

Imports System.IO
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region "登录用户"
    Public Property Account As String
#End Region

    Public Function Getdevmodefirmware(ByVal sqlstr As String) As Dictionary(Of String, String)
        ' An empty query returns Nothing, but a failed query returns an empty dictionary. Callers
        ' see different results for the two cases.
        If sqlstr = "" Then
            Return Nothing
        End If
        Dim fml As New Dictionary(Of String, String)
        Dim devmodefirmware As DataTable
        Using db_mysql_exe As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            Try

                db_mysql_exe.Open()
                devmodefirmware = db_mysql_exe.ExecuteDataTable(sqlstr, True)
                db_mysql_exe.Close()
            Catch ex As Exception
                db_mysql_exe.Close()
                Return fml
            End Try
        End Using
        ' Every column value of every row becomes both key and value. Repeated values are kept
        ' once, so the result is a distinct set.
        For Each dr As DataRow In devmodefirmware.Rows
            For i As Integer = 0 To devmodefirmware.Columns.Count - 1
                If Not fml.ContainsKey(dr(i).ToString) Then
                    fml.Add(dr(i).ToString, dr(i).ToString)
                End If

            Next
        Next
        Return fml
    End Function

    ''' <summary>
    ''' 发布blv文本
    ''' </summary>
    ''' <param name="tmpPath">blv所在的文件夹</param>
    ''' <param name="tmpXmlName">blv文件名</param>
    ''' <param name="cfgVer">当前版本</param>
    ''' <param name="newcfgVer">发布后的版本</param>
    ''' <param name="dic">发布的业务类型及软件版本</param>
    Private Sub ReleaseConfigPELRETIAToDB(ByVal tmpPath As String, ByVal tmpXmlName As String, cfgVer As String, newcfgVer As String, dic As List(Of Dictionary(Of String, String)))

        Dim tmpMsgBox As String
        tmpMsgBox = "请确认发布项目和房型：" + vbCrLf + vbCrLf + vbCrLf
        tmpMsgBox = tmpMsgBox + "项目分组  ：  " + _project.VerdorName + vbCrLf
        tmpMsgBox = tmpMsgBox + "项目编号  ：  " + _project.HotelCode + vbCrLf
        tmpMsgBox = tmpMsgBox + "项目名称  ：  " + _project.HotelName + vbCrLf
        tmpMsgBox = tmpMsgBox + "房    型  ：  " + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name + vbCrLf
        tmpMsgBox = tmpMsgBox + "房型ID    ：  " & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID & vbCrLf
        tmpMsgBox = tmpMsgBox + vbCrLf
        tmpMsgBox = tmpMsgBox + "配置文件名 :  " + tmpXmlName + vbCrLf
        tmpMsgBox = tmpMsgBox + vbCrLf
        tmpMsgBox = tmpMsgBox + "版本号 :  " + cfgVer + "==>" + newcfgVer + vbCrLf

        Dim relPassword As String
        relPassword = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Passwread
        Dim releaseControl As New ReleaseControl_frn

        Dim sqlText As String
        sqlText = _TableInteraction.Getdevmodefirmware()
        releaseControl.devmodefirmware = Getdevmodefirmware(sqlText)
        releaseControl.FirmwareList = GetRoonConfigHistoryVersion("tbl_firmware_upload_logs", "`AppType` ='App_Cfg' and `IsValid`='1' ORDER BY `ID` DESC", DbConnString)
        releaseControl.Firmware_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2
        releaseControl.ComboBox1_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4
        releaseControl.tmpMsgBox = tmpMsgBox
        releaseControl.ServiceNumber = _TableInteraction.GetServerCount
        ' Nothing is released unless the dialog returns OK.
        If releaseControl.ShowDialog = DialogResult.OK Then

            _TableInteraction.TestReportingScenario(Account, _project.HotelCode, _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID, tmpXmlName, _TableInteraction.ConfigInfo.CfgFileVersion)
            _TableInteraction.UploadConfiguredDevicesList(_project.HotelCode, _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID, DbConnString)

            Dim inputpw As String
            inputpw = releaseControl.ReleasePassword_txt.Text
            Dim NewNotes As String = releaseControl.ReleaseNotes_txt.Text
            Dim fromDic As Dictionary(Of String, String()) = releaseControl.FromDic
            ' String.Equals compares ordinally and ignores Option Compare Text, so the release
            ' password is case-sensitive.
            If Not relPassword.Equals(inputpw) Then
                MsgBox("发布密码错误")
                Return
            End If
            If CreateXmlPath() Then
                ' The chosen firmware names are written to the room type before the save and
                ' upload steps that follow.
                _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2 = releaseControl.Firmware_box.Text
                _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4 = releaseControl.ComboBox1.Text
                AddLog("设置固件名称")
                Dim fnm As String = g_DataDir_Path + tmpPath + "\" + tmpXmlName
                Dim ftpfnm As String = tmpPath + "\" + tmpXmlName
                AddLog("拼接保存文件路径")
                If _TableInteraction.Save(fnm) Then
                    AddLog("保存文件成功")
                    g_Xml_FullName = fnm
                End If
                AddLog("上传文件")
                Dim result As FluentFTP.FtpStatus = TELROLIXModule.TelrolixFtp.CreateObject.FtpUploadPelretia(ftpfnm, fnm)
                If result <> FluentFTP.FtpStatus.Success Then
                    MsgBox("上传文件错误！")
                    Return
                End If
                AddLog("上传文件成功")
                Dim datFileName As String, version As String, md5dat, md5blv As String
                ' The .dat file is expected next to the .pelretia. File.ReadAllBytes throws if it is
                ' absent.
                datFileName = fnm.Replace(".pelretia", ".dat")
                md5dat = GetStringMd5(datFileName)
                version = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID
                md5blv = GetStringMd5(fnm)
                AddLog("计算文件MD5")
                Dim bl As Boolean = UpdateDatabasePelretia(tmpXmlName, md5blv, md5dat, newcfgVer, NewNotes, fromDic, version, tmpPath)
                If bl = True Then

                    Dim sqlstr As String
                    ' This is TableInteraction's method and returns SQL text. It is not this
                    ' form's tbl_room_ble_devlistInsert Sub below.
                    sqlstr = _TableInteraction.tbl_room_ble_devlistInsert(_project.HotelCode, version)
                    ' An empty string means there is nothing to insert, and the database step is
                    ' skipped.
                    If sqlstr.Length > 0 Then

                        Using db_mysql_exe As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                            db_mysql_exe.Open()
                            db_mysql_exe.ExecuteDataTable(sqlstr, True)
                            db_mysql_exe.Close()
                        End Using

                    End If
                    MsgBox("发布完成")
                Else
                    ' When the database update fails, the tree node, window title and tree view
                    ' are left unchanged.
                    Return
                End If

                Dim SelectedNodes As TreeNode = TvwMain.SelectedNode
                SelectedNodes.Text = tmpXmlName

                UpdateWindowTitle()

                UpdateTreeView(tmpXmlName)


                ' This simulates a left double-click (clicks = 2, at 0,0) on the selected node,
                ' which now carries the new file name.
                Dim ev As New TreeNodeMouseClickEventArgs(TvwMain.SelectedNode, Windows.Forms.MouseButtons.Left, 2, 0, 0)
                TvwMain.PerformNodeMouseDoubleClick(ev)

            End If

        End If

    End Sub

    ''' <summary>
    ''' 发布配置文件
    ''' tbl_room_ble_devlist
    ''' </summary>
    ''' <param name="HotelID"></param>
    ''' <param name="RoomTypeID"></param>
    ''' <param name="RoomID"></param>
    ''' <param name="tablename"></param>
    ''' <param name="li"></param>
    Public Sub tbl_room_ble_devlistInsert(ByVal HotelID As String, ByVal RoomTypeID As String, ByVal RoomID As String, tablename As String, li As List(Of Dictionary(Of String, String)))
        If RoomID.Length < 1 Then
            MsgBox("未选择房号")
            Return
        End If
        Dim intHotelID As Integer = -1
        Dim intRoomTypeID As Integer = -1
        Dim introomid As Integer = -1

        Dim lbyteblekey As New List(Of Byte)
        ' TryParse sets the result to 0 when the text is not an integer, so the -1 defaults above
        ' never reach the key. An unparsable ID becomes four zero bytes.
        Integer.TryParse(HotelID.Trim(), intHotelID)
        Integer.TryParse(RoomTypeID.Trim(), intRoomTypeID)
        Integer.TryParse(RoomID.Trim(), introomid)

        Dim safeHotelID As String = MySqlHelper.EscapeString(HotelID)
        Dim safeRoomTypeID As String = MySqlHelper.EscapeString(RoomTypeID)
        Dim safeRoomID As String = MySqlHelper.EscapeString(RoomID)

        Dim sqlstr As String
        Dim sqldelstr As String
        sqlstr = $"SELECT BleKey FROM {tablename} WHERE HotelID ='{safeHotelID}'and RoomTypeID='{safeRoomTypeID}' and RoomID='{safeRoomID}' ORDER BY `ID` DESC LIMIT 1"
        sqldelstr = $"DELETE FROM {tablename} WHERE HotelID ='{safeHotelID}'and RoomTypeID='{safeRoomTypeID}' and RoomID='{safeRoomID}'"
        Dim stre As String = String.Empty
        Dim dttableblekey As DataTable
        Using db_mysql_exe As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            db_mysql_exe.Open()
            dttableblekey = db_mysql_exe.ExecuteDataTable(sqlstr, True)
            If IsNothing(dttableblekey) OrElse dttableblekey.Rows.Count = 0 OrElse dttableblekey.Columns.Count = 0 Then

                Dim bb As Byte() = New Byte(15) {}

                ' The key is the three parsed IDs, 4 bytes each in BitConverter's little-endian
                ' order, padded to 16 bytes with zeros. Hotel 1, room type 2, room 3 gives
                ' "01-00-00-00-02-00-00-00-03-00-00-00-00-00-00-00".
                lbyteblekey.AddRange(BitConverter.GetBytes(intHotelID))
                lbyteblekey.AddRange(BitConverter.GetBytes(intRoomTypeID))
                lbyteblekey.AddRange(BitConverter.GetBytes(introomid))

                If lbyteblekey.Count < 16 Then lbyteblekey.AddRange(bb)

                Array.Copy(lbyteblekey.ToArray, bb, bb.Length)

                stre = GetbyteTohex(bb)

            Else
                Dim drr As DataRow = dttableblekey(0)
                ' An existing key is reused, so a room keeps the same BleKey across republishes.
                ' Only the first publish for a room generates one.
                stre = drr(0)
            End If

            ' All earlier rows for this room are removed before the new list is inserted. An empty
            ' li therefore leaves the room with no rows.
            db_mysql_exe.ExecuteDataTable(sqldelstr, True)

            For Each dic As Dictionary(Of String, String) In li
                ' Dictionary.Add throws if the key already exists. The dictionaries in li must not
                ' already hold these four keys, and they are changed in place, so they cannot be
                ' passed in a second time.
                dic.Add("HotelID", HotelID)
                dic.Add("RoomTypeID", RoomTypeID)
                dic.Add("RoomID", RoomID)
                dic.Add("BleKey", stre)
                Dim sqlins As String = db_mysql_exe.CmdHelper.Insert(tablename, dic)
                dttableblekey = db_mysql_exe.ExecuteDataTable(sqlins, True)
            Next

            db_mysql_exe.Close()

            ' After the loop this holds the result of the last insert only. When li is empty it
            ' still holds the SELECT result.
            If IsNothing(dttableblekey) Then
                MsgBox($"上传{tablename}BLE设备列表失败,请重新发布")
                Return
            End If

        End Using

    End Sub
    ''' <summary>
    ''' Each byte becomes two uppercase hex digits joined by dashes, for example {10, 255} gives
    ''' "0A-FF". An empty array returns "".
    ''' </summary>
    Public Function GetbyteTohex(ByVal buff() As Byte) As String
        Dim str As String = String.Empty
        Dim tmpstr As String = String.Empty
        For Each bbix As Byte In buff
            tmpstr = Hex(bbix)
            If tmpstr.Length = 1 Then
                tmpstr = "0" & tmpstr
            End If
            str = String.Format("{0}{1}-", str, tmpstr)
        Next
        If str.Length > 0 Then
            Return str.Substring(0, str.Length - 1)
        Else
            Return str
        End If

    End Function

    Public Function getOrderSeq(str As String) As String
        ' The minus sign is dropped, and then random digits are appended until the result is 16
        ' characters. Random.Next(0, 9) excludes 9, so padding digits are 0–8. A hash has at most
        ' 10 digits, so padding always happens and the result is not reproducible.
        Dim re As String = str.GetHashCode.ToString.Replace("-", "")
        Dim ran As New Random
        Do While re.Length < 16
            re = re & ran.Next(0, 9)
        Loop
        Return re
    End Function
    Public Function GetStringMd5(ByVal filePath As String) As String

        '读取文件中的内容到datas中
        Dim datas() As Byte = File.ReadAllBytes(filePath)

        ' This hashes the file's bytes, not the path string. The result is 32 uppercase hex
        ' characters with the dashes removed.
        Dim md5res As Byte() = MD5.Create.ComputeHash(datas)

        Dim hash As String = BitConverter.ToString(md5res)

        Return hash.Replace("-", "")

    End Function
    Public Function GetMACaddress() As String
        Dim MAC As String = ""
        Dim NC As String = ""
        Dim MOS As New ManagementObjectSearcher("select * from win32_NetworkAdapterConfiguration")
        Dim MOC As ManagementObjectCollection = MOS.Get()
        Dim MO As ManagementObject
        ' When several adapters are IP-enabled, the last one enumerated wins. It returns "" if
        ' none are.
        For Each MO In MOC
            If CBool(MO("IPEnabled")) Then
                NC = MO.Properties("caption").Value.ToString
                MAC = MO.Properties("MACAddress").Value.ToString
            End If
        Next
        Return MAC
    End Function
#Region "Functions"

    '20200222 Update MainForm Function
    Private Sub UpdateWindowTitle()
        If String.IsNullOrEmpty(g_Xml_FullName) Then
            lab_EditingFileNale.Text = "未命名"
        Else
            ' When the path is set but the file is missing, the label keeps its previous text and
            ' only the plain title is shown.
            If FileExist(g_Xml_FullName) Then
                g_Xml_Name = GetFileName(g_Xml_FullName)
                lab_EditingFileNale.Text = g_Xml_Name
                g_Xml_FilePath = GetFilePath(g_Xml_FullName)
                Me.Text = String.Format("{0} {1} Account:{2}", Application.ProductName, Application.ProductVersion, Me.Account) + "-(" + g_Xml_Name + ")"
                Exit Sub
            End If
        End If
        Me.Text = String.Format("{0} {1} Account:{2}", Application.ProductName, Application.ProductVersion, Me.Account)
    End Sub
    Private Sub UpdateHotelAndRoomtypeLab_text()
        lab_HotelGroup_And_Hotel.Text = _project.VerdorName + ":" + _project.HotelCode + "-" + _project.HotelName + " |" + Me.Account + " |"
        If _project.RoomType Is Nothing Then
            lab_RoomType.Text = "未选择房型"
        Else
            lab_RoomType.Text = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID & "-" + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name + "(" + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer + ")"
            UpdateConfigInfo(Now, False)
        End If

    End Sub

    Function GetFileName(ByVal FilePathFileName As String) As String
        Dim LenOfFilePathFileName, SplitSymbolPos As Integer
        LenOfFilePathFileName = Len(FilePathFileName)
        ' InStrRev returns 0 when there is no backslash, so the whole string is returned.
        ' "C:\a\b.xml" gives "b.xml".
        SplitSymbolPos = InStrRev(FilePathFileName, "\")
        Return Mid(FilePathFileName, SplitSymbolPos + 1, LenOfFilePathFileName)
    End Function
    Function GetFilePath(ByVal FilePathFileName As String) As String
        On Error Resume Next
        Dim SplitSymbolPos As Integer
        SplitSymbolPos = InStrRev(FilePathFileName, "\")
        ' The result keeps the trailing backslash, for example "C:\a\b.xml" gives "C:\a\". With no
        ' backslash, Mid(…, 1, 0) gives "".
        Return Mid(FilePathFileName, 1, SplitSymbolPos)
    End Function

    Private Function DirExist(ByVal Str_Path As String) As Boolean
        Return IO.Directory.Exists(Str_Path)
    End Function
    Private Function FileExist(ByVal Str_File As String) As Boolean
        Return IO.File.Exists(Str_File)
    End Function

    Private Sub UpdateTreeView(ByVal Selectednode As String)

        CheckHotelCodePublishedPer(Selectednode)

    End Sub

    Private Function UpdateConfigInfo(ByVal date_now As Date, Optional ByVal IfCfgVerPlusPlus As Boolean = False) As Boolean

        ' Any failure here, such as RoomType being Nothing or the index being out of range, is
        ' reported as a missing project or room type and returns False.
        Try
            _ConfigInfo.Author = Me.Account
            _ConfigInfo.ConfigToolVersion = Application.ProductVersion
            _ConfigInfo.ReleaseDate = date_now
            _ConfigInfo.HotelName = _project.HotelName
            _ConfigInfo.HotelCode = _project.HotelCode
            _ConfigInfo.HotelGroupName = _project.VerdorName
            _ConfigInfo.RoomTypeName = _project.RoomType(Me.g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name
            If IfCfgVerPlusPlus = True Then
                ' The incremented version goes only into ConfigInfo. The room type's stored
                ' CfgCurrVer is not changed here.
                _ConfigInfo.CfgFileVersion = _project.RoomType(Me.g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer + 1
            Else
                _ConfigInfo.CfgFileVersion = _project.RoomType(Me.g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer
            End If
            _grdModel._ConfigInfo = _ConfigInfo

            If IsNothing(_TableInteraction) = False Then
                _TableInteraction.ConfigInfo = _ConfigInfo
            End If
        Catch ex As Exception
            MsgBox("未指定项目名称和房型时，无法编译！", vbInformation, "未指定项目名称或房型！")
            Return False
        End Try
        Return True
    End Function

    Private Function SaveFileAs() As Boolean
        Try
            Using sdg As New SaveFileDialog()
                Dim Sfn As String = ""
                Dim initDir As String = Me.g_DataDir_Path + Me.g_ConfigDir_Path
                With sdg
                    .InitialDirectory = initDir
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    .AddExtension = True
                    .DefaultExt = ".xml"
                    .Title = "保存文件"
                    .Filter = "配置文件(*.xml)|*.xml"
                End With

                If sdg.ShowDialog() = DialogResult.OK Then
                    Sfn = sdg.FileName
                    ' The companion .dat file is copied to the new name, replacing any .dat
                    ' already there, so that both files stay together.
                    If System.IO.File.Exists(g_Xml_FullName.Replace(".xml", ".dat")) Then
                        If System.IO.File.Exists(Sfn.Replace(".xml", ".dat")) Then System.IO.File.Delete(Sfn.Replace(".xml", ".dat"))
                        System.IO.File.Copy(g_Xml_FullName.Replace(".xml", ".dat"), Sfn.Replace(".xml", ".dat"))
                    End If
                    If _grdModel.Save(Sfn) Then
                        g_Xml_FullName = Sfn
                        UpdateWindowTitle()
                        Return True
                    End If
                End If
            End Using
            UpdateWindowTitle()
            Return False
        Catch ex As Exception
            Return False
        End Try


    End Function
    Private Function SaveFileAsPelretia() As Boolean
        Try
            Using sdg As New SaveFileDialog()
                Dim Sfn As String = ""
                Dim initDir As String = Me.g_DataDir_Path + Me.g_ConfigDir_Path
                With sdg
                    .InitialDirectory = initDir
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    .AddExtension = True
                    .DefaultExt = ".xml"
                    .Title = "保存文件"
                    .Filter = "配置文件(*.pelretia)|*.pelretia"
                End With

                If sdg.ShowDialog() = DialogResult.OK Then
                    Sfn = sdg.FileName
                    If System.IO.File.Exists(g_Xml_FullName.Replace(".pelretia", ".dat")) Then
                        If System.IO.File.Exists(Sfn.Replace(".pelretia", ".dat")) Then System.IO.File.Delete(Sfn.Replace(".pelretia", ".dat"))
                        System.IO.File.Copy(g_Xml_FullName.Replace(".pelretia", ".dat"), Sfn.Replace(".pelretia", ".dat"))
                    End If
                    If _TableInteraction.Save(Sfn) Then
                        g_Xml_FullName = Sfn
                        UpdateWindowTitle()
                        Return True
                    End If
                End If
            End Using
            UpdateWindowTitle()
            Return False
        Catch ex As Exception
            Return False
        End Try


    End Function
    Private Sub SaveSettings()

        My.Settings.HotelName = _project.HotelName
        My.Settings.HotelCode = _project.HotelCode
        My.Settings.VerdorName = _project.VerdorName

        My.Settings.HotelId = _project.HotelIndex
        My.Settings.VenderIndex = _project.VerderIndex
        My.Settings.LastEditXmlFile = g_Xml_FullName
        My.Settings.Save()
    End Sub
    Private Function LoadSettings() As Boolean
        Try
            ' Equals is case-sensitive here too. A Nothing Account throws, and that is caught and
            ' returns False.
            If Account.Equals(My.Settings.UserName) Then
                My.Settings.Reload()
                _project.HotelName = My.Settings.HotelName
                _project.HotelCode = My.Settings.HotelCode
                _project.VerdorName = My.Settings.VerdorName
                _project.HotelIndex = My.Settings.HotelId
                _project.VerderIndex = My.Settings.VenderIndex

                g_Last_Edit_Xml_FileName = My.Settings.LastEditXmlFile
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Function DownloadXmlFile(ByVal strVendorName As String, ByVal strHotelCode As String, ByVal strHotelName As String, ByVal strFileName As String) As Boolean
        Try

            Dim intRetry As Integer = 0

            Dim tmp_xml_fullpath As String = g_ConfigDir_Path + strVendorName + "\" + strHotelCode + "-" + strHotelName
            Dim tmp_Local_XmlFullName As String = g_DataDir_Path + tmp_xml_fullpath + "\" + strFileName
            Dim tmp_FTP_Xml_FullName As String = tmp_xml_fullpath + "\" + strFileName

            Console.WriteLine("tmp_Local_XmlFullName: " + tmp_Local_XmlFullName)
            Console.WriteLine("tmp_FTP_Xml_FullName: " + tmp_FTP_Xml_FullName)
            TELROLIXModule.TelrolixFtp.InitConnectParams(Me.FtpPort, Me.FtpUser, Me.FtpPwd)
            With TELROLIXModule.TelrolixFtp.CreateObject
                .FtpHost = Me.FtpHost
                ' Resume continues into an existing local file instead of starting over.
                .FtpDownload(tmp_FTP_Xml_FullName, tmp_Local_XmlFullName, FluentFTP.FtpLocalExists.Resume)
            End With

            Console.WriteLine("Function:DownloadXmlFile: " + strFileName + " ,Retry = " & intRetry)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function CreateXmlPath() As Boolean
        ' The base data directory is created before the project fields are checked, so it exists
        ' even when this returns False.
        IO.Directory.CreateDirectory(Me.g_DataDir_Path + Me.g_ConfigDir_Path)
        If String.IsNullOrEmpty(_project.HotelCode) Then
            MsgBox("请选择有效的酒店组")
            Return False
        End If
        If String.IsNullOrEmpty(_project.VerdorName) Then
            MsgBox("请选择有效的酒店组")
            Return False
        End If
        If String.IsNullOrEmpty(_project.HotelName) Then
            MsgBox("请选择有效的酒店名称")
            Return False
        End If
        ' This is the relative layout shared by local storage and FTP. DownloadXmlFile builds the
        ' same ConfigDir\Vendor\Code-Name path. For example "cfg\" + "V" + "\" + "1001" + "-" +
        ' "H" gives "cfg\V\1001-H".
        g_Xml_FullPath_BasedOnTempFolder = g_ConfigDir_Path + _project.VerdorName + "\" + _project.HotelCode + "-" + _project.HotelName
        AddLog("拼接文件名")
        IO.Directory.CreateDirectory(Me.g_DataDir_Path + Me.g_Xml_FullPath_BasedOnTempFolder)

        TELROLIXModule.TelrolixFtp.InitConnectParams(Me.FtpPort, Me.FtpUser, Me.FtpPwd)
        With TELROLIXModule.TelrolixFtp.CreateObject
            .FtpHost = Me.FtpHost
            Try
                .CreateDir(g_Xml_FullPath_BasedOnTempFolder, False)
            Catch ex As Exception
                AddLog($"创建客户Ftp文件夹失败, {ex.Message}")
                ' An FTP directory failure is rethrown as an exception rather than returned as
                ' False.
                Throw New Exception($"创建客户Ftp文件夹失败,{ex.Message}")
            End Try
        End With

        Return True
    End Function

#End Region

#Region "FtpServer"

#End Region

    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' This is set before any prompt, so it stays False even when the close is cancelled.
        _pelretiaSync.IsRuning = False
        If _grdModel._isCellChanged = True Then
            Dim tmp_msg As String
            Dim tmp_title As String
            tmp_msg = "当前文件尚未保存，请确认是否保存后再关闭程序！" + vbCrLf + vbCrLf _
                        + "Yes : 保存当前编辑中的文件，然后关闭程序。" + vbCrLf _
                        + "No  :不保存当前编辑中的文件，然后关闭程序。" + vbCrLf _
                        + "Cancel： 取消当前操作，继续编辑当前文件" + vbCrLf

            tmp_title = "当前文件尚未保存"
            ' OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, which is the YesNoCancel button
            ' set, so the Yes, No and Cancel cases below can be returned. Critical (16) only sets
            ' the icon.
            Select Case MsgBox(tmp_msg, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "请先保存当前编辑的文件！")
                Case MsgBoxResult.Yes
                    If FileExist(g_Xml_FullName) Then
                        If _grdModel.Save(g_Xml_FullName) = False Then
                            MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再关闭程序！", MsgBoxStyle.Information, "文件保存失败")
                            e.Cancel = True
                            Exit Sub
                        End If
                    Else
                        If SaveFileAs() = False Then
                            MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再关闭程序！", MsgBoxStyle.Information, "文件保存失败")
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                Case MsgBoxResult.No

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
                ' Any other result, such as the dialog being dismissed, keeps the form open.
                Case Else
                    e.Cancel = True
                    Exit Sub

            End Select

        End If

        ' The grid model and the table model are checked separately, so both may prompt during one
        ' close.
        If IsNothing(_TableInteraction) = False Then
            If _TableInteraction._isCellChanged = True Then
                Dim tmp_msg As String
                Dim tmp_title As String
                tmp_msg = "当前文件尚未保存，请确认是否保存后再关闭程序！" + vbCrLf + vbCrLf _
                            + "Yes : 保存当前编辑中的文件，然后关闭程序。" + vbCrLf _
                            + "No  :不保存当前编辑中的文件，然后关闭程序。" + vbCrLf _
                            + "Cancel： 取消当前操作，继续编辑当前文件" + vbCrLf

                tmp_title = "当前文件尚未保存"
                Select Case MsgBox(tmp_msg, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "请先保存当前编辑的文件！")
                    Case MsgBoxResult.Yes
                        If FileExist(g_Xml_FullName) Then
                            If _TableInteraction.Save(g_Xml_FullName) = False Then
                                MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再关闭程序！", MsgBoxStyle.Information, "文件保存失败")
                                e.Cancel = True
                                Exit Sub
                            End If
                        Else
                            If SaveFileAs() = False Then
                                MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再关闭程序！", MsgBoxStyle.Information, "文件保存失败")
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    Case MsgBoxResult.No

                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                        Exit Sub
                    Case Else
                        e.Cancel = True
                        Exit Sub

                End Select

            End If

        End If

        ' This is reached only when neither prompt cancelled the close.
        SaveSettings()

    End Sub



End Class
