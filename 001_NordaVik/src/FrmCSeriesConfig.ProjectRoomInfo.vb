Option Compare Text

Imports System.Collections.Generic
Imports System.Data
Imports System.Net.Sockets
Imports System.Net
Imports DotNetProjects.DhcpServer
Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Management
Imports System.Threading.Thread
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports System.Linq
Imports Newtonsoft.Json

Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles replies from the C-series devices and runs the project, room-type and room tables of
    ''' this configuration form. Device reply handlers read status bytes at fixed offsets, mostly
    ''' indexes 15 and 16. They report through RefreshSearchTipInfo, message boxes, the three
    ''' RichTextBox logs (each cleared once it reaches 256 lines), or RefreshMQTTInfo, which moves
    ''' the write onto the UI thread. Input and tour test results go to a model-specific handler
    ''' chosen by matching _testFrmIndex against _modelsTestGroup. The three database tabs share one
    ''' pattern: clicking a grid row copies it into edit boxes, the Add, Modify and Delete buttons
    ''' build SQL fragments from those boxes with quotes doubled by SqlText and pass them to
    ''' _SqlServer, and every such action then reloads its grid.
    ''' </summary>
    Private Sub DealCmdConfigIssued(dataBuff As Byte())
        ' Byte 15 of the reply carries the result code. Only 1 and 2 produce a tip, and any other
        ' value is ignored without a message.
        If dataBuff(15) = 1 Then
            RefreshSearchTipInfo(String.Format("{0}！", LanguageData.StringList(184)), 0)
        ElseIf dataBuff(15) = 2 Then
            RefreshSearchTipInfo(String.Format("{0}！", LanguageData.StringList(185)), 0)
        End If
    End Sub

    Private Sub InitQueryDevStateTabData()
        GrdDevExist.DisplayRowNumber = True
        ' The column count comes from the header table, so adding a name to
        ' _queryDevStateColsTables adds a grid column.
        GrdDevExist.Cols = _queryDevStateColsTables.Length
        ' One row leaves only the header, and device rows are added after this.
        GrdDevExist.Rows = 1

        ' The loop starts at 1 because DisplayRowNumber makes column 0 the row-number column, so
        ' entry 0 of _queryDevStateColsTables is never used as a header.
        For i As Integer = 1 To GrdDevExist.Cols - 1
            With GrdDevExist.Cell(0, i)
                .Text = _queryDevStateColsTables(i)
                .BackColor = Color.LightGray
                .ForeColor = Color.Blue
                .Font = New Font("Arial", 8, FontStyle.Bold)
            End With
            With GrdDevExist.Column(i)
                .Alignment = FlexCell.AlignmentEnum.CenterCenter
                .Width = 100
            End With
        Next
        GrdDevExist.SelectionMode = FlexCell.SelectionModeEnum.ByRow
        GrdDevExist.AllowUserSort = True
    End Sub

    Private Sub MatchVersion(txt As String)
        If txt = "0.0.0.0" Then
            RefreshSearchTipInfo(String.Format("{0}！", LanguageData.StringList(186)), 0)
        End If
    End Sub

    Private Sub QueryProjectName(ProjectCode As String)

        Dim myTable As DataTable
        Dim gridStr As String = "ProjectNumber, ProjectName"
        ' SqlText doubles any single quote so the code stays inside the N'...' literal.
        Dim condStr As String = String.Format("Where ProjectNumber = N'{0}'", SqlText(ProjectCode))
        myTable = _SqlServer.Query(gridStr, _ProjectInfoLists, condStr)

        ' Column index 1 is ProjectName because of the order in gridStr. When no row matches,
        ' TextBox23 keeps its previous text.
        If myTable.Rows.Count > 0 Then
            Dim ProjectName = CStr(myTable.Rows(0)(1))
            TextBox23.Text = ProjectName
        End If
    End Sub


    Private Sub DealTftpData(packetData As Byte(), ep As IPEndPoint)
        ' The packet type is taken from byte 1 only, and only type 4 changes any state. The other
        ' cases are empty and do nothing.
        Select Case packetData(1)
            Case 1

            Case 2

            Case 3

            Case 4
                ' Records the remote port this reply came from, then raises both reply flags and
                ' sets the resend counter back to zero.
                _TftpNewPort = ep.Port
                _isUpdateWRQReply = True
                _isTftpSendReply = True
                _resend = 0
                SetRegistData(String.Format("RX:远程IP地址:{0}-{1} 接收数据【{2}】:{3}", ep.Address, ep.Port, packetData.Length, ByteToString(packetData)), 5)
            Case 5

        End Select
    End Sub

    Private Sub DealCmdC5ModelTest(dataBuff As Byte())
        ' Each raw reply is logged in blue to both the RichTextBox1 and RichTextBox3 logs before
        ' it is dispatched.
        AppendTipText((String.Format("RX：{0}！{1}", ByteToString(dataBuff), vbNewLine)), Color.Blue)
        AppendTipTextSerial((String.Format("RX：{0}！{1}", ByteToString(dataBuff), vbNewLine)), Color.Blue)
        ' Byte 15 selects the test: 17 is the input test and 19 the tour test. 18 and any other
        ' value are only logged.
        Select Case dataBuff(15)
            Case 17
                DealNetworkInputTest(dataBuff)
            Case 18

            Case 19
                DealNetworkTourTest(dataBuff)
        End Select
    End Sub

    Private Sub DealNetworkInputTest(databuff As Byte())
        ' The input states are read only when byte 16 equals 241. Otherwise the reply is dropped
        ' without being reported.
        If databuff(16) = 241 Then
            Dim byte_In01 As Byte = databuff(18)
            Dim byte_In02 As Byte = databuff(19)
            Dim byte_In03 As Byte = databuff(20)
            Dim byte_In04 As Byte = databuff(21)
            ' Each state byte packs four 2-bit fields, lowest bits first, and an input counts as
            ' on when its field is non-zero. Because >> binds tighter than And, byte &H06 (0000
            ' 0110) gives field 1 = 2 and field 2 = 1, both on, while fields 3 and 4 are 0, so
            ' off.
            Dim In01_1 As Boolean = (byte_In01 >> 0 And &H3) <> 0
            Dim In01_2 As Boolean = (byte_In01 >> 2 And &H3) <> 0
            Dim In01_3 As Boolean = (byte_In01 >> 4 And &H3) <> 0
            Dim In01_4 As Boolean = (byte_In01 >> 6 And &H3) <> 0
            Dim In02_1 As Boolean = (byte_In02 >> 0 And &H3) <> 0
            Dim In02_2 As Boolean = (byte_In02 >> 2 And &H3) <> 0
            Dim In02_3 As Boolean = (byte_In02 >> 4 And &H3) <> 0
            Dim In02_4 As Boolean = (byte_In02 >> 6 And &H3) <> 0
            Dim In03_1 As Boolean = (byte_In03 >> 0 And &H3) <> 0
            Dim In03_2 As Boolean = (byte_In03 >> 2 And &H3) <> 0
            Dim In03_3 As Boolean = (byte_In03 >> 4 And &H3) <> 0
            Dim In03_4 As Boolean = (byte_In03 >> 6 And &H3) <> 0
            ' Only the lowest field of byte 21 is read, which gives 13 inputs in all: four each
            ' from bytes 18 to 20 and one from byte 21.
            Dim In04_1 As Boolean = (byte_In04 >> 0 And &H3) <> 0
            Select Case _testFrmIndex
                ' Groups 0 and 4 share the same handler. If _testFrmIndex matches no group, the
                ' decoded states are discarded.
                Case _modelsTestGroup(0), _modelsTestGroup(4)
                    DealInputReplyData(In01_1, In01_2, In01_3, In01_4, In02_1, In02_2, In02_3, In02_4, In03_1, In03_2, In03_3, In03_4, In04_1)
                Case _modelsTestGroup(1)
                    DealC12InputReplyData(In01_1, In01_2, In01_3, In01_4, In02_1, In02_2, In02_3, In02_4, In03_1, In03_2, In03_3, In03_4, In04_1)
                Case _modelsTestGroup(2)
                    DealC8InputReplyData(In01_1, In01_2, In01_3, In01_4, In02_1, In02_2, In02_3, In02_4, In03_1, In03_2, In03_3, In03_4, In04_1)
                Case _modelsTestGroup(3)
                    DealV9InputReplyData(In01_1, In01_2, In01_3, In01_4, In02_1, In02_2, In02_3, In02_4, In03_1, In03_2, In03_3, In03_4, In04_1)
            End Select
        End If
    End Sub

    Private Sub DealNetworkTourTest(databuff As Byte())
        ' Byte 16 is compared with &H5F (95): a value of 96 is reported as Pass and 94 as Fail.
        If databuff(16) >= &H5F Then
            ModelsTourTestTipInfo("Pass", Color.Green)
        Else
            ModelsTourTestTipInfo("Fail", Color.Red)
        End If
    End Sub

    Private Sub ModelsTourTestTipInfo(txt As String, col As Color)
        ' Every branch logs StringList(169) in red to both logs before calling its model's
        ' handler. When _testFrmIndex matches none of the groups, nothing is logged and no result
        ' is shown.
        Select Case _testFrmIndex
            Case _modelsTestGroup(0), _modelsTestGroup(4)
                AppendTipText((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                AppendTipTextSerial((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                DealTourTestData(txt, col)
            Case _modelsTestGroup(1)
                AppendTipText((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                AppendTipTextSerial((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                DealC12TourTestData(txt, col)
            Case _modelsTestGroup(2)
                AppendTipText((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                AppendTipTextSerial((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                DealC8TourTestData(txt, col)
            Case _modelsTestGroup(3)
                AppendTipText((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                AppendTipTextSerial((String.Format("{0}！{1}", LanguageData.StringList(169), vbNewLine)), Color.Red)
                DealV9TourTestData(txt, col)
        End Select
    End Sub

    Private Sub DealCmdSetMQTTData(dataBuff As Byte())
        ' Byte 15 is the reply status. 0 and 1 each show their own message box, and any other
        ' value is silent.
        Select Case dataBuff(15)
            Case 0
                MsgBox(String.Format("MQTT {0}！", LanguageData.StringList(182)))
            Case 1
                MsgBox(String.Format("MQTT {0}！", LanguageData.StringList(181)))
        End Select
    End Sub

    Private Sub DealCmdReadMQTTData(dataBuff As Byte())
        Console.WriteLine(String.Format("MQTT回复数据：{0}", ByteToString(dataBuff)))

        ' Only a status of 1 in byte 15 is parsed. Bytes 16 to 19 form the 4-byte key that says
        ' which setting the payload holds.
        If dataBuff(15) = 1 Then
            If dataBuff.Length > 19 Then
                ' The VB array bound is the upper index, so the buffer holds Length - 24 bytes,
                ' copied from offset 22. For a 40-byte reply, MQTTLen is 15, bytes 22 to 37 are
                ' copied, and the last two bytes are left out.
                Dim MQTTLen As Integer = dataBuff.Length - 25
                Dim MQTTData(MQTTLen) As Byte
                Dim MQTTType() As Byte = {dataBuff(16), dataBuff(17), dataBuff(18), dataBuff(19)}
                Array.Copy(dataBuff, 22, MQTTData, 0, MQTTData.Length)
                ' sp is the text the ASCII decoder produces for byte 255, so padding bytes of 255
                ' in the payload decode to that same text and are stripped by the Replace.
                Dim sp As String = Encoding.ASCII.GetString(New Byte() {255})
                Dim MQTTstr As String = Encoding.ASCII.GetString(MQTTData).Replace(sp, "")

                ' Each key is tested on its own rather than through ElseIf. A key equal to more
                ' than one of these fields would update every matching control.
                If MQTTType.SequenceEqual(_aliProductKey) Then
                    RefreshMQTTInfo(MQTTstr, TextBox28)
                End If
                If MQTTType.SequenceEqual(_aliDevName) Then
                    RefreshMQTTInfo(MQTTstr, TextBox31)
                End If
                If MQTTType.SequenceEqual(_aliDevKey) Then
                    RefreshMQTTInfo(MQTTstr, TextBox32)
                End If
                If MQTTType.SequenceEqual(_aliReSession) Then
                    RefreshMQTTInfo(MQTTstr, TextBox33)
                End If
                If MQTTType.SequenceEqual(_aliSubSession) Then
                    RefreshMQTTInfo(MQTTstr, TextBox34)
                End If
                If MQTTType.SequenceEqual(_onlineTime) Then
                    ' The online time is read from the first two payload bytes with machine byte
                    ' order. On a little-endian PC, bytes 3C 00 give 60. It is then converted to a
                    ' string to fit the txt parameter.
                    RefreshMQTTInfo(BitConverter.ToUInt16(MQTTData, 0), NumericUpDown1)
                End If

                If MQTTType.SequenceEqual(_reSsession) Then
                    RefreshMQTTInfo(MQTTstr, TextBox52)
                End If
                If MQTTType.SequenceEqual(_subSession) Then
                    RefreshMQTTInfo(MQTTstr, TextBox53)
                End If
                If MQTTType.SequenceEqual(_domainName) Then
                    RefreshMQTTInfo(MQTTstr, TextBox54)
                End If
                If MQTTType.SequenceEqual(_clientID) Then
                    RefreshMQTTInfo(MQTTstr, TextBox55)
                End If
                If MQTTType.SequenceEqual(_userName) Then
                    RefreshMQTTInfo(MQTTstr, TextBox56)
                End If
                If MQTTType.SequenceEqual(_password) Then
                    RefreshMQTTInfo(MQTTstr, TextBox57)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Texts is late-bound, so .Text and .Value are resolved at run time. A control of any type not
    ''' listed here is left unchanged.
    ''' </summary>
    Public Sub RefreshMQTTInfo(txt As String, ByVal Texts As Object)
        ' Calls from a worker thread are re-run on the UI thread through delegate_MQTTInfo_Change,
        ' which must keep this method's signature.
        If Me.InvokeRequired Then
            Dim d As New delegate_MQTTInfo_Change(AddressOf RefreshMQTTInfo)
            Me.Invoke(d, New Object() {txt, Texts})
        Else
            If TypeOf (Texts) Is TextBox Then
                Texts.Text = txt
            ElseIf TypeOf (Texts) Is NumericUpDown Then
                ' The string is converted back to a number when Value is set, so a NumericUpDown
                ' gets the numeric online time.
                Texts.Value = txt
            ElseIf TypeOf (Texts) Is ComboBox Then
                Texts.Text = txt
            End If
        End If
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        RichTextBox1.Clear()
    End Sub

    Public Sub AppendTextAndSetStyle(str As String, cor As Color)
        ' Start is captured before the append, so the selection covers exactly the new text and
        ' only that text is recolored.
        Dim Start As Integer = RichTextBox1.TextLength
        RichTextBox1.AppendText(str)
        Dim Length As Integer = RichTextBox1.TextLength - Start
        RichTextBox1.[Select](Start, Length)
        RichTextBox1.SelectionColor = cor
    End Sub

    Public Sub AppendTipText(recordString As String, col As Color)
        ' Both branches do the same work, and the Invoke branch runs it on the thread that owns
        ' the control when called from a receive thread.
        If RichTextBox1.InvokeRequired Then
            RichTextBox1.Invoke(New Action(Sub()
                                               ' The log is wiped once it reaches 256 lines, which
                                               ' keeps the control small, at the cost of losing all
                                               ' earlier entries at once.
                                               If RichTextBox1.Lines.Count >= 256 Then
                                                   RichTextBox1.Clear()
                                               End If
                                               AppendTextAndSetStyle(String.Format("{0}", recordString), col)
                                               RichTextBox1.ScrollToCaret()
                                           End Sub))
        Else
            If RichTextBox1.Lines.Count >= 256 Then
                RichTextBox1.Clear()
            End If
            AppendTextAndSetStyle(String.Format("{0}", recordString), col)
            RichTextBox1.ScrollToCaret()
        End If
    End Sub

    Public Sub AppendTextAndSetStyle3(str As String, cor As Color)
        Dim Start As Integer = RichTextBox3.TextLength
        RichTextBox3.AppendText(str)
        Dim Length As Integer = RichTextBox3.TextLength - Start
        RichTextBox3.[Select](Start, Length)
        RichTextBox3.SelectionColor = cor
    End Sub

    Public Sub AppendTipTextSerial(recordString As String, col As Color)
        ' Same pattern as AppendTipText, but for the RichTextBox3 log, with the same 256-line
        ' clear.
        If RichTextBox3.InvokeRequired Then
            RichTextBox3.Invoke(New Action(Sub()
                                               If RichTextBox3.Lines.Count >= 256 Then
                                                   RichTextBox3.Clear()
                                               End If
                                               AppendTextAndSetStyle3(String.Format("{0}", recordString), col)
                                               RichTextBox3.ScrollToCaret()
                                           End Sub))
        Else
            If RichTextBox3.Lines.Count >= 256 Then
                RichTextBox3.Clear()
            End If
            AppendTextAndSetStyle3(String.Format("{0}", recordString), col)
            RichTextBox3.ScrollToCaret()
        End If
    End Sub

    Public Sub AppendMatchTextAndSetStyle(str As String, cor As Color)
        Dim Start As Integer = RichTextBox2.TextLength
        RichTextBox2.AppendText(str)
        Dim Length As Integer = RichTextBox2.TextLength - Start
        RichTextBox2.[Select](Start, Length)
        RichTextBox2.SelectionColor = cor
    End Sub

    Public Sub AppendMatchTipText(recordString As String, col As Color)
        ' Same pattern for the RichTextBox2 log, with its own 256-line clear.
        If RichTextBox2.InvokeRequired Then
            RichTextBox2.Invoke(New Action(Sub()
                                               If RichTextBox2.Lines.Count >= 256 Then
                                                   RichTextBox2.Clear()
                                               End If
                                               AppendMatchTextAndSetStyle(String.Format("{0}", recordString), col)
                                               RichTextBox2.ScrollToCaret()
                                           End Sub))
        Else
            If RichTextBox2.Lines.Count >= 256 Then
                RichTextBox2.Clear()
            End If
            AppendMatchTextAndSetStyle(String.Format("{0}", recordString), col)
            RichTextBox2.ScrollToCaret()
        End If
    End Sub

    Private Sub TabControl2_Click(sender As Object, e As EventArgs) Handles TabControl2.Click
        ' Clicking a tab reloads its table: 0 is projects, 1 is room types and 2 is rooms. Any
        ' other index loads nothing.
        Select Case TabControl2.SelectedIndex
            Case 0
                QueryProjectInfoList()
            Case 1
                QueryRoomTypeList()
            Case 2
                QueryRoomInfoList()
        End Select
    End Sub

    Private Shared Function SqlText(value As String) As String
        ' Nothing is returned unchanged, and String.Format then renders it as empty text.
        ' Otherwise each ' becomes '', so it's is stored as it''s and stays inside a single quoted
        ' literal.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Private Sub QueryProjectInfoList()
        Dim gridStr As String = "ProjectNumber, ProjectName, ProjectAddress, Remarks"
        ' The empty condition loads every row of the project table into Grid1.
        _SqlServer.Query(gridStr, _ProjectInfoLists, Grid1, "")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        QueryProjectInfoList()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim ProjectNumber As String = TextBox2.Text
        Dim ProjectName As String = TextBox3.Text
        Dim ProjectAddress As String = TextBox19.Text
        Dim remarks As String = TextBox1.Text
        ' Builds only the column list and VALUES part, and _SqlServer.Add supplies the rest of the
        ' statement.
        Dim condStr As String = String.Format("(ProjectNumber, ProjectName, ProjectAddress, Remarks) values('{0}', '{1}', '{2}', '{3}')", SqlText(ProjectNumber), SqlText(ProjectName), SqlText(ProjectAddress), SqlText(remarks))
        _SqlServer.Add(_ProjectInfoLists, Grid1, condStr)
        QueryProjectInfoList()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim tmpPN As String = String.Empty
        Dim tmpPName As String = String.Empty
        Dim tmpPAddress As String = String.Empty
        Dim tmpRemarks As String = String.Empty
        ' Row 0 is the header. With no data row active, the old values stay empty strings, so the
        ' Where clause matches only rows whose four columns are all empty.
        If Grid1.ActiveCell.Row > 0 Then
            tmpPN = Grid1.Cell(Grid1.ActiveCell.Row, 1).Text
            tmpPName = Grid1.Cell(Grid1.ActiveCell.Row, 2).Text
            tmpPAddress = Grid1.Cell(Grid1.ActiveCell.Row, 3).Text
            tmpRemarks = Grid1.Cell(Grid1.ActiveCell.Row, 4).Text
        End If

        Dim currPN As String = TextBox2.Text
        Dim currPName As String = TextBox3.Text
        Dim currPAddress As String = TextBox19.Text
        Dim currRemarks As String = TextBox1.Text

        ' The Where clause matches the old row on all four columns rather than on a key, so any
        ' column changed elsewhere since the grid loaded makes the update match nothing.
        Dim condStr As String = String.Format("Set ProjectNumber = N'{0}', ProjectName = N'{1}', ProjectAddress = N'{2}', Remarks = N'{3}'" + "Where ProjectNumber = N'{4}' And ProjectName = N'{5}' And ProjectAddress = N'{6}' And Remarks = N'{7}'", SqlText(currPN), SqlText(currPName), SqlText(currPAddress), SqlText(currRemarks), SqlText(tmpPN), SqlText(tmpPName), SqlText(tmpPAddress), SqlText(tmpRemarks))

        Dim result As DialogResult = MessageBox.Show(String.Format("要修改的文件信息如下{0}{1}项目编号：{2}{3}项目名称：{4}{5}项目地址：{6}{7}备注：{8}{9}{10}是否继续修改？", vbNewLine, vbNewLine, currPN, vbCr, currPName, vbCr, currPAddress, vbCr, currRemarks, vbNewLine, vbNewLine), "警告!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        ' On Cancel nothing is written, but the grid is still reloaded below.
        If result = DialogResult.OK Then
            Console.WriteLine("修改完成")
            _SqlServer.Modify(_ProjectInfoLists, Grid1, condStr)
            MsgBox("修改成功!")
        End If
        QueryProjectInfoList()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim delPN As String = TextBox2.Text
        Dim delPName As String = TextBox3.Text
        Dim delPAddress As String = TextBox19.Text
        Dim delRemarks As String = TextBox1.Text
        ' The delete matches whatever is in the edit boxes on all four columns, so edited box
        ' contents delete a different row, or none.
        Dim condStr As String = String.Format("Where ProjectNumber = N'{0}' And ProjectName = N'{1}' And ProjectAddress = N'{2}' And Remarks = N'{3}'", SqlText(delPN), SqlText(delPName), SqlText(delPAddress), SqlText(delRemarks))
        _SqlServer.Delete(_ProjectInfoLists, Grid1, condStr)
        ' The boxes are cleared so the deleted values cannot be sent again by accident.
        TextBox2.Text = Nothing
        TextBox3.Text = Nothing
        TextBox19.Text = Nothing
        TextBox1.Text = Nothing
        QueryProjectInfoList()
    End Sub

    Private Sub Grid1_Click(Sender As Object, e As EventArgs) Handles Grid1.Click
        ' Besides the project edit boxes, the project number is copied into TextBox14 and
        ' TextBox6. This pre-fills the room-type and room tabs for the chosen project.
        If Grid1.ActiveCell.Row > 0 Then
            TextBox2.Text = Grid1.Cell(Grid1.ActiveCell.Row, 1).Text
            TextBox3.Text = Grid1.Cell(Grid1.ActiveCell.Row, 2).Text
            TextBox19.Text = Grid1.Cell(Grid1.ActiveCell.Row, 3).Text
            TextBox1.Text = Grid1.Cell(Grid1.ActiveCell.Row, 4).Text
            TextBox14.Text = Grid1.Cell(Grid1.ActiveCell.Row, 1).Text
            TextBox6.Text = Grid1.Cell(Grid1.ActiveCell.Row, 1).Text
        End If
    End Sub

    Private Sub QueryRoomTypeList()
        Dim gridStr As String = "ProjectNumber, RoomType, Remarks"
        _SqlServer.Query(gridStr, _RoomTypeLists, Grid2, "")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        QueryRoomTypeList()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim ProjectNumber As String = TextBox14.Text
        Dim RoomType As String = TextBox13.Text
        Dim Remarks As String = TextBox17.Text
        ' The room type is tied to the project number in TextBox14, which Grid1_Click fills.
        Dim condStr As String = String.Format("(ProjectNumber, RoomType, Remarks) values('{0}', '{1}', '{2}')", SqlText(ProjectNumber), SqlText(RoomType), SqlText(Remarks))
        _SqlServer.Add(_RoomTypeLists, Grid2, condStr)
        QueryRoomTypeList()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim tmpPN As String = String.Empty
        Dim tmpRT As String = String.Empty
        Dim tmpRemarks As String = String.Empty
        ' Same rule as the project Modify: without an active data row, the old values are empty
        ' strings.
        If Grid2.ActiveCell.Row > 0 Then
            tmpPN = Grid2.Cell(Grid2.ActiveCell.Row, 1).Text
            tmpRT = Grid2.Cell(Grid2.ActiveCell.Row, 2).Text
            tmpRemarks = Grid2.Cell(Grid2.ActiveCell.Row, 3).Text
        End If

        Dim currPN As String = TextBox14.Text
        Dim currRT As String = TextBox13.Text
        Dim currRemarks As String = TextBox17.Text
        ' The room-type row is matched on all three old column values.
        Dim condStr As String = String.Format("Set ProjectNumber = N'{0}', RoomType = N'{1}', Remarks = N'{2}' " + "Where ProjectNumber = N'{3}' And RoomType = N'{4}' And Remarks = N'{5}'", SqlText(currPN), SqlText(currRT), SqlText(currRemarks), SqlText(tmpPN), SqlText(tmpRT), SqlText(tmpRemarks))

        Dim result As DialogResult = MessageBox.Show(String.Format("要修改的文件信息如下{0}{1}项目编号：{2}{3}房型：{4}{5}备注：{6}{7}{8}是否继续修改？", vbNewLine, vbNewLine, currPN, vbCr, currRT, vbCr, currRemarks, vbNewLine, vbNewLine), "警告!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If result = DialogResult.OK Then
            Console.WriteLine("修改完成")
            _SqlServer.Modify(_RoomTypeLists, Grid2, condStr)
            MsgBox("修改成功!")
        End If
        QueryRoomTypeList()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim delPN As String = TextBox14.Text
        Dim delRT As String = TextBox13.Text
        Dim delremarks As String = TextBox17.Text
        ' Deletes the room-type row matching all three edit-box values.
        Dim condStr As String = String.Format("Where ProjectNumber = N'{0}' And RoomType = N'{1}' And Remarks = N'{2}'", SqlText(delPN), SqlText(delRT), SqlText(delremarks))
        _SqlServer.Delete(_RoomTypeLists, Grid2, condStr)
        TextBox14.Text = Nothing
        TextBox13.Text = Nothing
        TextBox17.Text = Nothing
        QueryRoomTypeList()
    End Sub

    Private Sub Grid2_Click(Sender As Object, e As EventArgs) Handles Grid2.Click
        ' Also copies the room type into TextBox20, the room-type box on the room tab.
        If Grid2.ActiveCell.Row > 0 Then
            TextBox14.Text = Grid2.Cell(Grid2.ActiveCell.Row, 1).Text
            TextBox13.Text = Grid2.Cell(Grid2.ActiveCell.Row, 2).Text
            TextBox17.Text = Grid2.Cell(Grid2.ActiveCell.Row, 3).Text
            TextBox20.Text = Grid2.Cell(Grid2.ActiveCell.Row, 2).Text
        End If
    End Sub

    Private Sub InitRoomState()
        ' strState(1) declares two elements, indexes 0 and 1. Selecting index 0 gives ComboBox5 a
        ' default state for new rooms.
        Dim strState(1) As String
        strState(0) = String.Format("{0}", LanguageData.StringList(104))
        strState(1) = String.Format("{0}", LanguageData.StringList(103))
        ComboBox5.Items.Clear()
        ComboBox5.Items.AddRange(strState)
        If ComboBox5.Items.Count > 0 Then
            ComboBox5.SelectedIndex = 0
        End If
    End Sub

    Private Sub QueryRoomInfoList()
        ' The eight columns here give Grid3's column order, which the room handlers below rely on
        ' when they read cells 1 to 8.
        Dim gridStr As String = "ProjectNumber, RoomNumber, RoomType, CurrentState, HostMAC, ConfigVersion, LastCommTime, Remarks"
        _SqlServer.Query(gridStr, _RoomInfoLists, Grid3, "")
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        QueryRoomInfoList()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Dim ProjectNumber As String = TextBox6.Text
        Dim RoomNumber As String = TextBox18.Text
        Dim RoomType As String = TextBox20.Text
        ' CurrentState is saved as the combo text, so it is stored in the current UI language.
        Dim CurrentState As String = ComboBox5.Text
        Dim MAC As String = TextBox27.Text
        Dim ConfigVersion As String = TextBox26.Text
        Dim LastCommTime As String = TextBox22.Text
        Dim remarks As String = TextBox4.Text

        Dim condStr As String = String.Format("(ProjectNumber, RoomNumber, RoomType, CurrentState, HostMAC, ConfigVersion, LastCommTime, Remarks) " + "Values('{0}', '{1}', '{2}', '{3}', '{4}', '{5}', '{6}', '{7}')", SqlText(ProjectNumber), SqlText(RoomNumber), SqlText(RoomType), SqlText(CurrentState), SqlText(MAC), SqlText(ConfigVersion), SqlText(LastCommTime), SqlText(remarks))
        _SqlServer.Add(_RoomInfoLists, Grid3, condStr)
        QueryRoomInfoList()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Dim tmpPN As String = String.Empty
        Dim tmpRN As String = String.Empty
        Dim tmpRT As String = String.Empty
        Dim tmpCS As String = String.Empty
        Dim tmpMAC As String = String.Empty
        Dim tmpCV As String = String.Empty
        Dim tmpLT As String = String.Empty
        Dim tmpRemarks As String = String.Empty
        ' Cells 1 to 8 follow the column order set in QueryRoomInfoList.
        If Grid3.ActiveCell.Row > 0 Then
            tmpPN = Grid3.Cell(Grid3.ActiveCell.Row, 1).Text
            tmpRN = Grid3.Cell(Grid3.ActiveCell.Row, 2).Text
            tmpRT = Grid3.Cell(Grid3.ActiveCell.Row, 3).Text
            tmpCS = Grid3.Cell(Grid3.ActiveCell.Row, 4).Text
            tmpMAC = Grid3.Cell(Grid3.ActiveCell.Row, 5).Text
            tmpCV = Grid3.Cell(Grid3.ActiveCell.Row, 6).Text
            tmpLT = Grid3.Cell(Grid3.ActiveCell.Row, 7).Text
            tmpRemarks = Grid3.Cell(Grid3.ActiveCell.Row, 8).Text
        End If

        Dim currPN As String = TextBox6.Text
        Dim currRN As String = TextBox18.Text
        Dim currRT As String = TextBox20.Text
        Dim currCS As String = ComboBox5.Text
        Dim currMAC As String = TextBox27.Text
        Dim currCV As String = TextBox26.Text
        Dim currLT As String = TextBox22.Text
        Dim currRemarks As String = TextBox4.Text

        ' All eight old values must match, LastCommTime included. So if the device's last
        ' communication time changed in the table after the grid was loaded, the update finds no
        ' row.
        Dim condStr As String = String.Format("Set ProjectNumber = '{0}', RoomNumber = '{1}', RoomType = '{2}', CurrentState = '{3}', HostMAC = '{4}', " + "ConfigVersion = '{5}', LastCommTime = '{6}', Remarks = '{7}' Where ProjectNumber = '{8}' And RoomNumber = '{9}' And RoomType = N'{10}' " + "And CurrentState = N'{11}' And HostMAC = '{12}' And ConfigVersion = '{13}' And LastCommTime = N'{14}' And Remarks = N'{15}'", SqlText(currPN), SqlText(currRN), SqlText(currRT), SqlText(currCS), SqlText(currMAC), SqlText(currCV), SqlText(currLT), SqlText(currRemarks), SqlText(tmpPN), SqlText(tmpRN), SqlText(tmpRT), SqlText(tmpCS), SqlText(tmpMAC), SqlText(tmpCV), SqlText(tmpLT), SqlText(tmpRemarks))

        ' The dialog lists the new values in a different order from the columns: MAC and version
        ' come before the state.
        Dim result As DialogResult = MessageBox.Show(String.Format("要修改的文件信息如下{0}{1}项目编号：{2}{3}房间编号：{4}{5}房型：{6}{7}主机MAC：{8}{9}配置版本号：{10}{11}当前状态：{12}{13}最后一次通讯时间：{14}{15}备注：{16}{17}{18}是否继续修改？", vbNewLine, vbNewLine, currPN, vbCr, currRN, vbCr, currRT, vbCr, currMAC, vbCr, currCV, vbCr, currCS, vbCr, currLT, vbCr, currRemarks, vbNewLine, vbNewLine), "警告!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If result = DialogResult.OK Then
            Console.WriteLine("修改完成")
            _SqlServer.Modify(_RoomInfoLists, Grid3, condStr)
            MsgBox("修改成功!")
        End If
        QueryRoomInfoList()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Dim delPN As String = TextBox6.Text
        Dim delRN As String = TextBox18.Text
        Dim delRT As String = TextBox20.Text
        Dim delCS As String = ComboBox5.Text
        Dim delMAC As String = TextBox27.Text
        Dim delCV As String = TextBox26.Text
        Dim delLT As String = TextBox22.Text
        Dim delRemarks As String = TextBox4.Text
        ' Deletes the single room whose eight stored columns all equal the edit-box values.
        Dim condStr As String = String.Format("Where ProjectNumber = '{0}' And RoomNumber = '{1}' And RoomType = '{2}' " + "And CurrentState = '{3}' And HostMAC = '{4}' And ConfigVersion = '{5}' And LastCommTime = '{6}' And Remarks = '{7}'", SqlText(delPN), SqlText(delRN), SqlText(delRT), SqlText(delCS), SqlText(delMAC), SqlText(delCV), SqlText(delLT), SqlText(delRemarks))
        _SqlServer.Delete(_RoomInfoLists, Grid3, condStr)
        TextBox6.Text = Nothing
        TextBox18.Text = Nothing
        TextBox20.Text = Nothing
        ' Setting ComboBox5.Text to Nothing clears the shown text, and the items added by
        ' InitRoomState stay in the list.
        ComboBox5.Text = Nothing
        TextBox27.Text = Nothing
        TextBox26.Text = Nothing
        TextBox22.Text = Nothing
        TextBox4.Text = Nothing
        QueryRoomInfoList()
    End Sub

    Private Sub Grid3_Click(Sender As Object, e As EventArgs) Handles Grid3.Click
        ' Fills every room edit box from the clicked row, ready for a Modify or Delete.
        If Grid3.ActiveCell.Row > 0 Then
            TextBox6.Text = Grid3.Cell(Grid3.ActiveCell.Row, 1).Text
            TextBox18.Text = Grid3.Cell(Grid3.ActiveCell.Row, 2).Text
            TextBox20.Text = Grid3.Cell(Grid3.ActiveCell.Row, 3).Text
            ComboBox5.Text = Grid3.Cell(Grid3.ActiveCell.Row, 4).Text
            TextBox27.Text = Grid3.Cell(Grid3.ActiveCell.Row, 5).Text
            TextBox26.Text = Grid3.Cell(Grid3.ActiveCell.Row, 6).Text
            TextBox22.Text = Grid3.Cell(Grid3.ActiveCell.Row, 7).Text
            TextBox4.Text = Grid3.Cell(Grid3.ActiveCell.Row, 8).Text
        End If
    End Sub
End Class
