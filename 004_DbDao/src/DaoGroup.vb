' Stores and reads Group records in a single table through an ODBC connection wrapper, keeping
' group names Base64-encoded in the database. Every lookup by name therefore encodes its argument
' first, and every read of the name column decodes it. setDB supplies the connection that every
' other method uses and, when MSSQL is selected, switches text parameters to NVarChar. Each query
' method takes the wrapper's lock, builds a command with positional ? markers, runs it and
' releases the lock before returning. Most methods swallow database errors and return a default
' (-1, Nothing or an empty list), while removeAt and updateGroupForId unlock and rethrow.
Imports UtilLib.UtilClass
Imports BaseClasses
Imports System.Data.Odbc


Public Class DaoGroup

    Private db As OdbcConnectionWrapper
    Private tablename As String = "Groups"
    ''' <summary>
    ''' These strings are concatenated as they stand into the SELECT column list and after the
    ''' REPLACE values, so their content becomes part of the SQL text.
    ''' </summary>
    Private select_values As String = "e1648bcb00584469bbd9c8d02846d372"
    Private replace_suffix As String = "75c80fcd55b047c5ace119d82b0d33d6"
    ''' <summary>
    ''' Ordinals used by setReadValues; they assume the select list yields the id first and the
    ''' group name second.
    ''' </summary>
    Private col_id As Integer = 0
    Private col_groupname As Integer = 1
    Private use_MSSQL As Boolean = False
    Private text_type As OdbcType = OdbcType.Text

    ''' <summary>
    ''' Adds only the encoded name, so its position must match the single ? in the VALUES list built
    ''' by persist.
    ''' </summary>
    Private Sub setWriteValues(ByRef d As Group, ByRef m As OdbcParameterCollection)
        m.Add(String.Empty, text_type).Value = StringToBase64(d.getGroupname)
    End Sub

    Private Sub setReadValues(ByRef d As OdbcDataReader, ByRef m As Group)
        m.setId(d.GetInt32(col_id))
        m.setGroupname(StringFromBase64(d.GetString(col_groupname)))
    End Sub

    ''' <summary>
    ''' Only a True flag changes state, so a later call with False leaves NVarChar in place.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        db = dbp
        If UseMSSQL = True Then
            use_MSSQL = UseMSSQL
            text_type = OdbcType.NVarChar
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when the query fails, which lets callers tell a failure apart from an empty table
    ''' (0).
    ''' </summary>
    Public Function count() As Integer
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT COUNT(*) FROM " & tablename
        Dim icnt As Integer
        Try
            icnt = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            icnt = -1
        End Try
        db.unlock()
        Return icnt
    End Function

    ''' <summary>
    ''' Inserts NULL for the id so the database assigns it, then looks the id up again by name; the
    ''' result is -1 if either step fails.
    ''' </summary>
    Public Function persist(ByRef item As Group) As Integer
        Dim id As Integer = -1

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()

        cmd.CommandText = "REPLACE INTO " & tablename & " VALUES (NULL, ? )" & replace_suffix
        setWriteValues(item, cmd.Parameters)

        Try
            cmd.ExecuteNonQuery()
            id = getIdForGroupname(item.getGroupname())
        Catch ex As Exception

        End Try
        db.unlock()

        Return id
    End Function

    ''' <summary>
    ''' Only the first matching row is used; -1 means no match or an error.
    ''' </summary>
    Public Function getIdForGroupname(ByVal grp As String) As Integer
        Dim ret As New ArrayList
        Dim t As Integer = -1

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT id FROM " & tablename & " WHERE groupname = ?"
        cmd.Parameters.Add(String.Empty, text_type).Value = StringToBase64(grp)
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                t = rdr.GetInt32(0)
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        db.unlock()
        Return t
    End Function

    ''' <summary>
    ''' The id arrives as a string and is bound as text; Nothing means not found or failure.
    ''' </summary>
    Public Function getGroupnameForId(ByVal gid As String) As String
        Dim ret As New ArrayList
        Dim t As String = Nothing

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT groupname FROM " & tablename & " WHERE id = ?"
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
        db.unlock()
        Return t
    End Function


    ''' <summary>
    ''' Rows come back in ascending id order; on an error, the groups read so far stay in the list
    ''' and are returned.
    ''' </summary>
    Public Function items() As ArrayList
        Dim ret As New ArrayList

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " & select_values & " FROM " & tablename & " ORDER BY id ASC"
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            Dim grp As Group
            While rdr.Read = True
                grp = New Group
                setReadValues(rdr, grp)
                ret.Add(grp)
            End While
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        db.unlock()
        Return ret
    End Function

    ''' <summary>
    ''' Unlocks before rethrowing so the exception does not leave with the lock held; the final
    ''' unlock runs only on success.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " & tablename & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            db.unlock()
            Throw

        End Try
        db.unlock()
    End Sub

    Public Sub removeItemByGroupname(ByVal grp As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " & tablename & " WHERE groupname = ?"
        cmd.Parameters.Add(String.Empty, text_type).Value = StringToBase64(grp)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row has this id or the query fails.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As Group
        Dim ret As Group = Nothing

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " & select_values & " FROM " & tablename & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                ret = New Group
                setReadValues(rdr, ret)
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        db.unlock()

        Return ret
    End Function

    Public Function getItemByGroupname(ByVal grp As String) As Group
        Dim ret As Group = Nothing

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " & select_values & " FROM " & tablename & " WHERE groupname = ?"
        cmd.Parameters.Add(String.Empty, text_type).Value = StringToBase64(grp)
        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()
            If rdr.Read = True Then
                ret = New Group
                setReadValues(rdr, ret)
            End If
            rdr.Close()
            End Using
        Catch ex As Exception

        End Try
        db.unlock()

        Return ret
    End Function

    ''' <summary>
    ''' Unlike removeAt, this ignores errors from the delete.
    ''' </summary>
    Public Sub deleteAt(ByVal id As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " & tablename & " WHERE id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        db.unlock()
    End Sub

    Public Sub deleteByGroupname(ByVal groupname As String)
        ' When the name is not found, getIdForGroupname gives -1 and that value is passed on to
        ' deleteAt.
        deleteAt(getIdForGroupname(groupname))
    End Sub

    ''' <summary>
    ''' Parameter order matters: the encoded name binds to the first ? (SET) and the id binds to the
    ''' second (WHERE).
    ''' </summary>
    Public Sub updateGroupForId(ByVal group As String, ByVal id As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " & tablename & " SET groupname = ? WHERE id = ?"
        cmd.Parameters.Add(String.Empty, text_type).Value = StringToBase64(group)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            db.unlock()
            Throw

        End Try
        db.unlock()

    End Sub

End Class
