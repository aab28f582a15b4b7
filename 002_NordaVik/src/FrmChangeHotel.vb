' A dialog for choosing a hotel group from a tree and then one of its hotels from a grid, handing
' the choice back through its public properties with DialogResult OK. On load,
' AccountAuth.HotelData fills the tree under one root node. If the caller preset both VerderIndex
' and HotelIndex, the group matching VerderIndex is preselected, its hotels are loaded into the
' grid, and the row whose name equals HotelName is highlighted. Selecting a tree node rebuilds
' g_Hotel_List and redraws the grid; clicking a grid row copies that row's ID, code and name into
' the properties. Option Compare Text makes every = string comparison here case-insensitive,
' though String.Contains is not affected.
Option Compare Text

Public Class FrmChangeHotel
    Public Property VerderIndex As String
    Public Property VerderName As String
    Public Property HotelIndex As String
    Public Property HotelCode As String
    Public Property HotelName As String
    ''' <summary>
    ''' Must be assigned before the form is shown, because Load and both group-matching paths
    ''' iterate its HotelData.
    ''' </summary>
    Public Property AccountAuth As AccountAuth
    ''' <summary>
    ''' True only while Load runs with both indexes preset; Load resets it to False at the end.
    ''' </summary>
    Private _defalut as boolean

    ''' <summary>
    ''' The group comes from the label, not the property. If any of the three values is empty, all
    ''' three are cleared and the dialog stays open, so the user must pick again.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        VerderName = lab_CurrentHotelGroup.Text
        If String.IsNullOrEmpty(VerderName) Then
            MsgBox("酒店组无效")
            VerderName = ""
            HotelCode = ""
            HotelName = ""
            Exit Sub
        End If

        ' HotelCode is filled only by a grid click or by the caller before showing the form, so a
        ' hotel preselected on load passes this check only if the caller also supplied its code.
        If String.IsNullOrEmpty(HotelCode) Then
            MsgBox("HotelCode无效")
            VerderName = ""
            HotelCode = ""
            HotelName = ""
            Exit Sub
        End If

        If String.IsNullOrEmpty(HotelName) Then
            MsgBox("酒店名称无效")
            VerderName = ""
            HotelCode = ""
            HotelName = ""
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmChangeHotel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("{0} {1}", Application.ProductName, Application.ProductVersion)

        ' Preselection happens only when both indexes are non-empty; VerderIndex picks the group,
        ' but the hotel is matched by HotelName.
        If String.IsNullOrEmpty(VerderIndex) OrElse String.IsNullOrEmpty(HotelIndex) Then
          _defalut = False
        Else
            _defalut = True
        End If

        ' The root sits at index 0; AfterSelect recognises it by its text and loads no hotels for
        ' it.
        Me.tv_GroupList.Nodes().Clear()
        Me.tv_GroupList.Nodes.Add("所有酒店")
        Me.tv_GroupList.Nodes(0).ForeColor = Color.Blue
        Me.tv_GroupList.Nodes(0).NodeFont = New Font("幼圆", 12, FontStyle.Bold)
        Me.tv_GroupList.Nodes(0).ImageIndex = 2

        With Me.tv_GroupList.Nodes(0)
            Dim matchFlag As Boolean = False
            For Each ht As HotelGroup In Me.AccountAuth.HotelData
                ' The group node is added before matching because MatchHotelGroup searches the
                ' root's existing children. Groups appear in HotelData order.
                .Nodes.Add(ht.HotelGroupsName)

                If _defalut AndAlso ht.HotelGroupsId = VerderIndex Then
                    ' On a match, MatchHotelGroup has already filled the grid with this group's
                    ' hotels, so MatchHotelName can search the grid rows. A failed name match also
                    ' clears HotelName.
                    matchFlag = MatchHotelGroup(ht.HotelGroupsName, Me.g_Current_Selected_TreeView_Node)
                    If matchFlag = True Then
                        lab_CurrentHotelGroup.Text = ht.HotelGroupsName
                        matchFlag = MatchHotelName(HotelName)
                        If matchFlag = True Then
                            lab_CurrentHotel.Text = HotelName
                        Else
                            lab_CurrentHotel.Text = ""
                        End If
                    Else
                        lab_CurrentHotelGroup.Text = ""
                    End If
                End If
            Next
        End With

        Me.tv_GroupList.ExpandAll()
        _defalut = False
    End Sub
    ''' <summary>
    ''' The group whose hotels are currently listed; set by both AfterSelect and MatchHotelGroup.
    ''' </summary>
    Private _selectGroup as HotelGroup

    ''' <summary>
    ''' Resets the root and every group node to black on white, then highlights the chosen node.
    ''' </summary>
    Private Sub tv_GroupList_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv_GroupList.AfterSelect
        Dim new_node_tree As Struc_HotelList

        Dim s_node_text As String = e.Node.Text
        With Me.tv_GroupList.Nodes(0)
            'Make all nodes white
            For Each td As TreeNode In .Nodes
                Me.tv_GroupList.Nodes(0).BackColor = Color.White
                Me.tv_GroupList.Nodes(0).ForeColor = Color.Black
                td.BackColor = Color.White
                td.ForeColor = Color.Black
            Next
            'Select the right one
            e.Node.BackColor = Color.CornflowerBlue
            e.Node.ForeColor = Color.White
        End With


        ' The list is cleared even when the root is chosen; the grid is only redrawn when a group
        ' is found.
        g_Hotel_List.Clear()

        If Me.tv_GroupList.SelectedNode.Text = "所有酒店" Then
            Exit Sub
        End If
        For Each group As HotelGroup In Me.AccountAuth.HotelData
            ' If two groups share a name, only the first one in HotelData is used because of the
            ' Exit For below.
            If Not group.HotelGroupsName = s_node_text Then Continue For
            _selectGroup = group
            Console.WriteLine($"group.Hotels================={group.Hotels.Count}")
            lab_CurrentHotelGroup.Text = s_node_text
            For Each hi As Hotel In group.Hotels
                ' The structure is a value type, so each Add stores its own copy and reusing one
                ' variable is harmless.
                new_node_tree.HotelId = hi.HotelId
                new_node_tree.HotelCode = hi.Code
                new_node_tree.HotelName = hi.HotelName
                g_Hotel_List.Add(new_node_tree)
            Next
            VerderIndex = group.HotelGroupsId
            VerderName = group.HotelGroupsName
            ' Picking a new group drops any earlier hotel name, so OK is refused until a row is
            ' clicked.
            HotelName = ""
            lab_CurrentHotel.Text = HotelName
            Update_Grid(g_Hotel_List)
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Scans data rows from 1, skipping header row 0, and compares the names in column 3. Only the
    ''' first equal row is highlighted.
    ''' </summary>
    Private Function MatchHotelName(ByVal HotelHotelName As String) As Boolean
        For a As Integer = 1 To grd_HolteList.Rows - 1
            If grd_HolteList.Cell(a, 3).Text = HotelHotelName Then
                grd_HolteList.Range(a, 1, a, 3).BackColor = Color.LightCyan
                Return True
            End If
        Next
        HotelName = ""
        Return False
    End Function

    Public Structure Struc_TreeView_NodeInfo
        Dim Node_Level As Integer
        Dim Node_Idx As Integer
        Dim Node_Text As String
        Dim Node_BackColor As Color
    End Structure

    ''' <summary>
    ''' Filled by reference through MatchHotelGroup during Load.
    ''' </summary>
    Private g_Current_Selected_TreeView_Node As Struc_TreeView_NodeInfo

    ''' <summary>
    ''' ByRef lets the caller's node record receive the level, index, text and colour. The loop
    ''' variable reuses ParentNode, so after the loop it no longer points at the root.
    ''' </summary>
    Private Function MatchHotelGroup(ByVal GroupName As String, ByRef SelectedTreeNode As Struc_TreeView_NodeInfo) As Boolean
        Dim ParentNode As TreeNode = Me.tv_GroupList.Nodes(0)
        For Each dr As TreeNode In ParentNode.Nodes
            ParentNode = dr
            If ParentNode.Text = GroupName Then
                SelectedTreeNode.Node_Level = 0
                SelectedTreeNode.Node_Idx = ParentNode.Index
                SelectedTreeNode.Node_Text = GroupName
                SelectedTreeNode.Node_BackColor = Color.CornflowerBlue
                ParentNode.BackColor = Color.CornflowerBlue
                Dim new_node_tree As Struc_HotelList
                ' Repeats AfterSelect's list building but leaves HotelName and the labels for Load
                ' to set.
                g_Hotel_List.Clear()
                For Each group As HotelGroup In Me.AccountAuth.HotelData
                    If Not group.HotelGroupsName = GroupName Then Continue For
                    _selectGroup = group
                    For Each hi As Hotel In group.Hotels
                        new_node_tree.HotelCode = hi.Code
                        new_node_tree.HotelName = hi.HotelName
                        new_node_tree.HotelId = hi.HotelId
                        g_Hotel_List.Add(new_node_tree)
                    Next
                    VerderIndex = group.HotelGroupsId
                    VerderName = group.HotelGroupsName
                    Update_Grid(g_Hotel_List)
                    Exit For
                Next

                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shared work list for the grid; both filling paths clear it before adding hotels.
    ''' </summary>
    Private g_Hotel_List As New List(Of Struc_HotelList)

    ''' <summary>
    ''' Rebuilds the grid from the list. Row 0 holds headings and column 0 holds row numbers. For
    ''' example, three hotels give Rows = 4, with data in rows 1 to 3.
    ''' </summary>
    Private Sub Update_Grid(ByVal HotelInfoList As List(Of Struc_HotelList))

        ' Redraw stays off while cells are written and is switched back on after the single
        ' Refresh.
        Me.grd_HolteList.AutoRedraw = False 'Turn Auto Redraw Off

        With Me.grd_HolteList

            .Rows = HotelInfoList.Count + 1
            .Cols = 4

            .DefaultRowHeight = 20
            .Column(1).Width = 60
            .Column(2).Width = 60
            .Column(3).Width = 210

            .Column(1).Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
            .Column(2).Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
            .Column(3).Alignment = FlexCell.AlignmentEnum.flexAlignLeftCenter

            .Font = New System.Drawing.Font("Arial", 10, FontStyle.Bold)
            .AllowUserResizing = FlexCell.ResizeEnum.flexResizeNone
            .ExtendLastCol = True

        End With

        'Headings

        Me.grd_HolteList.Cell(0, 1).Text = "ID"
        Me.grd_HolteList.Cell(0, 2).Text = "Code"
        Me.grd_HolteList.Cell(0, 3).Text = "酒店名称"
        Me.grd_HolteList.Cell(0, 3).Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter


        'Put The Data In
        For counter As Integer = 1 To HotelInfoList.Count
            ' Clears any earlier LightCyan highlight left on a row being reused.
            Me.grd_HolteList.Range(counter, 1, counter, 3).BackColor = Color.White
            Me.grd_HolteList.Cell(counter, 0).Text = counter
            Me.grd_HolteList.Cell(counter, 1).Text = HotelInfoList(counter - 1).HotelId
            Me.grd_HolteList.Cell(counter, 2).Text = HotelInfoList(counter - 1).HotelCode
            Me.grd_HolteList.Cell(counter, 3).Text = HotelInfoList(counter - 1).HotelName
        Next

        Me.grd_HolteList.Refresh()
        Me.grd_HolteList.AutoRedraw = True 'Turn Auto Redraw On
    End Sub
    ''' <summary>
    ''' Whitens rows 1 to Rows-1, highlights the active row, then reads ID, code and name from
    ''' columns 1 to 3 of that row.
    ''' </summary>
    Private Sub grd_HolteList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd_HolteList.MouseClick
        grd_HolteList.AutoRedraw = False

        Me.grd_HolteList.Range(1, 1, grd_HolteList.Rows - 1, 3).BackColor = Color.White
        Me.grd_HolteList.Range(grd_HolteList.ActiveCell.Row, 1, grd_HolteList.ActiveCell.Row, 3).BackColor = Color.LightCyan

        Me.grd_HolteList.Refresh()
        Me.grd_HolteList.AutoRedraw = True ' Turn on auto redraw

        lab_CurrentHotel.Text = Me.grd_HolteList.Cell(Me.grd_HolteList.ActiveCell.Row, 3).Text
        HotelName = lab_CurrentHotel.Text
        HotelCode = Me.grd_HolteList.Cell(Me.grd_HolteList.ActiveCell.Row, 2).Text
        HotelIndex = Me.grd_HolteList.Cell(Me.grd_HolteList.ActiveCell.Row, 1).Text
    End Sub


    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' Does nothing when the search box is blank after trimming.
        If IsNothing(grd_HolteList) OrElse grd_HolteList.Rows < 1 OrElse String.IsNullOrEmpty(TextBox1.Text.Trim) Then Exit Sub

        Dim strCode As String

        For row As Integer = 1 To grd_HolteList.Rows - 1

            ' Code and name are trimmed and joined, so a search can span both. For example, code
            ' "A01" and name "Harbor" give "A01Harbor", which matches "01Har".
            strCode = grd_HolteList.Cell(row, 2).Text.Trim & grd_HolteList.Cell(row, 3).Text.Trim

            ' Contains compares ordinally, so this search is case-sensitive despite Option Compare
            ' Text.
            If strCode.Contains(TextBox1.Text.Trim) Then

                ' Every matching row has its Position set to 1 in turn, in row order.
                grd_HolteList.Row(row).Position = 1
            End If
        Next


    End Sub

    Private Sub grd_HolteList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grd_HolteList.Load

    End Sub

    Private _count as integer=0

    ''' <summary>
    ''' One grid row. HotelId shows in column 1 and becomes HotelIndex when that row is clicked.
    ''' </summary>
    Public Structure Struc_HotelList
        Dim HotelId As String
        Dim HotelCode As String
        Dim HotelName As String
    End Structure

End Class
