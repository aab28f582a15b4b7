' Dialog form for raising a new event record: it fills its combo boxes from the account's hotel
' groups and from MySQL lookup tables, checks that every field is filled, and inserts one row into
' tbl_event_lists. AccountAuth and DbConnString2 must be set before the form loads, since the
' hotel list needs the former and every query opens its connection with the latter. Selection
' handlers chain the lists: choosing a hotel group refills the room list, and choosing a
' department reloads the handler list. Each combo's Tag keeps the id or number that goes with its
' shown text. HotelIndex, VerderIndex and RoomIndex let a caller preselect a group and a room.
Imports System.Security.Cryptography
Imports System.Text

Public Class CreateProject
    Public Property AccountAuth As AccountAuth
    ''' <summary>
    ''' Set from HotelIndex before each refill; when True, the refill selects the entry whose id or
    ''' code matches VerderIndex or RoomIndex.
    ''' </summary>
    Private _defalut As Boolean
    Public Property VerderName As String
    ''' <summary>
    ''' Every query and insert in this form opens its connection with this, so it must be set before
    ''' the form loads.
    ''' </summary>
    Public Property DbConnString2 As String = ""
    Public Property HotelIndex As String
    Public Property RoomIndex As String
    Public Property VerderIndex As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub CreateProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetRefreshHolte_cbo()
        Setdepartment_cbo()
        ' Setting the index fires layer_cbo_SelectedValueChanged, so the event type Tag is 1 even
        ' if the user never touches this list.
        layer_cbo.SelectedIndex = 0
    End Sub

    Public Sub Setdepartment_cbo()
        Dim selsql As String = "SELECT * FROM `tbl_engineerning_department`"
        Dim row As List(Of Dictionary(Of String, String)) = GetSqlTableRowlist(selsql)
        ' Returns quietly on a failed read (Nothing) or an empty table, leaving the current items
        ' in place.
        If IsNothing(row) OrElse row.Count < 1 Then Return

        department_cbo.Items.Clear()
        department.Clear()
        ' Each name is kept once: blank names are skipped, and for a repeated name the first row's
        ' id wins, so department maps each shown name to one id for
        ' department_cbo_SelectedValueChanged.
        For Each member In row
            If String.IsNullOrEmpty(member("DepartmentName")) Then
                Continue For
            Else
                If department.ContainsKey(member("DepartmentName")) Then
                    Continue For
                Else
                    Me.department_cbo.Items.Add(member("DepartmentName"))
                    Me.department.Add(member("DepartmentName"), member("id"))
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds the hotel group list from AccountAuth.HotelData in its order, so item n is
    ''' HotelData(n); does nothing before AccountAuth is set.
    ''' </summary>
    Public Sub SetRefreshHolte_cbo()
        If IsNothing(Me.AccountAuth) Then Return

        ' 还原位置
        If String.IsNullOrEmpty(Me.HotelIndex) Then
            Me._defalut = False
        Else
            Me._defalut = True
        End If

        Me.Holte_cbo.Items.Clear()
        Me.Room_cbo.Text = ""

        For n As Integer = 0 To Me.AccountAuth.HotelData.Count - 1
            Dim hd As NordaVik.HotelGroup = Me.AccountAuth.HotelData(n)
            Me.Holte_cbo.Items.Add(hd.HotelGroupsName)
            If Me._defalut AndAlso hd.HotelGroupsId.Equals(Me.VerderIndex) Then
                ' Selecting here fires Holte_cbo_SelectedValueChanged, which fills the room list
                ' and may restore the room too.
                Me.Holte_cbo.SelectedIndex = n
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs a query and turns each row into a column-name-to-text dictionary, with DBNull values
    ''' becoming empty strings. An empty result gives an empty list, while any error, such as a
    ''' failed connection or a repeated column name hitting Dictionary.Add, shows a message and
    ''' returns Nothing, which callers check for.
    ''' </summary>
    Public Function GetSqlTableRowlist(sqlstr As String) As List(Of Dictionary(Of String, String))
        Dim rowlist As New List(Of Dictionary(Of String, String))
        Try
            Dim data As DataTable
            Using mydb As New NordaVik.DbExecutor(NordaVik.DbExecutor.DbTypeEnum.Mysql,
                                                    DbConnString2)
                mydb.Open()
                data = mydb.ExecuteDataTable(sqlstr, True)
                mydb.Close()
            End Using

            For Each r As DataRow In data.Rows
                Dim rd = New Dictionary(Of String, String)
                For n As Integer = 0 To data.Columns.Count - 1
                    rd.Add(data.Columns(n).ColumnName, r(n).ToString())
                Next
                rowlist.Add(rd)
            Next

        Catch ex As Exception
            MsgBox(String.Format("读取数据失败：{0}", ex.Message))
            Return Nothing
        End Try

        Return rowlist
    End Function

    Public holtdic As List(Of Dictionary(Of String, String))
    Public Userdic As List(Of Dictionary(Of String, String))
    ''' <summary>
    ''' Start time string of the last saved event, in the same format as the DateTime column; set
    ''' only after a successful insert.
    ''' </summary>
    Public NStartTime As String = ""
    ''' <summary>
    ''' Written as is to the Proposer column.
    ''' </summary>
    Public AppUser As String = "" ' 发起人
    ''' <summary>
    ''' Department name to id, filled by Setdepartment_cbo.
    ''' </summary>
    Public department As New Dictionary(Of String, String)
    ''' <summary>
    ''' Checks the fields in screen order and shows a message for the first empty one only; when all
    ''' are set, it builds the row as column to value and inserts it. On success the form's
    ''' DialogResult becomes OK, which closes a dialog opened with ShowDialog; on failure the form
    ''' stays open with the values kept.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim InspectionData As New Dictionary(Of String, String)
        If (String.IsNullOrEmpty(Me.Title_txt.Text)) Then
            MsgBox("标题为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.Holte_cbo.Text)) Then
            MsgBox("项目为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.Room_cbo.Text)) Then
            MsgBox("房型为空！！！")

        ElseIf (String.IsNullOrEmpty(Me.RoomID_cbo.Text)) Then
            MsgBox("房间ID为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.StartTime_tim.Text)) Then
            MsgBox("开始时间为空！！！")

        ElseIf (String.IsNullOrEmpty(Me.StopTime_tim.Text)) Then
            MsgBox("截止时间为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.layer_cbo.Text)) Then
            MsgBox("事件类型为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.level_cbo.Text)) Then
            MsgBox("优先级为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.department_cbo.Text)) Then
            MsgBox("处理部门为空！！！")
        ElseIf (String.IsNullOrEmpty(Me.ManageUser_cbo.Text)) Then
            MsgBox("处理人为空！！！")
        Else
            ' The Integer 1 is turned into the string "1" for the String-typed dictionary.
            InspectionData.Add("CurrentStatus", 1)

            InspectionData.Add("DateTime", StartTime_tim.Value.ToString("yyyy-MM-dd HH:mm:ss")) ' 开始时间
            InspectionData.Add("Proposer", Me.AppUser)

            ' Tag holds SelectedIndex + 1, so the first event type is stored as 1.
            InspectionData.Add("EventType", layer_cbo.Tag)
            ' Display names, not ids, are stored here; the room type column gets the hotel name
            ' picked in Room_cbo.
            InspectionData.Add("HotelID", Me.Holte_cbo.Text) ' 项目名称
            InspectionData.Add("RoomTypeId", Room_cbo.Text) ' 户型
            InspectionData.Add("RoomID", RoomID_cbo.Text)


            InspectionData.Add("EventDesc", Me.Title_txt.Text)
            InspectionData.Add("Process_Department", Me.department_cbo.Text)
            InspectionData.Add("Process_Handler", Me.ManageUser_cbo.Text)
            InspectionData.Add("Process_TargetDateTime", StopTime_tim.Value.ToString("yyyy-MM-dd HH:mm:ss"))

            ' Hash of the RTF text as 32 uppercase hex characters, from GetStringMd5.
            InspectionData.Add("RtfTextMd5", Me.GetStringMd5(Me.UserControl11.ProjectDescription_rictxt.Rtf))
            ' The RTF is stored as its bytes in the platform default encoding, each written in
            ' decimal and followed by a bar: the text "{\r" gives bytes 123, 92, 114 and so
            ' "123|92|114|".
            Dim bit As Byte() = System.Text.Encoding.Default.GetBytes(Me.UserControl11.ProjectDescription_rictxt.Rtf)
            Dim spt As New StringBuilder
            For Each h As Byte In bit
                spt.Append(h)
                spt.Append("|")
            Next
            InspectionData.Add("RtfText", spt.ToString)
            If InsertIntoSqlTable("tbl_event_lists", InspectionData) Then
                NStartTime = InspectionData("DateTime")
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes each byte as a space and two uppercase hex digits, so {10, 255} gives " 0A FF"; an
    ''' empty array gives an empty string.
    ''' </summary>
    Public Function ByteToString(databuff As Byte()) As Object
        Dim text As String = String.Empty
        For i = 0 To databuff.Length - 1
            text += $" {Hex(databuff(i)).PadLeft(2, "0"c)}"
        Next
        Return text
    End Function

    ''' <summary>
    ''' ASCII encoding turns any character above 127 into a question mark byte (63).
    ''' </summary>
    Public Function stringtoByte(str As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(str)
    End Function

    ' 获取字符串的MD5值
    Public Function GetStringMd5(str As String) As String
        ' MD5 of the UTF-8 bytes gives 16 bytes, each written as two uppercase hex digits, so the
        ' result is always 32 characters.
        Dim md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
        Dim strToByte As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(str))
        Dim strMd5 As StringBuilder = New StringBuilder()

        Dim i As Integer
        For i = 0 To strToByte.Length - 1
            strMd5.Append(strToByte(i).ToString("X2"))
        Next
        Return strMd5.ToString()
    End Function


    ''' <summary>
    ''' Builds the INSERT through the executor's command helper from the column-to-value dictionary
    ''' and runs it. A non-Nothing DataTable counts as success; a Nothing one shows a message and
    ''' returns False. Exceptions from opening or running are not caught here.
    ''' </summary>
    Public Function InsertIntoSqlTable(tablename As String, sqlval As Dictionary(Of String, String)) As Boolean
        Dim dataTable As DataTable
        Using mydb As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString2)
            mydb.Open()
            Dim strinsert = mydb.CmdHelper.Insert(tablename, sqlval)
            dataTable = mydb.ExecuteDataTable(strinsert, True)
            mydb.Close()
            If IsNothing(dataTable) Then
                MsgBox(String.Format("发布事务失败，请查看数据表：{0}，或联系开发者。", tablename))
                Return False
            Else
                Return True
            End If
        End Using
    End Function 'InsertIntoSqlTable

    ''' <summary>
    ''' Finds the group whose name equals the chosen text and refills the room list with its hotels
    ''' in order; when HotelIndex is set, the hotel whose Code equals RoomIndex is selected.
    ''' </summary>
    Private Sub Holte_cbo_SelectedValueChanged(sender As Object, e As EventArgs) Handles Holte_cbo.SelectedValueChanged
        If String.IsNullOrEmpty(Me.HotelIndex) Then
            Me._defalut = False
        Else
            Me._defalut = True
        End If

        For Each hg As NordaVik.HotelGroup In Me.AccountAuth.HotelData
            If hg.HotelGroupsName.Equals(Holte_cbo.Text) Then
                Me.Room_cbo.Items.Clear()
                ' Clearing the text as well keeps a room from the previous group from passing the
                ' empty check in Button1_Click.
                Me.Room_cbo.Text = ""

                For n As Integer = 0 To hg.Hotels.Count - 1
                    Dim hl As NordaVik.Hotel = hg.Hotels(n)
                    Me.Room_cbo.Items.Add(hl.HotelName)
                    If Me._defalut AndAlso hl.Code.Equals(Me.RoomIndex) Then
                        Me.Room_cbo.SelectedIndex = n
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub department_cbo_SelectedValueChanged(sender As Object, e As EventArgs) Handles department_cbo.SelectedValueChanged
        ' Tag gets the department id for the shown name, then the handler list is reloaded; that
        ' query reads every team member, with no filter on the department.
        department_cbo.Tag = Me.department(department_cbo.Text)
        SetManageUser_cbo()
    End Sub

    Public Sub SetManageUser_cbo()

        Dim selsql As String = "SELECT  * FROM  `tbl_engineerning_teammembers`"
        Dim row As List(Of Dictionary(Of String, String)) = GetSqlTableRowlist(selsql)
        ' Same rules as Setdepartment_cbo: a quiet return on failure or no rows, blank names
        ' skipped, and the first UserID kept for a repeated name.
        If IsNothing(row) OrElse row.Count < 1 Then Return

        ManageUser_cbo.Items.Clear()
        ManageUser.Clear()
        For Each member In row
            If String.IsNullOrEmpty(member("UserName")) Then
                Continue For
            Else
                If ManageUser.ContainsKey(member("UserName")) Then
                    Continue For
                Else
                    Me.ManageUser_cbo.Items.Add(member("UserName"))
                    Me.ManageUser.Add(member("UserName"), member("UserID"))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' User name to UserID, filled by SetManageUser_cbo.
    ''' </summary>
    Public ManageUser As New Dictionary(Of String, String)
    Private Sub ManageUser_cbo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ManageUser_cbo.SelectedIndexChanged
        ' Tag gets the UserID for the chosen name.
        ManageUser_cbo.Tag = Me.ManageUser(ManageUser_cbo.Text)
    End Sub

    ''' <summary>
    ''' Replaces the event type items with each non-blank UserName value from tbl_eventtype_lists,
    ''' in row order; on failure or no rows the items stay.
    ''' </summary>
    Public Sub Setlayer_cbo()

        Dim selsql As String = "SELECT  * FROM  `tbl_eventtype_lists`"
        Dim row As List(Of Dictionary(Of String, String)) = GetSqlTableRowlist(selsql)
        If IsNothing(row) OrElse row.Count < 1 Then Return

        layer_cbo.Items.Clear()
        For Each member In row
            If String.IsNullOrEmpty(member("UserName")) Then
                Continue For
            Else

                Me.layer_cbo.Items.Add(member("UserName"))
            End If
        Next


    End Sub

    Private Sub layer_cbo_SelectedValueChanged(sender As Object, e As EventArgs) Handles layer_cbo.SelectedValueChanged
        ' The number comes from the position: the third item gives Tag 3, which Button1_Click
        ' saves as EventType. With nothing selected, index -1 gives 0.
        layer_cbo.Tag = layer_cbo.SelectedIndex + 1
    End Sub
End Class
