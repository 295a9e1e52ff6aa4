Imports System.Data.Odbc
Imports BaseClasses

''' <summary>
''' Data access for user rows over a shared OdbcConnectionWrapper. Each public method holds the
''' wrapper's lock for its whole database round trip and releases it before returning, so threads
''' sharing one wrapper run their statements one at a time.
''' </summary>
Public Class DaoUser
    Private _dbp As OdbcConnectionWrapper
    Private ReadOnly _tablename_user As String = _
        My.Resources.DbDao_tbd_user
    Private ReadOnly _tablename_usrview As String = _
        My.Resources.DbDao_tbd_usrview
    Private ReadOnly _tpl_insert As String = _
        My.Resources.DbDao_tpl_insert_user
    Private ReadOnly _tpl_set As String = _
        My.Resources.DbDao_tpl_set_user
    ''' <summary>
    ''' Column positions used by appendResult. The column text placed between the select and from
    ''' fragments must return id, username, password and enable in exactly this order.
    ''' </summary>
    Private ReadOnly _col_id As Integer = 0
    Private ReadOnly _col_username As Integer = 1
    Private ReadOnly _col_pass As Integer = 2
    Private ReadOnly _col_enable As Integer = 3
    Private _use_mssql As Boolean = false
    ''' <summary>
    ''' Every string parameter uses this type, and setDB switches it to NVarChar for SQL Server. Int
    ''' and Bit parameters are not affected.
    ''' </summary>
    Private _odbctype_text as OdbcType = OdbcType.Text

    ' ===================== public =====================

    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, _
                     ByVal UseMSSQL As Boolean)
        ' Must run before any other member, because every one of them uses _dbp.
        _dbp = dbp
        If UseMSSQL Then
            _use_mssql = UseMSSQL
            _odbctype_text = OdbcType.NVarChar
        End If
    End Sub

    ''' <summary>
    ''' Returns the scalar row count, or -1 when the query fails, so callers can tell a failure from
    ''' an empty table (0).
    ''' </summary>
    Public Function count() As Integer
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select_Count & _tablename_user
        Dim n As Integer
        Try
            n = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            n = -1
        End Try
        _dbp.unlock()
        Return n
    End Function

    ''' <summary>
    ''' Inserts the user and returns its new id, found by reading the row back by username. Returns
    ''' -1 if the insert or the lookup fails. Because getIdForUsername takes the first matching row,
    ''' the id is only meaningful when usernames are unique.
    ''' </summary>
    Public Function persist(ByRef item As User) As Integer
        Dim ret As Integer = -1
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Insert_Into & _
                          _tablename_user & My.Resources.DbDao_Insert_sep & _tpl_insert
        ' The ODBC parameters are positional and unnamed. appendParam adds username, password and
        ' enable in that order, so the insert template's placeholders must follow that order.
        appendParam(item, cmd.Parameters)
        Try
            cmd.ExecuteNonQuery()
            ' getIdForUsername takes the same Mutex again on this thread. Mutex ownership is
            ' reentrant, so the nested lock succeeds, and its own unlock is paired with it before
            ' the outer unlock below.
            ret = getIdForUsername(item.getUsername)
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return ret
    End Function

    ''' <summary>
    ''' Returns the first column of the first matching row as the id, or -1 when no row matches or
    ''' the query throws.
    ''' </summary>
    Public Function getIdForUsername(ByVal username As String) As Integer
        Dim lst As New ArrayList
        Dim id As Integer = -1
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select_From & _
                          _tablename_user & My.Resources.DbDao_tpl_where_UserName
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      username
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                id = reader.GetInt32(0)
            End If
            reader.Close()
            End Using
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return id
    End Function

    ''' <summary>
    ''' Builds one User per row, in id order. Unlike the lookups, this method does not swallow
    ''' errors: the Finally releases the lock, and the exception then reaches the caller.
    ''' </summary>
    Public Function items() As ArrayList
        Dim lst As New ArrayList
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrview & My.Resources.DbDao_From & _
                          _tablename_user & My.Resources.DbDao_tpl_order_by_id
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            Dim o As User
            While reader.Read
                o = New User
                appendResult(reader, o)
                lst.Add(o)
            End While
            reader.Close()
            End Using
        Finally
            _dbp.unlock()
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' Deletes by id. A failing delete is passed on to the caller after the lock is released, and
    ''' an id with no row just affects no rows.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Delete_From & _
                          _tablename_user & My.Resources.DbDao_Where_id
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Finally
            _dbp.unlock()
        End Try
    End Sub

    Public Sub removeItemByUsername(ByVal username As String)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Delete_From & _
                          _tablename_user & My.Resources.DbDao_tpl_where_UserName
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      username
        Try
            cmd.ExecuteNonQuery()
        Finally
            _dbp.unlock()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing both when the id has no row and when the query fails, so callers cannot tell
    ''' the two apart.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As User
        Dim item As User = Nothing
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrview & My.Resources.DbDao_From & _
                          _tablename_user & My.Resources.DbDao_Where_id
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            If reader.Read Then
                item = New User
                appendResult(reader, item)
            End If
            reader.Close()
            End Using
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return item
    End Function

    Public Function getItemByUsername(ByVal username As String) As User
        Dim item As User = Nothing
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrview & My.Resources.DbDao_From & _
                          _tablename_user & My.Resources.DbDao_tpl_where_UserName
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      username
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            If reader.Read Then
                item = New User
                appendResult(reader, item)
            End If
            reader.Close()
            End Using
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return item
    End Function

    ''' <summary>
    ''' Parameters go in as username, password and enable, then the id, matching the set template
    ''' followed by the where-id clause. If the update fails, the user's id is set to -1, and that
    ''' is the only sign of the error.
    ''' </summary>
    Public Sub update(ByRef u As User)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Update & _
                          _tablename_user & My.Resources.DbDao_Set_start & _
                          _tpl_set & My.Resources.DbDao_Set_end
        appendParam(u, cmd.Parameters)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = u.getId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            u.setId(-1)
        End Try
        _dbp.unlock()
    End Sub

    ' ===================== private ====================

    Private Sub appendParam(ByRef u As User, _
                            ByRef prs As OdbcParameterCollection)
        prs.Add(String.Empty, _odbctype_text).Value = u.getUsername
        prs.Add(String.Empty, _odbctype_text).Value = u.getPassword
        prs.Add(String.Empty, OdbcType.Bit).Value = u.getEnable
    End Sub

    ''' <summary>
    ''' Reads by column position using the _col_ indices. A NULL column makes the typed getter
    ''' throw. itemAt and getItemByUsername swallow that exception, while items passes it on.
    ''' </summary>
    Private Sub appendResult(ByRef reader As OdbcDataReader, _
                             ByRef u As User)
        u.setId(reader.GetInt32(_col_id))
        u.setUsername(reader.GetString(_col_username))
        u.setPassword(reader.GetString(_col_pass))
        u.setEnable(reader.GetBoolean(_col_enable))
    End Sub
End Class
