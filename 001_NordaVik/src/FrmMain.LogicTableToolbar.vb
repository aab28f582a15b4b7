' Handles the logic-table toolbar on the main form. It opens, saves, saves-as and exports the
' table configuration to a spreadsheet, releases a compiled configuration or firmware entry to the
' database, and opens dialogs for loop information, energy-saving attributes and device-model
' updates. Most handlers work on the shared _TableInteraction object, which the open handler
' creates on first use and binds to the Table_action grid; the other handlers return early or warn
' when it is absent. Open, save and save-as share the current file path in g_Xml_FullName, and
' save falls back to save-as when that file does not exist. Release handlers use Releaseflag as a
' busy lock and read the selected room type through g_CurrentTreeNodeRoomTypeItemIndex.
Option Compare Text

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports NordaVik.DeviceObjectClasses
Imports NordaVik.GridModel
Imports NordaVik.Script.Serialization
Imports DevComponents.DotNetBar
Imports FluentFTP
Imports FlexCell
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports ARSoft.Tools.Net.Dns
Imports ARSoft.Tools.Net

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '关于配置相关的变量
    '项目
    '模型

    '发布标志

    'Windows 窗体设计器所必需的

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        ' Quick save needs a loaded table. It overwrites the remembered file when it exists;
        ' otherwise it hands off to the save-as handler so the user can pick a path.
        If IsNothing(_TableInteraction) Then Return

        If FileExist(g_Xml_FullName) Then
            If _TableInteraction.Save(g_Xml_FullName) Then
                MsgBox(String.Format("保存成功！{0}", g_Xml_FullName))
            End If
        Else
            ' Passing Nothing for sender and args works because the save-as handler uses neither.
            ToolStripButton12_Click(Nothing, Nothing)
        End If


    End Sub

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        Cursor = Cursors.WaitCursor
        Try
                If IsNothing(_TableInteraction) Then
                    ' The first open creates the interaction object around CompileSchedule and
                    ' binds the Table_action grid only if the constructor left Grid unset.
                    _TableInteraction = New TableInteraction(CompileSchedule)
                    If IsNothing(_TableInteraction.Grid) Then
                        _TableInteraction.Grid = Table_action
                    End If
                Else
                    ' _isCellChanged marks unsaved edits, and the Yes/No/Cancel prompt below
                    ' decides whether to save, discard or abort before the open dialog appears.
                    If _TableInteraction._isCellChanged Then
                        '当前文件尚未保存，请保存后再打开新的文件！

                        Dim Message As String = "当前文件尚未保存，请保存后再打开新的文件！" + vbNewLine + vbNewLine +
                                                "Yes : 保存当前编辑中的文件，然后打开一个项目。" + vbNewLine +
                                                "No  :不保存当前编辑中的文件，然后打开一个项目。" + vbNewLine +
                                                "Cancel： 取消当前操作，继续编辑当前文件" + vbNewLine
                        Dim Title As String = "当前文件尚未保存"
                        Dim Result As Integer = MsgBox(Message,
                                                       MsgBoxStyle.Critical + vbYesNoCancel,
                                                       "请先保存当前编辑的文件！")

                        Select Case Result
                            Case MsgBoxResult.Yes '保存文件
                                ' Yes saves in place when the path exists. Otherwise it runs
                                ' save-as and aborts the open if the path still does not exist
                                ' afterwards, which is the case when the user cancelled that
                                ' dialog.
                                If FileExist(g_Xml_FullName) Then
                                    If Not _TableInteraction.Save(g_Xml_FullName) Then
                                        MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再打开项目！", MsgBoxStyle.Information, "文件保存失败")
                                        Return
                                    End If
                                Else
                                    ToolStripButton12_Click(Nothing, Nothing)
                                    If Not FileExist(g_Xml_FullName) Then Return
                                End If
                            ' No falls through to the open dialog and drops the edits; Cancel and
                            ' any other result abort.
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Cancel
                                Return
                            Case Else
                                Return
                        End Select
                End If
            End If

            Using openFiledilog = New OpenFileDialog()
                ' The start directory is the data path joined directly to the config subpath, with
                ' no separator inserted between them.
                Dim DefaultDictionary As String = g_DataDir_Path + g_ConfigDir_Path
                openFiledilog.InitialDirectory = DefaultDictionary '默认目录
                openFiledilog.RestoreDirectory = True 'Restores the directory to the previously selected directory.

                openFiledilog.Title = "打开文件"
                openFiledilog.Filter = "配置文件(*.pelretia)|*.pelretia"
                If openFiledilog.ShowDialog() = DialogResult.OK Then
                    g_Xml_Name = openFiledilog.SafeFileName  '获取通用对话框中的文件名，FileName表示完整文件名
                    g_Xml_FullName = openFiledilog.FileName  '获取通用对话框中的文件名，FileName表示完整文件名
                    ' On a failed load the remembered path is cleared, but the model and condition
                    ' files named by the interaction are still loaded below.
                    If Not _TableInteraction.LoadFile(g_Xml_FullName) Then
                        g_Xml_FullName = "" '加载配置文件 并且在logicform上加载设备
                    End If
                    Dim Modelname As String = _TableInteraction.BasicClassFilename
                    ' The base class model and the condition file named in the loaded table are
                    ' loaded in that order. Either failure returns before the interaction receives
                    ' _basicClass, _condictions and _ConfigInfo, so it keeps whatever it held
                    ' before.
                    If Not LoadBasicClass(Modelname) Then Return '加载模型失败
                    Dim Modelfilename As String = _TableInteraction.ConditionFileName
                    If Not LoadCondiction(Modelfilename) Then Return '加载模型失败
                    _TableInteraction.BasicClasses = _basicClass
                    _TableInteraction.Condictions = _condictions
                    _TableInteraction.ConfigInfo = _ConfigInfo
                End If
            End Using
            ' The title is refreshed whether or not the user chose a file.
            UpdateWindowTitle()
            Me.Cursor = Cursors.Default '把鼠标光标设置成默认的形状
        Catch ex As Exception
            MsgBox(String.Format("打开文件失败：{0}", ex.Message))
        Finally
            ' Finally restores the cursor on every path, including the early Returns inside the
            ' Try block.
            Me.Cursor = Cursors.Default '把鼠标光标设置成默认的形状
        End Try
    End Sub
    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        If IsNothing(_TableInteraction) Then Return
        Using saveFileDialog = New SaveFileDialog()
            Dim fileName = ""
            Dim DefaultDictionary As String = g_DataDir_Path + g_ConfigDir_Path
            With saveFileDialog
                .InitialDirectory = DefaultDictionary '默认目录
                .RestoreDirectory = True 'Restores the directory to the previously selected directory.
                ' OverwritePrompt asks before replacing an existing file.
                .OverwritePrompt = True
                .AddExtension = True
                .DefaultExt = ".xml"
                .Title = "保存文件"
                .Filter = "配置文件(*.pelretia)|*.pelretia"
            End With
            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                ' The chosen path becomes the current file before saving, so it stays current even
                ' when Save returns False.
                g_Xml_FullName = saveFileDialog.FileName '获取通用对话框中的文件名，FileName表示完整文件名

                If _TableInteraction.Save(g_Xml_FullName) Then
                    UpdateWindowTitle()
                    MsgBox(String.Format("保存成功！{0}", g_Xml_FullName))
                End If
            End If
        End Using
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        ' Releaseflag acts as a busy lock: it is cleared for the length of the release and set
        ' again afterwards. And evaluates both operands.
        If Releaseflag = True And Not IsNothing(TvwMain.SelectedNode) Then
            Releaseflag = False
            Try
            Dim Dt As Date = Now
            ' The version stamp is two-digit year, month, day, hour, minute and second, twelve
            ' digits in all.
            Dim version As String = Format(Dt, "yyMMddHHmmss")

            Dim Folder As String = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName
            ' The stored current version is parsed as an integer; non-numeric text throws and is
            ' reported by the Catch. For example, a stored "7" gives NewVer 8 and a file name
            ' beginning "8_Config-".
            Dim OldVer As Integer = Integer.Parse(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer)
            Dim NewVer As Integer = OldVer + 1 '得到新的版本号
            Dim Filename As String = NewVer & "_Config-" & _project.HotelCode & "-" & _project.HotelName _
                                & "-" & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name & "-" & version & ".pelretia"

            ' Folder stays relative and is passed unprefixed to ReleaseConfigPELRETIAToDB, while
            ' the target file sits under the data path.
            Dim TargetFullFilename = g_DataDir_Path & Folder & "\" & Filename




            Dim Rtn As New List(Of Dictionary(Of String, String))
                ' Compilation writes to the target path and fills Rtn. Only when it succeeds is
                ' the release recorded in the database with the old and new version numbers.
                If Not TableInteractionprojectCompile(TargetFullFilename, False, True, Rtn) Then
                    Releaseflag = True
                Else
                    ReleaseConfigPELRETIAToDB(Folder, Filename, OldVer, NewVer, Rtn)
                End If
            Catch ex As Exception
                MsgBox(String.Format("发布失败：{0}", ex.Message))
                Releaseflag = True
            End Try
            ' Reached after both success and a caught failure, so the lock is set again whenever
            ' the handler finishes normally.
            Releaseflag = True
        Else
            MsgBox("请选择发布节点")
        End If

    End Sub

    Private Sub ToolStripButton19_Click(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        If IsNothing(_TableInteraction) Then Return
        Using saveFileDialog = New SaveFileDialog()
            Dim fileName = ""
            Dim DefaultDictionary As String = g_DataDir_Path + g_ConfigDir_Path
            With saveFileDialog
                .InitialDirectory = DefaultDictionary '默认目录
                .RestoreDirectory = True 'Restores the directory to the previously selected directory.
                .OverwritePrompt = True
                .AddExtension = True

                .DefaultExt = ".xls"
                .Title = "保存文件"
                .Filter = "配置文件(*.xls)|*.xls"
            End With
            If saveFileDialog.ShowDialog() = DialogResult.OK Then

                ' Export goes through SaveToExle to the chosen .xls path and leaves the current
                ' file path unchanged.
                If _TableInteraction.SaveToExle(saveFileDialog.FileName) Then
                    MsgBox(String.Format("导出成功！{0}", saveFileDialog.FileName))
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Two toolbar buttons share this handler. Releaseflag stays cleared while the firmware dialog
    ''' and uploads run.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click, ToolStripButton17.Click
        If Releaseflag = True And Not IsNothing(TvwMain.SelectedNode) Then
            Releaseflag = False
            ReleaseFirmwareProject()
            Releaseflag = True '解锁
        Else
            MsgBox("请选择发布节点")
        End If
    End Sub
    Private Sub ReleaseFirmwareProject()
        '获取是否可以发布。获取历史版本号。
        Dim release As New ReleaseControl_frn
        ' The history list comes from tbl_firmware_upload_logs, filtered to valid App_Cfg rows.
        ' The dialog is prefilled with the room type's current L2 and L4 configuration names.
        release.FirmwareList = GetRoonConfigHistoryVersion("tbl_firmware_upload_logs", "`AppType`" + " ='App_Cfg' and " + "`IsValid`" + "='1'", _
                               DbConnString)
        release.Firmware_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2
        release.ComboBox1_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4
        Dim password As String = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Passwread
        release.SetHiddenControl()
        If release.ShowDialog = DialogResult.OK Then
            Dim Press As String = release.ReleasePassword_txt.Text
            Dim notes As String = release.ReleaseNotes_txt.Text
            Dim Dic = release.FromDic
            Dim _4G_userPass_txt As String()
            Dim DORDAREL_userPass_txt As String()

            ' Each FromDic entry is a string array whose index 1 is read as the file name and
            ' index 2 as the MD5. A missing key yields four empty strings, so the indexing below
            ' still works.
            If Dic.ContainsKey("App_Cfg_For_L4") Then
                _4G_userPass_txt = Dic("App_Cfg_For_L4")
            Else
                _4G_userPass_txt = {"", "", "", ""}
            End If
            If Dic.ContainsKey("App_Cfg_For_L2") Then
                DORDAREL_userPass_txt = Dic("App_Cfg_For_L2")
            Else
                DORDAREL_userPass_txt = {"", "", "", ""}
            End If

            '判断发布密码是否相等
            If password.Equals(Press) Then
                ' Reached only when the entered release password equals the room type's stored
                ' one; String.Equals is case-sensitive and is not affected by Option Compare Text.
                ' Both dictionaries carry the same room type ID and App_Cfg type and differ only
                ' in file name and MD5.
                Dim _PELRETIA_dic As New Dictionary(Of String, String)
                Dim _4G_dic As New Dictionary(Of String, String)
                _PELRETIA_dic.Add("ROOM_TYPE_ID", _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID)
                _PELRETIA_dic.Add("MD5Val", DORDAREL_userPass_txt(2))
                _PELRETIA_dic.Add("FileName", DORDAREL_userPass_txt(1))
                _PELRETIA_dic.Add("AppType", "App_Cfg")
                _4G_dic.Add("ROOM_TYPE_ID", _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID)
                _4G_dic.Add("MD5Val", _4G_userPass_txt(2))
                _4G_dic.Add("FileName", _4G_userPass_txt(1))
                _4G_dic.Add("AppType", "App_Cfg")
                '发布固件
                If TableUploadFirmwareToSql(_PELRETIA_dic, "App_Cfg_For_L2") Or TableUploadFirmwareToSql(_4G_dic, "App_Cfg_For_L4") Then
                    ' Both uploads run because Or does not short-circuit. Success of either one
                    ' counts as a completed release and refreshes the tree, reselecting by the
                    ' selected node's text.
                    MsgBox("固件发布完成！")
                    If IsNothing(TvwMain.SelectedNode) Then
                        UpdateTreeView("")
                    Else
                        UpdateTreeView(TvwMain.SelectedNode.Text)
                    End If
                Else

                End If
            Else
                MsgBox("发布密码错误")
            End If
        End If
    End Sub

    Private Sub ToolStripButton18_Click(sender As Object, e As EventArgs) Handles ToolStripButton18.Click
        ' The message combines the application's product name and version with fixed change notes.
        Dim sbShow = New StringBuilder()
        sbShow.AppendLine(String.Format("{0}:{1}", Application.ProductName, Application.ProductVersion))
        sbShow.AppendLine("优化了PLC 调光模块 自检功率无法保存数值的问题")
        sbShow.AppendLine("增加了无卡取电回路名称上传")
        MsgBox(sbShow.ToString)
    End Sub
    Private Function GetDictionaryEquipmentNames() As Dictionary(Of String, List(Of String))
        Dim DicEquipmentNames As New Dictionary(Of String, List(Of String))
        Dim dt As DataTable

        ' Reads every row of tbl_dictionaryequipmentnames and groups Name values by Type, keeping
        ' row order and duplicates. For example, rows (Light,A), (Light,B), (Fan,C) give Light: A,
        ' B and Fan: C.
        Using DBhelper As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            DBhelper.Open()
            dt = DBhelper.ExecuteDataTable(DBhelper.CmdHelper.SearchAll("tbl_dictionaryequipmentnames", ""), True)
            DBhelper.Close()
        End Using

        ' An empty or missing table returns Nothing rather than an empty dictionary. Type keys use
        ' the dictionary's default case-sensitive comparer, whatever Option Compare Text says.
        If IsNothing(dt) OrElse dt.Rows.Count = 0 Then Return Nothing
        For Each Row As DataRow In dt.Rows
            Dim type = Row("Type").ToString
            If Not DicEquipmentNames.ContainsKey(type) Then
                Dim NamesList As New List(Of String)
                NamesList.Add(Row("Name").ToString)
                DicEquipmentNames.Add(type, NamesList)
            Else
                DicEquipmentNames(type).Add(Row("Name").ToString)
            End If
        Next
        Return DicEquipmentNames
    End Function
    Private Sub ToolStripButton15_Click(sender As Object, e As EventArgs) Handles ToolStripButton15.Click
        ' Adding a service row needs a table with both a grid and a device-model dictionary
        ' loaded.
        If Not IsNothing(_TableInteraction) AndAlso
            Not IsNothing(_TableInteraction._grd) AndAlso
            Not IsNothing(_TableInteraction.Dic_Devicemodel) Then

            _TableInteraction.AddServiceRow()
        Else
            MsgBox("请先配置逻辑表")
        End If

    End Sub
    Private Sub ToolStripButton20_Click(sender As Object, e As EventArgs) Handles ToolStripButton20.Click
        ' The current account is passed as Author to the device-model update dialog.
        Dim Updata As New UpdataDevMode()
        Updata.Author = Account
        Updata.ShowDialog()
    End Sub
    ''' <summary>
    ''' 评估显示账号的内容
    ''' </summary>
    Public Sub EvaluateDisplayAccount()
        '根据Account来决定显示那些工具栏上的按钮
        Select Case Account
            ' Matching is case-insensitive under Option Compare Text. Both listed accounts show
            ' the device-model update and firmware upload buttons; every other account hides them.
            Case "DORDAREL"
                ToolStripButton20.Visible = True
                UploadFirmware_btn.Visible = True
            Case "nordavik_cc"
                ToolStripButton20.Visible = True
                UploadFirmware_btn.Visible = True
            Case Else
                ToolStripButton20.Visible = False
                UploadFirmware_btn.Visible = False
        End Select

    End Sub

    Private Sub ToolStripButton21_Click(sender As Object, e As EventArgs) Handles ToolStripButton21.Click
        Dim errinfo As String = "" '先声明一个变量用来接收返回的错误信息
        '如果处于不可以发布状态则退出
        If Releaseflag = True And Not IsNothing(TvwMain.SelectedNode) Then
        Else
            MsgBox("请选择发布节点")
            Return
        End If
        If IsNothing(_TableInteraction) Then
            MsgBox("未选择模型")
            Return
        End If
        ' OldVer here receives the room type ID, not a version; together with the hotel code it
        ' identifies the room type for the dialog.
        Dim OldVer As Integer = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID
        Dim projectID As Integer = _project.HotelCode
        ' TestReportingScenario1 returning Nothing is treated as no logic table configured.
        Dim reportingScenario = _TableInteraction.TestReportingScenario1()
        If IsNothing(reportingScenario) Then
            MsgBox("请先配置逻辑表")
            Return
        End If
        Dim frm = New SetLoopInformation(reportingScenario, OldVer, projectID, Account)
        frm.ShowDialog()
    End Sub

    Private Sub ToolStripButton22_Click(sender As Object, e As EventArgs) Handles ToolStripButton22.Click
        Dim errinfo As String = "" '先声明一个变量用来接收返回的错误信息
        '如果处于不可以发布状态则退出
        If Releaseflag = True And Not IsNothing(TvwMain.SelectedNode) Then
        Else
            MsgBox("请选择发布节点")
            Return
        End If
        If IsNothing(_TableInteraction) Then
            MsgBox("未选择模型")
            Return
        End If
        Dim OldVer As Integer = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID
        Dim projectID As Integer = _project.HotelCode
        Dim reportingScenario = _TableInteraction.TestReportingScenario1()
        If IsNothing(reportingScenario) Then
            MsgBox("请先配置逻辑表")
            Return
        End If
        ' On top of the loop checks, the energy-saving dialog needs a non-empty
        ' energy-conservation device string from the table. The selected tree node's text is
        ' passed as the layout type.
        Dim energyConservationDev As String = GetenergyConservationDev()
        If String.IsNullOrEmpty(energyConservationDev) Then
            MsgBox("未配置配置碳达人节能动作！")
            Return
        End If
        Dim LayoutType = TvwMain.SelectedNode.Text

        Dim frm = New EnergySavingAttribute(reportingScenario, OldVer, projectID, Account, energyConservationDev, LayoutType)
        frm.ShowDialog()
    End Sub
    Private Function GetenergyConservationDev() As String
        ' Simple pass-through; the only caller shown checks _TableInteraction for Nothing before
        ' calling.
        Dim EnconDev As String = _TableInteraction.GetenergyConservationDev()
        Return EnconDev
    End Function


End Class
