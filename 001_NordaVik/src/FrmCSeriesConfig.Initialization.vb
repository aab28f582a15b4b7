' Holds the configuration form's shared state and its start-up sequence: frame constants,
' counters, buffers, fixed byte tables and localized column-title arrays are set as fields when
' the form is built. The constructor stores the FTP server, and the Load handler then runs a fixed
' chain of initialisers. That chain installs a fatal-error logger, applies localized captions,
' detaches several tab pages, fills grids and lists, and finally starts the host polling thread.
' Model test pages are created lazily by InitTestModels and cached by ShowTestModels, so each
' model's page is built at most once per form.
Option Compare Text
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.SuperGrid
Imports Newtonsoft.Json.Linq
Imports System.IO.Ports
Imports MySql.Data.MySqlClient
Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

#Region "变量定义"
    ''' <summary>
    ''' Order matters: InitTestModels selects by position (0 C5, 1 C12, 2 C8, 3 V9, 4 C9), so
    ''' reordering or inserting entries changes which test form each name builds.
    ''' </summary>
    ReadOnly _modelsTestGroup() As String = {"PELRETIA-C5", "PELRETIA-C12", "PELRETIA-C8", "PELRETIA-V9", "PELRETIA-C9"} '存储机型测试名称
    ''' <summary>
    ''' Maps a model name to the tab index InitTestModels returned; filled only by ShowTestModels.
    ''' ContainsKey uses the default ordinal comparer, not Option Compare Text, so callers must pass
    ''' names exactly as in _modelsTestGroup or a second page gets built. A stored index stays
    ''' correct only while no earlier page is removed from TabControlTest.
    ''' </summary>
    ReadOnly _testModelsList As New Dictionary(Of String, Integer) '判断是否已经实例化对应型号的测试窗体

    Dim _userHotelList As New List(Of String) '获取所有酒店
    Dim _userHotel As New List(Of String) '获取登录账号酒店
    Dim _PelretiaC5HostsModelID As Integer 'PELRETIA-C5
    Dim _upgradeHostIp As String '升级IP
    Dim _upgradeHostCOM As String   '升级COM不须置空
    Dim _lastQueryDevStateTime As Date   '获取最后一次设备状态时间

    Dim _roomType As New List(Of String)
    Dim _roomNumber As New List(Of String)
    ''' <summary>
    ''' Bounds 0 to 254, so the receive buffer is 255 bytes long.
    ''' </summary>
    Dim _recvBuffer(254) As Byte            '数据接收缓冲区

    ReadOnly _dataHeadLength As Integer = 15              '10字节协议头 + 5字节 T3SA
    ReadOnly _dataCRCLength As Integer = 2                '两字节CRC
    ReadOnly _fixedHead() As Byte = {&HAA, &H55}   '固定的帧头数据
    ReadOnly _t3sa() As Byte = {&H54, &H33, &H53, &H41}  '固定数据T3SA
    ReadOnly _fixeHostAddr() As Byte = {&HFF, &HFF, &HFF, &HFF}  'ID号,主机的ID号不固定，根据CPU的ID号计算得到
    ''' <summary>
    ''' Starts at 1 instead of 0.
    ''' </summary>
    Dim _frameNumber As Integer = 1                               '帧序号,发送测试时加1，上报时其实本地设置好，第二个数值可以不加


    '-----------------------***函数使用***-------------------------------------
    Dim _CmdSearchIndex As Integer = 1       '函数CmdSearch执行了多少次
    Dim _RCUHostsSearchIndex As Integer = 1  '函数RCUHostsSearch执行了多少次
    Dim _RCUSearchIndex As Integer = 1       '函数RCUSearch执行了多少次
    Dim _QueryDevStateIndex As Integer = 1   '函数QueryDevState执行了多少次
    Dim _QueryBatchDataIndex As Integer = 1  '函数QueryBatchData执行了多少次
    ''' <summary>
    ''' Field initializers run in declaration order, so _dataHeadLength is already 15 here and
    ''' startIndex starts at 15; moving this line above _dataHeadLength would leave it at 0.
    ''' </summary>
    Dim startIndex As Integer = _dataHeadLength '接收缓冲区数据偏移量 

    ''' <summary>
    ''' Keys are strings holding a sequence number, not integers, so lookups must use the same
    ''' string form that was used when adding.
    ''' </summary>
    Dim _hostsList As New Dictionary(Of String, SearchHostsListBLL)   '键为序号，值为搜索到的主机信息CommonClass,MainFrm 的ChannelList{列表信息}
    Dim SendIntervalTime As Integer = 10
    ''' <summary>
    ''' The title arrays built from LanguageData.StringList are evaluated once, when the form
    ''' instance is constructed. The language data must be loaded before the form is created, and a
    ''' later language switch does not change these arrays.
    ''' </summary>
    ReadOnly _queryDevStateColsTables() As String = {"ID", $"{LanguageData.StringList(54)}", $"{LanguageData.StringList(55)}", $"{LanguageData.StringList(100)}", $"{LanguageData.StringList(101)}", $"{LanguageData.StringList(102)}"}
#End Region

#Region "阿里云HID透传"
    Dim _aliProductKey(3) As Byte
    ReadOnly _aliDevName() As Byte = {&HC, &H0, &H0, &H0}
    ReadOnly _aliDevKey() As Byte = {&H4D, &H0, &H0, &H0}
    ReadOnly _aliReSession() As Byte = {&H6E, &H0, &H0, &H0}
    ReadOnly _aliSubSession() As Byte = {&HAF, &H0, &H0, &H0}
    ReadOnly _onlineTime() As Byte = {&HF0, 0, 0, 0}
    ReadOnly _reSsession() As Byte = {&HF2, 0, 0, 0}
    ReadOnly _subSession() As Byte = {&H33, &H1, &H0, &H0}
    ReadOnly _domainName() As Byte = {&H74, &H1, &H0, &H0}
    ReadOnly _clientID() As Byte = {&HB5, &H1, &H0, &H0}
    ReadOnly _userName() As Byte = {&HF6, &H1, 0, 0}
    ReadOnly _password() As Byte = {&H37, &H2, &H0, &H0}
    ReadOnly _ProjectInfoLists As String = "CSeries_ProjectLists"
    ReadOnly _RoomTypeLists As String = "CSeries_RoomTypeLists"
    ReadOnly _RoomInfoLists As String = "CSeries_ProjectRoomLists"
    ReadOnly _DevConfigName As String = "CSeries_DevConfigLists"
    Private _ProvinceLists As Object
#End Region

#Region "描述设备类型、波特率、端口号"
    '此处为C系列的所有设备类型,0号为无效设备，后续挨个排序，设备编号为0~127(需要录入到ProjectModule中)
    ReadOnly _devTypes() As String = {"0_无效设备", "1_电继电器", "2_继电器输入状态", "3_继电器输出状态", "4_服务信息", "5_干节点窗帘", "6_开关指示灯", "7_空调1", "8_红外感应", "9_空气质量检测设备", "10_插卡取电", "11_地暖", "12_RCU设备网络", "13_窗帘", "14_继电器", "15_红外发送", "16_直流调光", "17_可控硅调光", "18_灯带", "19_中控", "20_微信锁", "21_背景音乐", "22_房态下发", "23_主机本地调光", "24_PWM调光", "25_LED调光", "26_RCU电源", "27_A9IO开关", "28_A9IO扩展", "29_A9IO电源", "30_无线网关轮询", "31_无线网关主动"}
    ''' <summary>
    ''' Index 0 is the placeholder for "not present", so a stored baud index of 3 selects 9600 and
    ''' index 9 selects 115200; the port array below follows the same rule with 0 as the
    ''' placeholder.
    ''' </summary>
    ReadOnly _devBauds() As String = {$"不存在", "2400", "4800", "9600", "14400", "19200", "38400", "56000", "57600", "115200"}
    ReadOnly _devPorts() As String = {$"不存在", $"1号", $"2号", $"3号"}
