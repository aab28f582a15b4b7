Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Imports FlexCell
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Imports NordaVik.GridModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared with Dim, which at class level makes the field Private; it is the only field in
    ''' this file declared with Dim rather than an explicit access modifier.
    ''' </summary>
    Dim _ConfigInfo As GridModel.DeviceEventModel.ConfigInfoStuct
    ''' <summary>
    ''' A Public field rather than a property, so any code holding a FrmMain reference can read or
    ''' replace the project object, and no form code runs when it changes.
    ''' </summary>
    Public _project As ProjectInfo
    Private _grdModel As GridModel.DeviceEventModel
    Private _basicClass As DeviceObjectClasses
    Private _condictions As ConfigActionConcitons

    ''' <summary>
    ''' These Public String fields hold Nothing until some code assigns them, so code that reads
    ''' them before then must allow for Nothing.
    ''' </summary>
    Public g_Xml_FullPath_BasedOnTempFolder As String
    Public g_Xml_FullName As String
    Public g_Xml_Name As String
    Public g_Xml_FilePath As String
    Public g_Last_Edit_Xml_FileName As String '保存上一次打开的 XML 名，方便退出下线时保存已有修改结果
    '定義全局字符串變量 無界化配置
    Private _pelretiaSync As pelretiaFtpServer '数据同步对象
    '工号检查
    '判断上下线正确性

    '不同部门工程，隐藏
    Public _TableInteraction As TableInteraction

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Private, unlike the Friend controls around it, so only code inside FrmMain can reach this
    ''' context menu and its items.
    ''' </summary>
    Private WithEvents TvNodeRightMenu As ContextMenuStrip
    ''' <summary>
    ''' Like TvNodeRightMenu, these items are Private; because they are WithEvents, any Handles
    ''' clause in FrmMain follows whichever instance is assigned, and setting a field to Nothing
    ''' detaches those handlers.
    ''' </summary>
    Private WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Private WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Private WithEvents ToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Friend controls can be reached from any code in the same assembly but not from other
    ''' assemblies.
    ''' </summary>
    Friend WithEvents ManageUser_cbo As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripSplitButton1 As ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripMenuItem
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStrip5 As ToolStrip
    ''' <summary>
    ''' GrdEvent is a FlexCell Grid and is Friend, while Table_action, the other Grid field here, is
    ''' Public.
    ''' </summary>
    Friend WithEvents GrdEvent As Grid
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents CB_roomName As ToolStripComboBox
    Friend WithEvents Toopbt_Devlist As ToolStripButton
    ''' <summary>
    ''' Public rather than Friend, so code outside this assembly can read or replace this control,
    ''' and through WithEvents that changes which instance the form's handlers listen to.
    ''' </summary>
    Public WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents Tab_logical As TabPage
    Friend WithEvents Table_Compile As TabPage
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents toopMax As ToolStrip
    ''' <summary>
    ''' From here on most controls are Public WithEvents; ToolStripSeparator20 is the one Friend
    ''' field in this run.
    ''' </summary>
    Public WithEvents ToolStripSeparator18 As ToolStripSeparator
    Public WithEvents ToolStripButton6 As ToolStripButton
    Public WithEvents ToolStripButton7 As ToolStripButton
    Public WithEvents ToolStripButton8 As ToolStripButton
    Public WithEvents ToolStripSeparator19 As ToolStripSeparator
    Public WithEvents T_OpenfileXML As ToolStripButton
    Public WithEvents ToolStripButton10 As ToolStripButton
    Public WithEvents ToolStripButton11 As ToolStripButton
    Public WithEvents ToolStripButton12 As ToolStripButton
    Public WithEvents ToolStripButton13 As ToolStripButton
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Public WithEvents ToolStripButton14 As ToolStripButton
    Public WithEvents ToolStripButton15 As ToolStripButton
    Public WithEvents ToolStripButton16 As ToolStripButton
    Public WithEvents ToolStripButton19 As ToolStripButton
    Public WithEvents ToolStripButton9 As ToolStripButton
    Public WithEvents ToolStripButton17 As ToolStripButton
    Public WithEvents ToolStripButton18 As ToolStripButton
    Public WithEvents ToolStripButton20 As ToolStripButton
    Public WithEvents ToolStripButton21 As ToolStripButton
    Public WithEvents ToolStripButton22 As ToolStripButton
    Public WithEvents ToolStripSeparator22 As ToolStripSeparator
    ''' <summary>
    ''' Public and WithEvents, so outside code may assign a different Grid here, and FrmMain's
    ''' Handles-based handlers for this field then fire for that new grid instead.
    ''' </summary>
    Public WithEvents Table_action As Grid
    Public WithEvents Tablet_DeleteRow As ToolStripButton
    Public WithEvents ToolStripButton3 As ToolStripButton
    ''' <summary>
    ''' Public, unlike the Private TvNodeRightMenu, so code in other assemblies can reach this menu
    ''' and its two Public items.
    ''' </summary>
    Public WithEvents CmsTabevent As ContextMenuStrip
    Public WithEvents ToolStripMenuItem16 As ToolStripMenuItem
    Public WithEvents ToolStripMenuItem17 As ToolStripMenuItem

End Class
