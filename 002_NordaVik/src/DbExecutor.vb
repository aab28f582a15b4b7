Imports MySql.Data.MySqlClient

''' <summary>
''' 数据库执行器：连接、事务与 SQL 执行
''' </summary>
Public Class DbExecutor
    Implements IDisposable

    Public Enum DbTypeEnum
        Mysql
    End Enum

    ''' <summary>
    ''' The single connection is created once and reused by every call. Close leaves it able to be
    ''' opened again, and Dispose ends it.
    ''' </summary>
    Private ReadOnly _conn As MySqlConnection
    ''' <summary>
    ''' Nothing outside a transaction. Every command is given this value, and whether it is Nothing
    ''' decides whether a MySqlException is swallowed or rethrown.
    ''' </summary>
    Private _trans As MySqlTransaction
    Public ReadOnly Property CmdHelper As New DbCmdHelper

    ''' <summary>
    ''' dbType is never read, so a MySQL connection is always built.
    ''' </summary>
    Public Sub New(dbType As DbTypeEnum, connectionString As String)
        _conn = New MySqlConnection(connectionString)
    End Sub

    Public Sub Open()
        ' Skipping an already open connection lets Open be called repeatedly without throwing.
        If _conn.State <> ConnectionState.Open Then _conn.Open()
    End Sub

    Public Sub Close()
        _conn.Close()
    End Sub

    Public Sub BeginTransaction()
        _trans = _conn.BeginTransaction()
    End Sub

    Public Sub CommitTransaction()
        _trans.Commit()
        ' Clearing the field makes later commands run outside the transaction and turns the
        ' logging catch back on.
        _trans = Nothing
    End Sub

    Public Sub RollbackTransaction()
        _trans.Rollback()
        _trans = Nothing
    End Sub

    ''' <summary>
    ''' 执行 SQL（isText 为 False 时按存储过程），返回结果表；SQL 出错返回 Nothing，事务中则抛出由调用方回滚
    ''' </summary>
    Public Function ExecuteDataTable(sql As String, isText As Boolean) As DataTable
        Using cmd As New MySqlCommand(sql, _conn, _trans)
            cmd.CommandType = If(isText, CommandType.Text, CommandType.StoredProcedure)
            ' Parameters queued in CmdHelper go to this one command and are cleared before it
            ' runs, so even a failing call does not pass them to the next.
            For Each p In CmdHelper.Params
                cmd.Parameters.AddWithValue(p.Key, p.Value)
            Next
            CmdHelper.Params.Clear()
            Try
                Dim dt As New DataTable
                Using da As New MySqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
                Return dt
            Catch ex As MySqlException When _trans Is Nothing
                AddLog($"SQL 执行失败：{ex.Message}")
                Return Nothing
            End Try
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The null check covers the case where no transaction was ever begun.
        _trans?.Dispose()
        _conn.Dispose()
    End Sub
End Class