#End Region

#Region "手动自动下发参数"
    Private _countMatching As Integer = 0 '发送次数

    Private _dtMatchingInfo As New DataTable    '设置匹配表数据源
    Dim _batch As Integer = 0   '批次
    ''' <summary>
    ''' The column titles are positional: entry 0 is a blank leading column, and the grid's column
    ''' count and order depend on this array's length and order.
    ''' </summary>
    ReadOnly _colNames() As String = {$"空", $"{LanguageData.StringList(42)}", $"{LanguageData.StringList(43)}", $"{LanguageData.StringList(18)}", $"{LanguageData.StringList(48)}",
                                      $"{LanguageData.StringList(46)}", $"{LanguageData.StringList(50)}", $"IP类型", $"{LanguageData.StringList(54)}", $"{LanguageData.StringList(65)}", $"{LanguageData.StringList(49)}",
                                      $"{LanguageData.StringList(51)}", $"固件APP版本", $"{LanguageData.StringList(53)}", $"配置酒店名", $"配置房型名", $"{LanguageData.StringList(44)}", $"{LanguageData.StringList(45)}",
                                      $"{LanguageData.StringList(47)}", $"{LanguageData.StringList(55)}", $"{LanguageData.StringList(56)}", $"{LanguageData.StringList(57)}", $"{LanguageData.StringList(58)}", $"{LanguageData.StringList(59)}",
                                      $"{LanguageData.StringList(60)}", $"{LanguageData.StringList(61)}", $"{LanguageData.StringList(62)}", $"{LanguageData.StringList(63)}",
                                      $"{LanguageData.StringList(64)}", $"{LanguageData.StringList(66)}", $"{LanguageData.StringList(67)}", "Launcher"} '设置列数据标题栏
    Dim SendFrameCount As Integer   '发送记数
    Dim RespFrameCount As Integer   '响应记数
    Dim DevBaudIndex As Integer '设置设备索引
    ''' <summary>
    ''' A single code field selects which of the five batch commands the current send loop issues,
    ''' as listed in the trailing comment.
    ''' </summary>
    Dim CmdNumber As Integer    '命令码,0:重启,1:时区,2:波特率,3:开关,4:窗帘
    Dim RouteMacIndex As Integer    '上一个路由发送的索引
    Dim RoundCount As Integer   '轮数
    Dim lastRoundTime As Long
    Dim timeoutRespCount As Integer
    ''' <summary>
    ''' Starts True when the form is created.
    ''' </summary>
    Dim threadIsflag As Boolean = True

#End Region

#Region "批量设置"
    ''' <summary>
    ''' Like the other title arrays, these season, room-state and lock captions are frozen in the
    ''' language loaded at construction; the index into each array is the stored option value.
    ''' </summary>
    ReadOnly _roomSeason() As String = {$"{LanguageData.StringList(77)}", $"{LanguageData.StringList(78)}", $"{LanguageData.StringList(79)}", $"{LanguageData.StringList(80)}"}
    ReadOnly _roomState() As String = {$"{LanguageData.StringList(73)}", $"{LanguageData.StringList(74)}", $"{LanguageData.StringList(75)}", $"{LanguageData.StringList(76)}"}
    ReadOnly _roomLock() As String = {$"{LanguageData.StringList(81)}", $"{LanguageData.StringList(62)}"}
    Dim _count As Integer = 0
    ''' <summary>
    ''' New Byte(1) allocates two bytes, both zero.
    ''' </summary>
    ReadOnly _roomNull As Byte() = New Byte(1) {}
    Dim _remarksCount As Integer = 0
    Dim _remarkAddr As Integer = 28
    ''' <summary>
    ''' Each of these two buffers is 2,097,152 bytes (2 MiB), because the bound is the last index,
    ''' and both are allocated when the form is constructed, even if hex loading is never used.
    ''' </summary>
    Dim _LoadHexFileData As Byte() = New Byte(2097151) {}
    Dim _LoadDataBuff As Byte() = New Byte(2097151) {}
    Dim _HexStart_C1 As Integer = 0
