' Holds the shared state of the main window, which is split across partial class files: project
' and configuration objects, login properties, folder and file path strings, database connection
' strings, FTP settings and the designer-created controls. Every field here starts at its type's
' default value (Nothing, 0 or False). Code elsewhere in the class must therefore assign paths,
' connection strings and models before reading them. The Friend WithEvents control fields let
' handlers declared with Handles clauses bind to the controls, and assigning a new instance to one
' of them moves those handlers to the new object.
Imports NordaVik.GridModel
Imports NordaVik.GridModel.DeviceEventModel

Imports System.ComponentModel

Imports ARSoft.Tools.Net
Imports System.IO
Imports Newtonsoft.Json
Imports NordaVik.PelretiaFunLib
Imports PELRETIA_LocalSynchronization.pelretiaSync

Imports FlexCell
Imports System.Management
Imports iDate.iDate
Imports DotNetProjects.DhcpServer
Imports NordaVik.SqlHelper
Imports DevComponents.DotNetBar
Imports FluentFTP
Imports NordaVik.GridModel.Action

Imports System.Data.Sql
Imports System.Runtime.InteropServices



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    Private _ConfigInfo As NordaVik.GridModel.DeviceEventModel.ConfigInfoStuct

    ''' <summary>
    ''' Public, so other forms can read or replace the current project directly; nothing in this
    ''' declaration restricts who changes it.
    ''' </summary>
    Public _project As ProjectInfo


    Private _grdModel As NordaVik.GridModel.DeviceEventModel
    ''' <summary>
    ''' Auto-implemented properties with no validation in their accessors: Account and Pawss hold
    ''' whatever string a caller stores and are Nothing until then.
    ''' </summary>
    Public Property Account As String
    Public Property Pawss As String
    Public Property AccountAuth As AccountAuth


    Private _basicClass As DeviceObjectClasses


    Private _condictions As ConfigActionConcitons


    ''' <summary>
    ''' Starts at 0, which is also a valid first index, so an unassigned value cannot be told apart
    ''' from a choice of the first item.
    ''' </summary>
    Private g_CurrentTreeNodeRoomTypeItemIndex As Integer
    ''' <summary>
    ''' These path strings are Nothing until assigned, and passing Nothing to System.IO.Path.Combine
    ''' raises ArgumentNullException, so they must be filled before any path is built from them.
    ''' </summary>
    Public g_Xml_FullPath_BasedOnTempFolder As String
    Public g_DataDir_Path As String
    Public g_ModelDir_Path As String
    Public g_ModelDir_EN_Path As String

    Public g_ConfigDir_Path As String
    Public g_Firmware_Path As String
    Public g_Xml_FullName As String
    Public g_Xml_Name As String
    Public g_Xml_FilePath As String
    Public g_Last_Edit_Xml_FileName As String
    ''' <summary>
    ''' The two connection strings are kept separately and each stays Nothing until assigned.
    ''' </summary>
    Public DbConnString As String
    Public DbConnString2 As String

    ''' <summary>
    ''' Has no As clause, so its type is Object and every use is late-bound. This compiles only with
    ''' Option Strict Off, and reading it before assignment yields Nothing rather than False.
    ''' </summary>
    Public g_IsProjectTreeView_Visible

    Private _pelretiaSync As pelretiaFtpServer

    Private _isHidDisableItem As Boolean

    ''' <summary>
    ''' Only the list reference is declared here: it is Nothing until a New List is assigned, and
    ''' calling Add before that raises NullReferenceException.
    ''' </summary>
    Public ricLabelGrb_li As List(Of Control)


    ''' <summary>
    ''' Typed as Object, so members called on it are resolved at run time and a wrong member name
    ''' fails only when that line runs.
    ''' </summary>
    Public CSeriesConfigobj As Object


    ''' <summary>
    ''' Public and starts at 0, so any form holding this instance can change the counter.
    ''' </summary>
    Public _countIndex As Integer


    ''' <summary>
    ''' With the default comparer, string keys match ordinally and case-sensitively, so "A" and "a"
    ''' are separate entries. Add with an existing key raises ArgumentException, while assigning
    ''' through the indexer overwrites the entry.
    ''' </summary>
    Public dicNC As Dictionary(Of String, Integer)

    Public FtpHost As String

    ''' <summary>
    ''' Stays 0 until assigned, and 0 is not a usable port. The standard FTP control port is 21.
    ''' </summary>
    Public FtpPort As Integer

    Public FtpUser As String

    Public FtpPwd As String

    ''' <summary>
    ''' Defaults to False until some code sets it.
    ''' </summary>
    Public Releaseflag As Boolean

    Private _showActionGroup_Mode As Integer

    ''' <summary>
    ''' Each entry is a separate string-to-string dictionary; both the outer list and every entry
    ''' must be created before use.
    ''' </summary>
    Private FileMysqlRow As List(Of Dictionary(Of String, String))

    ''' <summary>
    ''' The array is Nothing until assigned, so reading Length beforehand raises
    ''' NullReferenceException.
    ''' </summary>
    Private _colsMatching As String()


    Public _EvenDic As List(Of Integer)

    Public _PojerStart As String()


    Public department As Dictionary(Of String, String)

    Public ManageUser As Dictionary(Of String, String)


    Public _TableInteraction As BasicLib.TableInteraction

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields let methods with Handles clauses receive these controls' events, and
    ''' reassigning a field detaches those handlers from the old object and attaches them to the new
    ''' one.
    ''' </summary>
    Friend WithEvents MsMain As MenuStrip
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    ''' <summary>
    ''' Visual Basic accepts Unicode letters in identifiers, so these Chinese-named items are
    ''' ordinary fields, and any Handles clause must spell the name exactly.
    ''' </summary>
    Friend WithEvents 账户ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TsmiChangeUser As ToolStripMenuItem
    Friend WithEvents TsmiQuit As ToolStripMenuItem
    Friend WithEvents ImgLstMain As ImageList
    Friend WithEvents CmsEvent As ContextMenuStrip
    Friend WithEvents TsmiAppDev As ToolStripMenuItem
    Friend WithEvents TsmiAddCondition As ToolStripMenuItem
    Friend WithEvents TsmiAddAction As ToolStripMenuItem
    Friend WithEvents TsmiRemoveNode As ToolStripMenuItem
    Friend WithEvents CmsTree As ContextMenuStrip
    Friend WithEvents TsmiAddMode As ToolStripMenuItem
    Friend WithEvents 关于ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 切换项目ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents Label2 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents 更新基类ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 更新条件ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 更新RCU模型ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 更新外设模型ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lab_EditingFileNale As Label
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents 导出节点ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 导入节点ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FtpIcon_lab As ToolStripStatusLabel
    Friend WithEvents CustomInstaller1 As MySql.Data.MySqlClient.CustomInstaller
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents TvNodeRightMenu As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents CompileSchedule As ToolStripProgressBar
    ''' <summary>
    ''' FileSystemWatcher raises its events on thread-pool threads unless SynchronizingObject is
    ''' set, and handlers that touch controls need to respect that.
    ''' </summary>
    Friend WithEvents FileSystemWatcher1 As IO.FileSystemWatcher
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, while ProgressChanged and RunWorkerCompleted are raised
    ''' through the synchronization context captured by RunWorkerAsync. Control updates therefore
    ''' belong in the latter two handlers.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents CustomInstaller2 As MySql.Data.MySqlClient.CustomInstaller
    Friend WithEvents CmsTabevent As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem16 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As ToolStripMenuItem
    Friend WithEvents Button1 As Button
    Friend WithEvents TabControl3 As TabControl
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Table_Compile As TabPage
    Friend WithEvents Table_action As FlexCell.Grid
    Friend WithEvents toopMax As ToolStrip
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents T_OpenfileXML As ToolStripButton
    Friend WithEvents ToolStripButton10 As ToolStripButton
    Friend WithEvents PojerStart_lab As Label
    Friend WithEvents StopTime_lab As Label
    Friend WithEvents StartTime_lab As Label
    Friend WithEvents handler_lab As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents TeamManage_tbn As TabPage
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents Label31 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents PUserHolte_lab As Label
    Friend WithEvents PUserVar_lab As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents Panel5 As Panel
    Friend WithEvents PUserNum_lab As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents PUserPojerNum_lab As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents PUserSection_lab As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label30 As Label
    Friend WithEvents PUserLimits_lab As Label
    Friend WithEvents PUserName_lab As Label
    Friend WithEvents Button4 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents AddMember_btn As Button
    Friend WithEvents Grid2 As FlexCell.Grid
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsb_SetTreeViewVisableOrNot As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents TsBtnChangeProject As ToolStripButton
    Friend WithEvents tsb_SyncConfigFiles As ToolStripButton
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents lab_HotelGroup_And_Hotel As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents SplitContainer7 As SplitContainer
    Friend WithEvents TabProject As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    ''' <summary>
    ''' Both tree views use the TreeViewEx type rather than the standard TreeView.
    ''' </summary>
    Friend WithEvents tv_ResourceTree As TreeViewEx
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Grid_ErrList As FlexCell.Grid
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents RtxOutput As RichTextBox
    Friend WithEvents RtxColTip As RichTextBox
    Friend WithEvents lab_RoomType As Label
    Friend WithEvents ToolStripButton17 As ToolStripButton
    Friend WithEvents TvwMain As TreeViewEx
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton18 As ToolStripButton
    Friend WithEvents SplitContainer8 As SplitContainer
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ToolStripButton20 As ToolStripButton
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents ToolStripButton21 As ToolStripButton
    Friend WithEvents ToolStripButton22 As ToolStripButton

End Class
