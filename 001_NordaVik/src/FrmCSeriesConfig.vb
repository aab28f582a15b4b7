Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.IO.Ports.SerialPort
Imports System.IO.Ports
Imports System.Threading
Imports System.Net.Sockets
Imports System.Timers
Imports NordaVik.PASSADPMsgBLL
Imports System.Management
Imports System.Drawing
Imports ARSoft.Tools.Net.Dns
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports FlexCell
Imports System.Media
Imports DotNetProjects.DhcpServer
Imports System.Drawing.SystemIcons
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field is backed by a property. Assigning a new control to it unhooks every
    ''' Handles-clause handler from the old instance and hooks it to the new one. Setting it to
    ''' Nothing leaves those handlers with no source.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Declaration order does not set the order of the tabs. A page's position, and so the
    ''' SelectedIndex that shows it, follows the order in which pages are added to the owning
    ''' TabControl's TabPages collection. TabPage2 being declared before TabPage1 says nothing about
    ''' which tab appears first.
    ''' </summary>
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A TabControl placed inside a page of another TabControl keeps its own SelectedIndex, so
    ''' switching the outer tab and coming back leaves the inner page where it was.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Friend makes these controls reachable from any class in the same assembly, not only from
    ''' this form. Another form can read or change them directly, and such access must still happen
    ''' on the thread that created the control.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' FlexCell is imported at the top, so the qualified name FlexCell.Grid and the bare name Grid
    ''' bind to the same type. The qualified form stays valid even if another imported namespace
    ''' also exposes a type named Grid.
    ''' </summary>
    Friend WithEvents Grid2 As FlexCell.Grid
    Friend WithEvents BtnDevQuery As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents BtnDevAdd As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' The full type name is needed because, inside this class, the bare name SerialPort resolves
    ''' to this field and not to the type. Its DataReceived and ErrorReceived events are raised on a
    ''' thread-pool thread, so handlers must marshal to the UI thread before touching any control.
    ''' </summary>
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing while no item is chosen. Code
    ''' that reads the selection must handle that case before it indexes a list or converts the
    ''' item.
    ''' </summary>
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum. Typed input is clamped to
    ''' that range, but assigning an out-of-range value from code throws
    ''' ArgumentOutOfRangeException. Converting Value with CInt rounds halves to the even neighbour,
    ''' so 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GrdDevList As FlexCell.Grid
    ''' <summary>
    ''' SplitterDistance must stay between Panel1MinSize and the container's length along its
    ''' Orientation minus Panel2MinSize and SplitterWidth. Setting it outside that span from code
    ''' throws. This matters when a distance is set before the form reaches its final size.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Grid1 As FlexCell.Grid
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Grid3 As FlexCell.Grid
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' AppendText adds at the end and keeps earlier formatting. Assigning Text replaces the whole
    ''' content and drops any colouring applied before.
    ''' </summary>
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer10 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' When ThreeState is on, Checked returns True for both the Checked and the Indeterminate
    ''' CheckState, so only CheckState tells the two apart.
    ''' </summary>
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer11 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer12 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Items holds plain Objects, and the box shows each one's ToString. With the DropDown style a
    ''' user can type text that matches no item, which leaves SelectedIndex at -1 while Text is not
    ''' empty.
    ''' </summary>
    Friend WithEvents CboLocalIPInfo As System.Windows.Forms.ComboBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' From here on, control types are written without a namespace and bind through Imports
    ''' System.Windows.Forms. If another imported namespace exposed a type with one of these names,
    ''' the bare name would become ambiguous and stop compiling.
    ''' </summary>
    Friend WithEvents BtnUpdateFile As Button
    Friend WithEvents CBoRoomState As CheckBox
    Friend WithEvents CBoSeason As CheckBox
    Friend WithEvents ComboBox15 As ComboBox
    Friend WithEvents ComboBox14 As ComboBox
    Friend WithEvents CBoRoomNuRemark As CheckBox
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents GrdRCUHosts As FlexCell.Grid
    Friend WithEvents Button27 As Button
    Friend WithEvents CheckBox12 As CheckBox
    Friend WithEvents SplitContainer13 As SplitContainer
    Friend WithEvents Button26 As Button
    Friend WithEvents CBoRoomRemark As CheckBox
    Friend WithEvents TextBox30 As TextBox
    Friend WithEvents CBoPort As CheckBox
    Friend WithEvents CBoMandateEnd As CheckBox
    Friend WithEvents CBoMandateDate As CheckBox
    Friend WithEvents CBoLock As CheckBox
    Friend WithEvents CheckBox18 As CheckBox
    Friend WithEvents CheckBox19 As CheckBox
    Friend WithEvents CheckBox20 As CheckBox
    Friend WithEvents CheckBox21 As CheckBox
    Friend WithEvents CheckBox16 As CheckBox
    Friend WithEvents CBoRoomTpRemark As CheckBox
    Friend WithEvents CBoRoomLock As CheckBox
    Friend WithEvents ComboBox13 As ComboBox
    Friend WithEvents TabControl3 As TabControl
    Friend WithEvents TabPage9 As TabPage
    Friend WithEvents SplitContainer15 As SplitContainer
    Friend WithEvents TabPage10 As TabPage
    Friend WithEvents StatusStrip2 As StatusStrip
    ''' <summary>
    ''' A ToolStripStatusLabel is a ToolStripItem, not a Control, so it has no InvokeRequired of its
    ''' own. Updates from a worker thread must be marshalled through the owning StatusStrip or the
    ''' form.
    ''' </summary>
    Friend WithEvents TSSLbl1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents SplitContainer7 As SplitContainer
    Friend WithEvents Label61 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents LabelRemotePort As Label
    Friend WithEvents TextBox29 As TextBox
    Friend WithEvents LabelRemoteIp As Label
    Friend WithEvents BtnMAC As Button
    Friend WithEvents Label60 As Label
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Label49 As Label
    Friend WithEvents LblTipTxt As Label
    Friend WithEvents ComboBox7 As ComboBox
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents Label31 As Label
    Friend WithEvents Button15 As Button
    Friend WithEvents Label30 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents TextBox24 As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents TextBox23 As TextBox
    Friend WithEvents Button6 As Button
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents SplitContainer14 As SplitContainer
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GrdConfigData As FlexCell.Grid
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents Grid4 As FlexCell.Grid
    ''' <summary>
    ''' A ToolStripProgressBar's Value must lie between Minimum and Maximum, which default to 0 and
    ''' 100, or the assignment throws ArgumentOutOfRangeException. A byte count has to be scaled
    ''' first: 1,572,864 of 2,097,152 bytes gives 1,572,864 * 100 \ 2,097,152 = 75.
    ''' </summary>
    Friend WithEvents TStPrgBurn As ToolStripProgressBar
    Friend WithEvents CBoMandateEndTime As CheckBox
    ''' <summary>
    ''' Assigning a Value outside MinDate and MaxDate throws ArgumentOutOfRangeException. When
    ''' ShowCheckBox is on and the box is unchecked, Value still returns a date, so Checked must be
    ''' read to tell whether a date was chosen.
    ''' </summary>
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents CBoMandateTimeSet As CheckBox
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ComboBox17 As ComboBox
    Friend WithEvents ComboBox16 As ComboBox
    Friend WithEvents SplitContainer6 As SplitContainer
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents CBoProjectNumber As CheckBox
    Friend WithEvents SplitContainer16 As SplitContainer
    Friend WithEvents Button28 As Button
    ''' <summary>
    ''' GrdDevLists differs from GrdDevList only by its trailing s, as do GrdRCUHost from
    ''' GrdRCUHosts and GrdConfigDatas from GrdConfigData. Each pair is two separate grids, so an
    ''' edit meant for one must name it exactly.
    ''' </summary>
    Friend WithEvents GrdDevLists As FlexCell.Grid
    Friend WithEvents GrdRCUHost As FlexCell.Grid
    Friend WithEvents GrdMatching As FlexCell.Grid
    Friend WithEvents GrdConfigDatas As FlexCell.Grid
    Friend WithEvents GrdDevExist As FlexCell.Grid
    Friend WithEvents TextBox25 As TextBox
    Friend WithEvents TextBox21 As TextBox
    ''' <summary>
    ''' This field shares its name with its type. In expressions inside this class, the bare name
    ''' ToolStripMenuItem refers to this field, as with the serial port field. Write
    ''' System.Windows.Forms.ToolStripMenuItem wherever the type itself is meant.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExit As ToolStripMenuItem
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents SplitContainer17 As SplitContainer
    Friend WithEvents RichTextBox2 As RichTextBox
    Friend WithEvents TabControlTest As TabControl
    Friend WithEvents TabPage11 As TabPage
    Friend WithEvents Label54 As Label
    Friend WithEvents TSMSwitchHotel As ToolStripMenuItem
    Friend WithEvents Label34 As Label
    Friend WithEvents CBoUpdateDB As CheckBox
    Friend WithEvents CheckBox6 As CheckBox
    Friend WithEvents Button20 As Button
    Friend WithEvents TabPage12 As TabPage
    ''' <summary>
    ''' With AutoCheck on and one shared parent container, checking one of these radio buttons
    ''' clears the other, so at most one is True. Placed in different containers, both could be True
    ''' at the same time.
    ''' </summary>
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents CheckBox26 As CheckBox
    Friend WithEvents CheckBox7 As CheckBox
    Friend WithEvents CheckBox25 As CheckBox
    Friend WithEvents CheckBox23 As CheckBox
    Friend WithEvents CheckBox24 As CheckBox
    Friend WithEvents Button21 As Button
    Friend WithEvents TBoRoomTN As TextBox
    Friend WithEvents TBoRoomTP As TextBox
    Friend WithEvents Label35 As Label
    Friend WithEvents CBo1 As CheckBox
    Friend WithEvents TBoProjectCode As TextBox
    Friend WithEvents CBo3 As CheckBox
    Friend WithEvents TBoRoomTNId As TextBox
    Friend WithEvents CBoSeasons As ComboBox
    Friend WithEvents TBoRoomTPId As TextBox
    Friend WithEvents CBoRoomStates As ComboBox
    Friend WithEvents CBo4 As CheckBox
    Friend WithEvents CBo5 As CheckBox
    Friend WithEvents BtnCheckSetting As Button
    Friend WithEvents CheckBoxSet As CheckBox
    Friend WithEvents TBoRoomRemarks As TextBox
    Friend WithEvents CBo8 As CheckBox
    Friend WithEvents CBo7 As CheckBox
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents CBo2 As CheckBox
    Friend WithEvents CBo6 As CheckBox
    Friend WithEvents CBoLocks As ComboBox
    Friend WithEvents GroupBox17 As GroupBox
    Friend WithEvents GroupBox18 As GroupBox
    Friend WithEvents RichTextBox3 As RichTextBox
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents SplitContainer18 As SplitContainer
    Friend WithEvents SplitContainer19 As SplitContainer
    Friend WithEvents BtnSetMQTT As Button
    Friend WithEvents TextBox57 As TextBox
    Friend WithEvents TextBox56 As TextBox
    Friend WithEvents TextBox55 As TextBox
    Friend WithEvents TextBox54 As TextBox
    Friend WithEvents TextBox53 As TextBox
    Friend WithEvents TextBox52 As TextBox
    Friend WithEvents TextBox34 As TextBox
    Friend WithEvents TextBox32 As TextBox
    Friend WithEvents TextBox33 As TextBox
    Friend WithEvents TextBox31 As TextBox
    Friend WithEvents TextBox28 As TextBox
    Friend WithEvents CheckBox27 As CheckBox
    Friend WithEvents CheckBox28 As CheckBox
    Friend WithEvents CheckBox29 As CheckBox
    Friend WithEvents ComboBox30 As ComboBox
    Friend WithEvents CheckBox36 As CheckBox
    Friend WithEvents Button45 As Button
    Friend WithEvents Button37 As Button
    Friend WithEvents TextBox63 As TextBox
    Friend WithEvents Getfile_btn As Button
    Friend WithEvents Iptype_txt As TextBox
    Friend WithEvents ServerIP_txt As TextBox
    Friend WithEvents ipconfig_txt As TextBox
    Friend WithEvents Label81 As Label
    Friend WithEvents Label82 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents IPGateway_txt As TextBox
    Friend WithEvents Label79 As Label
    Friend WithEvents IPMask_txt As TextBox
    Friend WithEvents Label78 As Label
    Friend WithEvents Loadip_txt As TextBox
    Friend WithEvents IpPort_txt As TextBox
    Friend WithEvents Label75 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents IpDns_txt As TextBox
    Friend WithEvents Label74 As Label
    Friend WithEvents Label73 As Label
    Friend WithEvents Network_cke As CheckBox
    Friend WithEvents CheckBox37 As CheckBox
    ''' <summary>
    ''' A ToolTip is a component, not a control, so it sits in no Controls collection. Its text is
    ''' attached to each control through SetToolTip, and it belongs to no single control.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ComboBox31 As ComboBox
    Friend WithEvents TabPage16 As TabPage
    Friend WithEvents SplitContainer21 As SplitContainer
    Friend WithEvents Dhcp_table As FlexCell.Grid
    Friend WithEvents ToolStrip1 As ToolStrip
    ''' <summary>
    ''' Only the thread that created this box may touch it. A socket or worker thread must append
    ''' through Invoke or BeginInvoke. BeginInvoke returns without waiting, and calls posted that
    ''' way run on the UI thread in the order they were posted.
    ''' </summary>
    Friend WithEvents RichText_Debug As RichTextBox
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents SplitContainer22 As SplitContainer
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents Button38 As Button
    Friend WithEvents Label77 As Label
    Friend WithEvents LblUserNames As Label
    Friend WithEvents Label83 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents Button39 As Button
    Friend WithEvents Button40 As Button
    Friend WithEvents Button41 As Button
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    ''' <summary>
    ''' A ToolStripTextBox hosts a real TextBox, reached through its TextBox property. Its Text is
    ''' that inner box's text, and the same one-thread rule applies to it.
    ''' </summary>
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripTextBox2 As ToolStripTextBox
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripTextBox3 As ToolStripTextBox
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents ToolStripTextBox4 As ToolStripTextBox
    Friend WithEvents GroupBox20 As GroupBox
    Friend WithEvents Label66 As Label
    Friend WithEvents CheckBox33 As CheckBox
    Friend WithEvents Button5 As Button
    Friend WithEvents Label67 As Label
    Friend WithEvents Button22 As Button
    Friend WithEvents TextBox35 As TextBox
    Friend WithEvents TextBox58 As TextBox
    Friend WithEvents Label68 As Label
    Friend WithEvents TextBox59 As TextBox
    Friend WithEvents TextBox60 As TextBox
    Friend WithEvents Label69 As Label
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents CheckBox32 As CheckBox
    Friend WithEvents Label45 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents TextBox44 As TextBox
    Friend WithEvents TextBox45 As TextBox
    Friend WithEvents Label47 As Label
    Friend WithEvents TextBox46 As TextBox
    Friend WithEvents TextBox47 As TextBox
    Friend WithEvents Label55 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents TextBox40 As TextBox
    Friend WithEvents TextBox41 As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents TextBox42 As TextBox
    Friend WithEvents TextBox43 As TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents TextBox36 As TextBox
    Friend WithEvents TextBox37 As TextBox
    Friend WithEvents Label41 As Label
    Friend WithEvents TextBox38 As TextBox
    Friend WithEvents TextBox39 As TextBox
    Friend WithEvents Label51 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents TextBox50 As TextBox
    Friend WithEvents TextBox51 As TextBox
    Friend WithEvents Label50 As Label
    Friend WithEvents TextBox48 As TextBox
    Friend WithEvents TextBox49 As TextBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents TextBox64 As TextBox
    Friend WithEvents Label86 As Label
    Friend WithEvents TextBox62 As TextBox
    Friend WithEvents Label85 As Label
    Friend WithEvents Button42 As Button
    Friend WithEvents Button43 As Button
    Friend WithEvents Button47 As Button
    Friend WithEvents Button48 As Button
    Friend WithEvents TextBox65 As TextBox
    Friend WithEvents Label87 As Label
    Friend WithEvents TextBox66 As TextBox
    Friend WithEvents Label88 As Label
    Friend WithEvents GroupBox21 As GroupBox
    Friend WithEvents ComboBox32 As ComboBox
    Friend WithEvents Label89 As Label
    Friend WithEvents TabControl5 As TabControl
    Friend WithEvents TabPage17 As TabPage
    Friend WithEvents CheckBox38 As CheckBox
    ''' <summary>
    ''' This control follows the same Decimal range rule as NumericUpDown3. Code assignments outside
    ''' Minimum and Maximum throw, and typed input is clamped.
    ''' </summary>
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents CheckBox39 As CheckBox
    Friend WithEvents CheckBox40 As CheckBox
    Friend WithEvents CheckBox41 As CheckBox
    Friend WithEvents CheckBox42 As CheckBox
    Friend WithEvents CheckBox43 As CheckBox
    Friend WithEvents TextBox67 As TextBox
    Friend WithEvents TextBox68 As TextBox
    Friend WithEvents TextBox69 As TextBox
    Friend WithEvents TextBox70 As TextBox
    Friend WithEvents TextBox71 As TextBox
    Friend WithEvents TabPage18 As TabPage
    Friend WithEvents CheckBox44 As CheckBox
    Friend WithEvents CheckBox45 As CheckBox
    Friend WithEvents TextBox72 As TextBox
    Friend WithEvents CheckBox46 As CheckBox
    Friend WithEvents TextBox73 As TextBox
    Friend WithEvents CheckBox47 As CheckBox
    Friend WithEvents TextBox74 As TextBox
    Friend WithEvents CheckBox48 As CheckBox
    Friend WithEvents TextBox75 As TextBox
    Friend WithEvents CheckBox49 As CheckBox
    Friend WithEvents TextBox76 As TextBox
    Friend WithEvents TextBox77 As TextBox
    Friend WithEvents Button44 As Button
    Friend WithEvents Button46 As Button

    ''' <summary>
    ''' Dim at class level declares a Private field. Because it is not WithEvents, no Handles clause
    ''' can bind to it, and any event of its type must be wired with AddHandler.
    ''' </summary>
    Dim ftp As pelretiaFtpServer
    ''' <summary>
    ''' If this form is shown modeless and then closed, it is disposed while the field still refers
    ''' to it. Check IsDisposed before showing it again or reading its controls.
    ''' </summary>
    Public _pelretiaC8TestForm As FrmTest_C8
    ''' <summary>
    ''' The C5 form reference is Private, while the C8, C12 and V9 references are Public. Only this
    ''' class can read or replace the C5 reference. The disposal check described for the C8 field
    ''' applies to each of them.
    ''' </summary>
    Private _pelretiaC5TestForm As FrmTest_C5
    Public _pelretiaC12TestForm As FrmTest_C12
    Public _pelretiaV9TestForm As FrmTest_PELRETIA_V9
    Private _testFrmIndex As String
    ''' <summary>
    ''' The field is Nothing until assigned. Like the other non-WithEvents fields below, any events
    ''' it raises need AddHandler and a matching RemoveHandler.
    ''' </summary>
    Private pollThreadclass As PollingHostThread ' 引用线程类型
    ''' <summary>
    ''' A DataTable supports concurrent reads, but a write must not overlap any other access. A
    ''' table shown in a grid must be changed on the UI thread.
    ''' </summary>
    Private _dtRoomType As DataTable     '区分房间类型表
    Private _dtRoomNumber As DataTable   '区分房间号列表
    ''' <summary>
    ''' Subtracting one DateTime from another yields a TimeSpan. For 10:00:01.500 minus
    ''' 10:00:00.250, TotalMilliseconds is 1250 while Milliseconds is only 250, so the Total
    ''' properties give the whole interval. A DateTime field that was never assigned holds
    ''' DateTime.MinValue, and subtracting that from the current time gives a very large span.
    ''' </summary>
    Private _nowTime As DateTime    '记录发送消息时间
    Private _lastTime As DateTime   '记录上个消息发送时间
    Private _timeInterbval As TimeSpan  '两次消息的时间间隔
    ''' <summary>
    ''' Integer fields start at 0 until assigned.
    ''' </summary>
    Private _recvOffset As Integer
    ''' <summary>
    ''' UdpClient and Socket hold operating-system handles and implement IDisposable. Closing one
    ''' makes a blocking receive running on another thread end with a SocketException or
    ''' ObjectDisposedException, which that thread must catch.
    ''' </summary>
    Private _udpClient As UdpClient
    Private _socket As Socket
    ''' <summary>
    ''' A flag alone does not stop a thread blocked in a socket receive call. That call returns only
    ''' when data arrives, a timeout set on the socket expires, or the socket is closed.
    ''' </summary>
    Private _isReceiving As Boolean
    ''' <summary>
    ''' A thread built with New Thread runs in the foreground unless IsBackground is set to True. A
    ''' foreground thread keeps the process running after every form has closed.
    ''' </summary>
    Private _receiveThread As Thread
    Private _SetConfigSign As Boolean
    ''' <summary>
    ''' Visual Basic names ignore case, but _searchHosts and _searchHost differ by the trailing s,
    ''' so they are two fields with different visibility. Code outside this class can reach only the
    ''' Public one.
    ''' </summary>
    Public _searchHosts As Boolean
    Private _searchHost As Boolean
    ''' <summary>
    ''' The same disposal rule as the C8 test form field applies to this form reference.
    ''' </summary>
    Private _FrmAddDev As FrmAddDevice
    ''' <summary>
    ''' Because names ignore case, _MAC, _mac and _Mac all name this one field, and a new field
    ''' named _mac would not compile.
    ''' </summary>
    Private _MAC As String
    Private _macCloud As String
    Public _IsOK As Boolean
    Private _UpdateFileName As String
    Private _BtnTextThread As Threading.Thread
    ''' <summary>
    ''' gsocket and _socket are separate variables of the same Socket type. Closing or replacing one
    ''' has no effect on the other.
    ''' </summary>
    Public gsocket As System.Net.Sockets.Socket
    Private _isShowCol As Boolean
    ''' <summary>
    ''' 2 * 1024 * 1024 = 2,097,152 bytes, folded to a single value at compile time.
    ''' </summary>
    Private Const _loadFileSize As Integer = 2 * 1024 * 1024
    ''' <summary>
    ''' This is a separate constant with the same 2,097,152-byte value, so changing one size limit
    ''' does not change the other.
    ''' </summary>
    Private Const _loadDataSize As Integer = 2 * 1024 * 1024 '装载文件大小
    ''' <summary>
    ''' Integer reaches 2,147,483,647, about 1024 times 2,097,152. Byte offsets within that size
    ''' fit, and so does scaling by 100, which peaks at 209,715,200.
    ''' </summary>
    Private _LoadEndAddr As Integer
    ''' <summary>
    ''' An array declared with () and no bound is Nothing until it is assigned or sized with ReDim.
    ''' ReDim x(2,097,151) creates 2,097,152 elements, because VB bounds are inclusive. ReDim
    ''' without Preserve discards the earlier contents.
    ''' </summary>
    Private _ParseData() As Byte
    ''' <summary>
    ''' Assigning one array variable to another copies the reference, not the bytes. After that both
    ''' names share the same storage, and a write through either shows in both.
    ''' </summary>
    Private _ParseConfigData() As Byte
    Private _Mcus As String
    Private _matchingValue As Integer
    Private _DatPath As String
    ''' <summary>
    ''' An Integer can hold values outside 0 to 65535. IPEndPoint rejects such a port with
    ''' ArgumentOutOfRangeException, so a port taken from a reply must fall in that range before
    ''' use.
    ''' </summary>
    Private _TftpNewPort As Integer
    ''' <summary>
    ''' These five flags start False. If a wait loop tests one of them, a True left over from an
    ''' earlier exchange would satisfy the next check at once, so each must be cleared before its
    ''' wait begins.
    ''' </summary>
    Private _isUpdateReply As Boolean
    Private _isUpdateWRQReply As Boolean
    Private _isTftpSendReply As Boolean
    Private _isCheckReply As Boolean
    Private _isResetReply As Boolean
    Private _endPort As Integer
    ''' <summary>
    ''' Calling Join on a thread from the UI thread stops message processing. If that thread is
    ''' itself waiting on Invoke to the UI, each waits for the other and neither returns.
    ''' </summary>
    Private _IssuedUpgradeThread As Thread
    ''' <summary>
    ''' A Boolean gives exactly two modes. A third kind of upgrade would need a different type, not
    ''' another value.
    ''' </summary>
    Private _UpgradeType As Boolean
    Public _RDIsOK As Boolean
    ''' <summary>
    ''' This field is Public and not WithEvents. Handlers for its events need AddHandler, and
    ''' RemoveHandler before the instance is replaced, or the old instance keeps calling into this
    ''' form.
    ''' </summary>
    Public TheDHCPServer As DhcpServer
    ''' <summary>
    ''' Being Public, this thread reference can be read or overwritten from any class in the
    ''' program. Overwriting it does not stop a thread that is already running.
    ''' </summary>
    Public DirectConnection As Thread
    ''' <summary>
    ''' Queue(Of T) is not thread-safe. Every Enqueue, Dequeue and Count made from more than one
    ''' thread must hold the same lock.
    ''' </summary>
    Dim logqe As Queue(Of (dat As String, c As Color))
    ''' <summary>
    ''' Declared with Dim, so Private, like ftp and logqe.
    ''' </summary>
    Dim formlog As LogInformation
End Class
