Imports System.Data.Odbc
Imports BaseClasses

''' <summary>
''' Data access for user-group permission rows. It follows the same pattern as DaoUser: each method
''' holds the wrapper's Mutex around its own statement.
''' </summary>
Public Class DaoUserPerm
    Private _dbp As OdbcConnectionWrapper
    Private ReadOnly _tablename_userperm As String = _
        My.Resources.DbDao_tbd_userperm
    Private ReadOnly _tablename_usrperm_view As String = _
        My.Resources.DbDao_tbd_usrperm_view
    Private ReadOnly _tpl_insert As String = _
        My.Resources.DbDao_tpl_insert_userperm
    Private ReadOnly _tpl_set As String = _
        My.Resources.DbDao_tpl_set_userperm
    ''' <summary>
    ''' Positions read by appendResult: id, username, groupname, permission. The column text between
    ''' the select and from fragments must keep this order.
    ''' </summary>
    Private ReadOnly _col_id As Integer = 0
    Private ReadOnly _col_username As Integer = 1
    Private ReadOnly _col_groupname As Integer = 2
    Private ReadOnly _col_permission As Integer = 3
    Private _use_mssql As Boolean = false
    ''' <summary>
    ''' Type for every text parameter. It is NVarChar after setDB is called with True, and Text
    ''' otherwise.
    ''' </summary>
    Private _odbctype_text As OdbcType = OdbcType.Text

    ' ===================== public =====================

    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, _
                     ByVal UseMSSQL As Boolean)
        ' Must run before any other member, since each one uses _dbp.
        _dbp = dbp
        If UseMSSQL Then
            _use_mssql = UseMSSQL
            _odbctype_text = OdbcType.NVarChar
        End If
    End Sub

    ''' <summary>
    ''' The command is built inside the Try here, so a timeout while waiting for the connection also
    ''' returns -1 instead of throwing.
    ''' </summary>
    Public Function count() As Integer
        Dim n As Integer
        _dbp.lock()
        Try
            Dim cmd As OdbcCommand = _dbp.CreateCommand
            cmd.CommandText = My.Resources.DbDao_Select_Count & _tablename_userperm
            n = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            n = -1
        End Try
        _dbp.unlock()
        Return n
    End Function

    ''' <summary>
    ''' Inserts the row, then finds its new id by the username and groupname pair. Returns -1 on any
    ''' failure or when no matching row is found.
    ''' </summary>
    Public Function persist(ByRef item As UserPerm) As Integer
        Dim ret As Integer = -1
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Insert_Into & _
                          _tablename_userperm & My.Resources.DbDao_Insert_sep & _tpl_insert
        appendParam(item, cmd.Parameters)
        Try
            cmd.ExecuteNonQuery()
            ' getId takes the Mutex again on this same thread. The Mutex is reentrant, so this
            ' succeeds, and getId's unlock pairs with its own lock.
            ret = getId(item.getUsername, item.getGroupname)
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return ret
    End Function

    ''' <summary>
    ''' The where_pk template takes two positional parameters, username then groupname, in the order
    ''' they are added below. The first column of the first row becomes the id; otherwise the result
    ''' is -1.
    ''' </summary>
    Private Function getId(ByVal username As String, _
                           ByVal groupname As String) As Integer
        Dim lst As New ArrayList
        Dim id As Integer = -1
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select_From & _
                          _tablename_userperm & My.Resources.DbDao_tpl_where_pk
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      username
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      groupname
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
    ''' Returns all rows in id order. Errors are swallowed, so a failure part-way through returns
    ''' the rows read so far, and an early failure returns an empty list.
    ''' </summary>
    Public Function items() As ArrayList
        Dim lst As New ArrayList
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrperm_view & My.Resources.DbDao_From & _
                          _tablename_userperm & My.Resources.DbDao_tpl_order_by_id
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
                Dim o As UserPerm
                While reader.Read
                    o = New UserPerm
                    appendResult(reader, o)
                    lst.Add(o)
                End While
            End Using
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return lst
    End Function

    ''' <summary>
    ''' Unlike the other removals, this one rethrows. The Catch releases the lock first, then Throw
    ''' passes the original exception on.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Delete_From & _
                          _tablename_userperm & My.Resources.DbDao_Where_id
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            _dbp.unlock()
            Throw
        End Try
        _dbp.unlock()
    End Sub

    ''' <summary>
    ''' Deletes the rows that the username where-clause matches. Any failure is ignored.
    ''' </summary>
    Public Sub removeItemByUsername(ByVal user As String)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Delete_From & _
                          _tablename_userperm & My.Resources.DbDao_tpl_where_UserName
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      user
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        _dbp.unlock()
    End Sub

    ''' <summary>
    ''' Works the same way for the group name; deleteByGroupname issues the identical statement.
    ''' </summary>
    Public Sub removeItemByGroupname(ByVal grp As String)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Delete_From & _
                          _tablename_userperm & My.Resources.DbDao_tpl_where_Groupname
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      grp
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        _dbp.unlock()
    End Sub

    ''' <summary>
    ''' Returns Nothing both when the id has no row and when the query fails.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As UserPerm
        Dim item As UserPerm = Nothing
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrperm_view & My.Resources.DbDao_From & _
                          _tablename_userperm & My.Resources.DbDao_Where_id
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            If reader.Read Then
                item = New UserPerm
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
    ''' Returns an empty list both when no rows match and when the query fails; a failure part-way
    ''' through leaves the rows read before it.
    ''' </summary>
    Public Function getItemsByUsername(ByVal user As String) As ArrayList
        Dim lst As New ArrayList
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrperm_view & My.Resources.DbDao_From & _
                          _tablename_userperm & _
                          My.Resources.DbDao_tpl_where_UserName
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      user
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            Dim o As UserPerm
            While reader.Read
                o = New UserPerm
                appendResult(reader, o)
                lst.Add(o)
            End While
            reader.Close()
            End Using
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return lst
    End Function

    ''' <summary>
    ''' Same behaviour as getItemsByUsername, filtered by group name instead.
    ''' </summary>
    Public Function getItemsByGroupname(ByVal grp As String) As ArrayList
        Dim lst As New ArrayList
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Select & _
                          _tablename_usrperm_view & My.Resources.DbDao_From & _
                          _tablename_userperm & _
                          My.Resources.DbDao_tpl_where_Groupname
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      grp
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            Dim o As UserPerm
            While reader.Read
                o = New UserPerm
                appendResult(reader, o)
                lst.Add(o)
            End While
            reader.Close()
            End Using
        Catch ex As Exception
        End Try
        _dbp.unlock()
        Return lst
    End Function

    Public Sub update(ByRef up As UserPerm)
        ' Parameters are username, groupname and permission, then the id for the where clause. A
        ' failed update is reported only by setting the id to -1.
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Update & _
                          _tablename_userperm & My.Resources.DbDao_Set_start & _
                          _tpl_set & My.Resources.DbDao_Set_end
        appendParam(up, cmd.Parameters)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = up.getId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            up.setId(-1)
        End Try
        _dbp.unlock()
    End Sub

    ''' <summary>
    ''' Saves a batch. An id of 0 marks a new row to insert, and any other id marks an existing row
    ''' to update. For ids [0, 5], the first item is inserted and gets the id from persist (or -1 on
    ''' failure). The second is updated by id 5 and set to -1 only if that update fails. Each item
    ''' takes and releases the lock separately, so the batch is not atomic.
    ''' </summary>
    Public Sub updates(ByRef ups As ArrayList)
        Dim sz As Integer = ups.Count()
        For i As Integer = 0 To sz - 1
            Dim up As UserPerm = CType(ups.Item(i), UserPerm)
            If up.getId = 0 Then
                up.setId(persist(up))
            Else
                update(up)
            End If
        Next
    End Sub

    Public Sub deleteByGroupname(ByVal groupname As String)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Delete_From & _
                          _tablename_userperm & My.Resources.DbDao_tpl_where_Groupname
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      groupname
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        _dbp.unlock()
    End Sub

    ''' <summary>
    ''' Renames a group in one statement. new_group is added first and old_group second, because the
    ''' placeholders are positional: the template's first placeholder gets the new name and its
    ''' second gets the old one. Failures are ignored.
    ''' </summary>
    Public Sub ModifyGroup(ByVal old_group As String, _
                           ByVal new_group As String)
        _dbp.lock()
        Dim cmd As OdbcCommand = _dbp.CreateCommand
        cmd.CommandText = My.Resources.DbDao_Update_Group & _
                          _tablename_userperm & My.Resources.DbDao_tpl_update_Groupname
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      new_group
        cmd.Parameters.Add(String.Empty, _odbctype_text).Value = _
                      old_group
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        _dbp.unlock()
    End Sub

    ' ===================== private ====================

    Private Sub appendParam(ByRef up As UserPerm, _
                            ByRef prs As OdbcParameterCollection)
        ' The order username, groupname, permission must match the placeholders in the insert and
        ' set templates. update adds the id after these three.
        prs.Add(String.Empty, _odbctype_text).Value = up.getUsername
        prs.Add(String.Empty, _odbctype_text).Value = up.getGroupname
        prs.Add(String.Empty, OdbcType.Int).Value = up.getPermission
    End Sub

    ''' <summary>
    ''' Typed getters throw on a NULL or a mismatched column type, and every caller in this class
    ''' catches that exception.
    ''' </summary>
    Private Sub appendResult(ByRef reader As OdbcDataReader, _
                             ByRef up As UserPerm)
        up.setId(reader.GetInt32(_col_id))
        up.setUsername(reader.GetString(_col_username))
        up.setGroupname(reader.GetString(_col_groupname))
        up.setPermission(reader.GetInt32(_col_permission))
    End Sub
End Class
