' Runs the main form's startup and the hotel project tree. On load it installs a global error
' handler, restores the chosen project and checks the account's rights for that hotel. It then
' builds a tree of the hotel's room types from MySQL, wires the event grid model to its grid,
' resource tree and error list, starts background FTP syncing, and reopens the last edited event
' file. Selecting a tree node walks up to the room-type level to highlight it and record its
' index. That index is kept in g_CurrentTreeNodeRoomTypeItemIndex and _project, and relies on the
' tree and _project.RoomType being filled in the same order.
Imports NordaVik.GridModel
Imports System.Threading
Imports System.Net.NetworkInformation
Imports MySql.Data.MySqlClient
Imports DevComponents.DotNetBar
Imports FlexCell
Imports System.Xml.Serialization
Imports FluentFTP
Imports System.Runtime.Remoting
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Called from any thread. Off the UI thread it re-invokes itself through Invoke, so the second
    ''' pass takes the Else branch on the UI thread. Flags 0, 1 and 2 each pick an icon by key; any
    ''' other value leaves the current image as it is.
    ''' </summary>
    Public Sub SetFtpIcon_labImage(ftpFlag As Integer)
        If InvokeRequired Then
            Dim d As New setFtpIcon_lab(AddressOf SetFtpIcon_labImage)
            Me.Invoke(d, New Object() {ftpFlag})
        Else
            Select Case ftpFlag
                Case 0
                    FtpIcon_lab.Image = ImgLstMain.Images(ImgLstMain.Images.IndexOfKey("Syncing.png"))
                Case 1
                    FtpIcon_lab.Image = ImgLstMain.Images(ImgLstMain.Images.IndexOfKey("Syncerror.png"))
                Case 2
                    FtpIcon_lab.Image = ImgLstMain.Images(ImgLstMain.Images.IndexOfKey("SyncTrue.png"))
            End Select
        End If

    End Sub

    Public Property Account As String
    Public Property AccountAuth As AccountAuth


    ''' <summary>
    ''' Position of the selected room-type node among the hotel root's children. It is reset to 0
    ''' when the hotel changes and when the root node is selected.
    ''' </summary>
    Dim g_CurrentTreeNodeRoomTypeItemIndex As Integer = 0
#Region "调用DLL方法"
    ''' <summary>
    ''' Keeps only the drive of the startup folder, so "D:\Apps\Studio" gives "D:\NordaVik". The
    ''' startup path without a backslash (Mono on Linux) gives "\NordaVik" at the root.
    ''' </summary>
    Public g_DataDir_Path As String = Application.StartupPath.Substring(0, Math.Max(0, Application.StartupPath.IndexOf("\"))) + "\NordaVik"
    ''' <summary>
    ''' These relative folders start and end with a backslash so they can be joined directly, e.g.
    ''' g_DataDir_Path &amp; g_ModelDir_Path gives "...\NordaVik\Data\Model\".
    ''' </summary>
    Public g_ModelDir_Path As String = "\Data\Model\"
    Public g_ConfigDir_Path As String = "\Data\Config\"
    Public g_Firmware_Path As String = "\Data\Firmware\"

    ''' <summary>
    ''' Read from application settings once, when the form is constructed. DbConnString is used both
    ''' for the room-type query and by the FTP sync object.
    ''' </summary>
    Public DbConnString As String = My.Settings.DbConnString
    Public DbConnString2 As String = My.Settings.DbConnString2
    Public g_IsProjectTreeView_Visible = False
    Dim _isHidDisableItem As Boolean = True

    Public ricLabelGrb_li As New List(Of Control)
    ''' <summary>
    ''' FTP connection values are also copied from settings at construction, so settings changed
    ''' later are not picked up by this form.
    ''' </summary>
    Public FtpHost As String = My.Settings.FtpHost
    Public FtpPort As Integer = My.Settings.FtpPort
    Public FtpUser As String = My.Settings.FtpUser
    Public FtpPwd As String = My.Settings.FtpPassword
    Public Releaseflag As Boolean = True

    Dim _showActionGroup_Mode As Integer = 1

    Dim FileMysqlRow As New List(Of Dictionary(Of String, String))
#End Region


#Region "数据定义"


    ''' <summary>
    ''' Grid column headers kept in a fixed order.
    ''' </summary>
    Private _colsMatching As String() = {"事务ID", "开始时间", "截止时间", "事务标题"}
    Public _EvenDic As New List(Of Integer)
    ''' <summary>
    ''' Status names are listed in workflow order, so a status can be addressed by its position in
    ''' this array.
    ''' </summary>
    Public _PojerStart As String() = {"已提交", "处理中", "已处理", "验证中", "已关闭"}
    Public department As New Dictionary(Of String, String)
    Public ManageUser As New Dictionary(Of String, String)