#End Region

#Region "匹配表设置-下发匹配信息"
    ''' <summary>
    ''' Bound 511 gives a 512-byte matching buffer.
    ''' </summary>
    Dim _matchingData As Byte() = New Byte(511) {}  '匹配数据
    ''' <summary>
    ''' 49152 is 0xC000 in hexadecimal.
    ''' </summary>
    Dim _matchingAddr As Integer = 49152
    ReadOnly _colsMatching() As String = {$"空", $"{LanguageData.StringList(87)}", $"{LanguageData.StringList(88)}", $"{LanguageData.StringList(89)}", $"{LanguageData.StringList(90)}"}
    ReadOnly _matchingType() As String = {$"{LanguageData.StringList(18)}", $"{LanguageData.StringList(47)}", $"{LanguageData.StringList(52)}", $"{LanguageData.StringList(66)}", $"{LanguageData.StringList(67)}", $"{LanguageData.StringList(65)}"}

#End Region

#Region "主机升级"
    ''' <summary>
    ''' 69 is the standard TFTP port.
    ''' </summary>
    Dim _TftpPort As Integer = 69             '空中升级服务器的端口号 ,默认69
    Dim _TftpRelayTimeout As Integer = 1000    '空中升级服务器的超时时间 ,默认1000
    Dim _upgradeCount As Integer = 0
    Dim _upgradeSum As Integer = 0
    Dim _upgradeMaxCount As Integer = 128
    Dim _newupgrade As New Dictionary(Of String, String)
    Dim _updateWay As Boolean = False
    Dim _resend As Integer = 0
    Dim _resendCheck As Integer = 0
    Dim _resendReset As Integer = 0

#End Region

#Region "杂项设置-以太网接口"
    Dim _rBtncount As Integer = 0
    Dim _setCount As Integer = 0
    Dim _networkIpInfo As Byte() = New Byte(3) {}
    ReadOnly _networkSubnetInfo As Byte() = {&H8, &H0, &H0, &H0}
    ReadOnly _networkGatewayInfo As Byte() = {&HC, &H0, &H0, &H0}
    ReadOnly _networkDNSInfo As Byte() = {&H10, &H0, &H0, &H0}
    ReadOnly _networkServerInfo As Byte() = {&H18, &H0, &H0, &H0}
#End Region

#Region "单片文件集"
    ReadOnly _projectCode As Byte() = {&H38, &H0, &H0, &H0}

    ReadOnly _roomLocks As Byte() = {&H2C, &H0, &H0, &H0}
    ReadOnly _roomStates As Byte() = {&H4C, &H0, &H0, &H0}

    ReadOnly _season As Byte() = {&H50, &H0, &H0, &H0}


    ReadOnly _roomNuRemark As Byte() = {&H0, &H1, &H0, &H0}
    ReadOnly _roomNuRemark1 As Byte() = {&H4, &H1, &H0, &H0}
    ReadOnly _roomNuRemark2 As Byte() = {&H8, &H1, &H0, &H0}
    ReadOnly _roomNuRemark3 As Byte() = {&HC, &H1, &H0, &H0}
    ReadOnly _roomNuRemarkID As Byte() = {&H44, &H0, &H0, &H0}

    ReadOnly _roomTpRemark As Byte() = {&H10, &H1, &H0, &H0}
    ReadOnly _roomTpRemark1 As Byte() = {&H14, &H1, &H0, &H0}
    ReadOnly _roomTpRemark2 As Byte() = {&H18, &H1, &H0, &H0}
    ReadOnly _roomTpRemark3 As Byte() = {&H1C, &H1, &H0, &H0}
    ReadOnly _roomTpRemarkID As Byte() = {&H48, &H0, &H0, &H0}

    ReadOnly _roomRemark As Byte() = {&H20, &H1, &H0, &H0}
    ReadOnly _mandateTime As Byte() = {&H28, &H0, &H0, &H0}
    ReadOnly _mandateEndTime As Byte() = {&H20, &H0, &H0, &H0}

#End Region

#Region "杂项设置-MQTT设置"
    Dim _NetCount As Integer = 0
    ''' <summary>
    ''' Item captions join two language entries with an underscore, and they are fixed at
    ''' construction like the other localized arrays.
    ''' </summary>
    ReadOnly _MQTTItem() As Object = {$"{LanguageData.StringList(138)}_{LanguageData.StringList(139)}", $"{LanguageData.StringList(138)}_{LanguageData.StringList(221)}"}
#End Region

#Region "单片文件校验"
    Dim _setcounts As Integer = 0
    Dim _readcounts As Integer = 0
    ''' <summary>
    ''' PELRETIA-PDU-A8 appears both here and in _amdInfo, so a check against either list matches
    ''' it.
    ''' </summary>
    ReadOnly _hostInfo() As String = {"PELRETIA-C1", "PELRETIA-C1F", "PELRETIA-C2", "PELRETIA-PDU-A8"}
    ReadOnly _amdInfo() As String = {"PELRETIA-C5", "PELRETIA-C6", "PELRETIA-C7", "PELRETIA-C8", "PELRETIA-C12", "PELRETIA-PDU-A8"}
#End Region

#Region "数据核对"
    ReadOnly _batchDataCols() As String = {$"空", $"{LanguageData.StringList(42)}", $"{LanguageData.StringList(46)}", $"{LanguageData.StringList(50)}", $"{LanguageData.StringList(54)}"}
    ReadOnly _localData As New Dictionary(Of String, List(Of Integer))  '窗帘主机房间数量
    ReadOnly _remoteData As New Dictionary(Of String, List(Of Integer)) '测试主机房间数量
#End Region

#Region "DHCP"
    Dim isDhcp As Boolean = False
    Dim _rcu As Integer = 0
    ''' <summary>
    ''' ReadOnly fixes only the reference; entries can still be added to and removed from this
    ''' dictionary.
    ''' </summary>
    ReadOnly DownloadRoonTypeFile As New Dictionary(Of String, String)
    Friend intcat As Integer = 0
#End Region

#Region "延时计时"
    ''' <summary>
    ''' Captures the time when the form instance is constructed.
    ''' </summary>
    Friend logtick As DateTime = Now
