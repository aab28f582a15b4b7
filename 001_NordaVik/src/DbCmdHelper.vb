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
        FiledSuffix = "["c
        FiledPrefix = "]"c
    End Sub

#End Region

End Class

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
        Dim builder As StringBuilder = New StringBuilder()
        builder.Append(String.Format("`{0}`", ColumnName))

        Select Case DataType
            Case DataTypeEnum.Int, DataTypeEnum.Integer
                builder.Append(String.Format(" {0}", DataType))

            Case DataTypeEnum.Varchar, DataTypeEnum.Nchar, DataTypeEnum.Nvarchar
                builder.Append(String.Format(" {0}({1}) ", DataType, DataTypeLength))
            Case Else
                builder.Append(String.Format(" {0}", DataType))
        End Select

        If IsAutoIncrement Then builder.Append(" AUTOINCREMENT")

        builder.Append(IIf(IsNull, " Default Null", " Not Null"))

        If IsPrimaryKey Then builder.Append(" PRIMARY KEY")

        Return builder.ToString()
    End Function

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
