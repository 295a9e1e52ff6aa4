Imports UtilLib.UtilClass
Imports BaseClasses
Imports System.Data.Odbc


Public Class DaoGroup

    Private ic As OdbcConnectionWrapper
    Private ie As String = "Groups"
    Private ig As String = "e1648bcb00584469bbd9c8d02846d372"
    Private ih As String = "75c80fcd55b047c5ace119d82b0d33d6"
    ''' <summary>
    ''' Column ordinals used when reading a row: 0 is mapped to the id, 1 to the group name.
    ''' </summary>
    Private ii As Integer = 0
    Private ij As Integer = 1
    Private ik As Boolean = False
    ''' <summary>
    ''' Parameter type for group-name values. It changes to NVarChar only when setDB is given True,
    ''' and a later call with False does not set it back.
    ''' </summary>
    Private il As OdbcType = OdbcType.Text

    ''' <summary>
    ''' Binds the Base64 form of the name as the next positional parameter, so it must be added in
    ''' the same order as its "?" in the SQL.
    ''' </summary>
    Private Sub im(ByRef d As Group, ByRef m As OdbcParameterCollection)
        m.Add(String.Empty, il).Value = StringToBase64(d.getGroupname)
    End Sub

    Private Sub im(ByRef d As OdbcDataReader, ByRef m As Group)
        m.setId(d.GetInt32(ii))
        m.setGroupname(StringFromBase64(d.GetString(ij)))
    End Sub

    ''' <summary>
    ''' Must be called before any other member, because every query uses the connection stored here.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        ic = dbp
        If UseMSSQL = True Then
            ik = UseMSSQL
            il = OdbcType.NVarChar
        End If
    End Sub

    Public Function count() As Integer
        ' Errors inside the Try are caught, so the unlock after it still runs. Every method here
        ' follows this lock, Try, unlock pattern.
        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "SELECT COUNT(*) FROM " & ie
        Dim icnt As Integer
        Try
            icnt = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            ' -1 tells the caller the count failed, as distinct from an empty table, which gives
            ' 0.
            icnt = -1
        End Try
        ic.unlock()
        Return icnt
    End Function

    Public Function persist(ByRef item As Group) As Integer
        Dim id As Integer = -1

        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()

        cmd.CommandText = "REPLACE INTO " & ie & " VALUES (NULL, ? )" & ih
        im(item, cmd.Parameters)

        Try
            cmd.ExecuteNonQuery()
            ' The id is passed as NULL so the database assigns it, and it is read back by name.
            ' This call takes the lock again while this method still holds it.
            id = getIdForGroupname(item.getGroupname())
        Catch ex As Exception

        End Try
        ic.unlock()

        Return id
    End Function

    Public Function getIdForGroupname(ByVal grp As String) As Integer
        Dim ret As New ArrayList
        Dim t As Integer = -1

        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        ' Names are compared in their stored Base64 form, so the argument is encoded the same way
        ' before matching.
        cmd.CommandText = "SELECT id FROM " & ie & " WHERE groupname = ?"
        cmd.Parameters.Add(String.Empty, il).Value = StringToBase64(grp)
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                ' Only the first matching row is used. -1 is returned if there is no match or the
                ' query fails.
                t = rdr.GetInt32(0)
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        ic.unlock()
        Return t
    End Function

    Public Function getGroupnameForId(ByVal gid As String) As String
        Dim ret As New ArrayList
        Dim t As String = Nothing

        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "SELECT groupname FROM " & ie & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Text).Value = gid
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                t = StringFromBase64(rdr.GetString(0))
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        ic.unlock()
        Return t
    End Function


    Public Function items() As ArrayList
        Dim ret As New ArrayList

        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "SELECT " & ig & " FROM " & ie & " ORDER BY id ASC"
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            Dim grp As Group
            ' A failure partway through returns the groups read so far. An empty table gives an
            ' empty list.
            While rdr.Read = True
                grp = New Group
                im(rdr, grp)
                ret.Add(grp)
            End While
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        ic.unlock()
        Return ret
    End Function

    Public Sub removeAt(ByVal id As Integer)
        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "DELETE FROM " & ie & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ic.unlock()
            Throw

        End Try
        ic.unlock()
    End Sub

    Public Sub removeItemByGroupname(ByVal grp As String)
        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "DELETE FROM " & ie & " WHERE groupname = ?"
        cmd.Parameters.Add(String.Empty, il).Value = StringToBase64(grp)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ic.unlock()
    End Sub

    Public Function itemAt(ByVal id As Integer) As Group
        Dim ret As Group = Nothing

        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "SELECT " & ig & " FROM " & ie & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                ret = New Group
                im(rdr, ret)
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        ic.unlock()

        Return ret
    End Function

    Public Function getItemByGroupname(ByVal grp As String) As Group
        Dim ret As Group = Nothing

        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "SELECT " & ig & " FROM " & ie & " WHERE groupname = ?"
        cmd.Parameters.Add(String.Empty, il).Value = StringToBase64(grp)
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                ret = New Group
                im(rdr, ret)
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        ic.unlock()

        Return ret
    End Function

    Public Sub deleteAt(ByVal id As Integer)
        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "DELETE FROM " & ie & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ic.unlock()
    End Sub

    Public Sub deleteByGroupname(ByVal groupname As String)
        ' An unknown name yields -1, so the delete then targets id -1.
        deleteAt(getIdForGroupname(groupname))
    End Sub

    Public Sub updateGroupForId(ByVal group As String, ByVal id As Integer)
        ic.lock(600)
        Dim cmd As OdbcCommand = ic.CreateCommand()
        cmd.CommandText = "UPDATE " & ie & " SET groupname = ? WHERE id = ?"
        ' Parameters are positional: the name first, then the id.
        cmd.Parameters.Add(String.Empty, il).Value = StringToBase64(group)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ic.unlock()
            Throw

        End Try
        ic.unlock()

    End Sub

End Class
