' Handles the tree's context actions for room-type configuration files: opening a file after
' checking it against its latest upload-log MD5, fetching versions over FTP, and republishing an
' older version as a new numbered release. It also covers firmware upload and a few toolbar
' buttons. Open and history actions read tbl_profile_upload_logs rows through
' GetRoonConfigHistoryVersion as string dictionaries and hand one row to VHFromDownFile. That
' method downloads and verifies the XML/DAT pair, and can pass on to UpdateFileLatest, which
' copies, uploads and records the pair through UpdateDatabase. Option Compare Text makes the = and
' <> string operators in this file case-insensitive, but String.Equals calls stay case-sensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports NordaVik.TELROLIXModule
Imports DevComponents.DotNetBar
Imports FlexCell
Imports FluentFTP
Imports Newtonsoft.Json.Linq
Imports Button = System.Windows.Forms.Button
Imports ComboBox = System.Windows.Forms.ComboBox
Imports Panel = System.Windows.Forms.Panel
Imports TextBox = System.Windows.Forms.TextBox
Imports ToolTip = System.Windows.Forms.ToolTip

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripStatusLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.Click
        ' Saves the label colour so it can be restored after the grey flash.
        Dim tmpBackCor As Color = ToolStripStatusLabel1.BackColor
        ToolStripStatusLabel1.BackColor = Color.Gray
        Dim Interval As Double = 200
        ' Blocks for about 200 ms while still pumping window messages, so the grey colour is
        ' actually painted before it is reverted.
        delay(Interval)
        ToolStripStatusLabel1.BackColor = tmpBackCor
        ' Resets the sync counter, then redraws the FTP status icon in state 0.
        _pelretiaSync.num = 0
        SetFtpIcon_labImage(0)
    End Sub
    ''' <summary>
    ''' Busy-waits for Interval milliseconds while keeping the UI responsive; the caller's variable
    ''' is not changed.
    ''' </summary>
    Public Sub delay(ByRef Interval As Double)
        Dim tmpBegin As Date = Date.Now
        ' One millisecond is 10,000 ticks of 100 ns each, so 200 ms becomes 2,000,000 ticks.
        Dim tmpTicks As Double = Interval * 10000
        Do While Date.Now.Ticks - tmpBegin.Ticks < tmpTicks
            ' DoEvents lets paint and input events run during the wait, so other handlers can
            ' re-enter while delay is still looping.
            Application.DoEvents()
        Loop
    End Sub
    '
    Private Sub TvwMain_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TvwMain.NodeMouseClick
        ' Only right-clicks open the context menu; left clicks leave node handling to the default
        ' selection.
        If (e.Button <> MouseButtons.Right) Then Return
        Dim tmpNodeRight = TvwMain.SelectedNode
        If tmpNodeRight Is Nothing Then
            Return
        End If
        ' Level 2 is the file level of the tree; menus on vendor or hotel nodes are suppressed.
        If tmpNodeRight.Level <> 2 Then Return
        Console.WriteLine($"Text:{tmpNodeRight.Text}")
        ' The menu is placed at the click position relative to the tree control.
        TvNodeRightMenu.Show(TvwMain, e.X, e.Y)
    End Sub

    Private Sub TvwMain_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TvwMain.NodeMouseDoubleClick
        ' Only file-level nodes whose text contains ".xml" in any letter case can be opened.
        If (e.Node.Level <> 2) Then Return
        If (Not e.Node.Text.ToLower().Contains(".xml")) Then Return
        Dim tmpResult As Integer = 0
        Dim tmpFullName As String = ""
        ' Opening another file would replace the grid contents, so unsaved edits block the open.
        If _grdModel._isCellChanged Then
            MsgBox("当前文件尚未保存，请保存后再打开新的文件！", MsgBoxStyle.Critical, "请先保存当前编辑的文件！")
            Return
        End If
        ' Relative directory vendor\hotelCode-hotelName under the config root; it is used both
        ' locally under g_DataDir_Path and as the FTP path.
        Dim t = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName
        ' The file name comes from the current room type, not from the clicked node's text, so the
        ' index must already point at the right room type.
        If Not String.IsNullOrEmpty(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_XML_Filename) Then
            tmpFullName = g_DataDir_Path & t & "\" & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_XML_Filename
            Console.WriteLine("tmpFullName = " + tmpFullName)
            Dim tmpTabname As String = "tbl_profile_upload_logs"
            ' Values are escaped because the where text is placed raw into the query.
            Dim tmpwherestr As String = String.Format(" `RoomTypeID` = '{0}' And `XML_FileName` ='{1}'", EscapeSqlText(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID), EscapeSqlText(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_XML_Filename))
            Dim tmpList = GetRoonConfigHistoryVersion(tmpTabname, tmpwherestr, DbConnString)
            ' An empty list means no log row matched, or that the query failed, because
            ' GetRoonConfigHistoryVersion swallows errors.
            If tmpList.Count = 0 Then
                MsgBox("数据库数据丢失，无此发布日志。请联系管理员更新发布日志")
                Return
            End If
            ' Only the first returned row is used, since no ORDER BY is given.
            Dim tmpRowData = tmpList(0)
            ' A matching MD5 marks the node as in sync with icon 01087 and black text, and the
            ' file opens directly.
            If (_pelretiaSync.VerifyFileMD5(tmpFullName, tmpRowData("XLM_MD5"))) Then
                e.Node.ImageKey = "01087.ico"
                e.Node.SelectedImageKey = "01087.ico"
                e.Node.ForeColor = Color.Black
            Else
                If (File.Exists(tmpFullName)) Then
                    ' OK downloads the logged version over the local file. Cancel skips the
                    ' download and opens the differing local copy as it is.
                    Dim result As MsgBoxResult = MsgBox("本地文件和云端文件存在差异，是否同步云端文件", MsgBoxStyle.OkCancel, "打开文件：")
                    If result = MsgBoxResult.Ok Then
                        ' The download re-verifies both files itself; the MD5 check below decides
                        ' only how the node is drawn.
                        VHFromDownFile(tmpRowData)
                        If (_pelretiaSync.VerifyFileMD5(tmpFullName, tmpRowData("XLM_MD5"))) Then
                            e.Node.ImageKey = "01087.ico"
                            e.Node.SelectedImageKey = "01087.ico"
                            e.Node.ForeColor = Color.Black
                        Else
                            ' A failed download or verification greys the node with icon 01088 and
                            ' stops before the file is opened.
                            e.Node.ImageKey = "01088.ico"
                            e.Node.SelectedImageKey = "01088.ico"
                            e.Node.ForeColor = Color.LightGray
                            Return
                        End If
                    ElseIf (result = MsgBoxResult.Cancel) Then
                    Else
                        Return
                    End If
                Else
                    ' With no local file there is nothing to open, so the download is attempted
                    ' without asking.
                    VHFromDownFile(tmpRowData)
                    If (_pelretiaSync.VerifyFileMD5(tmpFullName, tmpRowData("XLM_MD5"))) Then
                        e.Node.ImageKey = "01087.ico"
                        e.Node.SelectedImageKey = "01087.ico"
                        e.Node.ForeColor = Color.Black
                    Else
                        e.Node.ImageKey = "01088.ico"
                        e.Node.SelectedImageKey = "01088.ico"
                        e.Node.ForeColor = Color.LightGray
                        Return
                    End If
                End If
            End If
            ' Loads the now-current local XML into the edit grid. This is reached on a match,
            ' after a successful download, or when Cancel is chosen.
            UpdateEditTable(tmpFullName)
        End If

    End Sub
    ''' <summary>
    ''' Spins processing window messages while the referenced flag stays True. It returns only after
    ''' some event handler clears that flag.
    ''' </summary>
    Public Sub WaitFTPDow(ByRef Interval As Boolean)
        Do While Interval
            Application.DoEvents()
        Loop
    End Sub


    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        ' The selected node must exist here; a node whose text lacks "xml" is ignored.
        If (Not TvwMain.SelectedNode.Text.ToLower().Contains("xml")) Then Return
        Dim tmpTabname As String = "tbl_profile_upload_logs"
        ' Uses the same lookup as the double-click handler, so the version fetched is the first
        ' logged row for the room type's current file name.
        Dim tmpwherestr As String = String.Format(" `RoomTypeID` = '{0}' And `XML_FileName` ='{1}'", EscapeSqlText(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID), EscapeSqlText(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_XML_Filename))
        Dim tmplist = GetRoonConfigHistoryVersion(tmpTabname, tmpwherestr, DbConnString)
        If tmplist.Count = 0 Then
            MsgBox("数据库数据丢失，无此发布日志。请联系管理员更新发布日志")
            Return
        End If
        Dim tmpRowData = tmplist(0)
        Dim tmpImage = ImgLstMain.Images(51)
        ' Uses the default issue = True path: download and verify only, with no republishing.
        VHFromDownFile(tmpRowData)

    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        ' Builds a left double-click event for the selected node so the menu entry follows exactly
        ' the same open path as a real double-click.
        Dim EventargsNeW As New TreeNodeMouseClickEventArgs(TvwMain.SelectedNode, MouseButtons.Left, 2, 0, 0)
        TvwMain.PerformNodeMouseDoubleClick(EventargsNeW)
    End Sub

    Private Sub 版本历史ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem.Click
        Dim tmpTabname As String = "tbl_profile_upload_logs"
        ' Lists every logged version for the room type, newest ConfigFile_ID first, for the
        ' history dialog.
        Dim tmpwherestr As String = String.Format(" `RoomTypeID` = '{0}' order by `ConfigFile_ID` desc", EscapeSqlText(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID))
        Dim tmplist = GetRoonConfigHistoryVersion(tmpTabname, tmpwherestr, DbConnString)
        Dim form3 As VersionHistory = New VersionHistory
        form3.DataList = tmplist
        ' The dialog's result selects the action. OK downloads the chosen row, Abort republishes
        ' it as a new version, Yes downloads and opens it, and Cancel leaves.
        Dim choosenRow As Integer = form3.ShowDialog()
        If (choosenRow = DialogResult.Cancel) Then
            Return
        End If
        If (choosenRow = DialogResult.OK) Then
            If IsNothing(form3.RowData) Then Return
            VHFromDownFile(form3.RowData)
        End If

        ' issue = False routes through UpdateFileLatest, which turns the chosen old file into the
        ' next version number.
        If (choosenRow = DialogResult.Abort) Then
            If IsNothing(form3.RowData) Then Return
            VHFromDownFile(form3.RowData, False)
        End If

        If (choosenRow = DialogResult.Yes) Then
            If IsNothing(form3.RowData) Then Return
            VHFromDownFile(form3.RowData)
            ' Rebuilds the local path of the chosen version so it can be opened once the download
            ' has finished.
            Dim relativePath As String = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName & "\" + form3.RowData("XML_FileName")
            Dim tmpFullName As String = g_DataDir_Path & relativePath
            ' Re-queries so the dialog list reflects the current log before its table is refilled.
            tmplist = GetRoonConfigHistoryVersion(tmpTabname, tmpwherestr, DbConnString)
            form3.DataList.Clear()
            form3.DataList = tmplist
            form3.FillTable()
            UpdateEditTable(tmpFullName)
        End If
        ' Raises this same handler again, so the history dialog reopens after every action except
        ' Cancel or a missing row.
        ToolStripMenuItem.PerformClick()
    End Sub
    ''' <summary>
    ''' DownFile is one upload-log row and must contain XML_FileName, XLM_MD5 and DAT_MD5. issue
    ''' True only downloads and verifies the pair; issue False ends in UpdateFileLatest to publish
    ''' it as a new version.
    ''' </summary>
    Sub VHFromDownFile(ByVal DownFile As Dictionary(Of String, String), Optional issue As Boolean = True)
        ' An empty row does nothing at all, not even a message.
        If DownFile.Count > 0 Then


            Dim relativePath As String = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName & "\" + DownFile("XML_FileName")
            Dim tmpFullName As String = g_DataDir_Path & relativePath
            If issue Then
                ' Only the XML hash is checked here; if it already matches, the download is
                ' skipped even when the DAT file differs.
                If _pelretiaSync.VerifyFileMD5(tmpFullName, DownFile("XLM_MD5")) Then
                    MsgBox($"{DownFile("XML_FileName")}文件已存在")
                    Return
                End If
                ' Shows a non-modal progress form; every exit branch below closes it before
                ' showing its message.
                Dim downflag As New Downoading
                downflag.Show()
                Dim utice_datFile As TelrolixFtp = TelrolixFtp.CreateObject()
                utice_datFile.FtpHost = FtpHost
                ' The XML is fetched first and overwrites any local copy; the DAT is attempted
                ' only if the XML succeeded.
                Dim upres As FtpStatus = utice_datFile.FtpDownload(relativePath, tmpFullName, FtpLocalExists.Overwrite)
                If upres = FtpStatus.Success Then
                    ' Replace swaps every ".xml" in the path (case-sensitive) for ".dat"; for
                    ' example, 5_Config-A-B-C-stamp.xml becomes 5_Config-A-B-C-stamp.dat.
                    Dim upres2 As FtpStatus = utice_datFile.FtpDownload(relativePath.Replace(".xml", ".dat"), tmpFullName.Replace(".xml", ".dat"), FtpLocalExists.Overwrite)

                    If upres2 = FtpStatus.Success Then
                        ' Both files are checked against the logged hashes after download, so a
                        ' complete but wrong transfer still counts as failure.
                        If (_pelretiaSync.VerifyFileMD5(tmpFullName, DownFile("XLM_MD5"))) Then
                            If (_pelretiaSync.VerifyFileMD5(tmpFullName.Replace(".xml", ".dat"), DownFile("DAT_MD5"))) Then
                                downflag.Close()
                                MsgBox("文件下载成功")
                                ' String.Equals is case-sensitive here, so the node icon is reset
                                ' only when the node text exactly matches the file name.
                                If TvwMain.SelectedNode.Text.Equals(DownFile("XML_FileName")) Then
                                    TvwMain.SelectedNode.ImageKey = "01087.ico"
                                    TvwMain.SelectedNode.SelectedImageKey = "01087.ico"
                                    TvwMain.SelectedNode.ForeColor = Color.Black
                                End If
                            Else
                                downflag.Close()
                                MsgBox("dat文件校验失败")
                            End If
                        Else
                            downflag.Close()
                            MsgBox("XML文件校验失败")
                        End If
                    Else
                        downflag.Close()
                        MsgBox("dat文件下载失败")
                    End If
                Else
                    downflag.Close()
                    MsgBox("XML文件下载失败")
                End If
            Else
                ' When the local pair already matches both logged hashes, nothing is downloaded
                ' and the pair is republished at once.
                If (_pelretiaSync.VerifyFileMD5(tmpFullName, DownFile("XLM_MD5"))) AndAlso (_pelretiaSync.VerifyFileMD5(tmpFullName.Replace(".xml", ".dat"), DownFile("DAT_MD5"))) Then
                    UpdateFileLatest(DownFile, tmpFullName)
                Else
                    Dim downflag As New Downoading
                    downflag.Show()
                    Dim utice_datFile As TelrolixFtp = TelrolixFtp.CreateObject()
                    utice_datFile.FtpHost = FtpHost
                    ' Otherwise the pair is downloaded and verified with the same ordered checks,
                    ' and republished only if all four steps succeed.
                    Dim upres As FtpStatus = utice_datFile.FtpDownload(relativePath, tmpFullName, FtpLocalExists.Overwrite)
                    If upres = FtpStatus.Success Then
                        Dim upres2 As FtpStatus = utice_datFile.FtpDownload(relativePath.Replace(".xml", ".dat"), tmpFullName.Replace(".xml", ".dat"), FtpLocalExists.Overwrite)

                        If upres2 = FtpStatus.Success Then
                            If (_pelretiaSync.VerifyFileMD5(tmpFullName, DownFile("XLM_MD5"))) Then
                                If (_pelretiaSync.VerifyFileMD5(tmpFullName.Replace(".xml", ".dat"), DownFile("DAT_MD5"))) Then
                                    downflag.Close()
                                    UpdateFileLatest(DownFile, tmpFullName)
                                Else
                                    downflag.Close()
                                    MsgBox("本地无此文件,dat文件校验失败,更新为最新失败")
                                End If
                            Else
                                downflag.Close()
                                MsgBox("本地无此文件,XML文件校验失败,更新为最新失败")
                            End If
                        Else
                            downflag.Close()
                            MsgBox("本地无此文件,dat文件下载失败,更新为最新失败")
                        End If
                    Else
                        downflag.Close()
                        MsgBox("本地无此文件,XML文件下载失败,更新为最新失败")
                    End If
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Publishes the verified XML/DAT pair at loaddir as the room type's next configuration
    ''' version: it confirms, copies, uploads, writes to the database and then reopens the file.
    ''' </summary>
    Sub UpdateFileLatest(ByVal DownFile As Dictionary(Of String, String), loaddir As String)
        Dim tmpTimeString As String
        Dim NewxmlFileName As String
        ' Gives a 12-digit yyMMddHHmmss stamp, so repeated republishing makes distinct file names
        ' as long as the calls fall in different seconds.
        tmpTimeString = Format(Now, "yyMMddHHmmss")  '更新发布时间
        ' Integer.Parse throws if the stored current version is empty or not numeric.
        Dim tmpCfgCurVer As Integer = Integer.Parse(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer)
        Dim tmpCfgNewVer As Integer = tmpCfgCurVer + 1
        ' Name pattern newVer_Config-hotelCode-hotelName-roomTypeName-stamp.xml; with current
        ' version 7 the name begins with "8_Config-".
        NewxmlFileName = tmpCfgNewVer & "_Config-" & _project.HotelCode & "-" & _project.HotelName & "-" & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name & "-" & tmpTimeString & ".xml"
        Dim retainPath = (g_ConfigDir_Path + _project.VerdorName + "\" + _project.HotelCode + "-" + _project.HotelName)
        Dim tmpFullName As String = g_DataDir_Path & retainPath + "\" & NewxmlFileName
        Dim tmpMsgBox As String = "请确认发布项目和房型：" & vbCrLf & vbCrLf & vbCrLf & "项目分组" & "  ：  " & _project.VerdorName & vbCrLf & "项目编号" & "  ：  " & _project.HotelCode & vbCrLf & "项目名称" & "  ：  " & _project.HotelName & vbCrLf & "房    型" & "  ：  " & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name & vbCrLf & "房型ID" & "    ：  " & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID & vbCrLf & vbCrLf & "配置文件名" & " :  " & NewxmlFileName & vbCrLf & vbCrLf & "版本号" & " :  " & tmpCfgCurVer & "==>" & tmpCfgNewVer & vbCrLf
        ' The note records the acting account and the source file name so the new log row shows
        ' where it came from.
        Dim tmpnoteBox As String = $"本版本由软件自动产生{vbCrLf}日期：{DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss.fff")}{vbCrLf}作者：{Account}{vbCrLf}原版本为：{DownFile("XML_FileName")} "
        Dim tmpReleasePassword As String = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Passwread

        Dim FrmRelease_ As New ReleaseControl_frn()
        ' Offers only firmware rows of AppType App_Cfg that are marked valid for the L2/L4 choice.
        FrmRelease_.FirmwareList = GetRoonConfigHistoryVersion("tbl_firmware_upload_logs", "`AppType` ='App_Cfg' and  `IsValid`='1'", DbConnString)
        FrmRelease_.notegBox = tmpnoteBox
        FrmRelease_.tmpMsgBox = tmpMsgBox
        FrmRelease_.Firmware_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2
        FrmRelease_.ComboBox1_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4
        If FrmRelease_.ShowDialog() = DialogResult.OK Then
            Dim tmpReleasePassword2 As String = FrmRelease_.ReleasePassword_txt.Text
            Dim tmpReleaseNote As String = FrmRelease_.ReleaseNotes_txt.Text
            Dim Lv_filename = FrmRelease_.FromDic
            ' The release password is compared case-sensitively with Equals, against the room
            ' type's stored password.
            If (Not tmpReleasePassword.Equals(tmpReleasePassword2)) Then
                MsgBox("发布密码错误")
                Return
            Else
                ' The chosen firmware names are stored on the in-memory room type before the file
                ' work, so they stay even if a later step fails.
                _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2 = FrmRelease_.Firmware_box.Text
                _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4 = FrmRelease_.ComboBox1.Text
                ' File.Copy without overwrite throws if the target already exists; the timestamped
                ' name makes a collision unlikely.
                System.IO.File.Copy(loaddir, tmpFullName)
                System.IO.File.Copy(loaddir.Replace(".xml", ".dat"), tmpFullName.Replace(".xml", ".dat"))
                ' The copies must still hash to the source row's MD5s, which holds because the
                ' content is unchanged; only the name differs.
                If (_pelretiaSync.VerifyFileMD5(tmpFullName, DownFile("XLM_MD5")) AndAlso _pelretiaSync.VerifyFileMD5(tmpFullName.Replace(".xml", ".dat"), DownFile("DAT_MD5"))) Then
                    Dim xmlFilePath As String = retainPath & "\" & NewxmlFileName
                    ' Makes the new copy the file the rest of the form treats as current.
                    g_Xml_FullName = tmpFullName
                    ' Only the XML copy is sent by this call; a Failed status stops before any
                    ' database change.
                    Dim upres As FtpStatus = TelrolixFtp.CreateObject().FtpUpload(xmlFilePath, tmpFullName)
                    If upres = FtpStatus.Failed Then
                        MsgBox("发布失败，XML文件上传错误")
                        Return
                    End If
                    Dim datFileMD5 As String = GetStringMd5(tmpFullName.Replace(".xml", ".dat"))
                    Dim RoomTypeID As String = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID
                    Dim xmlFileMD5 As String = GetStringMd5(tmpFullName)
                    ' The room-type ID doubles as the ROOM_TYPE_OLD_ID key for the update and as
                    ' the RoomTypeID of the new log row.
                    If UpdateDatabase(NewxmlFileName, xmlFileMD5, datFileMD5, tmpCfgNewVer, tmpReleaseNote, Lv_filename, RoomTypeID, retainPath) Then

                        MsgBox("已更新为最新")
                    Else
                        Return
                    End If
                    Dim tmpTabname As String = "tbl_profile_upload_logs"
                    Dim tmpwherestr As String = String.Format(" `RoomTypeID` = '{0}' order by `ConfigFile_ID` desc", EscapeSqlText(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID))
                    UpdateWindowTitle()

                    ' Renames the selected node in place, rebuilds the tree around the new name,
                    ' then opens it through the double-click path.
                    Dim tmpTreeNode As TreeNode = TvwMain.SelectedNode
                    tmpTreeNode.Text = NewxmlFileName
                    UpdateTreeView(NewxmlFileName)
                    Dim EventargsNeW As New TreeNodeMouseClickEventArgs(TvwMain.SelectedNode, MouseButtons.Left, 2, 0, 0)
                    TvwMain.PerformNodeMouseDoubleClick(EventargsNeW)
                Else
                    MsgBox("文件更新为最新失败，本地检验错误")
                End If


            End If
        End If
    End Sub
    ''' <summary>
    ''' 发布项目时将软件配置数据上传到Mysql数据库
    ''' </summary>
    ''' <param name="tmpDestStr">新的文件名</param>
    ''' <param name="xmlmd5">新的文件的MD5</param>
    ''' <param name="tmppDatMd5">新的文件dat的MD5</param>
    ''' <param name="newcfgVer">新的版本号</param>
    ''' <param name="tmpCondiction">条件语句</param>
    ''' <returns></returns>
    Public Function UpdateDatabase(tmpDestStr As String, xmlmd5 As String, tmppDatMd5 As String, newcfgVer As String, ReleaseNote As String, Firmwarefilename As Dictionary(Of String, String()), tmpCondiction As String, LoadPath As String) As Boolean

        ' The firmware dictionary maps App_Cfg_For_L2/L4 to string arrays, where index 1 is the
        ' file name and index 2 is its MD5.
        Dim tmpDataTable As DataTable
        Dim firmwarefilename_L4 As String()
        If Firmwarefilename.ContainsKey("App_Cfg_For_L4") Then
            firmwarefilename_L4 = Firmwarefilename("App_Cfg_For_L4")
        Else
            ' A missing key gives four empty strings, so indexes 1 and 2 write empty values
            ' instead of throwing.
            firmwarefilename_L4 = New String() {"", "", "", ""}
        End If
        Dim firmwarefilename_L2 As String()
        If Firmwarefilename.ContainsKey("App_Cfg_For_L2") Then
            firmwarefilename_L2 = Firmwarefilename("App_Cfg_For_L2")
        Else
            firmwarefilename_L2 = New String() {"", "", "", ""}
        End If

        ' Two separate statements run on one connection: the room-type row update and then the log
        ' insert.
        Using tmpDbConn As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            tmpDbConn.Open()
            ' Updates the room type's current config columns, keyed by ROOM_TYPE_OLD_ID. The DAT
            ' name is derived from the XML name by the same ".xml" to ".dat" swap.
            tmpDataTable = tmpDbConn.ExecuteDataTable(tmpDbConn.CmdHelper.DbUpdate("pelretia_rcu_db", "TBL_ROOM_TYPE_LIST", "CONFIG_XML='" & EscapeSqlText(tmpDestStr) &
                              "',CONFIG_XML_MD5='" & xmlmd5 & "',CONFIG_BIN='" & EscapeSqlText(tmpDestStr.Replace(".xml", ".dat")) &
                              "',CONFIG_BIN_MD5='" & tmppDatMd5 & "',CFG_CURR_VER='" & newcfgVer & "',ConfigUploadDateTime='" & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") &
                              "',DESCRIPTION='" & EscapeSqlText(ReleaseNote) & "',Cfg_Type='" & "CFG_TYPE_NORDAVIK',App_Cfg_For_L2='" & EscapeSqlText(firmwarefilename_L2(1)) & "',App_Cfg_For_L2_MD5='" & EscapeSqlText(firmwarefilename_L2(2)) & "',App_Cfg_For_L4_MD5='" & EscapeSqlText(firmwarefilename_L4(2)) & "',App_Cfg_For_L4='" & EscapeSqlText(firmwarefilename_L4(1)) & "',APPTYPE='" & "App_Cfg" & "'",
                              "ROOM_TYPE_OLD_ID='" & EscapeSqlText(tmpCondiction) & "'"), True)
            ' A Nothing result is treated as failure. The caller stops, so the log insert is never
            ' attempted.
            If IsNothing(tmpDataTable) Then
                MsgBox("更新TBL_ROOM_TYPE_LIST数据表失败,请重新发布")
                Return False
            End If
            Dim tmpDic As Dictionary(Of String, String) = New Dictionary(Of String, String)
            tmpDic.Clear()
            ' These keys become tbl_profile_upload_logs columns; XML_FileName, XLM_MD5 and DAT_MD5
            ' are the ones later read back by the open and download methods.
            tmpDic.Add("Directory", LoadPath)
            tmpDic.Add("XML_FileName", tmpDestStr)
            tmpDic.Add("DAT_FileName", tmpDestStr.Replace(".xml", ".dat"))
            tmpDic.Add("Version", newcfgVer)
            tmpDic.Add("UploadDateTime", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            tmpDic.Add("XLM_MD5", xmlmd5)
            tmpDic.Add("DAT_MD5", tmppDatMd5.Replace("'", ""))
            tmpDic.Add("RoomTypeID", tmpCondiction.Replace("'", ""))
            tmpDic.Add("Remark", ReleaseNote)
            tmpDic.Add("RCU_Model", _grdModel.FindRcuName())
            tmpDic.Add("HotelID", _project.HotelCode)
            tmpDic.Add("ConfigApp_Ver", Application.ProductVersion)
            tmpDic.Add("Author", Account)
            tmpDic.Add("PC_NAME", Environment.UserName)
            tmpDic.Add("PC_MAC", GetMACaddress)
            tmpDataTable = tmpDbConn.ExecuteDataTable(tmpDbConn.CmdHelper.Insert("tbl_profile_upload_logs", tmpDic), True)
            tmpDbConn.Close()
            ' By this point the room-type update has already run, so a failed insert leaves that
            ' row updated without a matching log entry.
            If IsNothing(tmpDataTable) Then
                MsgBox("上传tbl_profile_upload_logs日志表失败,请重新发布")
                Return False
            End If
        End Using
        Return True
    End Function
    ''' <summary>
    ''' Runs SearchAll on tabname with wherestr appended, and returns each row as a column-name to
    ''' text dictionary; DBNull values turn into empty strings.
    ''' </summary>
    Function GetRoonConfigHistoryVersion(tabname As String, wherestr As String, Optional DbConnStr As String = "") As List(Of Dictionary(Of String, String))
        Dim filelist2 As New List(Of Dictionary(Of String, String))
        Dim tmpDataTable As DataTable
        Try

            ' The connection string used is the DbConnString member, not the DbConnStr parameter.
            Using tmpDbConn As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                tmpDbConn.Open()
                tmpDataTable = tmpDbConn.ExecuteDataTable(tmpDbConn.CmdHelper.SearchAll(tabname, wherestr), True)
                tmpDbConn.Close()
            End Using
            ' Every column is copied in table order, so callers index rows by the exact column
            ' names of the table.
            For Each row As DataRow In tmpDataTable.Rows
                Dim tmpFile1 = New Dictionary(Of String, String)
                For index As Integer = 0 To tmpDataTable.Columns.Count - 1
                    tmpFile1.Add(tmpDataTable.Columns(index).ColumnName, row.Item(index).ToString())
                Next
                filelist2.Add(tmpFile1)

            Next
        Catch ex As Exception

        End Try


        Return filelist2
    End Function

    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles UploadFirmware_btn.Click
        ' Uses the = and <> operators, so under Option Compare Text the entered text is compared
        ' case-insensitively with the fixed release string.
        Dim tmpinput As String = InputBox("请输入固件发布密码", "密码确认")
        If (tmpinput <> "<FIRMWARE_RELEASE_PASSWORD>") Then
            Return
        End If
        Dim form1 = New FrmReleaseFirmware2
        If form1.ShowDialog() = DialogResult.OK Then
            ' The dialog yields one dictionary each for the L2 and L4 firmware; a dictionary
            ' without FileName means that variant is not being released.
            Dim InsertFirmware As Dictionary(Of String, String) = form1.InsertFirmware
            Dim InsertFirmwareV4 As Dictionary(Of String, String) = form1.InsertFirmwareV4
            Dim FileName = form1.FileName
            Dim SafeFileName = form1.SafeFileName
            Dim FileNameV4 = form1.FileNameV4
            Dim SafeFileNameV4 = form1.SafeFileNameV4
            Dim tmpPath = g_Firmware_Path
            Dim FtpPath = tmpPath + "\" + SafeFileName
            Dim FtpPathv4 = tmpPath + "\" + SafeFileNameV4
            ' Audit fields are added to both dictionaries, which are later inserted whole as log
            ' rows, so keys must match column names.
            InsertFirmware.Add("Handler", Account)
            InsertFirmware.Add("PC_MAC", GetMACaddress)
            InsertFirmware.Add("PC_NAME", Environment.UserName)
            InsertFirmwareV4.Add("Handler", Account)
            InsertFirmwareV4.Add("PC_MAC", GetMACaddress)
            InsertFirmwareV4.Add("PC_NAME", Environment.UserName)

            ' And evaluates both sides, so the L4 upload is attempted even when the L2 upload
            ' fails.
            If (firmwareIsFtpUpload2(InsertFirmware, FtpPath, FileName)) And (firmwareIsFtpUpload2(InsertFirmwareV4, FtpPathv4, FileNameV4)) Then
                ' Confirms that both files actually exist on the server before any database
                ' change; a false result returns silently.
                If (IsFtpFileExists(FtpPath, InsertFirmware)) And (IsFtpFileExists(FtpPathv4, InsertFirmwareV4)) Then
                    ' Writes L2 to the Hex_Code_For_L2 columns and L4 to the Hex_Code_For_L4
                    ' columns; both calls run regardless of each other's result.
                    If UploadFirmwareToSql(InsertFirmware, "Hex_Code_For_L2") And UploadFirmwareToSql(InsertFirmwareV4, "Hex_Code_For_L4") Then
                        MsgBox("固件上传完成！")
                        ' Rebuilds the tree, keeping the selection by node text when there is one.
                        If IsNothing(TvwMain.SelectedNode) Then
                            UpdateTreeView("")
                            Return
                        ElseIf (String.IsNullOrEmpty((TvwMain.SelectedNode.Text))) Then
                            UpdateTreeView("")
                            Return
                        Else
                            UpdateTreeView((TvwMain.SelectedNode.Text))
                            Return

                        End If

                    Else
                        MsgBox("更新数据库失败！")
                        Return
                    End If

                Else
                    Return
                End If
            Else
                MsgBox("上传文件错误！")
                Return
            End If
        Else
            Return
        End If


    End Sub

    ''' <summary>
    ''' A dictionary without FileName counts as present, so an absent firmware variant never blocks
    ''' the release.
    ''' </summary>
    Function IsFtpFileExists(filePath As String, dicv2 As Dictionary(Of String, String)) As Boolean
        If dicv2.ContainsKey("FileName") Then

            Return TelrolixFtp.CreateObject().FtpFileExists(filePath)
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Refuses to overwrite: an existing remote file of the same name aborts the upload with a
    ''' message. A variant without FileName passes without uploading.
    ''' </summary>
    Function firmwareIsFtpUpload2(dicv2 As Dictionary(Of String, String), tmpPath As String, uploadfile As String) As Boolean
        If dicv2.ContainsKey("FileName") Then
            If TelrolixFtp.CreateObject().FtpFileExists(tmpPath) Then
                MsgBox("云端已存在同名文件")
                Return False
            End If
            Dim upres As FtpStatus = TelrolixFtp.CreateObject().FtpUpload2(tmpPath, uploadfile)
            If upres = FtpStatus.Success Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Records an uploaded firmware: it binds it to a room type when HOTEL_ID is present, then logs
    ''' it. A dictionary without FileName returns True without writing anything.
    ''' </summary>
    Function UploadFirmwareToSql(insertClunm As Dictionary(Of String, String), lv As String) As Boolean
        Using tmpDbConn As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            tmpDbConn.Open()
            If insertClunm.ContainsKey("HOTEL_ID") AndAlso insertClunm.ContainsKey("FileName") Then
                ' The lv argument selects the columns; "Hex_Code_For_L2" writes Hex_Code_For_L2
                ' and Hex_Code_For_L2_MD5 on the row whose ROOM_TYPE_OLD_ID equals ROOM_TYPE_ID.
                Dim tmpdatasetAll As DataTable = tmpDbConn.ExecuteDataTable(tmpDbConn.CmdHelper.DbUpdate("pelretia_rcu_db", "TBL_ROOM_TYPE_LIST", $"`Cfg_Type`='CFG_TYPE_NORDAVIK',`{lv}`='{EscapeSqlText(insertClunm("FileName"))}',`{lv}_MD5`='{EscapeSqlText(insertClunm("MD5Val"))}',`Hex_Code_For_Model`='{EscapeSqlText(insertClunm("AppForModel"))}',`APPTYPE` = '{EscapeSqlText(insertClunm("AppType"))}'", $"`ROOM_TYPE_OLD_ID`='{EscapeSqlText(insertClunm("ROOM_TYPE_ID"))}'"), True)
                If IsNothing(tmpdatasetAll) Then Return False
            End If
            Dim tmpDataTable As DataTable
            If insertClunm.ContainsKey("FileName") Then
                ' Inserts the whole dictionary, including the audit fields added by the caller, as
                ' a tbl_firmware_upload_logs row.
                tmpDataTable = tmpDbConn.ExecuteDataTable(tmpDbConn.CmdHelper.Insert("tbl_firmware_upload_logs", insertClunm), True)
            Else
                Return True
            End If
            tmpDbConn.Close()
            If IsNothing(tmpDataTable) Then Return False

            Return True
        End Using

    End Function

    ''' <summary>
    ''' Prepares text for a single-quoted MySQL literal by doubling backslashes and quotes; for
    ''' example, a'b\c becomes a''b\\c. Nothing is returned unchanged.
    ''' </summary>
    Private Function EscapeSqlText(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function


    '20230418  添加回复隐藏禁用项
    Private Sub tsb_IsDisableItemShow_Click(sender As Object, e As EventArgs) Handles tsb_IsDisableItemShow.Click
        ' Toggles the flag, sets the button caption to match the new state, and applies the state
        ' to the grid.
        _isHidDisableItem = Not _isHidDisableItem
        If (_isHidDisableItem) Then
            tsb_IsDisableItemShow.Text = "隐藏禁用"
        Else
            tsb_IsDisableItemShow.Text = "显示禁用"
        End If
        _grdModel.SetDisableItemView(_isHidDisableItem)
    End Sub


    Private Sub CreateProject_btn_Click(sender As Object, e As EventArgs) Handles CreateProject_btn.Click
        ' The dialog receives the current account and the selected vendor and hotel positions; its
        ' RoomIndex is given the hotel code.
        Dim tmpFrmCreateProject As New CreateProject()
        tmpFrmCreateProject.AppUser = Account
        tmpFrmCreateProject.AccountAuth = AccountAuth
        tmpFrmCreateProject.VerderIndex = _project.VerderIndex
        tmpFrmCreateProject.HotelIndex = _project.HotelIndex

        tmpFrmCreateProject.RoomIndex = _project.HotelCode
        tmpFrmCreateProject.DbConnString2 = DbConnString2
        ' Only a confirmed creation reloads the project manager and refreshes and appends the
        ' event log, using the dialog's start time.
        If tmpFrmCreateProject.ShowDialog() = DialogResult.OK Then
            initPojermanager()
            RefurbishEventITable_tbl(FileMysqlRow)
            InsertIntoEvenLog(FileMysqlRow, tmpFrmCreateProject.NStartTime, 2, 2)
        End If
    End Sub

End Class