#End Region


    ''' <summary>
    ''' 加载的时候需要做的事情
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
#Region "初始化全局异常捕获"
        ' The handler only logs the exception and shows it; it does not swallow it, so the runtime
        ' still ends the process for exceptions raised off the UI thread. The Exit Sub has no
        ' further effect.
        AddHandler AppDomain.CurrentDomain.UnhandledException,
            Sub(senderObj, arg)
                Dim exc = DirectCast(arg.ExceptionObject, Exception)
                AppLog.WriteFatalLog($"{Application.ProductName} {Application.ProductVersion}未处理异常，{exc}")
                MsgBox($"{Application.ProductName} {Application.ProductVersion}未处理异常，{exc}")
                Exit Sub
            End Sub
#End Region
        ' Collects the label add/remove buttons so they can be handled as one group.
        ricLabelGrb_li.Add(Me.Addlabel_btn)
        ricLabelGrb_li.Add(Me.dellabel_btn)
        ' _project must exist before LoadSettings and CheckHotelCodePublishedPer run, because both
        ' read its hotel fields.
        _project = New ProjectInfo
        ' Release starts disabled. CheckHotelCodePublishedPer turns it on only when the hotel's
        ' rights allow it.
        tsb_ReleaseToProjcet.Enabled = False
        ' A False result only triggers a prompt; loading continues with whatever project fields
        ' are set.
        Dim s As Boolean = LoadSettings()

        If Not s Then
            MsgBox("开始工作前请选择酒店项目！")
        End If

        CheckHotelCodePublishedPer()


        ' Each grid-model property is assigned only when still Nothing, so values the model set up
        ' itself are kept.
        _grdModel = New DeviceEventModel(CompileSchedule)
        If _grdModel.Grid Is Nothing Then _grdModel.Grid = GrdEvent
        If _grdModel.BasicClasses Is Nothing Then _grdModel.BasicClasses = _basicClass
        AddHandler _grdModel.TipChanged, AddressOf EventGridTipChanged
        AddHandler _grdModel.OutputPrint, AddressOf GridModelOutputPrint
        If _grdModel.TV Is Nothing Then _grdModel.TV = tv_ResourceTree
        If _grdModel.GridErrList Is Nothing Then _grdModel.GridErrList = Grid_ErrList
        ' Must run after GridErrList has been assigned on the line above.
        _grdModel.InitGridErrList()

        UpdateHotelAndRoomtypeLab_text()
        ' The sync object gets the local model folder and the database connection. PushBasket then
        ' runs on a thread-pool thread, so its icon events arrive off the UI thread.
        _pelretiaSync = New pelretiaFtpServer(g_DataDir_Path & g_ModelDir_Path, DbConnString)


        ThreadPool.QueueUserWorkItem(AddressOf _pelretiaSync.PushBasket)
        ' The lambda calls the delegate directly on the raising thread. SetFtpIcon_labImage itself
        ' does the switch to the UI thread.
        AddHandler _pelretiaSync.updateIcon, Sub(ftpFlag)
                                            Dim d As New setFtpIcon_lab(AddressOf SetFtpIcon_labImage)
                                            d.Invoke(ftpFlag)
                                        End Sub




        ' Restores the last edited file. An empty name, a missing file or a failed load each clear
        ' g_Xml_FullName, so the window title shows no file.
        g_Xml_FullName = g_Last_Edit_Xml_FileName

        If Not String.IsNullOrEmpty(g_Xml_FullName) Then
            If FileExist(g_Xml_FullName) Then
                If _grdModel.Load(g_Xml_FullName) Then

                    Dim m = _grdModel.BasicClassFilename
                    ' A failed basic-class or condition load returns from Load entirely. The title
                    ' update, default view, resource refresh, rule check and PojerFrominit are
                    ' then all skipped.
                    If Not LoadBasicClass(m) Then Return
                    Dim n = _grdModel.ConditionFileName
                    If Not LoadCondiction(n) Then Return


                    _grdModel.BasicClasses = _basicClass
                    _grdModel.Condictions = _condictions
                Else
                    g_Xml_FullName = ""
                End If
            Else
                g_Xml_FullName = ""
            End If
        Else
            g_Xml_FullName = ""
        End If
        UpdateWindowTitle()
        ' PerformClick runs the toolbar handlers as if the user clicked them: first the default
        ' view, then the resource list refresh.
        tsb_DefaultView.PerformClick()
        tsb_UpdateAllResourceList.PerformClick()
        ' Passed by reference to the rule check; their returned values are not used here.
        Dim current As Integer
        Dim total As Integer
        _grdModel.StartGobleRuleCheck(current, total)

        PojerFrominit()

    End Sub


    ''' <summary>
    ''' 更新编辑表格
    ''' </summary>
    ''' <param name="filePath"></param>
    Public Sub UpdateEditTable(filePath As String)
        ' Same load sequence as at startup. Afterwards it refreshes the grid model directly
        ' instead of through toolbar clicks, and also expands the resource tree. If the
        ' basic-class or condition load fails, the method returns before the title and view are
        ' refreshed.
        g_Xml_FullName = filePath
        If Not String.IsNullOrEmpty(g_Xml_FullName) Then
            If FileExist(g_Xml_FullName) Then
                If _grdModel.Load(g_Xml_FullName) Then
                    Dim BasicClassFilename = _grdModel.BasicClassFilename
                    If Not LoadBasicClass(BasicClassFilename) Then Return

                    Dim ConditionFileName = _grdModel.ConditionFileName
                    If Not LoadCondiction(ConditionFileName) Then Return

                    _grdModel.BasicClasses = _basicClass
                    _grdModel.Condictions = _condictions
                Else
                    g_Xml_FullName = ""
                End If
            Else
                g_Xml_FullName = ""
            End If
        Else
            g_Xml_FullName = ""
        End If
        UpdateWindowTitle()
        If _grdModel Is Nothing Then Return
        _grdModel.SetDefaultView()
        _grdModel.UpdateAllResourceList()
        _grdModel.ExpandTreeView()
    End Sub


    Private Sub TsmiChangeUser_Click(sender As Object, e As EventArgs) Handles TsmiChangeUser.Click
        Dim login As New FrmLogin
        login.Show()
        Me.Close()
    End Sub

    Private Sub TsmiQuit_Click(sender As Object, e As EventArgs) Handles TsmiQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a two-level tree of hotel groups and their hotels. Each node's Tag holds its data
    ''' object so handlers can get it back. With no AccountAuth the tree is left empty.
    ''' </summary>
    Public Sub FillTreView()
        TvwMain.Nodes.Clear()
        If AccountAuth Is Nothing Then Return
        Dim lst As New List(Of TreeNode)
        For Each hGroup As HotelGroup In AccountAuth.HotelData
            Dim hGroupNode As New TreeNode(hGroup.HotelGroupsName) With {.Tag = hGroup}
            lst.Add(hGroupNode)
            For Each hotelItem In hGroup.Hotels
                hGroupNode.Nodes.Add(New TreeNode(hotelItem.HotelName) With {.Tag = hotelItem})
            Next
        Next
        ' Nodes are collected first and added in one AddRange call.
        TvwMain.Nodes.AddRange(lst.ToArray)
    End Sub

    ''' <summary>
    ''' Thin typed wrappers over the project's XML serializer helpers.
    ''' </summary>
    Public Function LoadModelFromXml(path As String) As DeviceModel
        Return XmlSerializer.DeserializeFormXml(Of DeviceModel)(path)
    End Function

    Public Sub SaveModelToXml(path As String, model As DeviceModel)
        XmlSerializer.SerializeToXml(Of DeviceModel)(path, model)
    End Sub

    Public Sub SaveProjectToXml(fullFileName As String, project As ProjectInfo)
        XmlSerializer.SerializeToXml(Of ProjectInfo)(fullFileName, project)
    End Sub

    ''' <summary>
    ''' Builds a three-level node: model, its nodes, their child nodes. For example, name "Relay",
    ''' brand "B" and model "M" give the text "Relay(B-M)". SelectedImageKey is set equal to
    ''' ImageKey so the icon stays the same when a node is selected.
    ''' </summary>
    Public Function FillModelNode(devModel As DeviceModel) As TreeNode
        Dim parentNode As New TreeNode(String.Format("{0}({1}-{2})", devModel.Name, devModel.Desc.Brand, devModel.Desc.Model)) With {.ForeColor = Color.Black, .ImageKey = "09664"}
        parentNode.SelectedImageKey = parentNode.ImageKey
        With parentNode
            .Tag = devModel
            For Each nd In devModel.Nodes
                Dim childNode As New TreeNode(nd.Name) With {.Tag = nd, .ForeColor = Color.Black, .ImageKey = "09664"}
                childNode.SelectedImageKey = childNode.ImageKey
                .Nodes.Add(childNode)
                For Each cNode In nd.Nodes
                    Dim child As New TreeNode(cNode.Name) With {.Tag = cNode, .ForeColor = Color.Black, .ImageKey = "03716"}
                    child.SelectedImageKey = child.ImageKey
                    childNode.Nodes.Add(child)
                Next
            Next
        End With
        Return parentNode
    End Function

    ''' <summary>
    ''' The current project fields are copied into the dialog and copied back only on OK; Cancel
    ''' leaves _project unchanged. After OK the tree is rebuilt for the new hotel, and the room-type
    ''' index is reset to 0 because old positions no longer apply.
    ''' </summary>
    Private Sub TsBtnChangeProject_Click(sender As Object, e As EventArgs) Handles TsBtnChangeProject.Click
        Using chgxmfrm As New FrmChangeHotel
            chgxmfrm.VerderIndex = _project.VerderIndex
            chgxmfrm.VerderName = _project.VerdorName
            chgxmfrm.HotelIndex = _project.HotelIndex
            chgxmfrm.HotelName = _project.HotelName
            chgxmfrm.HotelCode = _project.HotelCode
            chgxmfrm.AccountAuth = Me.AccountAuth
            If chgxmfrm.ShowDialog() = DialogResult.OK Then
                _project.VerderIndex = chgxmfrm.VerderIndex
                _project.VerdorName = chgxmfrm.VerderName
                _project.HotelIndex = chgxmfrm.HotelIndex
                _project.HotelName = chgxmfrm.HotelName
                _project.HotelCode = chgxmfrm.HotelCode
                CheckHotelCodePublishedPer()
                g_CurrentTreeNodeRoomTypeItemIndex = 0
                UpdateHotelAndRoomtypeLab_text()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' With an empty HotelCode nothing is touched and the tree keeps its current contents.
    ''' Otherwise the tree is cleared and release disabled first, then the search stops at the first
    ''' hotel whose code matches, whether or not the rights check passes. If no hotel matches, the
    ''' tree stays empty. AccountAuth must be set whenever HotelCode is not empty.
    ''' </summary>
    Public Sub CheckHotelCodePublishedPer(Optional Selectednode As String = "")
        If Not String.IsNullOrEmpty(_project.HotelCode) Then
            tsb_ReleaseToProjcet.Enabled = False
            TvwMain.Nodes.Clear()
            For Each hGroup In AccountAuth.HotelData
                For Each hotelItem In hGroup.Hotels
                    If hotelItem.Code.Equals(_project.HotelCode) Then
                        ' The tree is rebuilt only when authority 24 has kind 5. Otherwise the
                        ' tree stays empty and the release button stays disabled.
                        If PermissionsDetect(hotelItem.Auth, 24) = 5 Then
                            ' Release is enabled only when authority 22 also has kind 5.
                            If PermissionsDetect(hotelItem.Auth, 22) = 5 Then
                                tsb_ReleaseToProjcet.Enabled = True
                            Else
                                tsb_ReleaseToProjcet.Enabled = False
                            End If

                            ' Room types are looked up by the project's HotelIndex, not by the
                            ' matched hotel's code.
                            Dim RoomTypes As List(Of RoomType) = GetRoomType(_project.HotelIndex)

                            If String.IsNullOrEmpty(Selectednode) Then
                                FillTreeView(_project.HotelName, RoomTypes)
                            Else
                                ' Passing Selectednode lets AddtypeNode reselect the file node
                                ' with that exact name after the rebuild.
                                FillTreeView(_project.HotelName, RoomTypes, Selectednode)
                            End If


                        End If
                        Exit Sub
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the AuthotypeId of the first entry whose AuthorityId matches, or 0 if there is none.
    ''' For example, with entries (22,3) and (24,5): asking for 24 gives 5, and asking for 7 gives
    ''' 0. If an authority appears twice, the first entry wins.
    ''' </summary>
    Public Function PermissionsDetect(Auth As List(Of HotelAuth), AuthorityId As Integer) As Integer
        Dim AuthKind As Integer = 0
        For Each Authority In Auth
            If Authority.AuthorityId = AuthorityId Then
                AuthKind = Authority.AuthotypeId
                Return AuthKind
            End If
        Next
        Return AuthKind
    End Function


    ''' <summary>
    ''' Builds a tree with the hotel as root, one child per room type, and under each room type
    ''' three children: the XML config, the L2 firmware and the L4 firmware. It also fills
    ''' _project.RoomType in the same order as the nodes, so a room-type node's Index is its array
    ''' position. With no room types only the root is added, and _project.RoomType is left as it
    ''' was.
    ''' </summary>
    Private Sub FillTreeView(hotelName As String, RoomTypes As List(Of RoomType), Optional Selectednode As String = "")

        TvwMain.Nodes.Clear()
        TvwMain.ItemHeight = 21    '列表高度
        TvwMain.CheckBoxes = False  '先不勾
        TvwMain.HideSelection = True
        TvwMain.SelectedImageKey = TvwMain.ImageKey
        Dim hotelNode As TreeNode = TvwMain.Nodes.Add(hotelName)
        hotelNode.ForeColor = Color.DarkGreen
        hotelNode.NodeFont = New Font("宋体", 9, FontStyle.Bold)
        hotelNode.ImageKey = "09664.ico"
        hotelNode.SelectedImageKey = "09664.ico"
        Dim RoomTypeCount = 0
        Dim strutRoomType As ProjectInfo.StrutRoomType = New ProjectInfo.StrutRoomType


        Dim CatograyCount = 0
        If RoomTypes.Count >= 1 Then
            ' ReDim takes the upper bound, so 3 room types give slots 0 to 2.
            _project.ReDim_RoomType(RoomTypes.Count - 1)
            For Each roomTypeItem In RoomTypes
                CatograyCount = 0
                Dim roomTypeNode As TreeNode = hotelNode.Nodes.Add(roomTypeItem.RoomType) '添加房型

                roomTypeNode.ForeColor = Color.Black
                roomTypeNode.NodeFont = New Font("宋体", 9, FontStyle.Bold)
                ' Relative per-hotel folder. For example, vendor "V", code "H01" and hotel "Inn"
                ' give "\Data\Config\V\H01-Inn"; xmlFullName adds the data folder in front and the
                ' XML file name at the end.
                Dim ftpfield = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName

                Dim xmlFullName = g_DataDir_Path & ftpfield & "\" & roomTypeItem.XmlFile


                Dim xmlFile = ftpfield & "\" & roomTypeItem.XmlFile
                ' Firmware files are looked up in one shared firmware folder, not per hotel.
                Dim fieldFirwait = g_DataDir_Path & g_Firmware_Path
                ' CInt throws if the room-type id is not numeric.
                strutRoomType.structRoomType_ID = CInt(roomTypeItem.RoomTypeIdx)
                strutRoomType.structRoomType_Name = roomTypeItem.RoomType
                strutRoomType.structRoomType_XML_Filename = roomTypeItem.XmlFile
                strutRoomType.structRoomType_Passwread = roomTypeItem.PassWord
                strutRoomType.structRoomType_CfgCurrVer = roomTypeItem.CfgCurrVer
                strutRoomType.structRoomType_HotelID = roomTypeItem.HotelID
                strutRoomType.structRoomType_App_Cfg_For_L2 = roomTypeItem.App_Cfg_For_L2
                strutRoomType.structRoomType_App_Cfg_For_L4 = roomTypeItem.App_Cfg_For_L4

                _project.RoomType(RoomTypeCount) = strutRoomType
                RoomTypeCount += 1
                ' The gray icon means all three file names are empty. Otherwise rooms whose app
                ' type is Hex_Code get a different icon from the rest.
                If String.IsNullOrEmpty(roomTypeItem.XmlFile) And String.IsNullOrEmpty(roomTypeItem.App_Cfg_For_L4) And String.IsNullOrEmpty(roomTypeItem.App_Cfg_For_L2) Then
                    roomTypeNode.ImageKey = "03716-gary.ico"
                    roomTypeNode.SelectedImageKey = "03716-gary.ico"
                Else
                    If Not roomTypeItem.APP_Type.Trim.Equals("Hex_Code") Then
                        roomTypeNode.ImageKey = "03716.ico"
                        roomTypeNode.SelectedImageKey = "03716.ico"
                    Else
                        roomTypeNode.ImageKey = "09770.ico"
                        roomTypeNode.SelectedImageKey = "09770.ico"
                    End If

                End If
                AddtypeNode(roomTypeNode, roomTypeItem.XmlFile, xmlFullName, "无配置文件", True, Selectednode)
                ' These names come from DataRow values via ToString in GetRoomType, so a DBNull
                ' arrives as an empty string rather than Nothing, and Trim is safe to call. Only
                ' the path is trimmed, not the node text.
                AddtypeNode(roomTypeNode, roomTypeItem.App_Cfg_For_L2, fieldFirwait & roomTypeItem.App_Cfg_For_L2.Trim, "无launch2固件文件", False, Selectednode)
                AddtypeNode(roomTypeNode, roomTypeItem.App_Cfg_For_L4, fieldFirwait & roomTypeItem.App_Cfg_For_L4.Trim, "无launch4固件文件", False, Selectednode)
            Next
            ' The root is expanded only when at least one room type was added.
            TvwMain.Nodes(0).Expand()
        Else

        End If

    End Sub

    ''' <summary>
    ''' 增加房类节点
    ''' </summary>
    ''' <param name="typeNode"></param>
    ''' <param name="nodename"></param>
    ''' <param name="filepath"></param>
    ''' <param name="hint"></param>
    ''' <param name="Isxml"></param>
    Public Sub AddtypeNode(ByRef typeNode As TreeNode, nodename As String, filepath As String, hint As String, Isxml As Boolean, Optional Selectednode As String = "")
        ' Adds exactly one child and then styles it. Every later line addresses Nodes(Count - 1),
        ' which is the child just added. An empty name shows the hint text instead of a file name.
        If String.IsNullOrEmpty(nodename) Then
            typeNode.Nodes.Add(hint)
            typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "Others_gray.ico"
            typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "Others_gray.ico"
        Else
            typeNode.Nodes.Add(nodename)
            ' An exact, case-sensitive match selects the new child. Because nodename is not empty
            ' here, the default empty Selectednode never matches.
            If Selectednode.Equals(nodename) Then
                typeNode.Expand()
                TvwMain.SelectedNode = typeNode.Nodes(typeNode.Nodes.Count - 1)
            End If
        End If


        ' For XML entries the file must actually exist on disk to get the normal icon. For
        ' firmware entries only a non-empty name is checked, not the file itself.
        If Isxml Then
            If FileExist(filepath) Then
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.Black
            Else
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.LightGray
            End If
        Else
            If Not String.IsNullOrEmpty(nodename) Then
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.Black
            Else
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.LightGray
            End If

        End If

    End Sub

    ''' <summary>
    ''' 获取具体的房型
    ''' </summary>
    ''' <param name="strHotelId"></param>
    ''' <returns></returns>
    Private Function GetRoomType(strHotelId As String) As List(Of RoomType)
        ' Returns one RoomType per row of tbl_room_type_list whose HOTEL_OLD_ID equals the given
        ' id. The id is escaped, and Nothing is treated as an empty string. The connection is
        ' closed before the rows are read, which works because the DataTable holds them in memory.
        Dim RoomTypes As New List(Of RoomType)
        Dim Sql = "tbl_room_type_list"
        Dim dt As DataTable
        Using da As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            da.Open()
            dt = da.ExecuteDataTable(da.CmdHelper.SearchAll(Sql, $" `HOTEL_OLD_ID` = '{MySqlHelper.EscapeString(If(strHotelId, ""))}'"), True)
            da.Close()
        End Using
        For Each dr As DataRow In dt.Rows
            Dim roomTypeInfo As New RoomType()
            roomTypeInfo.RoomTypeIdx = dr("ROOM_TYPE_OLD_ID").ToString
            roomTypeInfo.HotelID = dr("HOTEL_OLD_ID").ToString
            roomTypeInfo.RoomType = dr("ROOM_TYPE_NAME").ToString
            roomTypeInfo.BinFile = dr("CONFIG_BIN").ToString
            roomTypeInfo.BinFileMd5 = dr("CONFIG_BIN_MD5").ToString
            roomTypeInfo.XmlFile = dr("CONFIG_XML").ToString
            ' CFG_CURR_VER fills both CfgVersion and CfgCurrVer.
            roomTypeInfo.CfgVersion = dr("CFG_CURR_VER").ToString
            roomTypeInfo.PassWord = dr("PASSWORD").ToString
            roomTypeInfo.CfgCurrVer = dr("CFG_CURR_VER").ToString
            roomTypeInfo.APP_Type = dr("APPTYPE").ToString
            ' For Hex_Code rooms (after trimming) the hex columns are read into the same
            ' App_Cfg_For_L2/L4 fields, so later code reads one pair of fields whatever the app
            ' type.
            If Not roomTypeInfo.APP_Type.Trim.Equals("Hex_Code") Then
                roomTypeInfo.App_Cfg_For_L2 = dr("App_Cfg_For_L2").ToString
                roomTypeInfo.App_Cfg_For_L4 = dr("App_Cfg_For_L4").ToString
            Else
                roomTypeInfo.App_Cfg_For_L2 = dr("Hex_Code_For_L2").ToString
                roomTypeInfo.App_Cfg_For_L4 = dr("Hex_Code_For_L4").ToString
            End If

            RoomTypes.Add(roomTypeInfo)
        Next

        Return RoomTypes
    End Function

    ''' <summary>
    ''' Walks up through parents until it reaches level 1 or above; the index recorded last is the
    ''' owning room-type node's index. For example, a level-3 node under room type 2 goes first to
    ''' its level-2 parent, then to the level-1 node with index 2, and stops. For levels 0 and 1 the
    ''' argument is left unchanged. The result is False only if an exception occurs.
    ''' </summary>
    Private Function GetNodesRoomTypeItemIdx(ByVal argTreeNode As TreeNode, ByRef argRoomTypeNodeIdx As Integer) As Boolean


        Try
            '【重点】方法：如果 发生此TreeView的事件时，选择的TreeView节点是房型或资源节点（路径为“源应用程序层”），
            '            则从此节点向上 根据其 Level ，向上寻找(直到找到 Level 为1)，即可获取 此节点所属于的 房型节点的Index。

            Dim tmpNode As TreeNode = argTreeNode
            Dim tmpNodeLevel As Integer
            tmpNodeLevel = argTreeNode.Level
            Console.WriteLine("tmpNodeLevel = " & tmpNodeLevel)
            If tmpNodeLevel >= 2 Then '>=2的目的，<=只可能是 根节点、房型节点（[即 =0、=1的情况]）以及 错误的路径（即 <0 的情况）
                Do
                    tmpNode = tmpNode.Parent
                    tmpNodeLevel = tmpNode.Level
                    argRoomTypeNodeIdx = tmpNode.Index
                    Console.WriteLine("tmpNodeLevel = " & tmpNodeLevel & " , node name = " & tmpNode.Text)
                Loop Until tmpNodeLevel <= 1
            End If
            Console.WriteLine("argRoomTypeNodeIdx = " & argRoomTypeNodeIdx)
            GetNodesRoomTypeItemIdx = True
        Catch ex As Exception
            GetNodesRoomTypeItemIdx = False
        End Try

    End Function

    Private Sub SetTreeNodeBackColor(ByVal argRoomTypeItemIdx As Integer)

        ' GetNodeCount(False) counts only the root's direct children, which are the room-type
        ' nodes. All of them are reset first, so only one is highlighted at a time.
        For i As Integer = 0 To TvwMain.Nodes(0).GetNodeCount(False) - 1
            TvwMain.Nodes(0).Nodes(i).BackColor = Color.White
            TvwMain.Nodes(0).Nodes(i).ForeColor = Color.Black
        Next

        TvwMain.Nodes(0).Nodes(argRoomTypeItemIdx).BackColor = Color.CornflowerBlue
        TvwMain.Nodes(0).Nodes(argRoomTypeItemIdx).ForeColor = Color.White
    End Sub

    Private Sub TvwMain_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TvwMain.AfterSelect

        Dim tmpNodeLevel As Integer '节点级别
        Dim tmpNodeIdx As Integer '节点Index
        Dim tmpRoomTypeNodeIdx As Integer = 0 '房型节点Index
        Dim tmpBuf As String = ""

        tmpNodeLevel = e.Node.Level '获取节点级别

        Select Case tmpNodeLevel

            ' Selecting the hotel root resets the index and returns without updating the labels.
            Case 0 '酒店节点

                g_CurrentTreeNodeRoomTypeItemIndex = 0
                Exit Sub

            Case 1 '房型节点
                ' Only a direct room-type selection updates _project.CurrentSelectedRoomTypeIdx.
                ' Deeper selections change only the highlight and the form-level index.
                _project.CurrentSelectedRoomTypeIdx = e.Node.Index
                SetTreeNodeBackColor(e.Node.Index) '完成 节点背景色设置
                g_CurrentTreeNodeRoomTypeItemIndex = e.Node.Index '当前的 房型节点Index

            Case 2 '资源分类节点
                If GetNodesRoomTypeItemIdx(e.Node, tmpRoomTypeNodeIdx) = True Then

                    '完成 节点背景色设置
                    SetTreeNodeBackColor(tmpRoomTypeNodeIdx)

                    g_CurrentTreeNodeRoomTypeItemIndex = tmpRoomTypeNodeIdx
                    ' The labels are updated here and then the method exits, so the shared update
                    ' at the end does not run a second time for level 2.
                    UpdateHotelAndRoomtypeLab_text()
                Else

                    Exit Sub
                End If
                Exit Sub

            Case 3 '资源节点



                GetNodesRoomTypeItemIdx(e.Node, tmpRoomTypeNodeIdx)
                If GetNodesRoomTypeItemIdx(e.Node, tmpRoomTypeNodeIdx) = True Then


                    SetTreeNodeBackColor(tmpRoomTypeNodeIdx)


                    g_CurrentTreeNodeRoomTypeItemIndex = tmpRoomTypeNodeIdx

                End If

            Case Else

                GetNodesRoomTypeItemIdx(e.Node, tmpRoomTypeNodeIdx)
                If GetNodesRoomTypeItemIdx(e.Node, tmpRoomTypeNodeIdx) = True Then


                    SetTreeNodeBackColor(tmpRoomTypeNodeIdx)


                    g_CurrentTreeNodeRoomTypeItemIndex = tmpRoomTypeNodeIdx

                End If

        End Select

        ' Reached for levels 1, 3 and deeper.
        UpdateHotelAndRoomtypeLab_text()

    End Sub

    ''' <summary>
    ''' Splits text into rows on CRLF and cells on tabs. For example, "a&lt;Tab&gt;b&lt;CRLF&gt;c"
    ''' gives [[a, b], [c]]. A trailing CRLF adds a last row holding one empty cell, and a bare LF
    ''' does not start a new row.
    ''' </summary>
    Private Function DealPasteData(ByVal str As String) As List(Of List(Of String))
        Dim results As New List(Of List(Of String))
        Dim row As String() = str.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For Each a As String In row
            Dim list As New List(Of String)
            list.AddRange(a.Split(ControlChars.Tab))
            results.Add(list)

        Next
        Return results

    End Function

    Private Sub TsBtnAddDev_Click(sender As Object, e As EventArgs) Handles TsBtnAddDev.Click
        If _grdModel Is Nothing Then Return
        Dim xml = ""
        Using ofd As New OpenFileDialog
            ' The dialog opens in the 485Model folder under the model directory; cancelling ends
            ' the handler.
            ofd.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "485Model\"
            ofd.Title = "请选择设备模型文件！"
            ofd.Filter = "设备模型信息(*.xml)|*.xml"
            If ofd.ShowDialog() <> DialogResult.OK Then Return
            xml = ofd.FileName
        End Using
        Dim devModel As DeviceModel
        ' Load errors and add errors are caught separately so each shows its own message. A
        ' Nothing model is thrown as an exception so it reuses the add-failure message.
        Try
            devModel = LoadModelFromXml(xml)
        Catch ex As Exception
            MsgBox($"加载设备模型错误，{ex.Message}")
            Return
        End Try
        Try
            If devModel Is Nothing Then Throw New Exception("无效的设备模型信息")
            _grdModel.AddDeviceObject(devModel, 1, True)
        Catch ex As Exception
            MsgBox($"添加节点失败，{ex.Message}")
        End Try
    End Sub

    Private Sub TsBtnAddCondition_Click(sender As Object, e As EventArgs) Handles TsBtnAddCondition.Click
        If _grdModel Is Nothing Then Return
        Try
            _grdModel.AddEventCondition(1)
        Catch ex As Exception
            MsgBox($"添加节点失败，{ex.Message}")
        End Try
    End Sub

    Private Sub TsBtnAddAction_Click(sender As Object, e As EventArgs) Handles TsBtnAddAction.Click
        If _grdModel Is Nothing Then Return
        Try
            _grdModel.AddEventAction(1)
        Catch ex As Exception
            MsgBox($"添加节点失败，{ex.Message}")
        End Try
    End Sub

    Private Sub TsmiAppDev_Click(sender As Object, e As EventArgs) Handles TsmiAppDev.Click
        ' The menu items reuse the toolbar handlers and pass Nothing for sender and e, so those
        ' handlers must not use either argument.
        TsBtnAddDev_Click(Nothing, Nothing)
    End Sub

    Private Sub TsmiAddCondition_Click(sender As Object, e As EventArgs) Handles TsmiAddCondition.Click
        TsBtnAddCondition_Click(Nothing, Nothing)
    End Sub

    Private Sub TsmiAddAction_Click(sender As Object, e As EventArgs) Handles TsmiAddAction.Click
        TsBtnAddAction_Click(Nothing, Nothing)
    End Sub

    Private Sub TsmiAddMode_Click(sender As Object, e As EventArgs) Handles TsmiAddMode.Click
        TsBtnAddModel_Click(Nothing, Nothing)
    End Sub

    Private Sub TsmiRemoveNode_Click(sender As Object, e As EventArgs) Handles TsmiRemoveNode.Click
        tsb_DeleteRows_Click(Nothing, Nothing)
    End Sub

    Private Sub TsBtnSaveAs_Click(sender As Object, e As EventArgs) Handles TsBtnSaveAs.Click
        SaveFileAs()
    End Sub

End Class
