Imports System.Data.Odbc
Imports System.IO
Imports BaseClasses
Imports DbDao
Imports UtilLib
Imports Xunit

''' <summary>
''' Makes the database pdutest_dao once, from the wizard's own MySQL schema (the entries of
''' gszInitSQL_MySQL in Form1.vb), on the server the PDU_TEST_DB_* settings name, and keeps one
''' open connection for the DAO and accounting tests.
''' </summary>
Public Class DaoDb
    ''' <summary>
    ''' Opened by Create and then shared by every test in the collection; all of them run through
    ''' this one connection.
    ''' </summary>
    Public ReadOnly Db As New OdbcConnectionWrapper

    Public Sub New()
        ' The database is dropped and made again whenever the fixture is built, so each run starts
        ' from the schema rows alone.
        Create(Db, "pdutest_dao")
    End Sub

    ''' <summary>Makes the database name anew from the wizard's schema and opens db on it.</summary>
    Public Shared Sub Create(ByVal db As OdbcConnectionWrapper, ByVal name As String)
        ' The string names no database, so the server-level DROP and CREATE below can run; the
        ' same string plus DATABASE= is used later for db.
        Dim server As String = String.Format("DRIVER={{{0}}};SERVER={1};UID={2};PWD={3};", UtilClass.getMySQLOdbcDriverName(),
            Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST"), Environment.GetEnvironmentVariable("PDU_TEST_DB_USER"),
            Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD"))
        ' A separate short-lived connection handles the drop and create, and Using closes it
        ' before db opens on the new database.
        Using c As New OdbcConnection(server)
            c.Open()
            Exec(c, "DROP DATABASE IF EXISTS " & name)
            Exec(c, "CREATE DATABASE " & name & " character set utf8")
        End Using
        db.Connection.ConnectionString = server & "DATABASE=" & name & ";"
        db.Connection.Open()
        ' Each schema entry runs in turn; a statement that fails throws out of the fixture
        ' constructor, which fails every test in the collection.
        For Each sql As String In InitSql()
            Exec(db.Connection, sql)
        Next
    End Sub

    ''' <summary>
    ''' Runs one statement that returns no result set, on whichever connection it is given.
    ''' </summary>
    Public Shared Sub Exec(ByVal c As OdbcConnection, ByVal sql As String)
        Using cmd As OdbcCommand = c.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' gszInitSQL_MySQL as the wizard holds it: string literals joined by &amp; make one entry,
    ''' commas between them start the next.
    ''' </summary>
    Public Shared Function InitSql() As List(Of String)
        ' The search starts in the test assembly's folder and walks up through its parents until
        ' one holds the wizard's Form1.vb; if none does, Parent becomes Nothing at the root and
        ' FullName then throws NullReferenceException.
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim form1 As String = Path.Combine("003_DatabaseWizard", "src", "Form1.vb")
        While Not File.Exists(Path.Combine(dir.FullName, form1))
            dir = dir.Parent
        End While
        Dim src As String = File.ReadAllText(Path.Combine(dir.FullName, form1))
        ' Finds the array declaration, then the first "{" after it; i starts just inside the
        ' initializer.
        Dim i As Integer = src.IndexOf("{"c, src.IndexOf("gszInitSQL_MySQL() As String")) + 1
        ' The list starts with one empty entry, so the first literals append to it.
        Dim list As New List(Of String) From {""}
        ' The scan ends at the first "}" outside a literal, because literals are skipped whole (i
        ' = j) and braces inside the SQL cannot end it.
        While src(i) <> "}"c
            If src(i) = """"c Then
                ' A doubled quote is VB's escape for a quote inside the literal, so pairs are
                ' stepped over: for "a""b", j first stops at the quote after a, sees another quote
                ' next to it, and moves on to the quote after b.
                Dim j As Integer = src.IndexOf(""""c, i + 1)
                While src(j + 1) = """"c
                    j = src.IndexOf(""""c, j + 2)
                End While
                ' Appends to the current entry, so literals joined by & (which, like line breaks,
                ' is otherwise ignored) become one statement; the Replace turns the escaped ""
                ' back into a single quote, for example a""b becomes a"b.
                list(list.Count - 1) &= src.Substring(i + 1, j - i - 1).Replace("""""", """")
                i = j
            ElseIf src(i) = ","c Then
                ' A comma outside any literal starts the next statement; commas inside SQL were
                ' skipped along with their literal.
                list.Add("")
            End If
            i += 1
        End While
        Return list
    End Function
End Class

''' <summary>
''' Ties the collection name to DaoDb, so xUnit builds a single DaoDb for all classes marked with
''' this collection.
''' </summary>
<CollectionDefinition("pdutest_dao")>
Public Class DaoDbCollection
    Implements ICollectionFixture(Of DaoDb)
End Class

<Collection("pdutest_dao")>
Public Class DaoTests
    ''' <summary>
    ''' Rows from every test remain in the shared database, so each test uses its own mac (the last
    ''' byte differs) and does not see the rows of other tests.
    ''' </summary>
    Private ReadOnly db As OdbcConnectionWrapper
    ''' <summary>
    ''' t0 carries 250 milliseconds, so the exact timestamp comparison in the bank history test
    ''' requires the milliseconds to survive being written and read back.
    ''' </summary>
    Private ReadOnly t0 As New DateTime(2024, 3, 5, 10, 20, 30, 250)

    Public Sub New(ByVal fixture As DaoDb)
        db = fixture.Db
    End Sub

    <Fact>
    Public Sub DatabaseInfo_SchemaHoldsTheVersionTheProgramsCheck()
        Dim dao As New DaoDatabaseInfo
        dao.setDB(db, False)
        Assert.Equal("1.5.65", dao.getCurrentDbVersion())
        ' checkDbVersioin must accept the version the schema itself inserted.
        Assert.True(dao.checkDbVersioin())
    End Sub

    <Fact>
    Public Sub Devices_PersistFindUpdateSumRemove()
        Dim dao As New DaoDevice
        dao.setDB(db, False)
        Dim d As Device = dao.newDevice()
        d.setMac("00:11:22:33:44:01") : d.setIp("127.0.0.21") : d.setGroupname("lab") : d.setTotalCurrent(12)
        Assert.True(dao.persist(d) > 0)
        ' Status "N" is checked on the row read back below.
        dao.updateStatusForMac("00:11:22:33:44:01", "N", "UNKNOWN")
        Dim got As Device = dao.getItemByIp("127.0.0.21")
        Assert.Equal("N", got.getStatus())
        ' The test never sets this value, so the 1000 comes from newDevice, persist or the table's
        ' default.
        Assert.Equal(1000, got.getKwhECER())
        Assert.Single(dao.getItemsForGroup("lab"))
        ' The group sum equals this device's 12, since it is the only device in "lab".
        Assert.Equal(12, dao.SumTotalCurrentByGroup("lab"))
        dao.removeItemByMac("00:11:22:33:44:01")
        Assert.Null(dao.getItemByMac("00:11:22:33:44:01"))
    End Sub

    <Fact>
    Public Sub BankCurrents_PersistReplacesTheRowOfItsMacAndBank()
        Dim dao As New DaoBankCurrent
        dao.setDB(db, False)
        Dim b As New BankCurrent
        b.setMac("00:11:22:33:44:02") : b.setBank(1) : b.setTimeStamp(t0) : b.setBankCurrent(5)
        b.setBankModelName("m") : b.setBankModelNo("n") : b.setBankIdentify("i") : b.setBankStatus("N")
        ' The second persist below has the same mac and bank, so it replaces this row; that is why
        ' the count stays 1 and the current reads 7.
        Assert.True(dao.persist(b) > 0)
        b.setBankCurrent(7)
        dao.persist(b)
        dao.setStatusForMacBank("00:11:22:33:44:02", 1, "W")
        Assert.Equal(1, dao.getBankCountByMac("00:11:22:33:44:02"))
        Dim got As BankCurrent = dao.getItemByMacBank("00:11:22:33:44:02", 1)
        Assert.Equal(7, got.getBankCurrent())
        Assert.Equal("W", got.getBankStatus())
        ' The unit's current is its banks' rounded average, 0 when they all read 0.
        Assert.Equal(7L, dao.getTotalCurrentByMac("00:11:22:33:44:02"))
        b.setBankCurrent(0)
        dao.persist(b)
        Assert.Equal(0L, dao.getTotalCurrentByMac("00:11:22:33:44:02"))
    End Sub

    <Fact>
    Public Sub PlugCurrents_PersistUpdateAndRead()
        Dim dao As New DaoPlugCurrent
        dao.setDB(db, False)
        Dim p As New PlugCurrent
        p.setMac("00:11:22:33:44:03") : p.setBank(1) : p.setPlugOffset(0) : p.setTimeStamp(t0)
        For n As Integer = 1 To 8
            p.setPlugXStatus(n, "OFF") : p.setPlugXConfig(n, "cfg")
        Next
        Assert.True(dao.persist(p) > 0)
        ' The arguments are mac, bank, offset, the eight currents 1 to 8, the eight statuses and
        ' the new timestamp; the configs are not among them, so they stay "cfg".
        dao.setCurrentAndStatusForMacBankOffset("00:11:22:33:44:03", 1, 0, 1, 2, 3, 4, 5, 6, 7, 8,
                                                "ON", "ON", "ON", "ON", "ON", "ON", "ON", "ON", t0.AddMinutes(1))
        Dim got As PlugCurrent = dao.getItemByMacBankOffset("00:11:22:33:44:03", 1, 0)
        Assert.Equal(8, got.getPlug8Current())
        Assert.Equal("ON", got.getPlug1Status())
        Assert.Equal("cfg", got.getPlug1Config())
        ' Only one offset was stored for this bank, so the bank holds a single row.
        Assert.Single(dao.getItemByMacBank("00:11:22:33:44:03", 1))
        ' items() reads rows from the whole table, so other macs may be present; the test only
        ' checks that this one is among them.
        Assert.Contains(dao.items().Cast(Of PlugCurrent)(), Function(x) x.getMac() = "00:11:22:33:44:03")
    End Sub

    <Fact>
    Public Sub BankHistory_PersistFindsTheRowByItsTimestampAndPagesDescending()
        Dim dao As New DaoBankCAHistory
        dao.setDB(db, False)
        For n As Integer = 0 To 2
            Dim h As New BankCAHistory
            h.setMac("00:11:22:33:44:04") : h.setBank(1) : h.setTimeStamp(t0.AddMinutes(n)) : h.setBankCurrent(10 + n)
            Assert.True(dao.persist(h) > 0)
        Next
        ' The window bounds come later time first; the page starts at 0, holds 2 rows and is in
        ' descending order, so of the currents 10, 11 and 12 (minutes 0, 1, 2) it returns 12 and
        ' 11.
        Dim page As ArrayList = dao.getItemsBetweenDatesForMacBank("00:11:22:33:44:04", 1, t0.AddHours(1), t0, 0, 2, True)
        Assert.Equal(2, page.Count)
        Assert.Equal(12, CType(page(0), BankCAHistory).getBankCurrent())
        Assert.Equal(t0.AddMinutes(2), CType(page(0), BankCAHistory).getTimeStamp())
        Dim high As ArrayList = dao.getReportItemsBetweenDates(DaoBankCAHistory.ReportType.HighAvgCurrent, t0.AddHours(1), t0)
        ' The average of 10, 11 and 12 is 11, the value the report must show for this mac.
        Assert.Contains(high.Cast(Of DaoBankCAHistory.ReportValue)(), Function(r) r.mac = "00:11:22:33:44:04" And r.valFloat = 11)
    End Sub

    <Fact>
    Public Sub PlugHistoryAndItsLog_KeepToTheirOwnTables()
        Dim his As New DaoPlugCAHistory
        Dim log As New DaoPlugCAHistoryLog
        his.setDB(db, False)
        log.setDB(db, False)
        Dim h As New PlugCAHistory
        h.setMac("00:11:22:33:44:05") : h.setBank(1) : h.setPlugOffset(8) : h.setTimeStamp(t0) : h.setPlug3Current(30)
        ' The test requires 1 from every persist call, including the second log insert, so the
        ' returned value is not a row id that grows.
        Assert.Equal(1, his.persist(h))
        Assert.Equal(1, log.persist(h))
        Assert.Equal(1, log.persist(h))
        ' The same object went into the history table once and into the log twice, and each table
        ' keeps its own count.
        Assert.Single(his.getItemsByMacBankOffset("00:11:22:33:44:05", 1, 8))
        Dim rows As ArrayList = log.getItemsByMacBankOffset("00:11:22:33:44:05", 1, 8)
        Assert.Equal(2, rows.Count)
        Assert.Equal(30, CType(rows(0), PlugCAHistory).getPlug3Current())
    End Sub

    <Fact>
    Public Sub DailyResults_PlugAndGroupRowsPerDay()
        Dim plug As New DaoPlugCAResult
        plug.setDB(db, False)
        ' Plug values 1 to 7, then 800 for plug 8, followed by mac, address, bank, offset and the
        ' year, month and day of the row.
        plug.addWPS2Host(1, 2, 3, 4, 5, 6, 7, 800, "00:11:22:33:44:06", "127.0.0.26", 1, 0, 2024, 3, 5)
        ' The later bound comes first, as in the other range queries.
        Dim rows As ArrayList = plug.getItemsBetweenDatesForMacBank("00:11:22:33:44:06", 1, t0.AddDays(1), t0)
        Assert.Single(rows)
        Assert.Equal(800L, CType(rows(0), PlugCAResult).getPlug8Cxdegree())
        ' A later total of the same day, past the 32-bit range, replaces the day's values.
        plug.addWPS2Host(1, 2, 3, 4, 5, 6, 7, 3000000000L, "00:11:22:33:44:06", "127.0.0.26", 1, 0, 2024, 3, 5)
        rows = plug.getItemsBetweenDatesForMacBank("00:11:22:33:44:06", 1, t0.AddDays(1), t0)
        ' Single fails if the second call added a row instead of replacing the day's row.
        Assert.Equal(3000000000L, rows.Cast(Of PlugCAResult).Single().getPlug8Cxdegree())
        Dim grp As New DaoGroupCAResult
        grp.setDB(db, False)
        ' The total, then the group id, then the year, month and day.
        grp.addWPS2Gid(500, 77, 2024, 3, 5)
        Dim g As ArrayList = grp.getItemsByGid(77)
        Assert.Single(g)
        Assert.Equal(500L, CType(g(0), GroupCAResult).getGroupCxdegree())
        grp.addWPS2Gid(3000000000L, 77, 2024, 3, 5)
        g = grp.getItemsByGid(77)
        ' As with the plug row, the same group and day keep one row, and it holds the later total.
        Assert.Equal(3000000000L, g.Cast(Of GroupCAResult).Single().getGroupCxdegree())
    End Sub

    <Fact>
    Public Sub Events_LogAndMailQueue()
        Dim dao As New DaoEventLog
        dao.setDB(db, False)
        Dim e As New EventLog
        e.setMac("00:11:22:33:44:07") : e.setIp("127.0.0.27") : e.setHostname("pdu") : e.setBank(2) : e.setPlug(3)
        e.setTimeStamp(t0) : e.setDescription("over current") : e.setCurrent(99) : e.setEventType(4)
        Assert.True(dao.persist(e) > 0)
        ' The window runs from one day before to one day after t0, later bound first; the (0)
        ' throws if the query returns nothing.
        Dim got As EventLog = CType(dao.getItemsBetweenDatesForMacBank("00:11:22:33:44:07", 2, t0.AddDays(1), t0.AddDays(-1))(0), EventLog)
        Assert.Equal("over current", got.getDescription())
        Assert.Equal(4, got.getEventType())
        ' Deletes this mac's events before t0 plus a day, which includes the event just stored.
        dao.DeleteBeforeDateForMac("00:11:22:33:44:07", t0.AddDays(1))
        Assert.Empty(dao.getItemsByMac("00:11:22:33:44:07"))

        Dim q As New DaoEventMailQueue
        q.setDB(db, False)
        Dim m As New EventMail
        m.setEid(5) : m.setRecipient("ops@localhost") : m.setSubject("s") : m.setContent("c")
        ' persist returns the new row's id, which itemAt then uses.
        Dim id As Integer = q.persist(m)
        Assert.Equal("ops@localhost", q.itemAt(id).getRecipient())
        ' The eid is passed here as the string "5", matching the setEid(5) above.
        q.removeItemByEid("5")
        Assert.Null(q.itemAt(id))
    End Sub

    <Fact>
    Public Sub UsersAndPermissions_AdminFromTheSchemaAndNewRows()
        Dim users As New DaoUser
        users.setDB(db, False)
        Dim admin As User = users.getItemByUsername("admin")
        ' The schema's admin password is EncodeStrToMD5 of the username and password, in the same
        ' argument order as for op1 below.
        Assert.Equal(UtilClass.EncodeStrToMD5("admin", "admin"), admin.getPassword())
        Assert.True(admin.getEnable())
        Dim u As New User
        u.setUsername("op1") : u.setPassword(UtilClass.EncodeStrToMD5("op1", "pw")) : u.setEnable(True)
        ' The id from persist is stored back on u, so update and itemAt address the same row.
        u.setId(users.persist(u))
        u.setEnable(False)
        users.update(u)
        Assert.False(users.itemAt(u.getId()).getEnable())

        Dim perms As New DaoUserPerm
        perms.setDB(db, False)
        Dim p As New UserPerm
        p.setUsername("op1") : p.setGroupname("lab") : p.setPermission(2)
        Assert.True(perms.persist(p) > 0)
        ' Renames the group in the permission rows, and deleteByGroupname then matches the new
        ' name.
        perms.ModifyGroup("lab", "lab2")
        Dim mine As ArrayList = perms.getItemsByUsername("op1")
        Assert.Equal("lab2", CType(mine(0), UserPerm).getGroupname())
        perms.deleteByGroupname("lab2")
        Assert.Empty(perms.getItemsByUsername("op1"))
        users.removeItemByUsername("op1")
        ' A username that is not present gives -1.
        Assert.Equal(-1, users.getIdForUsername("op1"))
    End Sub

    <Fact>
    Public Sub AtsInfo_PersistAndUpdate()
        Dim dao As New DaoAtsInfo
        dao.setDB(db, False)
        Dim a As New AtsInfo
        a.setMac("00:11:22:33:44:08") : a.setStatus("A") : a.setPrimaryInput(1) : a.setInputAId("a") : a.setInputBId("b")
        a.setModelName("ats") : a.setModelNumber("1")
        Assert.True(dao.persist(a) > 0)
        ' The test reads 20 back from getThreshold2, so the third argument is the second
        ' threshold.
        dao.updateThresholdsForMac("00:11:22:33:44:08", 10, 20)
        Dim got As AtsInfo = dao.getItemByMac("00:11:22:33:44:08")
        Assert.Equal(20, got.getThreshold2())
        ' The input ids, which the update does not touch, keep their stored values.
        Assert.Equal("b", got.getInputBId())
    End Sub
End Class
