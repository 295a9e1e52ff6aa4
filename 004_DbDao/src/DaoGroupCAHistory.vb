' Stores and queries GroupCAHistory records through the OdbcConnectionWrapper handed in by setDB,
' which also fixes the ODBC type used for the text parameters. Group names are never sent as
' given: each filter on a group passes the name through UtilClass.StringToBase64 first, so the
' comparison is made against the encoded form. Rows come back as GroupCAHistory objects in one of
' three ways. Commands using select_values are read by the three-argument setReadValues, items and
' itemAt use the two-argument overload, and group-less date queries use inline reads that fill
' fixed values. The date-range methods treat New DateTime() as an unset bound and pick one of
' three command shapes. The paged listing is routed by database kind to a MySQL or an Access
' variant.
Imports System.Data.Odbc
Imports BaseClasses
Imports UtilLib

''' <summary>
''' Data access for the group current history table over a shared OdbcConnectionWrapper. Every
''' public method takes db's lock, builds one command and swallows any database exception. Failure
''' shows up as the return value (-1, 0, Nothing or an empty list) rather than as a thrown
''' exception. setDB must be called before any other member, because db stays Nothing until then.
''' </summary>
Public Class DaoGroupCAHistory
    'Data Access Object for GroupCAHistory
    Private db As OdbcConnectionWrapper
    ''' <summary>
    ''' Protected, so a derived class can reassign it. Every command text in this class concatenates
    ''' it, and items and itemAt splice it in twice.
    ''' </summary>
    Protected tablename As String = Chr(71) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(99) + Chr(97) + Chr(104) + Chr(105) + Chr(115) + Chr(116) + Chr(111) + Chr(114) + Chr(121) + Chr(115)
    ''' <summary>
    ''' A column list reused by getItemsByGroup and getItemsByGid, and by the date-range methods
    ''' when a group is given. Rows from those commands are read through the setReadValues overload
    ''' that uses the COL_ ordinals, so the column order here has to stay in step with COL_ID
    ''' through COL_CURRENT.
    ''' </summary>
    Private select_values As String = Chr(102) + Chr(40) + Chr(105) + Chr(100) + Chr(44) + Chr(103) + Chr(105) + Chr(100) + Chr(44) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(44) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116) + Chr(41)
    ''' <summary>
    ''' Used only by persist. The order it lists must match the order in which setWriteValues adds
    ''' gid, time stamp and current, because ODBC binds unnamed parameters by position and a
    ''' mismatch would put values into the wrong columns.
    ''' </summary>
    Private insert_values As String = Chr(40) + Chr(103) + Chr(105) + Chr(100) + Chr(44) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(44) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116) + Chr(41)
    ''' <summary>
    ''' Used only by update, where it comes before the id parameter. As with insert_values, its
    ''' order must follow the gid, time stamp, current sequence that setWriteValues produces.
    ''' </summary>
    Private update_values As String = Chr(103) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(44) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(44) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
    ''' <summary>
    ''' The ordinals the three-argument setReadValues reads for rows shaped by select_values. Moving
    ''' any of them requires the same change in select_values.
    ''' </summary>
    Private COL_ID As Integer = 0
    Private COL_GID As Integer = 1
    Private COL_TIMESTAMP As Integer = 2
    Private COL_CURRENT As Integer = 3
    Private use_MSSQL As Boolean = False
    ''' <summary>
    ''' The ODBC type given to every encoded group-name parameter. It starts as OdbcType.Text and
    ''' becomes OdbcType.NVarChar once setDB is called with UseMSSQL True.
    ''' </summary>
    Private TEXT_TYPE As OdbcType = OdbcType.Text

    ''' <summary>
    ''' Appends exactly three unnamed parameters: gid as Int, the time stamp as DateTime, then
    ''' current as Int. The id is not among them, so persist binds these three alone while update
    ''' adds the id after them. That keeps the id as the last positional parameter in update.
    ''' </summary>
    Private Sub setWriteValues(ByRef d As GroupCAHistory, ByRef m As OdbcParameterCollection)
        m.Add(String.Empty, OdbcType.Int).Value = d.getGid()
        m.Add(String.Empty, OdbcType.DateTime).Value = d.getTimeStamp()
        m.Add(String.Empty, OdbcType.Int).Value = d.getGroupCurrent()
    End Sub

    ''' <summary>
    ''' Fills an item from a row laid out like select_values, reading id, gid, time stamp and
    ''' current at the COL_ ordinals. The name is not read from the row at all. The caller's
    ''' groupname is passed through UtilClass.StringToBase64, and that encoded string is what the
    ''' item ends up holding.
    ''' </summary>
    Private Sub setReadValues(ByRef d As OdbcDataReader, ByRef m As GroupCAHistory, ByRef groupname As String)
        m.setId(d.GetInt32(COL_ID))
        m.setGid(d.GetInt32(COL_GID))
        m.setTimeStamp(d.GetDateTime(COL_TIMESTAMP))
        m.setGroupCurrent(d.GetInt32(COL_CURRENT))
        m.setGroupname(UtilClass.StringToBase64(groupname))
    End Sub

    ''' <summary>
    ''' Reader layout for items() and itemAt(): id, group name, gid, time stamp and current at
    ''' ordinals 0 to 4. Unlike the other overload, the name comes from the row, stored encoded, and
    ''' is decoded with UtilClass.StringFromBase64 before it is stored.
    ''' </summary>
    Private Sub setReadValues(ByRef d As OdbcDataReader, ByRef m As GroupCAHistory)
        ' Uses hard-coded ordinals rather than the COL_ fields, because the name column at ordinal
        ' 1 shifts gid, time stamp and current one place to the right of their COL_ positions.
        m.setId(d.GetInt32(0))
        m.setGroupname(UtilClass.StringFromBase64(d.GetString(1)))
        m.setGid(d.GetInt32(2))
        m.setTimeStamp(d.GetDateTime(3))
        m.setGroupCurrent(d.GetInt32(4))
    End Sub

    ''' <summary>
    ''' Besides storing the wrapper, this sets the text parameter type for all later commands.
    ''' UseMSSQL can only move TEXT_TYPE toward NVarChar, never back.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        db = dbp
        ' A False flag changes nothing. Calling setDB again with False after an earlier True
        ' therefore leaves TEXT_TYPE at NVarChar and use_MSSQL at True.
        If UseMSSQL Then
            use_MSSQL = UseMSSQL
            TEXT_TYPE = OdbcType.NVarChar
        End If
    End Sub

    ''' <summary>
    ''' Runs one scalar command over tablename and returns its result as an Integer, or -1 when
    ''' executing or converting fails. Callers must treat -1 as a failure signal, distinct from any
    ''' real result.
    ''' </summary>
    Public Function count() As Integer
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand
        cmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(67) + Chr(79) + Chr(85) + Chr(78) + Chr(84) + Chr(32) + Chr(94) + Chr(40) + Chr(41) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename
        Dim nRows As Integer
        Try
            ' VB's CType turns a Nothing scalar into 0 but throws on a DBNull or an out-of-range
            ' value. The Catch maps those thrown cases to -1.
            nRows = CType(cmd.ExecuteScalar(), Integer)
        Catch ex As Exception
            nRows = -1
        End Try
        ' Placed after the Try so the lock is released on both the success path and the
        ' swallowed-failure path.
        db.unlock()
        Return nRows
    End Function

    ''' <summary>
    ''' Binds the setWriteValues parameters to one non-query command and reports 1 if it ran without
    ''' an exception, or -1 otherwise. The item is only read here, and its id is not updated
    ''' afterward.
    ''' </summary>
    Public Function persist(ByRef item As GroupCAHistory) As Integer
        Dim result As Integer = -1
        Dim sql_cmd As OdbcCommand
        ' The bare Catch ex below assigns to this variable rather than declaring a new one.
        Dim ex As Exception
        db.lock(600)
        sql_cmd = db.CreateCommand
        sql_cmd.CommandText = Chr(73) + Chr(78) + Chr(83) + Chr(69) + Chr(82) + Chr(84) + Chr(32) + Chr(73) + Chr(78) + Chr(84) + Chr(79) + Chr(32) + tablename + Chr(32) + insert_values
        setWriteValues(item, sql_cmd.Parameters)
        Try
            sql_cmd.ExecuteNonQuery()
            ' Reached only when ExecuteNonQuery returned, so 1 reports success without looking at
            ' how many rows were affected.
            result = 1
        Catch ex
        End Try
        db.unlock()
        Return result
    End Function


    ''' <summary>
    ''' Binds the encoded group and then the at value, in that order. It returns the Int32 in column
    ''' 0 of the first row, or -1 when no row comes back or the command fails.
    ''' </summary>
    Private Function retrieveId(ByVal group As String, ByVal at As DateTime) As Integer
        Dim sql_cmd As OdbcCommand
        Dim rs As OdbcDataReader

        Dim results As ArrayList = New ArrayList()
        Dim id As Integer = -1
        db.lock(600)

        sql_cmd = db.CreateCommand
        sql_cmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(105) + Chr(100) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        ' Encoding the name here lets the caller pass the plain group string, consistent with
        ' every other group filter in this class.
        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = at

        Try
            rs = sql_cmd.ExecuteReader
            ' Only the first row is used, and any further rows are ignored.
            If rs.Read Then
                id = rs.GetInt32(0)
            End If
            rs.Close()
        Catch ex As Exception
            ' Closes the reader on the failure path, as the success path does above, provided
            ' ExecuteReader got far enough to assign rs.
            If rs IsNot Nothing Then rs.Close()
        End Try
        db.unlock()
        Return id
    End Function

    ''' <summary>
    ''' Turns each row the command yields into a GroupCAHistory through the two-argument
    ''' setReadValues, so names come back decoded. A failure yields an empty list, or the items read
    ''' before the failure happened.
    ''' </summary>
    Public Function items() As ArrayList
        Dim results As ArrayList = New ArrayList
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(101) + Chr(40) + Chr(84) + Chr(46) + Chr(105) + Chr(100) + Chr(44) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(44) + Chr(84) + Chr(46) + Chr(103) + Chr(105) + Chr(100) + Chr(44) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(44) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116) + Chr(41) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(76) + Chr(69) + Chr(70) + Chr(84) + Chr(32) + Chr(74) + Chr(79) + Chr(73) + Chr(78) + Chr(32) + tablename + Chr(32) + Chr(71) + Chr(32) + Chr(79) + Chr(78) + Chr(32) + Chr(71) + Chr(46) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(84) + Chr(46) + Chr(103) + Chr(105) + Chr(100) + Chr(32)
        Try
            ' The Using block disposes the reader even when setReadValues throws part-way through
            ' a row.
            Using rs As OdbcDataReader = sql_cmd.ExecuteReader
            While rs.Read
                Dim item As GroupCAHistory = New GroupCAHistory()
                setReadValues(rs, item)
                results.Add(item)
            End While
            rs.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return results
    End Function


    ''' <summary>
    ''' Binds id as the only parameter and runs a non-query. Exceptions are swallowed and nothing is
    ''' returned, so callers cannot tell whether anything was removed.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(68) + Chr(69) + Chr(76) + Chr(69) + Chr(84) + Chr(69) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id

        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub removeItemByGroup(ByVal group As String)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(68) + Chr(69) + Chr(76) + Chr(69) + Chr(84) + Chr(69) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        ' The group is bound in encoded form and typed as TEXT_TYPE, so the parameter type follows
        ' the setDB choice.
        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)

        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Builds an item with the two-argument setReadValues from the first row of the command bound
    ''' with id. It returns Nothing when no row comes back or the command fails, so callers must
    ''' check for Nothing before use.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As GroupCAHistory
        Dim result As GroupCAHistory = Nothing
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(101) + Chr(40) + Chr(84) + Chr(46) + Chr(105) + Chr(100) + Chr(44) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(44) + Chr(84) + Chr(46) + Chr(103) + Chr(105) + Chr(100) + Chr(44) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(44) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116) + Chr(41) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(76) + Chr(69) + Chr(70) + Chr(84) + Chr(32) + Chr(74) + Chr(79) + Chr(73) + Chr(78) + Chr(32) + tablename + Chr(32) + Chr(71) + Chr(32) + Chr(79) + Chr(78) + Chr(32) + Chr(71) + Chr(46) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(84) + Chr(46) + Chr(103) + Chr(105) + Chr(100) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(84) + Chr(46) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using rs As OdbcDataReader = sql_cmd.ExecuteReader
            If rs.Read Then
                result = New GroupCAHistory()
                setReadValues(rs, result)
            End If
            rs.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ''' <summary>
    ''' Returns one item per row the command yields with the encoded group bound. Each item carries
    ''' the caller's group string, re-encoded by the three-argument setReadValues, not a name read
    ''' from the row.
    ''' </summary>
    Public Function getItemsByGroup(ByVal group As String) As ArrayList
        Dim sql_cmd As OdbcCommand
        Dim rs As OdbcDataReader

        Dim results As ArrayList = New ArrayList()
        db.lock(600)

        sql_cmd = db.CreateCommand
        sql_cmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_values + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63)

        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)

        Try
            ' rs stays Nothing until ExecuteReader returns, which is why the Catch checks it
            ' before closing.
            rs = sql_cmd.ExecuteReader

            While rs.Read
                Dim cah As GroupCAHistory = New GroupCAHistory()
                setReadValues(rs, cah, group)
                results.Add(cah)
            End While
            rs.Close()

        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()
        End Try
        db.unlock()

        Return results

    End Function

    ''' <summary>
    ''' gid is the only bound parameter. The group argument never reaches the database and only
    ''' labels the items, so a wrong group string yields wrongly named items rather than fewer rows.
    ''' </summary>
    Public Function getItemsByGid(ByVal gid As Integer, ByVal group As String) As ArrayList
        Dim sql_cmd As OdbcCommand
        Dim rs As OdbcDataReader

        Dim results As ArrayList = New ArrayList()
        db.lock(600)

        sql_cmd = db.CreateCommand
        sql_cmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_values + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = gid

        Try
            rs = sql_cmd.ExecuteReader

            While rs.Read
                Dim cah As GroupCAHistory = New GroupCAHistory()
                setReadValues(rs, cah, group)
                results.Add(cah)
            End While
            rs.Close()
        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()
        End Try
        db.unlock()

        Return results
    End Function

    ''' <summary>
    ''' Binds only the encoded group and swallows any error. With no return value, success cannot be
    ''' observed from here.
    ''' </summary>
    Public Sub DeleteAllForGroup(ByVal group As String)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(68) + Chr(69) + Chr(76) + Chr(69) + Chr(84) + Chr(69) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Binds two positional parameters, the encoded group and then before. Swapping them would send
    ''' each value to the other position in the command.
    ''' </summary>
    Public Sub DeleteBeforeDateForGroup(ByVal group As String, ByVal before As Date)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(68) + Chr(69) + Chr(76) + Chr(69) + Chr(84) + Chr(69) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Same shape as DeleteBeforeDateForGroup, with after as the second positional parameter.
    ''' </summary>
    Public Sub DeleteAfterDateForGroup(ByVal group As String, ByVal after As Date)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(68) + Chr(69) + Chr(76) + Chr(69) + Chr(84) + Chr(69) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Binds three positional parameters: the encoded group, d_from, then d_to. Passing the two
    ''' dates in the other order changes which value lands in each position.
    ''' </summary>
    Public Sub DeleteFromToDateForGroup(ByVal group As String, ByVal d_from As Date, ByVal d_to As Date)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(68) + Chr(69) + Chr(76) + Chr(69) + Chr(84) + Chr(69) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = d_from
        sql_cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = d_to
        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Binds the three setWriteValues parameters, then cah.getId as a fourth. This relies on
    ''' setWriteValues never adding the id itself.
    ''' </summary>
    Public Sub update(ByRef cah As GroupCAHistory)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(85) + Chr(80) + Chr(68) + Chr(65) + Chr(84) + Chr(69) + Chr(32) + tablename + Chr(32) + Chr(83) + Chr(69) + Chr(84) + Chr(32) + update_values + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        setWriteValues(cah, sql_cmd.Parameters)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = cah.getId
        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' On failure the id on the caller's object is overwritten with -1. That is the only
            ' failure signal update gives, and a caller reusing the object afterwards holds a
            ' negative id.
            cah.setId(-1)
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Parameters are bound as current, stamp, then id, which is not the order of the method's own
    ''' arguments. Because ODBC binds by position, the command text must expect that sequence and
    ''' not the signature's.
    ''' </summary>
    Public Sub updateGroupCurrentById(ByVal id As Integer, ByVal current As Integer, ByVal stamp As DateTime)
        db.lock(600)
        Dim sql_cmd As OdbcCommand = db.CreateCommand
        sql_cmd.CommandText = Chr(85) + Chr(80) + Chr(68) + Chr(65) + Chr(84) + Chr(69) + Chr(32) + tablename + Chr(32) + Chr(83) + Chr(69) + Chr(84) + Chr(32) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(44) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + Chr(105) + Chr(100) + Chr(32) + Chr(61) + Chr(32) + Chr(63)
        sql_cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        sql_cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        sql_cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            sql_cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' The group argument decides both the column set and the read path. With a group, rows use
    ''' select_values and are filled by setReadValues. With Nothing, two columns are read and the
    ''' items get fixed id, gid and name values. before and after are optional bounds, with New
    ''' DateTime() meaning unset; when both are unset, no command runs and the list comes back
    ''' empty.
    ''' </summary>
    Public Function getItemsBetweenDatesForGroup(ByVal group As String, ByVal before As DateTime, _
                                                 ByVal after As DateTime) As ArrayList

        Dim items As ArrayList = New ArrayList
        ' New DateTime() has Ticks 0, and no DateTime can compare lower. The final Else is
        ' therefore reached exactly when both bounds equal this value.
        Dim zero_dtime As DateTime = New DateTime() ' really needed, this is the MinValue
        Dim select_cols As String
        Dim where_group As String
        Dim order_by As String

        ' With a group, order_by stays empty. Without one, where_group is empty and order_by is
        ' set, so ordering text is added only in the group-less case.
        If Not group Is Nothing Then
            select_cols = select_values
            where_group = Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32)
            order_by = String.Empty
        Else
            select_cols = Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(44) + Chr(32) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116)
            where_group = String.Empty
            order_by = Chr(32) + Chr(79) + Chr(82) + Chr(68) + Chr(69) + Chr(82) + Chr(32) + Chr(66) + Chr(89) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112)
        End If
        db.lock(600)

        Dim sqlcmd As OdbcCommand = db.CreateCommand()
        ' Both bounds are set here. The parameters are the encoded group when present, then after,
        ' then before. Example: with a group and both dates, three parameters are bound; with
        ' group Nothing, two.
        If before > zero_dtime And after > zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            ' after is bound ahead of before. Swapping these two lines would swap which bound each
            ' date fills.
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf before > zero_dtime And after = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf after > zero_dtime And before = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + order_by
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else    ' case where both dates not specified: return none
            ' Releases the lock here because this early return skips the unlock at the end of the
            ' method.
            db.unlock()
            Return items
        End If
        Try
            ' If an exception is thrown mid-read, the items already added stay in the list. A
            ' partial result then looks the same as a short one to the caller.
            Using rs As OdbcDataReader = sqlcmd.ExecuteReader
            While rs.Read
                Dim cah As GroupCAHistory = New GroupCAHistory()
                If Not group Is Nothing Then
                    setReadValues(rs, cah, group)
                Else
                    ' Group-less rows carry no id, gid or name, so -1, -1 and "n/a" are set. The
                    ' time stamp and current come from ordinals 0 and 1 of the two-column
                    ' select_cols.
                    cah.setId(-1)
                    cah.setGid(-1)
                    cah.setTimeStamp(rs.GetDateTime(0))
                    cah.setGroupCurrent(rs.GetInt32(1))
                    cah.setGroupname("n/a")
                End If
                items.Add(cah)
            End While
            rs.Close()
            End Using
        Catch at_ex As Exception
        End Try
        db.unlock()
        Return items
    End Function

    ''' <summary>
    ''' Picks the paging variant from UtilClass.getDbType on the wrapper's Connection. It takes no
    ''' lock itself, because each variant locks and unlocks on its own.
    ''' </summary>
    Public Function getItemsBetweenDatesForGroup(ByVal group As String, ByVal before As DateTime, _
                                                 ByVal after As DateTime, ByVal start As Integer, ByVal limit As Integer, _
                                                 ByVal descend As Boolean) As ArrayList

        Dim db_kind As UtilClass.DB_TYPE
        Dim conn As OdbcConnection = db.Connection
        db_kind = UtilClass.getDbType(conn)

        If db_kind = UtilClass.DB_TYPE.ACCESS Then
            ' The Access variant has no start argument, so start is not passed on.
            Return getItemsBetweenDatesForGroup_Access(group, before, after, limit, descend)
        ElseIf db_kind = UtilClass.DB_TYPE.MYSQL Then
            Return getItemsBetweenDatesForGroup_MySQL(group, before, after, start, limit, descend)
        Else
            ' Any database kind other than ACCESS or MYSQL gets an empty list, and no command is
            ' run.
            Return New ArrayList
        End If

    End Function

    ''' <summary>
    ''' Uses the same bounds and group handling as the three-argument getItemsBetweenDatesForGroup.
    ''' It adds a descending suffix when descend is True and binds start and limit as the last two
    ''' Int parameters. Example: with a group and both dates, five parameters are bound in the order
    ''' encoded group, after, before, start, limit; with group Nothing, four.
    ''' </summary>
    Public Function getItemsBetweenDatesForGroup_MySQL(ByVal group As String, ByVal before As DateTime, _
                                                 ByVal after As DateTime, ByVal start As Integer, ByVal limit As Integer, _
                                                 ByVal descend As Boolean) As ArrayList

        Dim items As ArrayList = New ArrayList
        Dim zero_dtime As DateTime = New DateTime() ' really needed, this is the MinValue
        Dim select_cols As String
        Dim where_group As String
        Dim order_by As String

        If Not group Is Nothing Then
            select_cols = select_values
            where_group = Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32)
            order_by = String.Empty
        Else
            select_cols = Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(44) + Chr(32) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116)
            where_group = String.Empty
            order_by = Chr(32) + Chr(79) + Chr(82) + Chr(68) + Chr(69) + Chr(82) + Chr(32) + Chr(66) + Chr(89) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112)
        End If
        db.lock(600)

        Dim sqlcmd As OdbcCommand = db.CreateCommand()
        If before > zero_dtime And after > zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by
            ' The descending suffix is appended after order_by whether or not order_by is empty.
            If descend Then
                sqlcmd.CommandText = sqlcmd.CommandText + Chr(32) + Chr(68) + Chr(69) + Chr(83) + Chr(67)
            End If
            ' This text is appended in all three branches after the optional suffix. start and
            ' limit are always the last two parameters bound.
            sqlcmd.CommandText = sqlcmd.CommandText + Chr(32) + Chr(76) + Chr(73) + Chr(77) + Chr(73) + Chr(84) + Chr(32) + Chr(63) + Chr(32) + Chr(44) + Chr(32) + Chr(63)
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' start is bound before limit, and both come after the dates.
            sqlcmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            sqlcmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
        ElseIf before > zero_dtime And after = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by
            If descend Then
                sqlcmd.CommandText = sqlcmd.CommandText + Chr(32) + Chr(68) + Chr(69) + Chr(83) + Chr(67)
            End If
            sqlcmd.CommandText = sqlcmd.CommandText + Chr(32) + Chr(76) + Chr(73) + Chr(77) + Chr(73) + Chr(84) + Chr(32) + Chr(63) + Chr(32) + Chr(44) + Chr(32) + Chr(63)
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            sqlcmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            sqlcmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
        ElseIf after > zero_dtime And before = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + order_by
            If descend Then
                sqlcmd.CommandText = sqlcmd.CommandText + Chr(32) + Chr(68) + Chr(69) + Chr(83) + Chr(67)
            End If
            sqlcmd.CommandText = sqlcmd.CommandText + Chr(32) + Chr(76) + Chr(73) + Chr(77) + Chr(73) + Chr(84) + Chr(32) + Chr(63) + Chr(32) + Chr(44) + Chr(32) + Chr(63)
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            sqlcmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
        Else    ' case where both dates not specified: return none
            db.unlock()
            Return items
        End If
        Try
            Using rs As OdbcDataReader = sqlcmd.ExecuteReader
            While rs.Read
                Dim cah As GroupCAHistory = New GroupCAHistory()
                If Not group Is Nothing Then
                    setReadValues(rs, cah, group)
                Else
                    cah.setId(-1)
                    cah.setGid(-1)
                    cah.setTimeStamp(rs.GetDateTime(0))
                    cah.setGroupCurrent(rs.GetInt32(1))
                    cah.setGroupname("n/a")
                End If
                items.Add(cah)
            End While
            rs.Close()
            End Using
        Catch at_ex As Exception
        End Try
        db.unlock()
        Return items
    End Function

    ''' <summary>
    ''' limit and the descending choice are written into the command text through String.Format
    ''' instead of being bound. Only the group and the dates become parameters.
    ''' </summary>
    Public Function getItemsBetweenDatesForGroup_Access(ByVal group As String, ByVal before As DateTime, _
                                    ByVal after As DateTime, ByVal limit As Integer, _
                                    ByVal descend As Boolean) As ArrayList

        Dim items As ArrayList = New ArrayList
        Dim zero_dtime As DateTime = New DateTime()
        Dim order_by As String = String.Empty           ' need order_by keyword for Microsoft Access
        Dim select_cols As String
        Dim where_group As String
        ' Non-empty only when group is Nothing, mirroring order_by in the other listing methods.
        Dim order_by_time As String                    ' other part of orderby clause

        If Not group Is Nothing Then
            select_cols = select_values
            where_group = Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32)
            order_by_time = String.Empty
        Else
            select_cols = Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(44) + Chr(32) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116)
            where_group = String.Empty
            order_by_time = Chr(32) + Chr(79) + Chr(82) + Chr(68) + Chr(69) + Chr(82) + Chr(32) + Chr(66) + Chr(89) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112)
        End If
        db.lock(600)

        Dim sqlcmd As OdbcCommand = db.CreateCommand()
        ' order_by gets its text only when descend is True. Otherwise it stays String.Empty and
        ' adds nothing to the command.
        If descend Then
            order_by = Chr(32) + Chr(68) + Chr(69) + Chr(83) + Chr(67)
        End If
        If before > zero_dtime And after > zero_dtime Then
            ' String.Format receives limit and order_by as its two arguments. limit is an Integer,
            ' so only a formatted number enters the text. The group and dates are then bound as in
            ' the other variants, with after ahead of before.
            sqlcmd.CommandText = String.Format(Chr(84) + Chr(79) + Chr(80) + Chr(32) + Chr(123) + Chr(48) + Chr(125) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by_time + Chr(32) + Chr(123) + Chr(49) + Chr(125) + Chr(125), limit, order_by)
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf before > zero_dtime And after = zero_dtime Then
            sqlcmd.CommandText = String.Format(Chr(84) + Chr(79) + Chr(80) + Chr(32) + Chr(123) + Chr(48) + Chr(125) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by_time + Chr(32) + Chr(123) + Chr(49) + Chr(125) + Chr(125), limit, order_by)
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf after > zero_dtime And before = zero_dtime Then
            sqlcmd.CommandText = String.Format(Chr(84) + Chr(79) + Chr(80) + Chr(32) + Chr(123) + Chr(48) + Chr(125) + Chr(32) + select_cols + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + order_by_time + Chr(32) + Chr(123) + Chr(49) + Chr(125) + Chr(125), limit, order_by)
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else    ' case where both dates not specified: return none
            db.unlock()
            Return items
        End If
        Try
            Using rs As OdbcDataReader = sqlcmd.ExecuteReader
            While rs.Read
                Dim cah As GroupCAHistory = New GroupCAHistory()
                If Not group Is Nothing Then
                    setReadValues(rs, cah, group)
                Else
                    cah.setId(-1)
                    cah.setGid(-1)
                    cah.setTimeStamp(rs.GetDateTime(0))
                    cah.setGroupCurrent(rs.GetInt32(1))
                    cah.setGroupname("n/a")
                End If
                items.Add(cah)
            End While
            rs.Close()
            End Using
        Catch at_ex As Exception
        End Try
        db.unlock()
        Return items
    End Function

    ''' <summary>
    ''' Returns the largest value found in column 0 across the rows the command yields. It returns 0
    ''' when both bounds are unset, no row comes back, or the command fails.
    ''' </summary>
    Public Function getItemCountBetweenDatesForGroup(ByVal group As String, ByVal before As DateTime, _
                                                     ByVal after As DateTime) As Integer
        Dim zero_dtime As DateTime = New DateTime()
        Dim nrow_cnt As Integer = 0
        Dim select_cols As String
        Dim where_group As String

        ' Here select_cols is spliced in where the listing methods splice where_group, and
        ' where_group is appended at the very end. The two names do not match their positions in
        ' this method.
        If Not group Is Nothing Then
            select_cols = Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32)
            where_group = String.Empty
        Else
            select_cols = String.Empty
            where_group = Chr(32) + Chr(71) + Chr(32) + Chr(82) + Chr(79) + Chr(85) + Chr(80) + Chr(32) + Chr(66) + Chr(89) + Chr(32) + Chr(80) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101)
        End If
        db.lock(600)

        Dim sqlcmd As OdbcCommand = db.CreateCommand()
        If before > zero_dtime And after > zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(67) + Chr(79) + Chr(85) + Chr(78) + Chr(84) + Chr(32) + Chr(94) + Chr(40) + Chr(41) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + select_cols + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + where_group
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf before > zero_dtime And after = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(67) + Chr(79) + Chr(85) + Chr(78) + Chr(84) + Chr(32) + Chr(94) + Chr(40) + Chr(41) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + select_cols + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + where_group
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf after > zero_dtime And before = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(67) + Chr(79) + Chr(85) + Chr(78) + Chr(84) + Chr(32) + Chr(94) + Chr(40) + Chr(41) + Chr(32) + Chr(70) + Chr(82) + Chr(79) + Chr(77) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + select_cols + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + where_group
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else    ' case where both dates not specified: return none
            db.unlock()
            Return 0
        End If
        Try
            ' Reset to 0 so that a failure before the first row still returns 0.
            nrow_cnt = 0
            Using rs As OdbcDataReader = sqlcmd.ExecuteReader
            While rs.Read
                Dim current As Integer = rs.GetInt32(0)
                ' Keeps the maximum rather than a sum, so with several rows the result is the
                ' largest single value. Example: rows 3, 7 and 5 give 7.
                If current > nrow_cnt Then
                    nrow_cnt = current
                End If
            End While
            rs.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return nrow_cnt
    End Function

    ''' <summary>
    ''' Sums column 0, read as a Single, over every returned row. It uses the same three bound
    ''' shapes and the same empty-bounds rule as the listing methods. Example: rows 1.5 and 2.0
    ''' return 3.5, while no rows, unset bounds or a failure before the first row return 0.
    ''' </summary>
    Public Function getAccuCurrentBetweenDatesForGroup(ByVal group As String, ByVal before As DateTime, _
                                                       ByVal after As DateTime) As Single
        Dim zero_dtime As DateTime = New DateTime()
        Dim accu_cnt As Single = 0.0
        Dim select_cols As String
        Dim where_group As String
        Dim order_by As String

        If Not group Is Nothing Then
            ' Only where_group and order_by are concatenated into the commands below.
            select_cols = select_values
            where_group = Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32)
            order_by = String.Empty
        Else
            select_cols = Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(44) + Chr(32) + Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(67) + Chr(117) + Chr(114) + Chr(114) + Chr(101) + Chr(110) + Chr(116)
            where_group = String.Empty
            order_by = Chr(32) + Chr(79) + Chr(82) + Chr(68) + Chr(69) + Chr(82) + Chr(32) + Chr(66) + Chr(89) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112)
        End If
        db.lock(600)

        Dim sqlcmd As OdbcCommand = db.CreateCommand()
        If before > zero_dtime And after > zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(87) + Chr(81) + Chr(44) + Chr(65) + Chr(118) + Chr(103) + Chr(40) + Chr(91) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf before > zero_dtime And after = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(87) + Chr(81) + Chr(44) + Chr(65) + Chr(118) + Chr(103) + Chr(40) + Chr(91) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + order_by
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf after > zero_dtime And before = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(87) + Chr(81) + Chr(44) + Chr(65) + Chr(118) + Chr(103) + Chr(40) + Chr(91) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + where_group + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + order_by
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after

        Else    ' case where both dates not specified: return none
            db.unlock()
            Return 0.0
        End If
        Try
            ' Reset before reading. If an exception is thrown after some rows, the sum accumulated
            ' so far is returned, because the Catch leaves accu_cnt untouched.
            accu_cnt = 0.0
            Using rs As OdbcDataReader = sqlcmd.ExecuteReader
            While rs.Read
                ' GetFloat already returns a Single, so the CType does not change the value added.
                accu_cnt = accu_cnt + CType(rs.GetFloat(0), Single)
            End While
            rs.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return accu_cnt
    End Function

    ''' <summary>
    ''' Uses the same summing loop as getAccuCurrentBetweenDatesForGroup, but with select_cols and
    ''' where_group in the swapped positions used by getItemCountBetweenDatesForGroup. The result is
    ''' the sum of column 0 over all rows, so it equals one row's value only when exactly one row
    ''' comes back.
    ''' </summary>
    Public Function getAvgCurrentBetweenDatesForGroup(ByVal group As String, ByVal before As DateTime, _
                                                      ByVal after As DateTime) As Single
        Dim zero_dtime As DateTime = New DateTime()
        Dim accu_cnt As Single = 0.0
        Dim select_cols As String
        Dim where_group As String

        If Not group Is Nothing Then
            ' As in getItemCountBetweenDatesForGroup, select_cols goes into the middle of the
            ' command and where_group goes at the end.
            select_cols = Chr(84) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101) + Chr(32) + Chr(61) + Chr(32)
            where_group = String.Empty
        Else
            select_cols = String.Empty
            where_group = Chr(32) + Chr(71) + Chr(32) + Chr(82) + Chr(79) + Chr(85) + Chr(80) + Chr(32) + Chr(66) + Chr(89) + Chr(32) + Chr(80) + Chr(46) + Chr(103) + Chr(114) + Chr(111) + Chr(117) + Chr(112) + Chr(110) + Chr(97) + Chr(109) + Chr(101)
        End If
        db.lock(600)

        Dim sqlcmd As OdbcCommand = db.CreateCommand()
        If before > zero_dtime And after > zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(65) + Chr(118) + Chr(103) + Chr(40) + Chr(91) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + select_cols + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + Chr(32) + Chr(65) + Chr(78) + Chr(68) + Chr(32) + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + where_group
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf before > zero_dtime And after = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(65) + Chr(118) + Chr(103) + Chr(40) + Chr(91) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + select_cols + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(60) + Chr(61) + Chr(32) + Chr(63) + where_group
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        ElseIf after > zero_dtime And before = zero_dtime Then
            sqlcmd.CommandText = Chr(83) + Chr(69) + Chr(76) + Chr(69) + Chr(67) + Chr(84) + Chr(32) + Chr(65) + Chr(118) + Chr(103) + Chr(40) + Chr(91) + Chr(32) + tablename + Chr(32) + Chr(84) + Chr(32) + Chr(87) + Chr(72) + Chr(69) + Chr(82) + Chr(69) + Chr(32) + select_cols + Chr(84) + Chr(46) + Chr(116) + Chr(105) + Chr(109) + Chr(101) + Chr(83) + Chr(116) + Chr(97) + Chr(109) + Chr(112) + Chr(32) + Chr(62) + Chr(61) + Chr(32) + Chr(63) + where_group
            If Not group Is Nothing Then
                sqlcmd.Parameters.Add(String.Empty, TEXT_TYPE).Value = UtilClass.StringToBase64(group)
            End If
            sqlcmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else    ' case where both dates not specified: return none
            db.unlock()
            Return 0.0
        End If
        Try
            Using rs As OdbcDataReader = sqlcmd.ExecuteReader
            ' Reset only after ExecuteReader succeeds. A failure in ExecuteReader leaves the
            ' initial 0.0 in place, so the result is 0 either way.
            accu_cnt = 0.0
            While rs.Read
                ' Every row adds to the total. With several rows the result is their sum, for
                ' example 2.0 and 4.0 give 6.0.
                accu_cnt = accu_cnt + CType(rs.GetFloat(0), Single)
            End While
            rs.Close()
            End Using
        Catch ex As Exception
        End Try
        ' Released after the Try, covering both the read and any swallowed failure.
        db.unlock()
        Return accu_cnt
    End Function

End Class
