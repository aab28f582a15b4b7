Imports FlexCell
Imports System.Data.SqlClient
''' <summary>
''' Most methods build a new SqlDataAdapter on the shared _sqlConn, which ConnDataBase opens.
''' SelectTable is the exception: it uses its own DbExecutor of MySQL type with DbConnString. Every
''' call overwrites _sqlDateAdap, and the Grid overloads share _sqlDataSet.
''' </summary>
Public Class SqlServerDAL
    Public _sqlConn As SqlConnection = New SqlConnection
    Public _sqlDateAdap As SqlDataAdapter = New SqlDataAdapter
    Public _sqlDataSet As DataSet
    ''' <summary>
    ''' The connection string is read from application settings when the instance is created.
    ''' </summary>
    Public DbConnString As String = My.Settings.AppDbConnString
    Public _isConn As Boolean
    ''' <summary>
    ''' Returns only the first row, as column name mapped to text. A row (Id=1, Name="x") gives
    ''' {"Id":"1","Name":"x"}. No rows or a null table gives an empty dictionary. Any exception,
    ''' including a duplicate column name hitting Add, is swallowed, and whatever was collected so
    ''' far is returned.
    ''' </summary>
    Public Function SelectTable(sqlstr As String) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim dt As New DataTable
        Try
            Using ado As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                ado.Open()
                dt = ado.ExecuteDataTable(sqlstr, True)
                ado.Close()
            End Using
            If IsNothing(dt) = False Then
                For Each dr As DataRow In dt.Rows
                    For i As Integer = 0 To dt.Columns.Count - 1
                        dic.Add(dt.Columns(i).ColumnName, dr(i).ToString)
                    Next
                    Exit For
                Next
            End If

        Catch ex As Exception
        End Try
        Return dic
    End Function
    Public Sub ConnDataBase(IPAddress As String, DataBaseName As String,
                          Conn As Boolean, User As String, Password As String) ' 连接服务器
        ' Conn is formatted as True or False into Integrated Security.
        Dim stringConn = String.Format("Data Source={0};Initial Catalog={1};Integrated Security={2};User ID={3};Password={4};",
                                       IPAddress, DataBaseName, Conn, User, Password)
        ' On failure _isConn becomes False and a message box appears. _sqlConn is still replaced
        ' with the new, unopened connection.
        Try
            _sqlConn = New SqlConnection(stringConn)
            _sqlConn.Open()
            _isConn = True
        Catch ex As SqlException
            _isConn = False
            MsgBox(String.Format("Error SqlConn! {0}", ex.Message))
        Catch e As Exception
            _isConn = False
            MsgBox(String.Format("Error Message! {0}", e.Message))
        End Try
    End Sub
    Public Function GetCloudVersionInfo() As DataTable
        Dim res As New DataTable
        ' The application filter is bound as a parameter. A Nothing ProductName becomes an empty
        ' string and matches no app. Fill opens a closed connection itself and closes it again
        ' afterwards.
        Dim query As String = "Select a.Language, a.Version  from TBL_Multilingual a	
		Left Join TBL_MultilingualApps b on a.ApplicationID = b.ID 
		where b.Application = @application"
        _sqlDateAdap = New SqlDataAdapter(query, _sqlConn)
        _sqlDateAdap.SelectCommand.Parameters.AddWithValue("@application", If(Application.ProductName, String.Empty))
        _sqlDateAdap.Fill(res)
        Return res
    End Function
    Public Function GetCloudDataInfo(languageName As String) As DataTable
        Dim res As New DataTable
        ' languageName serves both as the bracketed column name and as a parameter value. Doubling
        ' ] keeps the name inside one bracket pair, so "a]b" becomes [a]]b]. A Nothing name
        ' becomes empty.
        Dim query As String = String.Format("Select a.[{0}] from TBL_MultilingualData a 
				left join TBL_Multilingual b on a.ApplicationID = b.ApplicationID
				left join TBL_MultilingualApps c on b.ApplicationID = c.ID
		        where c.Application = @application And b.Language = @language", If(languageName, String.Empty).Replace("]", "]]"))
        _sqlDateAdap = New SqlDataAdapter(query, _sqlConn)
        _sqlDateAdap.SelectCommand.Parameters.AddWithValue("@application", If(Application.ProductName, String.Empty))
        _sqlDateAdap.SelectCommand.Parameters.AddWithValue("@language", If(languageName, String.Empty))
        Console.WriteLine(String.Format("查询语种数据：{0}", query))
        _sqlDateAdap.Fill(res)
        Return res
    End Function
    Public Sub Query(TableName As String, grd As Grid, Optional Conditions As String = "") ' 查询
        ' Conditions is appended raw and must carry its own keyword. For example, "where Id=1"
        ' gives "select * from T where Id=1", and an empty Conditions returns every row. The
        ' result is stored in _sqlDataSet under the table name and bound to the grid.
        Dim strSQL As String = String.Format("select * from {0} {1}", TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        _sqlDataSet = New DataSet
        _sqlDateAdap.Fill(_sqlDataSet, String.Format("{0}", TableName))
        Console.WriteLine(String.Format("查询语句：select * from {0} {1}", TableName, Conditions))
        grd.DataSource = _sqlDataSet.Tables(String.Format("{0}", TableName))
        grd.DisplayRowNumber = True
    End Sub
    Public Sub Query(queryCol As String, TableName As String, grd As Grid, Optional Conditions As String = "") ' 查询
        Dim strSQL As String = String.Format("select {0} from {1} {2}", queryCol, TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        _sqlDataSet = New DataSet
        Console.WriteLine(String.Format("查询语句：select * from {0} {1}", TableName, Conditions))
        _sqlDateAdap.Fill(_sqlDataSet, String.Format("{0}", TableName))
        grd.DataSource = _sqlDataSet.Tables(String.Format("{0}", TableName))
        grd.DisplayRowNumber = True
    End Sub
    ''' <summary>
    ''' Fills a new DataTable and leaves _sqlDataSet unchanged.
    ''' </summary>
    Public Function Query(TableName As String, Optional Conditions As String = "") As DataTable ' 查询
        Dim strSQL As String = String.Format("select * from {0} {1}", TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        Dim res As New DataTable
        Console.WriteLine(String.Format("查询语句：select * from {0} {1}", TableName, Conditions))
        _sqlDateAdap.Fill(res)
        Return res
    End Function
    Public Function Query(queryCol As String, TableName As String, Optional Conditions As String = "") As DataTable ' 查询
        Dim strSQL As String = String.Format("select {0} from {1} {2}", queryCol, TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        Dim res As New DataTable
        Console.WriteLine(String.Format("查询语句：select {0} from {1} {2}", queryCol, TableName, Conditions))
        _sqlDateAdap.Fill(res)
        Return res
    End Function
    Public Sub Add(TableName As String, grd As Grid, Optional Conditions As String = "") ' 增加
        ' The statement runs through Fill, so Conditions must supply the rest of the insert, such
        ' as "(A,B) values (1,2)". _sqlDataSet must already exist, which a Grid Query overload
        ' ensures. The grid is then rebound to that data set's table.
        Dim strSQL As String = String.Format("insert into {0} {1}", TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        _sqlDateAdap.Fill(_sqlDataSet, String.Format("{0}", TableName))
        Console.WriteLine(String.Format("插入语句：{0}", strSQL))
        grd.DataSource = _sqlDataSet.Tables(String.Format("{0}", TableName))
        grd.DisplayRowNumber = True
    End Sub
    ''' <summary>
    ''' The DataTable is filled only to run the statement and is then discarded.
    ''' </summary>
    Public Sub Add(TableName As String, Optional Conditions As String = "") ' 增加
        Dim strSQL As String = String.Format("insert into {0} {1}", TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        Dim res As New DataTable
        Console.WriteLine(String.Format("插入语句：{0}", strSQL))
        _sqlDateAdap.Fill(res)
    End Sub
    Public Sub Modify(TableName As String, grd As Grid, Optional Conditions As String = "") ' 修改
        ' Conditions supplies the SET and WHERE clauses, for example "set A=1 where Id=2".
        Dim strSQL As String = String.Format("update {0} {1}", TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        Console.WriteLine(String.Format("修改语句：{0}", strSQL))
        _sqlDateAdap.Fill(_sqlDataSet, String.Format("{0}", TableName))
        grd.DataSource = _sqlDataSet.Tables(String.Format("{0}", TableName))
        grd.DisplayRowNumber = True
    End Sub
    Public Sub Delete(TableName As String, grd As Grid, Optional Conditions As String = "") ' 删除
        ' Conditions supplies the WHERE clause. When it is empty, the statement has no filter and
        ' deletes every row.
        Dim strSQL As String = String.Format("delete From {0} {1}", TableName, Conditions)
        _sqlDateAdap = New SqlDataAdapter(strSQL, _sqlConn)
        Console.WriteLine(String.Format("删除语句：{0}", strSQL))
        _sqlDateAdap.Fill(_sqlDataSet, String.Format("{0}", TableName))
        grd.DataSource = _sqlDataSet.Tables(String.Format("{0}", TableName))
        grd.DisplayRowNumber = True
    End Sub
    ''' <summary>
    ''' 获取密码相关信息
    ''' </summary>
    ''' <param name="userAccount">账号</param>
    ''' <param name="userPassword">密码</param>
    Public Function GetUserInfo(userAccount As String, userPassword As String) As DataTable
        ' Table names come from UserInfoListDAL, and only the account is bound as a parameter. The
        ' WHERE conditions on b and aa drop rows with no matching joined record, so those joins
        ' filter like inner joins. The result has one row per matching authority record, and Pwd
        ' is among the returned columns.
        Dim userInfo As String = UserInfoListDAL.UserInfo
        Dim userAuthos As String = UserInfoListDAL.UserAuthoes
        Dim Authority As String = UserInfoListDAL.Authority
        Dim dt As New DataTable
        Dim str As String = String.Format("Select a.Id, a.Uid, a.Pwd, a.CreateTime, b.AuthorityId, c.AuthorityName, b.HotelId, d.Name, d.Code, d.GroupId, e.Name from {0} a
						left join {1} b on a.Id = b.UserId
						left join {2} c on b.AuthorityId = c.Id
						left join dbo.Hotels d on b.HotelId = d.Id
						left join dbo.HotelGroups e on d.GroupId = e.Id
						left join dbo.AppAutho aa on c.id = aa.AuthorityId
						where a.Uid = @uid and b.AuthotypeId <> '1' and aa.AppId = '1'", userInfo, userAuthos, Authority)
        _sqlDateAdap = New SqlDataAdapter(str, _sqlConn)
        _sqlDateAdap.SelectCommand.Parameters.AddWithValue("@uid", If(userAccount, String.Empty))
        Console.WriteLine(String.Format("查询语句：{0}", str))
        _sqlDateAdap.Fill(dt)
        Return dt
    End Function
    Public Sub ConnClose() '断开与数据库服务器连接
        ' Closes only a connection that exists and is not already closed, so repeated calls do
        ' nothing further.
        If Not _sqlConn Is Nothing AndAlso _sqlConn.State <> ConnectionState.Closed Then
            _sqlConn.Close()
        End If
    End Sub
End Class
