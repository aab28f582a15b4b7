Imports MySql.Data.MySqlClient
Imports System
Imports System.Data
''' <summary>
''' Wraps one MySQL database. The constructor only fills a connection string builder. ConnMySQLBase
''' opens the shared connection that InsertMySql and UpdateMySql use, while the Query and GetCloud
''' methods let a data adapter open its own connection.
''' </summary>
Public Class PelretiaMySql
	Dim _ConnString As New MySqlConnectionStringBuilder()
	Public _mySqlConn As New MySqlConnection
	''' <summary>
	''' Stores the settings only; no connection is tried until ConnMySQLBase runs.
	''' </summary>
	Sub New(ServerAddress As String, port As UInt32, DataBaseName As String, User As String, Password As String)
		_ConnString.Server = ServerAddress
		_ConnString.Port = port
		_ConnString.Database = DataBaseName
		_ConnString.UserID = User
		_ConnString.Password = Password
	End Sub
	''' <summary>
	''' On failure it writes the error to the console and returns False, so callers should check the
	''' result before sending commands.
	''' </summary>
	Public Function ConnMySQLBase() As Boolean
		Try
			_mySqlConn = New MySqlConnection(_ConnString.ConnectionString)
			_mySqlConn.Open()
		Catch e As Exception
			Console.WriteLine(String.Format("Error Message:{0}", e.Message))
			Return False
		End Try
		Return True
	End Function
	''' <summary>
	''' No return type is declared, so the Boolean comes back as Object.
	''' </summary>
	Public Function InsertMySql(ByVal strInsert As String)
		Try
			Dim mySqlcmd As New MySqlCommand(strInsert, _mySqlConn)
			mySqlcmd.ExecuteNonQuery()
		Catch e As Exception
			Console.WriteLine(String.Format("MySql Error:{0}", e.Message))
			Return False
		Finally
			' The shared connection is closed and disposed whether or not the command worked, so
			' ConnMySQLBase must run again before the next insert or update.
			_mySqlConn.Close()
			_mySqlConn.Dispose()
		End Try
		Return True
	End Function
	''' <summary>
	''' Returns the affected row count; after a logged error it returns the default 0, the same
	''' value as an update that matched nothing.
	''' </summary>
	Public Function UpdateMySql(ByVal strUpdate As String)
		Dim _RowsNumber As Integer
		Try
			Dim mySqlcmd As New MySqlCommand(strUpdate, _mySqlConn)
			_RowsNumber = mySqlcmd.ExecuteNonQuery()
		Catch e As Exception
			Console.WriteLine(String.Format("MySql Error:{0}", e.Message))
		Finally
			_mySqlConn.Close()
			_mySqlConn.Dispose()
		End Try
		Return _RowsNumber
	End Function
	Public Function Query(ByVal queryString As String) As DataTable
		' The adapter opens and closes its own connection from the connection string, so this does
		' not depend on ConnMySQLBase.
		Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(queryString, _ConnString.ConnectionString)
		Dim myDataTable As New DataTable

		Try
			myDataAdapter.Fill(myDataTable)
		Catch e As Exception
			' Errors show a message box and the table is still returned instead of an exception
			' being raised.
			MsgBox(String.Format("######{0} - MySQL查询错误: {1} 查询语句： {2}", Now, e.Message, queryString))
		End Try

		Return myDataTable
	End Function

	Public Function Query(ByVal queryCol As String, TableName As String, Optional Conditions As String = "") As DataTable
		' For example ("a,b", "t", "where id=1") gives "select a,b from t where id=1".
		Dim queryString As String = String.Format("select {0} from {1} {2}", queryCol, TableName, Conditions)
		Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(queryString, _ConnString.ConnectionString)
		Dim myDataTable As New DataTable

		Try
			myDataAdapter.Fill(myDataTable)
		Catch e As Exception
			MsgBox(String.Format("######{0} - MySQL查询错误: {1} 查询语句： {2}", Now, e.Message, queryString))
		End Try

		Return myDataTable
	End Function
	Public Function GetCloudVersionInfo() As DataTable
		Dim myDataTable As New DataTable
		Dim selectString = "Select a.Language, a.Version  from tbl_multilingual a	
		Left Join tbl_multilingual_apps b on a.ApplicationID = b.ID 
		where b.Application = 'C系列配置工具'"
		Console.WriteLine(String.Format("获取多语种版本信息查询语句：{0}", selectString))
		Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(selectString, _ConnString.ConnectionString)
		Try
			myDataAdapter.Fill(myDataTable)
		Catch e As Exception
			MsgBox(String.Format("######{0} - MySQL查询错误: {1} 查询语句： ", Now, e.Message))
		End Try
		Return myDataTable
	End Function

	Public Function GetCloudDataInfo(languageName As String) As DataTable
		Dim myDataTable As New DataTable
		' The language name is used twice: as a column name with backticks doubled so it stays
		' inside the quoted identifier, and as the @language parameter value; a null name becomes
		' an empty string in both.
		Dim selectString = String.Format("Select a.`{0}` from tbl_multilingual_data a
				left join tbl_multilingual b on a.ApplicationID = b.ApplicationID
				left join tbl_multilingual_apps c on b.ApplicationID = c.ID
		        where c.Application = 'C系列配置工具' And b.Language = @language;", If(languageName, "").Replace("`", "``"))
		Console.WriteLine(String.Format("获取云端数据信息查询语句：{0}", selectString))
		Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(selectString, _ConnString.ConnectionString)
		myDataAdapter.SelectCommand.Parameters.AddWithValue("@language", If(languageName, ""))
		Try
			myDataAdapter.Fill(myDataTable)
		Catch e As Exception
			MsgBox(String.Format("######{0} - MySQL查询错误: {1} 查询语句： {2}", Now, e.Message, selectString))
		End Try
		Return myDataTable
	End Function
End Class
