' Stores and reads per-day BankCAResult rows in one table through an ODBC connection wrapper. Each
' row is keyed by mac, ip, bank, year, month and day, and it carries a cxdegree value and two kwh
' values. setDB must be called first, because every other method uses m_db and the text parameter
' type that setDB chooses. Each method that runs a command takes the wrapper's lock, builds a
' command with positional parameters, runs it in a Try whose Catch discards the exception, and
' unlocks afterwards, so failures show up only as -1, 0, Nothing or empty lists. The add methods
' use getIdByMacBankDate to decide between persist, which inserts a new row, and an update of the
' row that already exists.
Imports System.Data.Odbc
Imports CallerGuard
Imports BaseClasses

Public Class DaoBankCAResult

    ''' <summary>
    ''' Shared by every query. It stays Nothing until setDB runs, so any database call made before
    ''' that fails on the first m_db access.
    ''' </summary>
    Private m_db As OdbcConnectionWrapper
    ''' <summary>
    ''' The table name, and the column list, insert values and reserved text below, are fragments
    ''' concatenated into command text. Their content is fixed when the instance is created.
    ''' </summary>
    Private m_table As String = at(-994609329)  'table name
    Private m_columns As String = at(-994609325)
    Private m_insertValues As String = at(-994610015)
    Private m_reserved As String = at(-994610146)
    ''' <summary>
    ''' Zero-based reader ordinals that readItem uses. They only hold while m_columns lists the
    ''' columns in this same order: id, mac, ip, bank, year, month, day, cxdegree, kwh energy, kwh
    ''' ece.
    ''' </summary>
    Private m_colId As Integer = 0
    Private m_colMac As Integer = 1
    Private m_colIp As Integer = 2
    Private m_colBank As Integer = 3
    Private m_colYear As Integer = 4
    Private m_colMonth As Integer = 5
    Private m_colDay As Integer = 6
    Private m_colCxdegree As Integer = 7
    Private m_colKwhEnergy As Integer = 8
    Private m_colKwhEce As Integer = 9

    Private m_useMSSQL As Boolean = False
    ''' <summary>
    ''' The ODBC type bound to every mac and ip parameter. It starts as Text, and setDB switches it
    ''' to NVarChar for MSSQL, so text parameters built before setDB use Text.
    ''' </summary>
    Private m_textType As OdbcType = OdbcType.Text

    ''' <summary>
    ''' Binds the nine stored values in the order mac, ip, bank, year, month, day, cxdegree, kwh
    ''' energy, kwh ece, and leaves the id out. ODBC parameters are positional, so this order must
    ''' match the placeholders in m_insertValues.
    ''' </summary>
    Private Sub fillParameters(ByRef item As BankCAResult, ByRef prms As OdbcParameterCollection)
        prms.Add(String.Empty, m_textType).Value = item.getMac()
        prms.Add(String.Empty, m_textType).Value = item.getIp()
        prms.Add(String.Empty, OdbcType.Int).Value = item.getBank()
        prms.Add(String.Empty, OdbcType.Int).Value = item.getYear()
        prms.Add(String.Empty, OdbcType.Int).Value = item.getMonth()
        prms.Add(String.Empty, OdbcType.Int).Value = item.getDay()
        prms.Add(String.Empty, OdbcType.BigInt).Value = item.getBankCxdegree()
        prms.Add(String.Empty, OdbcType.Int).Value = item.getKwhEnergy()
        prms.Add(String.Empty, OdbcType.Int).Value = item.getKwhEce()
    End Sub

    ''' <summary>
    ''' Copies one reader row into item using the m_col ordinals. A NULL or mistyped column makes
    ''' the typed getter throw, and the caller's Catch then ends its read loop.
    ''' </summary>
    Private Sub readItem(ByRef rdr As OdbcDataReader, ByRef item As BankCAResult)
        item.setId(rdr.GetInt32(m_colId))
        item.setMac(rdr.GetString(m_colMac))
        item.setIp(rdr.GetString(m_colIp))
        item.setBank(rdr.GetInt32(m_colBank))
        item.setYear(rdr.GetInt32(m_colYear))
        item.setMonth(rdr.GetInt32(m_colMonth))
        item.setDay(rdr.GetInt32(m_colDay))
        item.setBankCxdegree(rdr.GetInt64(m_colCxdegree))
        item.setKwhEnergy(rdr.GetInt32(m_colKwhEnergy))
        item.setKwhEce(rdr.GetInt32(m_colKwhEce))
    End Sub

    '
    '/////////////////////
    ' Persist database queries
    '/////////////////////'
    ' CRUD database queries
    '
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        ' Only the UseMSSQL = True case changes anything. Calling setDB again with False keeps
        ' NVarChar if an earlier call had selected it.
        m_db = dbp
        If UseMSSQL Then
            m_useMSSQL = UseMSSQL
            m_textType = OdbcType.NVarChar
        End If
    End Sub

    ''' <summary>
    ''' Returns the scalar the count query yields, converted with CInt. Any exception, including a
    ''' value CInt cannot convert, gives -1, which separates an error from an empty table's 0.
    ''' </summary>
    Public Function count() As Integer

        ' Taken before CreateCommand, so the command is created and run while this instance holds
        ' the wrapper's lock.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994614481) + m_table

        Dim result As Integer
        Try
            result = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            result = -1
        End Try
        m_db.unlock()
        Return result

    End Function

    ''' <summary>
    ''' Inserts one row and returns an id, or -1 when the insert fails. The id is fetched afterwards
    ''' by a lookup that binds the row's mac, ip, bank, year, month and day.
    ''' </summary>
    Public Function persist(ByRef item As BankCAResult) As Integer

        ' inserted only becomes 1 when ExecuteNonQuery returns without throwing, and only then is
        ' the id looked up; a failed insert returns -1 without a second query.
        Dim inserted As Integer
        Dim id As Integer = -1
        Dim c As OdbcCommand
        inserted = 0

        ' CU Measures
        m_db.lock(600)
        c = m_db.CreateCommand()
        ' The command text joins the fragments with m_table and m_insertValues, and fillParameters
        ' then supplies the nine values in the order the placeholders expect.
        c.CommandText = at(-994614453) + m_table + at(-994614436) + m_insertValues
        fillParameters(item, c.Parameters)
        Try
            c.ExecuteNonQuery()
            inserted = 1
        Catch ex As Exception
        End Try

        ' The lock is released here because getIdByMacBankDate takes it again.
        m_db.unlock()
        If inserted > 0 Then
            ' The id comes from a lookup by the six key fields rather than from the insert itself.
            ' If that lookup fails or several rows match, the result is -1 or the id of the first
            ' row the reader returns.
            id = getIdByMacBankDate(item.getMac(), item.getIp(), item.getBank(), item.getYear(), item.getMonth(), item.getDay())
        End If
        Return id
    End Function

    ''' <summary>
    ''' Returns the id in column 0 of the first row matching mac, or -1 when no row matches or the
    ''' query throws.
    ''' </summary>
    Private Function getIdByMac(ByVal mac As String) As Integer
        Dim cmd As OdbcCommand
        Dim rdr As OdbcDataReader
        Dim al As ArrayList
        Dim ret As Integer
        al = New ArrayList()
        ret = -1

        m_db.lock(600)
        ' CU Measure
        cmd = m_db.CreateCommand()
        cmd.CommandText = at(-994614444) + m_table + at(-994614406)
        cmd.Parameters.Add(String.Empty, m_textType).Value = mac
        Try
            rdr = cmd.ExecuteReader()
            If rdr.Read() Then
                ret = rdr.GetInt32(0)
            End If
            rdr.Close()
        Catch ex As Exception
            If rdr IsNot Nothing Then rdr.Close()
        End Try
        m_db.unlock()

        Return ret
    End Function

    ''' <summary>
    ''' Loads every row the query returns into new BankCAResult objects. On an exception the items
    ''' read so far are kept and returned, so a partial list is possible.
    ''' </summary>
    Public Function items() As ArrayList
        Dim rv As New ArrayList
        m_db.lock(600)

        ' CU McroCARef
        Dim cmd As OdbcCommand = m_db.CreateCommand
        With cmd
            .CommandText = at(-994615167) _
                + m_columns _
                + at(-994615137) + m_table + at(-994615126)
        End With

        Dim r As OdbcDataReader = Nothing
        Try
            r = cmd.ExecuteReader()

            ' Each row gets its own BankCAResult, so the list never holds the same object twice.
            Do While r.Read()
                Dim c As New BankCAResult
                readItem(r, c)

                rv.Add(c)
            Loop
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()

        Return rv

    End Function


    ''' <summary>
    ''' Deletes by id with one Int parameter. A missing id or a failing command leaves the table
    ''' unchanged and gives the caller no signal.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        m_db.lock(600)

        Dim cmd As OdbcCommand = m_db.CreateCommand()
        cmd.CommandText = at(-994615105) + m_table + at(-994615104)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value() = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        m_db.unlock()

    End Sub

'removeItemByMac() - deletes all consumption items for a mac address
Public Sub removeItemByMac(ByVal mac As String)
        ' Builds its command from the same three pieces as DeleteAllForMac and binds the same
        ' single mac parameter.
        m_db.lock(600)

        Dim cmd As OdbcCommand = m_db.CreateCommand()
        cmd.CommandText = at(-994615105) & m_table & at(-994614406)
        cmd.Parameters.Add(String.Empty, m_textType).Value() = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()

End Sub

    '
    ' Returns item by id
    '
    '
    Public Function itemAt(ByVal id As Integer) As BankCAResult
        ' Returns Nothing when no row has this id or when the query throws; otherwise it returns a
        ' new object filled by readItem from the first row.
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim rv As BankCAResult
        rv = Nothing
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        With c
            .CommandText = at(-994615167) _
                + m_columns _
                + at(-994615137) + m_table + at(-994615104)
        End With
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = id

        Try
            r = c.ExecuteReader()
            If r.Read() Then
                rv = New BankCAResult
                readItem(r, rv)
            End If
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()

        Return rv
    End Function

    '
    '  Items by Mac
    '
    Public Function getItemsByMac(ByVal mac As String) As ArrayList
        ' Binds only mac, so the result can span every ip, bank and day stored for that mac. An
        ' empty list means either no rows or a failed query.
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim rv As New ArrayList
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        With c
            .CommandText = at(-994615167) _
                + m_columns _
                + at(-994615137) + m_table + at(-994614406)
        End With
        c.Parameters.Add(String.Empty, m_textType).Value() = mac

        r = Nothing
        Try
            r = c.ExecuteReader()
            Do While r.Read()
                Dim ca As New BankCAResult
                readItem(r, ca)
                rv.Add(ca)
            Loop
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()

        Return rv
    End Function

    ''' <summary>
    ''' Parameters are bound mac first, then bank, and that order must match the placeholders in the
    ''' fragment appended after m_table.
    ''' </summary>
    Public Function getItemsByMacBank(ByVal mac As String, ByVal bank As Integer) As ArrayList
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim rv As New ArrayList   ' item list to be returned
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        With c
            .CommandText = at(-994615167) _
                + m_columns _
                + at(-994615137) + m_table + at(-994609780)
        End With
        c.Parameters.Add(String.Empty, m_textType).Value() = mac
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = bank

        Try
            r = c.ExecuteReader()
            Do While r.Read()
                Dim ca As New BankCAResult
                readItem(r, ca)
                rv.Add(ca)
            Loop
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()

        Return rv
    End Function

    '
    ' By Mac and Bank, Year, Month, Day
    '
    Private Function getIdByMacBankDate(ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal year As Integer, ByVal month As Integer, ByVal day As Integer) As Integer
        ' Looks up the row for one full key. Six parameters are bound in the order mac, ip, bank,
        ' year, month, day, and the first returned row's column 0 is read as the id, with -1 for
        ' no match or an error.
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim al As ArrayList
        Dim ret As Integer
        al = New ArrayList()
        ret = -1

        m_db.lock(600)
        ' CU Measure
        c = m_db.CreateCommand()
        c.CommandText = at(-994614444) + m_table + at(-994609746)
        c.Parameters.Add(String.Empty, m_textType).Value = mac
        c.Parameters.Add(String.Empty, m_textType).Value = ip
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = year
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = month
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = day
        Try
            r = c.ExecuteReader()
            If r.Read() Then
                ret = r.GetInt32(0)
            End If
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try
        m_db.unlock()

        Return ret
    End Function

    '
    ' By Mac and Bank, Year, Month, Day
    '
    Private Sub updateByMacBankDate(ByVal cxdegree As Long, ByVal kwh_energy As Integer, ByVal kwh_ece As Integer, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal year As Integer, ByVal month As Integer, ByVal day As Integer)
        ' Binds the three new values first and the six key fields after them. That order follows
        ' the command text, where the assignments come before the conditions.
        m_db.lock(600)

        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994609678) + m_table + at(-994609920)
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = cxdegree
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_energy
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_ece
        cmd.Parameters.Add(String.Empty, m_textType).Value = mac
        cmd.Parameters.Add(String.Empty, m_textType).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = year
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = month
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = day
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()

    End Sub

    ''' <summary>
    ''' Inserts a row with all nine values when the key has no row yet. Otherwise it overwrites
    ''' cxdegree and both kwh values through the key-based update rather than by id. persist's
    ''' returned id is discarded.
    ''' </summary>
    Public Sub addCxdegreeForMacBank(ByVal cxdegree As Long, kwh_energy As Integer, kwh_ece As Integer, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal year As Integer, ByVal month As Integer, ByVal day As Integer)
        Dim item_id As Integer = getIdByMacBankDate(mac, ip, bank, year, month, day)
        If item_id = -1 Then   ' Does not exists yet -> persist
            Dim r As New BankCAResult
            r.setBankCxdegree(cxdegree)
            r.setKwhEnergy(kwh_energy)
            r.setKwhEce(kwh_ece)
            r.setMac(mac)
            r.setIp(ip)
            r.setBank(bank)
            r.setYear(year)
            r.setMonth(month)
            r.setDay(day)
            persist(r)   ' update the database
        Else
            updateByMacBankDate(cxdegree, kwh_energy, kwh_ece, mac, ip, bank, year, month, day)  '  update mac  
        End If
    End Sub
    ''' <summary>
    ''' The before and after arguments pick one of three queries. Both set gives a range for mac and
    ''' bank, only before gives a query bounded by before, and only after gives one bounded by
    ''' after.
    ''' </summary>
    Public Function getItemsBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As ArrayList
        Dim items As New ArrayList
        Dim c As OdbcCommand
        Dim r As OdbcDataReader

        Dim default_date As DateTime
        ' Nothing assigned to a DateTime is DateTime.MinValue, so an argument counts as set when
        ' it is greater than MinValue.
        default_date = Nothing
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        If before > default_date And after > default_date Then
            With c
                .CommandText = at(-994615167) + m_columns + at(-994615137) + m_table + at(-994608464)
            End With
            c.Parameters.Add(String.Empty, m_textType).Value() = mac
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = bank
            ' Dates become integers as Year * 10000 + Month * 100 + Day. For example, month 3 and
            ' day 7 give Year * 10000 + 307. Month and day each fit in two digits, so comparing
            ' these integers orders days the same way as the calendar. after is bound before
            ' before, matching the placeholder order.
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day
        ElseIf before > default_date And after = default_date Then
            With c
                .CommandText = at(-994615167) + m_columns + at(-994615137) + m_table + at(-994608587)
            End With
            c.Parameters.Add(String.Empty, m_textType).Value() = mac
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = bank
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day
        ElseIf after > default_date And before = default_date Then
            With c
                .CommandText = at(-994615167) + m_columns + at(-994615137) + m_table + at(-994608193)
            End With
            c.Parameters.Add(String.Empty, m_textType).Value() = mac
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = bank
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
        Else
            ' When neither date is set, the lock is released here before the early return, and the
            ' caller gets an empty list without a query.
            m_db.unlock()
            Return items
        End If
        Try
            r = c.ExecuteReader()
            Do While r.Read()
                Dim a As New BankCAResult
                readItem(r, a)  ' translate from r to a
                items.Add(a)
            Loop
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try
        m_db.unlock()
        Return items
    End Function

    '
    ' DeleteAllForMac - deletes all the results that exist in the database for a certain MAC address
    '
    Public Sub DeleteAllForMac(ByVal mac As String)
        ' Deletes with a single mac parameter, so every ip, bank and day for that mac is affected.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994615105) + m_table + at(-994614406)  ' Delete From ... Where
        cmd.Parameters.Add(String.Empty, m_textType).Value() = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()

    End Sub

    Public Sub DeleteAllForMacBank(ByVal mac As String, ByVal bank As Integer)
        ' Uses a different leading fragment from the other deletes. It binds mac then bank.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994613880) + m_table + at(-994608327)  ' Delete From ... Where
        cmd.Parameters.Add(String.Empty, m_textType).Value() = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value() = bank
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()
    End Sub

    Public Sub DeleteBeforeDateForMac(ByVal mac As String, ByVal before As DateTime)
        ' before is reduced to a Year * 10000 + Month * 100 + Day integer, so its time of day has
        ' no effect on which rows are chosen.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994615105) + m_table + at(-994608294)  ' Delete From ... Where
        cmd.Parameters.Add(String.Empty, m_textType).Value() = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()
    End Sub

    Public Sub DeleteAfterDateForMac(ByVal mac As String, ByVal after As DateTime)
        ' Like the before-date delete, this binds mac and the integer form of after. Any failure
        ' is swallowed.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994615105) + m_table + at(-994608995)  ' Delete From ... Where
        cmd.Parameters.Add(String.Empty, m_textType).Value() = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()
    End Sub

    Public Sub DeleteFromToDateForMac(ByVal mac As String, ByVal d_from As DateTime, ByVal d_to As DateTime)
        ' Binds mac, then d_from, then d_to as day integers. Whether the range is inclusive, and
        ' what happens when d_from is later than d_to, depends on the command text.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994615105) + m_table + at(-994608932)  ' Delete From ... Where
        cmd.Parameters.Add(String.Empty, m_textType).Value() = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value() = d_from.Year * 10000 + d_from.Month * 100 + d_from.Day
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value() = d_to.Year * 10000 + d_to.Month * 100 + d_to.Day
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()
    End Sub

    '
    ' Update Cxdegree, Kwh_Energy, Kwh_ECE By Mac and Bank, Year, Month, Day
    '
    Private Sub updateValuesByMacBankDate(ByVal cxdegree As Long, ByVal kwh_energy As Integer, ByVal kwh_ece As Integer, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal year As Integer, ByVal month As Integer, ByVal day As Integer)
        ' Binds the same nine values in the same order as updateByMacBankDate, but uses a
        ' different trailing fragment for the command text.
        m_db.lock(600)

        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994609678) + m_table + at(-994609077)
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = cxdegree
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_energy
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_ece
        cmd.Parameters.Add(String.Empty, m_textType).Value = mac
        cmd.Parameters.Add(String.Empty, m_textType).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = year
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = month
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = day
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()

    End Sub

    '
    ' Update By ID
    '
    Private Sub updateCxdegreeById(ByVal item_id As Integer, ByVal cxdegree As Long)
        ' Binds cxdegree as BigInt and then the id. It changes only the cxdegree of the row with
        ' that id.
        m_db.lock(600)

        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994609678) + m_table + at(-994608648)
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = cxdegree
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = item_id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()

    End Sub

    Private Sub updateKwhById(ByVal item_id As Integer, ByVal kwh_energy As Integer, ByVal kwh_ece As Integer)
        ' Binds kwh energy, then kwh ece, then the id. This leaves cxdegree on the existing row
        ' untouched.
        m_db.lock(600)
        Dim cmd As OdbcCommand = m_db.CreateCommand
        cmd.CommandText = at(-994609678) + m_table + at(-994608859)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_energy
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_ece
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = item_id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        m_db.unlock()
    End Sub

    ''' <summary>
    ''' A new key is inserted with kwh energy and ece set to 0. For an existing key only cxdegree is
    ''' replaced by wps, so earlier kwh values are kept.
    ''' </summary>
    Public Sub addWPS2Host(ByVal wps As Long, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal y As Integer, ByVal m As Integer, ByVal d As Integer)
        Dim item_id As Integer = getIdByMacBankDate(mac, ip, bank, y, m, d)
        If item_id = -1 Then   ' Does not exists yet -> persist
            Dim r As New BankCAResult
            r.setBankCxdegree(wps)
            r.setKwhEnergy(0)
            r.setKwhEce(0)
            r.setMac(mac)
            r.setIp(ip)
            r.setBank(bank)
            r.setYear(y)
            r.setMonth(m)
            r.setDay(d)
            persist(r)   ' update the database
        Else
            updateCxdegreeById(item_id, wps)  '  update existing item
        End If
    End Sub

    ''' <summary>
    ''' The counterpart of addWPS2Host: a new key is inserted with cxdegree 0L, while an existing
    ''' row gets only its two kwh values replaced by id.
    ''' </summary>
    Public Sub addKwh2Host(ByVal kwh_energy As Integer, ByVal kwh_ece As Integer, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal y As Integer, ByVal m As Integer, ByVal d As Integer)
        Dim item_id As Integer = getIdByMacBankDate(mac, ip, bank, y, m, d)
        If item_id = -1 Then   ' Does not exists yet -> persist
            Dim r As New BankCAResult
            r.setBankCxdegree(0L)
            r.setKwhEnergy(kwh_energy)
            r.setKwhEce(kwh_ece)
            r.setMac(mac)
            r.setIp(ip)
            r.setBank(bank)
            r.setYear(y)
            r.setMonth(m)
            r.setDay(d)
            persist(r)   ' update the database
        Else
            updateKwhById(item_id, kwh_energy, kwh_ece)  '  update existing item
        End If
    End Sub

    '
    '  By Mac and Bank, Year, Month
    '
    Private Function getIdByMacBankMonth(ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal y As Integer, ByVal m As Integer) As Integer
        ' Matches on mac, ip, bank, year and month without a day, so when several days match, the
        ' id of the first row the reader returns is the result. It returns -1 when no row matches
        ' or the query throws.
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim al As New ArrayList
        Dim rv As Integer = -1   ' item_id to be returned

        m_db.lock(600)
        ' CU Measure
        c = m_db.CreateCommand()
        c.CommandText = at(-994614444) + m_table + at(-994608770)

        c.Parameters.Add(String.Empty, m_textType).Value = mac
        c.Parameters.Add(String.Empty, m_textType).Value = ip
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = y
        c.Parameters.Add(String.Empty, OdbcType.Int).Value = m
        Try
            r = c.ExecuteReader()
            If r.Read() Then
                rv = r.GetInt32(0)  ' item id
            End If
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try


        m_db.unlock()
        Return rv
    End Function

    ''' <summary>
    ''' Uses the local clock's current year, month and day as three separate Int parameters after
    ''' mac. It returns column 0 of the first row as Int64, or 0 when there is no row, the value is
    ''' NULL or the query fails.
    ''' </summary>
    Public Function getTISMonthForMac(ByVal mac As String) As Long
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim al As New ArrayList  ' list of entries to be returned
        Dim time_now As DateTime    ' curent datetime

        Dim lTis As Long
        lTis = 0
        ' Read once, so all three date parts come from the same moment even across midnight.
        time_now = DateTime.Now
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        With c
            .CommandText = at(-994607433) + m_table + at(-994607402)
        End With
        c.Parameters.Add(String.Empty, m_textType).Value() = mac
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = time_now.Year
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = time_now.Month
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = time_now.Day

        Try
            r = c.ExecuteReader()
            If r.Read() Then
                lTis = r.GetInt64(0)
            End If
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()

        Return lTis
    End Function

    ''' <summary>
    ''' The same as getTISMonthForMac, with bank bound between mac and the date parts. Its 0 result
    ''' likewise cannot be told apart from a real zero.
    ''' </summary>
    Public Function getTISMonthForMacBank(ByVal mac As String, ByVal bank As Integer) As Long
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim al As New ArrayList  ' list of entries to be returned
        Dim time_now As DateTime    ' curent datetime

        time_now = DateTime.Now
        Dim lTis As Long
        lTis = 0
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        With c
            .CommandText = at(-994607433) + m_table + at(-994607598)
        End With
        c.Parameters.Add(String.Empty, m_textType).Value() = mac
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = bank
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = time_now.Year
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = time_now.Month
        c.Parameters.Add(String.Empty, OdbcType.Int).Value() = time_now.Day

        Try
            r = c.ExecuteReader()
            If r.Read() Then
                lTis = r.GetInt64(0)
            End If
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()

        Return lTis
    End Function

    ''' <summary>
    ''' The same three-way date selection as getItemsBetweenDatesForMacBank, without a bank filter.
    ''' When both dates are set, after is bound before before.
    ''' </summary>
    Public Function getItemsBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As ArrayList

        Dim items As New ArrayList  ' list of entries to be returned
        Dim c As OdbcCommand
        Dim r As OdbcDataReader

        Dim default_date As DateTime
        default_date = Nothing
        m_db.lock(600)

        ' CU McroCARef
        c = m_db.CreateCommand
        If before > default_date And after > default_date Then
            With c
                .CommandText = at(-994615167) + m_columns + at(-994615137) + m_table + at(-994607507)
            End With
            c.Parameters.Add(String.Empty, m_textType).Value() = mac
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf before > default_date And after = default_date Then

            With c
                .CommandText = at(-994615167) + m_columns + at(-994615137) + m_table + at(-994607145)
            End With
            c.Parameters.Add(String.Empty, m_textType).Value() = mac
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf after > default_date And before = default_date Then
            With c
                .CommandText = at(-994615167) + m_columns + at(-994615137) + m_table + at(-994607294)
            End With
            c.Parameters.Add(String.Empty, m_textType).Value() = mac
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
        Else
            m_db.unlock()
            Return items
        End If

        Try
            r = c.ExecuteReader()
            Do While r.Read()
                Dim ca As New BankCAResult
                readItem(r, ca)
                items.Add(ca)
            Loop
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try

        m_db.unlock()
        Return items
    End Function

    ''' <summary>
    ''' Only HighAccuPower changes the report query, by having getReportItemsBetweenDates append an
    ''' extra fragment.
    ''' </summary>
    Public Enum ReportType
        HighAccuPower = 0
        LowAccuPower = 1
    End Enum

    ''' <summary>
    ''' A value type, so each one added to the ArrayList is boxed, and callers get copies of mac and
    ''' valFloat.
    ''' </summary>
    Public Structure ReportValue
        Public mac As String
        Public valFloat As Single
    End Structure

    ''' <summary>
    ''' Builds report rows across all macs, reading a string from column 0 and a single-precision
    ''' value from column 1. Date handling matches the other between-dates methods, and a result
    ''' with neither date set is an empty list.
    ''' </summary>
    Public Function getReportItemsBetweenDates(ByVal report As ReportType, ByVal before As DateTime, ByVal after As DateTime) As ArrayList
        Dim items As New ArrayList  ' list of entries to be returned
        Dim c As OdbcCommand
        Dim r As OdbcDataReader
        Dim default_date As DateTime
        Dim table_lowacupower As Boolean = False
        default_date = Nothing

        m_db.lock(600)
        c = m_db.CreateCommand
        If report = ReportType.HighAccuPower Then
            ' The flag is set only for HighAccuPower, and it decides below whether the extra
            ' fragment is appended after the date condition.
            table_lowacupower = True
        End If
        ' CU McroCARef
        If before > default_date And after > default_date Then
            c.CommandText = at(-994607951) + m_table + at(-994607894)

            ' The fragment is appended after the date condition but before any parameters are
            ' bound. The date integers are therefore still the only positional values.
            If table_lowacupower Then c.CommandText &= at(-994612248)
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf before > default_date And after = default_date Then

            c.CommandText = at(-994607951) + m_table + at(-994608023)
            If table_lowacupower Then c.CommandText &= at(-994612248)
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = before.Year * 10000 + before.Month * 100 + before.Day

        ElseIf after > default_date And before = default_date Then

            c.CommandText = at(-994607951) + m_table + at(-994607675)
            If table_lowacupower Then c.CommandText &= at(-994612248)
            c.Parameters.Add(String.Empty, OdbcType.Int).Value() = after.Year * 10000 + after.Month * 100 + after.Day
        Else
            m_db.unlock()
            Return items
        End If

        Try
            r = c.ExecuteReader()
            Do While r.Read()
                ' rval is declared inside the loop but is filled completely on each pass before
                ' being added, so no field carries over between rows.
                Dim rval As ReportValue
                rval.mac = r.GetString(0)
                rval.valFloat = r.GetFloat(1)
                items.Add(rval)
            Loop
            r.Close()
        Catch ex As Exception
            If r IsNot Nothing Then r.Close()
        End Try
        m_db.unlock()
        Return items
    End Function

End Class
