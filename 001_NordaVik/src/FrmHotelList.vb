' Option Compare Text makes the = comparisons in this class case-insensitive, including the button
' caption checks, the tree group match and the hotel and code match in the authority loaders, but
' it does not affect String.Contains in the search handler.
Option Compare Text

Public Class FrmHotelList
    ''' <summary>
    ''' Counts calls to InitHotelList since the last reset; the tree and language texts are built
    ''' only when it reaches 1, and passing match as False resets it to 0.
    ''' </summary>
    Private _count As Integer = 0
    Public FCsConfig As FrmCSeriesConfig

    ''' <summary>
    ''' Column indexes of Grid5; column 0 is the zero-width row header and row 0 is the caption row.
    ''' </summary>
    Public Enum HotelDataCol
        Null = 0
        ProjectNumber = 1
        HotelName = 2 
    End Enum

    ''' <summary>
    ''' Caption for each grid column, by index; its length sets the column count to 3, and entry 0
    ''' is never written because the caption loop starts at 1.
    ''' </summary>
    Private ReadOnly _hotelTable() As String = New String() {"0",
                                                             $"{LanguageData.StringList(18)}",
                                                             $"{LanguageData.StringList(19)}"}

    ''' <summary>
    ''' Keys of _authorityInfo; AuthorityInfo acts on Lock, AuthorizedTime,
    ''' UpdateAndRoomStateAndSeason, ResearchManage and BatchIssued, and entries with any other key
    ''' are passed over.
    ''' </summary>
    Public Enum EnAuthInfo
        [Null] = 0
        [Lock] = 1
        AuthorizedTime = 2
        Auth3 = 3
        Auth4 = 4
        Auth5 = 5
        Auth6 = 6
        Auth7 = 7
        Auth8 = 8
        Auth9 = 9
        UpdateAndRoomStateAndSeason = 10
        Auth11 = 11
        Auth12 = 12
        Auth13 = 13
        Auth14 = 14
        Auth15 = 15
        Auth16 = 16
        ResearchManage = 17
        Auth18 = 18
        BatchIssued = 19

    End Enum

    Private Sub MultiLanguageInfo()
        Me.Text = LanguageData.StringList(21)
        Me.Button5.Text = LanguageData.StringList(24)
        Me.Button1.Text = LanguageData.StringList(14)
    End Sub

    ''' <summary>
    ''' With match False the tree, grid, counter and lock button are reset first, so the _count = 1
    ''' branch rebuilds the tree. With match True on a later call the counter passes 1 and only the
    ''' grid is reloaded. InitLoadHotelInfo runs on every call and needs the grid columns made by
    ''' InitHotelTable, which both the reset and InitHotelInfo create.
    ''' </summary>
    Public Sub InitHotelList(match As Boolean, mainfrom As FrmCSeriesConfig)

        FCsConfig = mainfrom

        If match = False Then
            Me.TreeView1.Nodes.Clear()
            Grid5.NewFile()
            Me.InitHotelTable()
            _count = 0
            Me.Button5.ForeColor = Color.Green
            Me.Button5.Text = $"{LanguageData.StringList(24)}"
            Me.TreeView1.Enabled = True
            Me.Grid5.Enabled = True
        End If


        Me.LblUserInfo.Text = String.Format("{0}！{1}  {2}！", LanguageData.StringList(20), _userNames,
                                            LanguageData.StringList(22))

        _count += 1
        If _count = 1 Then
            MultiLanguageInfo()
            Call InitHotelInfo()
        End If
        Call InitLoadHotelInfo()
    End Sub

    ''' <summary>
    ''' Row 0 holds captions, so only data rows update the shared selection read by TipInfo,
    ''' AddAuthorityInfo and the settings save.
    ''' </summary>
    Private Sub Grid5_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Grid5.Click
        If Grid5.ActiveCell.Row > 0 Then
            _projectNumber = Grid5.Cell(Grid5.ActiveCell.Row, HotelDataCol.ProjectNumber).Text
            _HotelName = Grid5.Cell(Grid5.ActiveCell.Row, HotelDataCol.HotelName).Text
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Buttin5click()
    End Sub

    ''' <summary>
    ''' The button caption holds a two-state toggle: caption 24 validates, loads the selected
    ''' hotel's permissions and locks the tree and grid, while caption 25 only unlocks them and
    ''' keeps _authorityInfo as it was. Both paths then clear the configuration form's fields and
    ''' reapply the stored permissions.
    ''' </summary>
    Public Sub Buttin5click()

        FCsConfig.NoAuthority()


        If Me.Button5.Text = $"{LanguageData.StringList(24)}" Then

            ' A failed check leaves before any configuration field is touched, so the form keeps
            ' its previous values.
            If TipInfo() = False Then
                Exit Sub
            End If
            Call AddAuthorityInfo()
            Me.Button5.ForeColor = Color.Red
            Me.Button5.Text = $"{LanguageData.StringList(25)}"
            Me.TreeView1.Enabled = False
            Me.Grid5.Enabled = False

        ElseIf Me.Button5.Text = $"{LanguageData.StringList(25)}" Then
            Me.Button5.ForeColor = Color.Green
            Me.Button5.Text = $"{LanguageData.StringList(24)}"
            Me.TreeView1.Enabled = True
            Me.Grid5.Enabled = True

        End If
        FCsConfig.LblUserNames.Text = $"{LanguageData.StringList(17)}：{_projectNumber}-{_HotelName}  | {_userNames} {LanguageData.StringList(20)}！    "

        '电视设置
        FCsConfig.TextBox9.Text = _projectNumber
        FCsConfig.ComboBox16.Items.Clear()
        FCsConfig.ComboBox17.Text = ""
        FCsConfig.ComboBox17.Items.Clear()
        '房间类型房号导入
        FCsConfig.CBoRoomTpRemark.Checked = False
        FCsConfig.CBoRoomNuRemark.Checked = False
        '频道信息设置
        FCsConfig.CheckBox37.Checked = False
        '网络设置
        FCsConfig.Network_cke.Checked = False
        FCsConfig.Iptype_txt.Text = ""
        FCsConfig.Loadip_txt.Text = ""
        FCsConfig.IPMask_txt.Text = ""
        FCsConfig.IPGateway_txt.Text = ""
        FCsConfig.ServerIP_txt.Text = ""
        FCsConfig.ipconfig_txt.Text = ""
        FCsConfig.IpDns_txt.Text = ""
        FCsConfig.IpPort_txt.Text = ""
        '获取欢迎信息
        FCsConfig.TextBox25.Text = ""
        FCsConfig.TextBox21.Text = ""
        ' After an unlock this reapplies the entries loaded at the last lock, since only
        ' AddAuthorityInfo refills the collection.
        AuthorityInfo(FCsConfig)


    End Sub

    ''' <summary>
    ''' All three failures show the same message. VB's = treats Nothing and "" as equal, so an empty
    ''' code cell fails the first check.
    ''' </summary>
    Private Function TipInfo() As Boolean
        If Grid5.Cell(Grid5.ActiveCell.Row, HotelDataCol.ProjectNumber).Text = Nothing Then
            MsgBox($"{LanguageData.StringList(162)}！")
            Return False
        End If

        If _projectNumber = "" Then
            MsgBox($"{LanguageData.StringList(162)}！")
            Return False
        End If

        If _HotelName = "" Then
            MsgBox($"{LanguageData.StringList(162)}！")
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Rebuilds the permissions from the login entries whose hotel name and code both equal the
    ''' current selection, keyed by AuthorityId with AuthotypeId as the value.
    ''' </summary>
    Public Sub AddAuthorityInfo()
        _authorityInfo.Clear()

        For i As Integer = 0 To _loginData.Values.Count - 1
            If _HotelName = _loginData.Values(i).HotelName AndAlso _projectNumber = _loginData.Values(i).Code Then
                _authorityInfo.Add(_loginData.Values(i).AuthorityId, _loginData.Values(i).AuthotypeId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same filter as AddAuthorityInfo, but it uses the hotel saved in My.Settings when the form
    ''' closed, so the last session's permissions can be restored without a grid selection.
    ''' </summary>
    Public Sub AddLastTimeAuthorityInfo()
        _authorityInfo.Clear()

        For i As Integer = 0 To _loginData.Values.Count - 1
            If My.Settings.HotelName = _loginData.Values(i).HotelName AndAlso My.Settings.ProjectCode = _loginData.Values(i).Code Then
                _authorityInfo.Add(_loginData.Values(i).AuthorityId, _loginData.Values(i).AuthotypeId)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Entries are visited by position and each value is handed to the form method that matches its
    ''' key. FCsConfig is set here, so the method also works for a caller that never went through
    ''' InitHotelList.
    ''' </summary>
    Public Sub AuthorityInfo(Config As FrmCSeriesConfig)
        FCsConfig = Config

        For i As Integer = 0 To _authorityInfo.Count - 1
            Select Case _authorityInfo.Keys(i)
                Case EnAuthInfo.Lock
                    FCsConfig.LockAuth(_authorityInfo.Values(i))
                Case EnAuthInfo.AuthorizedTime
                    FCsConfig.AuthorizedTimeAuth(_authorityInfo.Values(i))
                Case EnAuthInfo.UpdateAndRoomStateAndSeason
                    FCsConfig.UpdateRoomStateSeasonAuth(_authorityInfo.Values(i))
                Case EnAuthInfo.ResearchManage
                    FCsConfig.UpdateResearchManageAuth(_authorityInfo.Values(i))
                Case EnAuthInfo.BatchIssued
                    FCsConfig.UpdateBatchIssuedAuth(_authorityInfo.Values(i))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds one root node captioned StringList(23) with a child per group. For example, three
    ''' login entries in group A and two in B give the children A-(3) and B-(2); the count is of
    ''' login entries, not of distinct hotels.
    ''' </summary>
    Public Sub InitHotelInfo()
        Call InitHotelTable()

        Dim Hotel As TreeNode = Me.TreeView1.Nodes.Add($"{LanguageData.StringList(23)}")


        Dim hoteDictionary As Dictionary(Of String, Integer) = AddHotelInfo()

        For i As Int32 = 0 To hoteDictionary.Count - 1
            Hotel.Nodes.Add(hoteDictionary.ElementAt(i).Key & "-(" & hoteDictionary.ElementAt(i).Value & ")")
        Next
    End Sub

    ''' <summary>
    ''' Counts login entries per group name. The dictionary uses its default comparer, so names
    ''' differing only in case become separate keys even though Option Compare Text is on.
    ''' </summary>
    Public Function AddHotelInfo()
        Dim _hotel As New Dictionary(Of String, Integer)
        _hotel.Clear()

        Dim groupName As String
        For i As Int32 = 0 To _loginData.Count - 1

            groupName = _loginData.Values(i).HotelGroupsName

            If _hotel.ContainsKey(groupName) Then
                _hotel(groupName) += 1
            Else
                _hotel.Add(groupName, 1)
            End If
        Next
        Return _hotel
    End Function


    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' For group nodes, the trailing "-(count)" is removed before comparing the group name.
        Dim nodeText As String = e.Node.Text
        ' Child nodes lose their trailing -(count), so A-(3) becomes A; LastIndexOf keeps any -(
        ' inside the group name itself. The root has no parent and keeps its full caption.
        Dim currentData() As String = {If(e.Node.Parent IsNot Nothing AndAlso nodeText.LastIndexOf("-(") >= 0, nodeText.Substring(0, nodeText.LastIndexOf("-(")), nodeText)}
        Grid5.NewFile()
        Call InitHotelTable()

        Dim rowinfo As Integer = 0
        ' Keyed by project code, so a hotel with several login entries, one per authority, gets
        ' only one row.
        Dim getinfo As New Dictionary(Of String, Integer)

        For i As Int32 = 0 To _loginData.Values.Count - 1
            ' A group node lists only its own hotels, while the root caption falls into the second
            ' branch and lists every hotel.
            If currentData(0) = _loginData.Values(i).HotelGroupsName Then
                If Not getinfo.ContainsKey(_loginData.Values(i).Code) Then
                    getinfo.Add(_loginData.Values(i).Code, 1)
                    ' Rows is grown before writing; rowinfo tracks the last data row, starting at
                    ' 1 below the caption row.
                    Grid5.Rows += 1
                    rowinfo = rowinfo + 1
                    Grid5.Cell(rowinfo, HotelDataCol.ProjectNumber).Text = _loginData.Values(i).Code
                    Grid5.Cell(rowinfo, HotelDataCol.HotelName).Text = _loginData.Values(i).HotelName
                End If

            ElseIf currentData(0) = $"{LanguageData.StringList(23)}" Then
                If Not getinfo.ContainsKey(_loginData.Values(i).Code) Then
                    getinfo.Add(_loginData.Values(i).Code, 1)
                    Grid5.Rows += 1
                    rowinfo = rowinfo + 1
                    Grid5.Cell(rowinfo, HotelDataCol.ProjectNumber).Text = _loginData.Values(i).Code
                    Grid5.Cell(rowinfo, HotelDataCol.HotelName).Text = _loginData.Values(i).HotelName
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Resets the grid to its caption row only. Headers are written from _hotelTable and end in
    ''' DarkCyan, the code column is 75 wide and the name column 180.
    ''' </summary>
    Private Sub InitHotelTable()

        Me.Grid5.Column(0).Width = 0
        Me.Grid5.Cols = _hotelTable.Length
        Me.Grid5.Rows = 1


        For i As Integer = 1 To Grid5.Cols - 1
            With Grid5.Cell(0, i)
                .ForeColor = Color.Blue
                .Text = _hotelTable(i)
                .ForeColor = Color.DarkCyan
            End With

            With Grid5.Column(i)
                .Alignment = FlexCell.AlignmentEnum.CenterMiddle
                If i = 1 Then
                    .Width = 75
                Else
                    .Width = 180
                End If
            End With
        Next
        Grid5.SelectionMode = FlexCell.SelectionModeEnum.ByRow
        Grid5.AllowUserSort = True
    End Sub

    Private Sub InitLoadHotelInfo()
        ' Grouping on the code in column 8 and the name in column 7 gives one entry per distinct
        ' pair, whatever the number of user rows for that hotel.
        Dim CodeAndHotelName = From row In _userData.AsEnumerable() Group row By dateGroup = New With {Key .Code = row.Field(Of Integer)(_userData.Columns(8).ColumnName),
                                       Key .Name = row.Field(Of String)(_userData.Columns(7).ColumnName)}
                               Into Group
                               Select New With {.Code = dateGroup.Code, .Name = dateGroup.Name}

        Dim result = CodeAndHotelName.ToList

        ' Keeps only the caption row, so for two pairs Rows ends at 3, with data in rows 1 and 2.
        Grid5.Rows = 1
        For i As Int32 = 0 To result.Count - 1
            Grid5.Rows += 1
            Grid5.Cell(i + 1, HotelDataCol.ProjectNumber).Text = result.Item(i).Code
            Grid5.Cell(i + 1, HotelDataCol.HotelName).Text = result.Item(i).Name
        Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' The Closing handler saves the same values again when Me.Close runs.
        My.Settings.ProjectCode = _projectNumber
        My.Settings.HotelName = _HotelName
        My.Settings.UserName = _userNames
        My.Settings.Save()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Saving here covers every way of closing the form, not just Button1, so
    ''' AddLastTimeAuthorityInfo always finds the last selection.
    ''' </summary>
    Private Sub FrmHotelList_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        My.Settings.ProjectCode = _projectNumber
        My.Settings.HotelName = _HotelName
        My.Settings.UserName = _userNames
        My.Settings.Save()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Rows equal to 1 means only the caption row is present, and the loop below would find
        ' nothing.
        If IsNothing(Grid5) = True OrElse Grid5.Rows < 1 OrElse String.IsNullOrEmpty(TextBox1.Text.Trim()) Then Exit Sub

        Dim result As String
        For i As Integer = 1 To Grid5.Rows - 1
            ' Code and name are joined with no separator, so a search term can match across the
            ' two. Contains is case-sensitive, and each matching row is assigned Position 1.
            result = Grid5.Cell(i, 1).Text.Trim() + Grid5.Cell(i, 2).Text.Trim
            If result.Contains(TextBox1.Text.Trim()) Then
                Grid5.Row(i).Position = 1
            End If
        Next
    End Sub
End Class
