' ODBC data access for the group_ca_result table, whose rows pair a group id (gid) and a calendar
' day (year, month, day) with a 64-bit group_cxdegree value. setDB has to be called first, because
' every other method works through the shared db wrapper. Each method takes the wrapper's lock,
' builds a command with positional ? markers, runs it inside a Try that swallows any exception,
' and then unlocks. Failures therefore show up only as -1, Nothing, an empty or partial list, or
' no effect at all. The upsert methods look up the four-part key with getIdBy4Key and then call
' either persist or an update. The date-range methods compare days packed into one integer,
' year*10000 + month*100 + day.
Imports System.Data.Odbc
Imports BaseClasses


Public Class DaoGroupCAResult

    'datatypo pro parametr (jiny pro mysql a jiny pro mssql) 
    Private db As OdbcConnectionWrapper
    ''' <summary>
    ''' Concatenated straight into every SQL text, so it must be a valid table name.
    ''' </summary>
    Private tablename As String = "group_ca_result"
    Private fname_all As String = "*"
    ''' <summary>
    ''' Five positional markers, one for each column listed in persist's INSERT, filled in the same
    ''' order by setParams.
    ''' </summary>
    Private insert_values As String = "(?,?,?,?,?)"
    Private tablename_grouping As String = "grouping"

    ''' <summary>
    ''' Column names used to build SQL text. The IDX_ ordinals below must match these same columns
    ''' as SELECT * returns them.
    ''' </summary>
    Private Const fname_id As String = "id"
    Private Const fname_gid As String = "gid"
    Private Const fname_year As String = "year"
    Private Const fname_month As String = "month"
    Private Const fname_day As String = "day"
    Private Const fname_group_cxdegree As String = "group_cxdegree"

    ''' <summary>
    ''' Ordinals used by setFields on SELECT * rows. They assume the table's column order is id,
    ''' gid, year, month, day, group_cxdegree.
    ''' </summary>
    Private IDX_id As Integer = 0
    Private IDX_gid As Integer = 1
    Private IDX_year As Integer = 2
    Private IDX_month As Integer = 3
    Private IDX_day As Integer = 4
    Private IDX_group_cxdegree As Integer = 5

    ' prekonani problemu s datovymi typy mezi mysql a mssql 
    Private MSSQL As Boolean = False
    ''' <summary>
    ''' Starts as Text and becomes NVarChar only through setDB with UseMSSQL set to True.
    ''' </summary>
    Private wildcard As OdbcType = OdbcType.Text


    ' nastavi parametry pro insert
    Private Sub setParams(ByRef d As GroupCAResult, ByRef m As OdbcParameterCollection)
        m.Add("", OdbcType.Int).Value = d.getGid()
        m.Add("", OdbcType.Int).Value = d.getYear()
        m.Add("", OdbcType.Int).Value = d.getMonth()
        m.Add("", OdbcType.Int).Value = d.getDay()
        m.Add("", OdbcType.BigInt).Value = d.getGroupCxdegree()
    End Sub

    ' naplni objekt daty z databaze 
    Private Sub setFields(ByRef Reader As OdbcDataReader, ByRef item As GroupCAResult)
        item.setId(Reader.GetInt32(IDX_id))
        item.setGid(Reader.GetInt32(IDX_gid))
        item.setYear(Reader.GetInt32(IDX_year))
        item.setMonth(Reader.GetInt32(IDX_month))
        item.setDay(Reader.GetInt32(IDX_day))
        item.setGroupCxdegree(Reader.GetInt64(IDX_group_cxdegree))

    End Sub

    ' nastavi databazove pripojeni
    ' je-li UseMSSQL true, pouzije se jiny datovy typ pro odbc 
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        db = dbp
        If (UseMSSQL) Then
            MSSQL = UseMSSQL
            wildcard = OdbcType.NVarChar
        End If
    End Sub

    ' spocita pocet zapasu v tabulce tablename 
    Public Function count() As Integer

        Dim result As Integer

        ' Every method holds this lock while it creates and runs its command, and releases it with
        ' unlock afterwards.
        db.lock(600)
        Dim sql As OdbcCommand
        sql = db.CreateCommand()
        sql.CommandText = "SELECT COUNT(*) FROM " & tablename

        Try

            result = CInt(sql.ExecuteScalar())
        Catch e As Exception    ' setkani s db 
            result = -1
        End Try
        db.unlock()

        Return result

    End Function

    ' Vlozi do databaze novy historicky zapas
    ' v pripade uspechu vrati id noveho zapasu
    ' jinak vrati -1
    Public Function persist(ByRef item As GroupCAResult) As Integer

        Dim sql As OdbcCommand
        Dim ret As Integer = -1
        Dim changedRows As Integer = 0

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "INSERT INTO " & tablename & " (" & fname_gid & "," &
            fname_year & "," & fname_month & "," & fname_day & "," &
            fname_group_cxdegree & ") VALUES " &
            insert_values
        ' Runs outside the Try, so an exception from the item's getters propagates while the lock
        ' is still taken.
        setParams(item, sql.Parameters)

        Try
            sql.ExecuteNonQuery()
            changedRows = 1
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

        ' ziskani noveho id 
        If (changedRows > 0) Then
            ret = getIdBy4Key(item.getGid(), item.getYear(), item.getMonth(), item.getDay())
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Returns the id of the first row the database returns for gid. It returns -1 when there is no
    ''' match or when the query fails.
    ''' </summary>
    Private Function getId(ByVal gid As Integer) As Integer
        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList
        Dim id As Integer = -1

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "SELECT " & fname_id & " FROM " &
            tablename & " WHERE " & fname_gid & " = ?"

        sql.Parameters.Add("", OdbcType.Int).Value = gid

        Try
            Reader = sql.ExecuteReader()

            ' Only the first row is used, even if several rows share the gid.
            If (Reader.Read()) Then

                id = Reader.GetInt32(0)
            End If

            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return id

    End Function

    ''' <summary>
    ''' Returns every row as GroupCAResult, highest id first. After an error partway through, the
    ''' rows read so far are returned.
    ''' </summary>
    Public Function items() As ArrayList

        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "SELECT " & fname_all & " FROM " &
            tablename & " ORDER BY " & fname_id & " DESC"

        Try
            Reader = sql.ExecuteReader()

            While Reader.Read()
                Dim vse As New GroupCAResult
                setFields(Reader, vse)
                result.Add(vse)
            End While
            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return result

    End Function

    ' smaze vsechny zapasy s danym id
    Public Sub removeAt(ByVal id As Integer)

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " &
            tablename & " WHERE " & fname_id & " = ?"

        cmd.Parameters.Add("", OdbcType.Int).Value = id

        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

    End Sub

    ''' <summary>
    ''' Runs the same DELETE by gid as DeleteAllForGid, removing every date stored for the group.
    ''' </summary>
    Public Sub removeItemByGid(ByVal gid As Integer)

        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " &
            tablename & " WHERE " & fname_gid & " = ?"

        cmd.Parameters.Add("", OdbcType.Int).Value = gid

        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

    End Sub

    ' vrati zapas z db
    Public Function itemAt(ByVal id As Integer) As GroupCAResult
        Dim Reader As OdbcDataReader
        Dim result As GroupCAResult = Nothing

        db.lock(600)
        Dim sql As OdbcCommand = db.CreateCommand()
        sql.CommandText = "SELECT " & fname_all & " FROM " &
            tablename & " WHERE " & fname_id & " = ?"

        sql.Parameters.Add("", OdbcType.Int).Value = id

        Try
            Reader = sql.ExecuteReader()

            If (Reader.Read()) Then
                result = New GroupCAResult
                setFields(Reader, result)
            End If
            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return result

    End Function

    ''' <summary>
    ''' The query has no ORDER BY, so rows arrive in whatever order the database returns them.
    ''' </summary>
    Public Function getItemsByGid(ByVal gid As Integer) As ArrayList

        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "SELECT " & fname_all & " FROM " &
            tablename & " WHERE " & fname_gid & " = ?"

        sql.Parameters.Add("", OdbcType.Int).Value = gid

        Try
            Reader = sql.ExecuteReader()

            While Reader.Read()
                Dim vse As New GroupCAResult
                setFields(Reader, vse)
                result.Add(vse)
            End While
            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return result

    End Function

    ' kontroluje, zda ma vkladany radek identickou primarni klíč
    Private Function getIdBy4Key(ByVal gid As Integer, ByVal year As Integer,
                                 ByVal month As Integer, day As Integer) As Integer
        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList
        Dim id As Integer = -1

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "SELECT " & fname_id & " FROM " &
            tablename & " WHERE " & fname_gid & " = ?" &
            " AND " & fname_year & " = ? AND " & fname_month & " = ?" &
            " AND " & fname_day & " = ?"

        sql.Parameters.Add("", OdbcType.Int).Value = gid
        sql.Parameters.Add("", OdbcType.Int).Value = year
        sql.Parameters.Add("", OdbcType.Int).Value = month
        sql.Parameters.Add("", OdbcType.Int).Value = day

        Try
            Reader = sql.ExecuteReader()

            If (Reader.Read()) Then

                id = Reader.GetInt32(0)
            End If

            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return id

    End Function

    ''' <summary>
    ''' Overwrites group_cxdegree (it does not add to it) on every row that matches the four-part
    ''' key.
    ''' </summary>
    Private Sub updateCxdegree(ByVal cxdegree As Long, ByVal gid As Integer,
                                ByVal year As Integer, ByVal month As Integer, day As Integer)
        db.lock(600)
        Dim sql As OdbcCommand = db.CreateCommand()
        sql.CommandText = "UPDATE " & tablename & " SET " &
            fname_group_cxdegree & " = ?" &
            " WHERE " & fname_gid & " = ?" &
            " AND " & fname_year & " = ? AND " & fname_month & " = ?" &
            " AND " & fname_day & " = ?"

        sql.Parameters.Add("", OdbcType.BigInt).Value = cxdegree
        sql.Parameters.Add("", OdbcType.Int).Value = gid
        sql.Parameters.Add("", OdbcType.Int).Value = year
        sql.Parameters.Add("", OdbcType.Int).Value = month
        sql.Parameters.Add("", OdbcType.Int).Value = day
        Try
            sql.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

    End Sub

    ''' <summary>
    ''' Stores cxdegree as the value for the gid and date. A -1 lookup, which also happens when the
    ''' lookup query fails, leads to an insert through persist; otherwise the existing row is
    ''' overwritten. Lookup and write take the lock separately, so two concurrent callers can both
    ''' insert the same key.
    ''' </summary>
    Public Sub addCxdegreeForGidAndDate(ByVal cxdegree As Long, ByVal gid As Integer,
                                        ByVal year As Integer, ByVal month As Integer, day As Integer)
        Dim id As Integer
        id = getIdBy4Key(gid, year, month, day)

        If (id = -1) Then
            Dim newItem As New GroupCAResult
            newItem.setGroupCxdegree(cxdegree)
            newItem.setGid(gid)
            newItem.setYear(year)
            newItem.setMonth(month)
            newItem.setDay(day)
            persist(newItem)
        Else
            updateCxdegree(cxdegree, gid, year, month, day)
        End If

    End Sub


    ''' <summary>
    ''' Removes every row for the group, whatever its date. Errors are ignored.
    ''' </summary>
    Public Sub DeleteAllForGid(ByVal gid As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " &
            tablename & " WHERE " & fname_gid & " = ?"

        cmd.Parameters.Add("", OdbcType.Int).Value = gid

        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Rows are compared as packed integers. Month 11, day 5 of year Y packs to Y*10000 + 1105;
    ''' because month and day each fit in two digits, packed values sort in calendar order. The
    ''' comparison is strict, so the before day itself is kept.
    ''' </summary>
    Public Sub DeleteBeforeDateForGid(ByVal gid As Integer, before As Date)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " &
            tablename & " WHERE " & fname_gid & " = ?" &
        " AND " & fname_year & " * 10000 + " & fname_month & " * 100 + " & fname_day & " < ?"
        cmd.Parameters.Add("", OdbcType.Int).Value = gid
        cmd.Parameters.Add("", OdbcType.Int).Value = before.Year * 10000 + before.Month * 100 + before.Day
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

    End Sub

    ''' <summary>
    ''' Strictly greater, so the after day itself is kept.
    ''' </summary>
    Public Sub DeleteAfterDateForGid(ByVal gid As Integer, after As Date)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " &
            tablename & " WHERE " & fname_gid & " = ?" &
        " AND " & fname_year & " * 10000 + " & fname_month & " * 100 + " & fname_day & " > ?"
        cmd.Parameters.Add("", OdbcType.Int).Value = gid
        cmd.Parameters.Add("", OdbcType.Int).Value = after.Year * 10000 + after.Month * 100 + after.Day
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Deletes the half-open range: d_from is included and d_to is excluded. If d_to is not later
    ''' than d_from, nothing matches.
    ''' </summary>
    Public Sub DeleteFromToDateForGid(ByVal gid As Integer, d_from As Date, d_to As Date)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " &
            tablename & " WHERE " & fname_gid & " = ?" &
        " AND " & fname_year & " * 10000 + " & fname_month & " * 100 + " & fname_day & " >= ?" &
        " AND " & fname_year & " * 10000 + " & fname_month & " * 100 + " & fname_day & " < ?"
        cmd.Parameters.Add("", OdbcType.Int).Value = gid
        cmd.Parameters.Add("", OdbcType.Int).Value = d_from.Year * 10000 + d_from.Month * 100 + d_from.Day
        cmd.Parameters.Add("", OdbcType.Int).Value = d_to.Year * 10000 + d_to.Month * 100 + d_to.Day
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Runs the same statement as updateCxdegree: wps replaces group_cxdegree on rows matching gid
    ''' and the exact day.
    ''' </summary>
    Private Sub updateAccuPowerSum(ByVal wps As Long, ByVal gid As Integer,
                                ByVal year As Integer, ByVal month As Integer, day As Integer)
        db.lock(600)
        Dim sql As OdbcCommand = db.CreateCommand()
        sql.CommandText = "UPDATE " & tablename & " SET " &
            fname_group_cxdegree & " = ?" &
            " WHERE " & fname_gid & " = ?" &
            " AND " & fname_year & " = ? AND " & fname_month & " = ?" &
            " AND " & fname_day & " = ?"

        sql.Parameters.Add("", OdbcType.BigInt).Value = wps
        sql.Parameters.Add("", OdbcType.Int).Value = gid
        sql.Parameters.Add("", OdbcType.Int).Value = year
        sql.Parameters.Add("", OdbcType.Int).Value = month
        sql.Parameters.Add("", OdbcType.Int).Value = day
        Try
            sql.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

    End Sub

    ''' <summary>
    ''' Sets the same wps on every row of the group across all dates, because only gid is in the
    ''' WHERE clause.
    ''' </summary>
    Private Sub updateAccuPowerSum(ByVal gid As Integer, ByVal wps As Long)
        db.lock(600)
        Dim sql As OdbcCommand = db.CreateCommand()
        sql.CommandText = "UPDATE " & tablename & " SET " &
            fname_group_cxdegree & " = ?" &
            " WHERE " & fname_gid & " = ?"

        sql.Parameters.Add("", OdbcType.BigInt).Value = wps
        sql.Parameters.Add("", OdbcType.Int).Value = gid
        Try
            sql.ExecuteNonQuery()
        Catch e As Exception    ' setkani s db 
        End Try
        db.unlock()

    End Sub


    ''' <summary>
    ''' Same insert-or-overwrite flow as addCxdegreeForGidAndDate, storing wps in group_cxdegree and
    ''' using updateAccuPowerSum for existing rows.
    ''' </summary>
    Public Sub addWPS2Gid(ByVal wps As Long, ByVal gid As Integer,
                          y As Integer, m As Integer, d As Integer)

        Dim id As Integer
        id = getIdBy4Key(gid, y, m, d)

        If (id = -1) Then
            Dim newItem As New GroupCAResult
            newItem.setGroupCxdegree(wps)
            newItem.setGid(gid)
            newItem.setYear(y)
            newItem.setMonth(m)
            newItem.setDay(d)
            persist(newItem)
        Else
            updateAccuPowerSum(wps, gid, y, m, d)
        End If

    End Sub

    ''' <summary>
    ''' Binds the string gsq to an Int parameter for gid. Like getIdBy4Key, it returns the first
    ''' matching id, or -1 when nothing matches or the query fails.
    ''' </summary>
    Private Function getIdByGCSQ(ByVal gsq As String,
                                ByVal year As Integer, ByVal month As Integer, day As Integer) As Integer
        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList
        Dim id As Integer = -1

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "SELECT " & fname_id & " FROM " &
            tablename & " WHERE " & fname_gid & " = ?" &
            " AND " & fname_year & " = ? AND " & fname_month & " = ?" &
            " AND " & fname_day & " = ?"

        sql.Parameters.Add("", OdbcType.Int).Value = gsq
        sql.Parameters.Add("", OdbcType.Int).Value = year
        sql.Parameters.Add("", OdbcType.Int).Value = month
        sql.Parameters.Add("", OdbcType.Int).Value = day

        Try
            Reader = sql.ExecuteReader()

            If (Reader.Read()) Then

                id = Reader.GetInt32(0)
            End If

            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return id

    End Function

    ''' <summary>
    ''' Sums only rows dated today by the local clock. With no matching rows SUM yields NULL;
    ''' the value is then not read and 0 is returned.
    ''' </summary>
    Public Function getTISMonthForMac(ByVal gid As Integer) As Long
        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList
        Dim maxTis As Long = 0
        ' Now is read once, so year, month and day all come from the same instant even if the call
        ' runs across midnight.
        Dim d As Date = Date.Now

        db.lock(600)
        sql = db.CreateCommand()
        sql.CommandText = "SELECT SUM(" & fname_group_cxdegree & ") FROM " &
            tablename & " WHERE " &
            fname_gid & " = ? AND " &
            fname_year & " = ? AND " & fname_month & " = ?" &
            " AND " & fname_day & " = ?"

        sql.Parameters.Add("", OdbcType.Int).Value = gid
        sql.Parameters.Add("", OdbcType.Int).Value = d.Year
        sql.Parameters.Add("", OdbcType.Int).Value = d.Month
        sql.Parameters.Add("", OdbcType.Int).Value = d.Day

        Try
            Reader = sql.ExecuteReader()

            If (Reader.Read() AndAlso Not Reader.IsDBNull(0)) Then
                maxTis = Reader.GetInt64(0)
            End If

            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return maxTis

    End Function


    ''' <summary>
    ''' A default (zero) DateTime means no bound. before is the inclusive lower bound and after the
    ''' exclusive upper bound, the reverse of what the names suggest. A gid of -1 selects all groups
    ''' instead of one.
    ''' </summary>
    Public Function getItemsBetweenDatesForGid(ByVal gid As Integer, ByVal before As Date, ByVal after As Date) As ArrayList

        Dim results As New ArrayList
        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim what As String
        Dim where1 As String
        Dim where2 As String
        Dim zeroDate As New System.DateTime()

        ' For all groups, only gid and group_cxdegree are selected and rows are sorted by gid. No
        ' SUM is applied, so each stored row gives its own entry.
        If (gid <> -1) Then
            what = fname_all
            where1 = " AND " & fname_gid & " = ?"
            where2 = ""
        Else
            what = fname_gid & "," & fname_group_cxdegree
            where1 = ""
            where2 = " ORDER By " & fname_gid
        End If

        db.lock(600)
        sql = db.CreateCommand()
        ' With both bounds set, the result is the range before <= day < after. For example, before
        ' packing to Y*10000+301 and after to Y*10000+401 keep March of year Y.
        If (System.DateTime.Compare(before, zeroDate) > 0 And System.DateTime.Compare(after, zeroDate) > 0) Then

            sql.CommandText = "SELECT " & what & " FROM " &
                tablename & " WHERE 1 = 1" & where1 &
                " AND " & fname_year &
                " * 10000 + " & fname_month & " * 100 + " &
                fname_day & " >= ? AND " & fname_year &
                " * 10000 + " & fname_month & " * 100 + " &
                fname_day & " < ?" & where2

            If (gid <> -1) Then
                ' The gid marker comes first because where1 sits before the date conditions in the
                ' SQL text.
                sql.Parameters.Add("", OdbcType.Int).Value = gid
            End If
            sql.Parameters.Add("", OdbcType.Int).Value = after.Year * 10000 + after.Month * 100 + after.Day
            sql.Parameters.Add("", OdbcType.Int).Value = before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf (System.DateTime.Compare(before, zeroDate) > 0 And (System.DateTime.Compare(after, zeroDate) = 0)) Then

            sql.CommandText = "SELECT " & what & " FROM " &
                tablename & " WHERE 1 = 1" & where1 &
                " AND " & fname_year &
                " * 10000 + " & fname_month & " * 100 + " &
                 fname_day & " >= ? " &
                   where2

            If (gid <> -1) Then
                sql.Parameters.Add("", OdbcType.Int).Value = gid
            End If
            sql.Parameters.Add("", OdbcType.Int).Value = before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf (System.DateTime.Compare(after, zeroDate) > 0 And System.DateTime.Compare(before, zeroDate) = 0) Then

            sql.CommandText = "SELECT " & what & " FROM " &
                 tablename & " WHERE 1 = 1" & where1 &
                 " AND " & fname_year &
                 " * 10000 + " & fname_month & " * 100 + " &
                 fname_day & " < ? " & where2

            If (gid <> -1) Then
                sql.Parameters.Add("", OdbcType.Int).Value = gid
            End If
            sql.Parameters.Add("", OdbcType.Int).Value = after.Year * 10000 + after.Month * 100 + after.Day
        Else
            db.unlock()
            Return results
        End If

        Try
            Reader = sql.ExecuteReader()

            While Reader.Read()
                Dim vse As New GroupCAResult
                Dim id As Int32
                If (gid <> -1) Then
                    setFields(Reader, vse)
                Else
                    id = Reader.GetInt32(0)
                    vse.setGid(id)
                    vse.setGroupCxdegree(CLng(Reader.GetDouble(1)))     'to je asi suma wps

                End If
                results.Add(vse)
            End While

            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return results

    End Function

    ''' <summary>
    ''' The only effect of the choice is that HighAccuPower appends ORDER BY gid. With LowAccuPower,
    ''' the grouped rows come back in database order.
    ''' </summary>
    Public Enum ReportType
        HighAccuPower
        LowAccuPower
    End Enum

    ''' <summary>
    ''' One group's summed group_cxdegree, returned as an element of getReportItemsBetweenDates'
    ''' list.
    ''' </summary>
    Public Structure ReportValue
        Dim gid As Integer
        Dim valFloat As Single
    End Structure

    ''' <summary>
    ''' Uses the same bound rules as getItemsBetweenDatesForGid but sums group_cxdegree per gid
    ''' across all groups. For example, rows of 10 and 15 for gid 3 inside the range yield one
    ''' ReportValue with gid 3 and 25.
    ''' </summary>
    Public Function getReportItemsBetweenDates(ByVal report As ReportType,
                                               ByVal before As Date, ByVal after As Date) As ArrayList
        Dim sql As OdbcCommand
        Dim Reader As OdbcDataReader
        Dim result As New ArrayList
        Dim zeroDate As New System.DateTime()
        Dim HighAccuracy As Boolean = False

        db.lock(600)
        sql = db.CreateCommand()

        If (report = ReportType.HighAccuPower) Then
            HighAccuracy = True
        End If

        If (System.DateTime.Compare(before, zeroDate) > 0 And
            System.DateTime.Compare(after, zeroDate) > 0) Then

            sql.CommandText = "SELECT " & fname_gid & ",SUM(" &
                 fname_group_cxdegree & ") FROM " & tablename &
                " WHERE " &
                fname_year & " * 10000 + " & fname_month & " * 100 + " & fname_day &
                " >= ? AND " &
                fname_year & " * 10000 + " & fname_month & " * 100 + " & fname_day &
                " < ?" & " GROUP BY " & fname_gid
            If (HighAccuracy) Then
                sql.CommandText = sql.CommandText & " ORDER BY " & fname_gid
            End If


            sql.Parameters.Add("", OdbcType.Int).Value =
                after.Year * 10000 + after.Month * 100 + after.Day
            sql.Parameters.Add("", OdbcType.Int).Value =
                before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf (System.DateTime.Compare(before, zeroDate) > 0 And (System.DateTime.Compare(after, zeroDate) = 0)) Then

            sql.CommandText = "SELECT " & fname_gid & ",SUM(" &
                 fname_group_cxdegree & ") FROM " & tablename &
                " WHERE " & fname_year & " * 10000 + " &
                fname_month & " * 100 +" & fname_day &
                        " >=  ?" & " GROUP BY " & fname_gid
            If (HighAccuracy) Then
                sql.CommandText = sql.CommandText & " ORDER BY " & fname_gid
            End If
            sql.Parameters.Add("", OdbcType.Int).Value =
                before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf (System.DateTime.Compare(after, zeroDate) > 0 And System.DateTime.Compare(before, zeroDate) = 0) Then

            sql.CommandText = "SELECT " & fname_gid & ",SUM(" &
                 fname_group_cxdegree & ") FROM " & tablename &
                " WHERE " & fname_year & " * 10000 + " & fname_month &
                " * 100 + " & fname_day & " < ?" & " GROUP BY " & fname_gid
            If (HighAccuracy) Then
                sql.CommandText = sql.CommandText & " ORDER BY " & fname_gid
            End If
            sql.Parameters.Add("", OdbcType.Int).Value =
                after.Year * 10000 + after.Month * 100 + after.Day
        Else
            db.unlock()
            Return result
        End If

        Try
            Reader = sql.ExecuteReader()

            While Reader.Read()
                Dim vse As New ReportValue
                vse.gid = Reader.GetInt32(0)
                ' The sum is read as Single, which keeps about seven significant digits, so large
                ' totals come back rounded.
                vse.valFloat = Reader.GetFloat(1)
                result.Add(vse)
            End While
            Reader.Close()
        Catch e As Exception    ' setkani s db 
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        db.unlock()

        Return result
    End Function

End Class