#End Region

#Region "线程相关"
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so that controls exist; the ftp server is stored
    ''' afterwards for the rest of the form to use.
    ''' </summary>
    Public Sub New(nftp As pelretiaFtpServer)
        InitializeComponent()
        ftp = nftp
    End Sub


    ''' <summary>
    ''' 加载多语言信息
    ''' </summary>
    Private Sub MultiLanguageInfo()
        '主窗体
        Me.Text = LanguageData.StringList(8)
        ' Caption indexes are shared across tabs (for example 97 labels BtnMAC, Button20 and
        ' Button21), so editing one language entry relabels every control that uses it. The window
        ' title set above is later overwritten by InitLastTimeConfig.
        ToolStripMenuItem1.Text = LanguageData.StringList(9)
        TSMSwitchHotel.Text = LanguageData.StringList(10)
        ToolStripMenuItem.Text = LanguageData.StringList(11)
        TStMSerialPortSetting.Text = LanguageData.StringList(13)
        ToolStripMenuItemExit.Text = LanguageData.StringList(14)
        ToolStripMenuItem2.Text = LanguageData.StringList(15)
        ToolStripMenuItem3.Text = LanguageData.StringList(16)

        '数据录入
        '匹配表设置-手动下发
        TabPage8.Text = LanguageData.StringList(36)
        Label52.Text = LanguageData.StringList(26)
        Button25.Text = LanguageData.StringList(37)
        CheckBox6.Text = LanguageData.StringList(38)
        CBoPort.Text = LanguageData.StringList(55)

        CheckBox20.Text = LanguageData.StringList(56)
        CheckBox19.Text = LanguageData.StringList(58)
        CheckBox16.Text = LanguageData.StringList(59)
        CheckBox21.Text = LanguageData.StringList(57)
        CheckBox18.Text = LanguageData.StringList(65)
        CBoLock.Text = LanguageData.StringList(62)
        CBoMandateEnd.Text = LanguageData.StringList(64)
        CBoMandateDate.Text = LanguageData.StringList(63)
        '天翼云
        GroupBox9.Text = LanguageData.StringList(40)
        CheckBox12.Text = LanguageData.StringList(41)

        '批量设置
        TabPage9.Text = LanguageData.StringList(68)
        Button27.Text = LanguageData.StringList(70)
        GroupBox8.Text = LanguageData.StringList(72)
        CBoMandateTimeSet.Text = LanguageData.StringList(83)
        CBoProjectNumber.Text = LanguageData.StringList(18)
        CBoRoomState.Text = LanguageData.StringList(49)
        CBoRoomTpRemark.Text = LanguageData.StringList(48)
        CBoRoomNuRemark.Text = LanguageData.StringList(46)
        CBoRoomRemark.Text = LanguageData.StringList(65)

        CBoSeason.Text = LanguageData.StringList(61)
        CBoMandateEndTime.Text = LanguageData.StringList(64)
        CBoRoomLock.Text = LanguageData.StringList(62)
        CBoUpdateDB.Text = LanguageData.StringList(84)
        Button26.Text = LanguageData.StringList(85)
        GroupBox11.Text = LanguageData.StringList(86)

        '匹配表设置-下发匹配信息
        TabPage10.Text = LanguageData.StringList(93)
        Label7.Text = LanguageData.StringList(18)
        Label28.Text = LanguageData.StringList(19)
        Label9.Text = LanguageData.StringList(46)
        Label29.Text = LanguageData.StringList(48)
        Label62.Text = LanguageData.StringList(65)
        Label49.Text = LanguageData.StringList(50)
        Label60.Text = LanguageData.StringList(28)
        Label61.Text = LanguageData.StringList(29)

        Label30.Text = LanguageData.StringList(53)
        Label31.Text = LanguageData.StringList(94)
        LblTipTxt.Text = LanguageData.StringList(95)
        Button15.Text = LanguageData.StringList(96)
        Button6.Text = LanguageData.StringList(93)
        BtnMAC.Text = LanguageData.StringList(97)
        GroupBox5.Text = LanguageData.StringList(98)
        GroupBox10.Text = LanguageData.StringList(99)

        '匹配表设置-下发匹配信息
        TabPage3.Text = LanguageData.StringList(105)

        Button20.Text = LanguageData.StringList(97)
        Button24.Text = LanguageData.StringList(111)
        CheckBox1.Text = LanguageData.StringList(106)
        CheckBox2.Text = LanguageData.StringList(108)
        CheckBox3.Text = LanguageData.StringList(107)
        CheckBox4.Text = LanguageData.StringList(109)
        CheckBox5.Text = LanguageData.StringList(110)
        GroupBox6.Text = LanguageData.StringList(112)

        Button28.Text = LanguageData.StringList(91)
        Label54.Text = LanguageData.StringList(113)
        RadioButton1.Text = LanguageData.StringList(12)
        RadioButton2.Text = LanguageData.StringList(13)

        '杂项设置
        TabPage12.Text = LanguageData.StringList(135)

        GroupBox13.Text = LanguageData.StringList(72)
        CBo1.Text = LanguageData.StringList(18)
        CBo2.Text = LanguageData.StringList(48)
        CBo3.Text = LanguageData.StringList(46)
        CBo4.Text = LanguageData.StringList(61)
        CBo5.Text = LanguageData.StringList(49)
        CBo6.Text = LanguageData.StringList(62)
        CBo7.Text = LanguageData.StringList(65)
        CBo8.Text = LanguageData.StringList(64)
        CheckBoxSet.Text = LanguageData.StringList(83)
        Button21.Text = LanguageData.StringList(97)
        Button23.Text = LanguageData.StringList(96)
        BtnCheckSetting.Text = LanguageData.StringList(82)

        GroupBox15.Text = LanguageData.StringList(108)

        ' Some captions concatenate two language entries with no separator, so any spacing must
        ' come from the entries themselves.
        CheckBox31.Text = LanguageData.StringList(220) + LanguageData.StringList(136)
        CheckBox32.Text = LanguageData.StringList(137)
        Label36.Text = LanguageData.StringList(54)
        Label37.Text = LanguageData.StringList(57)
        Label38.Text = LanguageData.StringList(56)
        Label55.Text = LanguageData.StringList(58)
        Button5.Text = LanguageData.StringList(96)
        Button22.Text = LanguageData.StringList(82)

        GroupBox17.Text = LanguageData.StringList(138)
        CheckBox8.Text = LanguageData.StringList(139) + LanguageData.StringList(140)
        CheckBox9.Text = LanguageData.StringList(139) + LanguageData.StringList(141)
        CheckBox10.Text = LanguageData.StringList(139) + LanguageData.StringList(142)
        CheckBox14.Text = LanguageData.StringList(139) + LanguageData.StringList(143)
        CheckBox13.Text = LanguageData.StringList(139) + LanguageData.StringList(144)
        CheckBox11.Text = LanguageData.StringList(139) + LanguageData.StringList(145)

        CheckBox22.Text = LanguageData.StringList(143)
        CheckBox17.Text = LanguageData.StringList(144)
        CheckBox15.Text = LanguageData.StringList(146)
        CheckBox29.Text = LanguageData.StringList(147)
        CheckBox28.Text = LanguageData.StringList(2)
        CheckBox27.Text = LanguageData.StringList(3)
        Label65.Text = LanguageData.StringList(138) + LanguageData.StringList(222)
        Button19.Text = LanguageData.StringList(96)
        BtnSetMQTT.Text = LanguageData.StringList(82)

        GroupBox14.Text = LanguageData.StringList(148)
        CheckBox26.Text = LanguageData.StringList(106)
        CheckBox25.Text = LanguageData.StringList(108)
        CheckBox24.Text = LanguageData.StringList(107)
        CheckBox23.Text = LanguageData.StringList(109)
        CheckBox7.Text = LanguageData.StringList(110)

        GroupBox12.Text = LanguageData.StringList(149)
        Label64.Text = LanguageData.StringList(150)
        Label63.Text = LanguageData.StringList(151)
        Label59.Text = LanguageData.StringList(150)
        Label57.Text = LanguageData.StringList(151)

        Button30.Text = LanguageData.StringList(153)
        Button31.Text = LanguageData.StringList(152)
        CheckBox33.Text = LanguageData.StringList(59) + LanguageData.StringList(54)
        Label69.Text = LanguageData.StringList(59)

        ' 升级
        TabPage15.Text = LanguageData.StringList(224)
        GroupBox19.Text = LanguageData.StringList(225)
        Button29.Text = LanguageData.StringList(226) + LanguageData.StringList(225)

        Button32.Text = LanguageData.StringList(227)
        Button33.Text = LanguageData.StringList(228)
        CheckBox30.Text = LanguageData.StringList(24)


    End Sub

    Private Sub InitTestPage()
        ' Fixed sizing with a 1-pixel item height collapses the tab header strip, so the user
        ' cannot click between model pages; they are switched only by ShowTestModels setting
        ' SelectedIndex.
        Me.TabControlTest.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControlTest.ItemSize = New Size(0, 1)
    End Sub

    ''' <summary>
    ''' 显示选择的机型页面
    ''' </summary>
    ''' <param name="testModelsName"></param>
    Private Sub ShowTestModels(testModelsName As String)
        ' If the page for this model already exists, select it by its cached index; otherwise
        ' build it once and cache the index. Both paths record the chosen name in _testFrmIndex.
        If _testModelsList.ContainsKey(testModelsName) Then
            Dim index As Integer = _testModelsList(testModelsName)
            Me.TabControlTest.SelectedIndex = index
            _testFrmIndex = testModelsName
        Else
            Dim closeIndex As Integer = InitTestModels(testModelsName)
            _testModelsList.Add(testModelsName, closeIndex)
            Me.TabControlTest.SelectedIndex = closeIndex
            _testFrmIndex = testModelsName
        End If
    End Sub
    ''' <summary>
    ''' 默认加载BLV—C12机型
    ''' </summary>
    ''' <param name="testModelsName"></param>
    Private Function InitTestModels(testModelsName As String)
        ' Each branch below assigns index from IndexOf right after adding its page, so the
        ' returned value is the new page's position at creation time.
        Dim index As Integer
        ' Option Compare Text makes these Case comparisons case-insensitive, unlike the dictionary
        ' lookup in ShowTestModels.
        Select Case testModelsName
            Case _modelsTestGroup(0)
                Dim mTab As New TabPage
                _pelretiaC5TestForm = New FrmTest_C5(Me)
                mTab.Text = _modelsTestGroup(0)
                _pelretiaC5TestForm.ShowForm(mTab)
                Me.TabControlTest.TabPages.Add(mTab)
                index = Me.TabControlTest.TabPages.IndexOf(mTab)
            ' C9 reuses the C5 test form class through ShowForm1 with the model name, and assigns
            ' to _pelretiaC5TestForm. After a C9 page is built, that field refers to the C9
            ' instance, not the one behind the C5 page.
            Case _modelsTestGroup(4)
                Dim mTabC9 As New TabPage
                mTabC9.Text = _modelsTestGroup(4)
                _pelretiaC5TestForm = New FrmTest_C5(Me)
                _pelretiaC5TestForm.ShowForm1(mTabC9, _modelsTestGroup(4))
                Me.TabControlTest.TabPages.Add(mTabC9)
                index = Me.TabControlTest.TabPages.IndexOf(mTabC9)
            Case _modelsTestGroup(2)
                Dim mTab As New TabPage
                'C8
                mTab.Text = _modelsTestGroup(2)
                _pelretiaC8TestForm = New FrmTest_C8(Me)
                _pelretiaC8TestForm.ShowForm(mTab)
                Me.TabControlTest.TabPages.Add(mTab)
                index = Me.TabControlTest.TabPages.IndexOf(mTab)
            Case _modelsTestGroup(1)
                Dim mTab As New TabPage
                'C12
                mTab.Text = _modelsTestGroup(1)
                _pelretiaC12TestForm = New FrmTest_C12(Me)
                _pelretiaC12TestForm.ShowForm(mTab)
                Me.TabControlTest.TabPages.Add(mTab)
                index = Me.TabControlTest.TabPages.IndexOf(mTab)
            Case _modelsTestGroup(3)
                Dim mTab As New TabPage
                'V9
                mTab.Text = _modelsTestGroup(3)
                _pelretiaV9TestForm = New FrmTest_PELRETIA_V9(Me)
                _pelretiaV9TestForm.ShowForm(mTab)
                Me.TabControlTest.TabPages.Add(mTab)
                index = Me.TabControlTest.TabPages.IndexOf(mTab)
            ' Any name not in _modelsTestGroup gets a placeholder page with a centred label.
            ' ShowTestModels still caches it, so repeated calls with the same unknown name reuse
            ' that page.
            Case Else
                Dim mTab As New TabPage
                Dim mLab As New Label
                ' These explicit sizes are superseded once Dock is set to Fill below.
                mLab.Height = 828
                mLab.Width = 289
                mLab.Text = "机型测试"
                mLab.TextAlign = ContentAlignment.MiddleCenter
                mLab.ForeColor = Color.Green
                mLab.Font = New Font("Arial", 36, FontStyle.Bold)
                mTab.Controls.Add(mLab)
                mLab.Dock = DockStyle.Fill
                Me.TabControlTest.TabPages.Add(mTab)
                index = Me.TabControlTest.TabPages.IndexOf(mTab)
        End Select
        Return index
    End Function

    Private Sub FrmCSeriesConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The handler is attached on every Load of this form. It logs the exception as fatal and
        ' shows it in a message box.
        AddHandler AppDomain.CurrentDomain.UnhandledException,
            Sub(s As Object, arg As UnhandledExceptionEventArgs)
                Dim ex As Exception = CType(arg.ExceptionObject, Exception)
                AppLog.WriteFatalLog($"{Application.ProductName} {Application.ProductVersion}未处理异常，{ex}")
                MsgBox($"{Application.ProductName} {Application.ProductVersion}未处理异常，{ex}")
            End Sub
        ' The log queue is created before any initialiser runs.
        logqe = New Queue(Of (String, Color))
        MultiLanguageInfo()
        ' Setting Parent to Nothing removes these tab pages from their tab control without
        ' disposing them, so they are hidden but keep the captions applied above and can be shown
        ' again by reassigning Parent.
        TabPage2.Parent = Nothing
        TabPage1.Parent = Nothing
        TabPage4.Parent = Nothing
        TabPage12.Parent = Nothing
        TabPage15.Parent = Nothing
        RadioButton1.Visible = False
        RadioButton2.Visible = False

        ' MultiLanguageInfo must run before InitLastTimeConfig; the reverse order would replace
        ' the title that adds version and user with the plain caption.
        InitAuthorityInfo()

        InitLastTimeConfig()

        InitQueryDevStateTabData()
        InitRoomInfo()
        '加载本机的网络数据
        InitLocalNetWorkInfo()

        '加载设备类型
        InitDevType()
        InitRoomState()

        InitRCUHostsTablesData()
        InitMatchingGridInfo()
        InitTestPage()
        '加载所有测试机型
        InitHostsInfo()
        InitMQTTItem()
        InitPage()
        InitBatchIssuedTableData()

        ' Selects the second entry; the list must already hold at least two items, or setting
        ' SelectedIndex throws ArgumentOutOfRangeException.
        ComboBox31.SelectedIndex = 1
        InitDHCPTable()
        TabControl3Visible()
        ' The polling thread object is created last, after the grids and host data are
        ' initialised, and receives the form and the GrdRCUHost grid.
        pollThreadclass = New PollingHostThread(Me, GrdRCUHost)
    End Sub

    Private Sub InitLastTimeConfig()
        ' Builds the title from the localized caption, then "v" with Application.ProductVersion
        ' and the logged-in user name in brackets, replacing the caption MultiLanguageInfo set.
        Me.Text = $"{LanguageData.StringList(8)}  v{Application.ProductVersion}  (User：{_userNames} )"
    End Sub

End Class
