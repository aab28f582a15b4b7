Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Text

''' <summary>
''' SQLServer数据库命令行操作辅助类
''' </summary>
''' <remarks></remarks>
Public Class MssqlCmdHelper
    Inherits DbCmdHelper

#Region "Public Constructor"

    ''' <summary>
    ''' 构造
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' Only the identifier delimiters change here. Every inherited builder (SearchAll, Insert,
        ' DbUpdate) reads FiledPrefix and FiledSuffix, so table Users comes out as [Users] instead
        ' of `Users`.
        FiledSuffix = "]"c
        FiledPrefix = "["c
    End Sub

#End Region

End Class

''' <summary>
''' Describes one column and renders its definition fragment through ToAddColString. The class does
''' not inherit from DbCmdHelper and does not use its delimiters.
''' </summary>
Public Class SqliteDataParam

#Region "Public Property"

    ''' <summary>
    ''' 字段名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ColumnName() As [String]

    ''' <summary>
    ''' 字段值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Value() As [String]

    ''' <summary>
    ''' 默认值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultValue() As [String]

    ''' <summary>
    ''' 字段数据类型
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataType() As DataTypeEnum

    ''' <summary>
    ''' 字段数据类型长度
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataTypeLength() As Integer

    ''' <summary>
    ''' 是否允许为空 默认 True
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsNull() As Boolean = True

    ''' <summary>
    ''' 是否是自增字段 默认 false
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsAutoIncrement() As Boolean

    ''' <summary>
    ''' 是否是主键 默认 false
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsPrimaryKey() As Boolean

    ''' <summary>
    ''' 是否唯一 默认 false
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsUnique() As Boolean

#End Region

#Region "Public Function"

    ''' <summary>
    ''' 获取执行新增字段SQL语句的列组成部分
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToAddColString() As [String]
        ' The column name is always wrapped in backticks here, whatever the delimiters of any
        ' DbCmdHelper. For example, ColumnName "Id", DataType Integer, IsNull False, IsPrimaryKey
        ' True and IsAutoIncrement True give "`Id` Integer Not Null PRIMARY KEY AUTOINCREMENT".
        Dim builder As StringBuilder = New StringBuilder()
        builder.Append(String.Format("`{0}`", ColumnName))

        ' String.Format writes the enum member's name as the SQL type keyword. Only Varchar, Nchar
        ' and Nvarchar get a length. Nvarchar with DataTypeLength 50 gives " Nvarchar(50) ", and
        ' its trailing space produces a double space before the null clause. The Int/Integer
        ' branch emits the same text as Case Else.
        Select Case DataType
            Case DataTypeEnum.Int, DataTypeEnum.Integer
                builder.Append(String.Format(" {0}", DataType))

            Case DataTypeEnum.Varchar, DataTypeEnum.Nchar, DataTypeEnum.Nvarchar
                builder.Append(String.Format(" {0}({1}) ", DataType, DataTypeLength))
            Case Else
                builder.Append(String.Format(" {0}", DataType))
        End Select

        ' IsNull starts as True, so a column is nullable with an explicit Default Null unless the
        ' caller clears it. IIf returns Object, and Append writes it as the chosen string.
        builder.Append(IIf(IsNull, " Default Null", " Not Null"))

        If IsPrimaryKey Then builder.Append(" PRIMARY KEY")

        ' AUTOINCREMENT is appended after PRIMARY KEY, giving the "PRIMARY KEY AUTOINCREMENT"
        ' order that SQLite accepts.
        If IsAutoIncrement Then builder.Append(" AUTOINCREMENT")

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Member names are emitted verbatim as type keywords, so renaming a member changes the
    ''' generated SQL.
    ''' </summary>
    Public Enum DataTypeEnum
        Varchar
        Nchar
        Blob
        Bit
        Datetime
        [Decimal]
        Real
        UniqueIdentifier
        Int
        [Integer]
        TinyInt
        [Single]
        Nvarchar
        SmallInt
        SmallUint
        Uint
        UnsignedInteger
    End Enum

#End Region
End Class

''' <summary>
''' 数据库命令行操作辅助类（默认 MySQL，字段名用 ` 包围；Insert 的值以参数传给 DbExecutor）
''' </summary>
Public Class DbCmdHelper
    ''' <summary>
    ''' The defaults are backticks. A subclass replaces them in its constructor, as MssqlCmdHelper
    ''' does with brackets.
    ''' </summary>
    Public Property FiledPrefix As Char = "`"c
    Public Property FiledSuffix As Char = "`"c
    Friend ReadOnly Params As New Dictionary(Of String, String)

    ''' <summary>
    ''' The where text is appended verbatim after WHERE. A null, empty or whitespace-only where
    ''' leaves the clause off entirely.
    ''' </summary>
    Public Function SearchAll(tableName As String, where As String) As String
        Dim sql As String = $"SELECT * FROM {FiledPrefix}{tableName}{FiledSuffix}"
        If Not String.IsNullOrWhiteSpace(where) Then sql &= " WHERE " & where
        Return sql
    End Function

    Public Function Insert(tableName As String, values As Dictionary(Of String, String)) As String
        Dim cols As New List(Of String)
        Dim names As New List(Of String)
        For Each kv In values
            Dim p As String = "@p" & Params.Count
            Params.Add(p, kv.Value)
            cols.Add(FiledPrefix & kv.Key & FiledSuffix)
            names.Add(p)
        Next
        Return $"INSERT INTO {FiledPrefix}{tableName}{FiledSuffix} ({String.Join(",", cols)}) VALUES ({String.Join(",", names)})"
    End Function

    ''' <summary>
    ''' The database and table are delimited separately, as `db`.`t`. setValues and where are
    ''' inserted verbatim. WHERE is always written, even when where is empty.
    ''' </summary>
    Public Function DbUpdate(dbName As String, tableName As String, setValues As String, where As String) As String
        Return $"UPDATE {FiledPrefix}{dbName}{FiledSuffix}.{FiledPrefix}{tableName}{FiledSuffix} SET {setValues} WHERE {where}"
    End Function
End Class
