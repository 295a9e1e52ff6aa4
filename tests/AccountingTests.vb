Imports Accounting
Imports BaseClasses
Imports DbDao
Imports Xunit

''' <summary>
''' The Collection attribute puts these tests in the same xUnit collection as DaoTests, so the
''' constructor receives the one shared DaoDb fixture and the two classes never run in parallel
''' against that database.
''' </summary>
<Collection("pdutest_dao")>
Public Class AccountingTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so acc is wired to fresh DAOs every time, while
    ''' the rows they write stay in the shared database for later tests.
    ''' </summary>
    Private ReadOnly acc As New CurrentAccount
    Private ReadOnly bankHis As New DaoBankCAHistory
    Private ReadOnly plugRes As New DaoPlugCAResult
    Private ReadOnly t0 As New DateTime(2024, 4, 1, 8, 0, 0)

    Public Sub New(ByVal fixture As DaoDb)
        Dim devices As New DaoDevice
        Dim bankRes As New DaoBankCAResult
        Dim plugHis As New DaoPlugCAHistory
        devices.setDB(fixture.Db, False)
        bankHis.setDB(fixture.Db, False)
        bankRes.setDB(fixture.Db, False)
        plugHis.setDB(fixture.Db, False)
        plugRes.setDB(fixture.Db, False)
        acc.setDeviceDao(devices)
        acc.setBankCaHistoryDao(bankHis)
        acc.setBankCaResultDao(bankRes)
        acc.setPlugCaHistoryDao(plugHis)
        acc.setPlugCaResultDao(plugRes)
        ' The constructor runs before every test on a database that keeps its rows, so the device
        ' is only added when no earlier run has added it.
        If devices.getItemByMac("00:11:22:33:55:01") Is Nothing Then
            Dim d As Device = devices.newDevice()
            d.setMac("00:11:22:33:55:01") : d.setIp("127.0.0.31") : d.setTemperature(25) : d.setHumidity(40)
            devices.persist(d)
        End If
    End Sub

    ' The bank's energy goes to DaoBankCAResult, whose SQL is hidden (CallerGuard.at): only the
    ' two readings it is computed from can be seen.
    <Fact>
    Public Sub Bank_TwoReadingsAreKeptAsTheHistoryForTheEnergy()
        ' Two current readings on bank 1, taken 60 seconds apart.
        acc.updateBankAccountCurrent("00:11:22:33:55:01", "127.0.0.31", 1, 10, t0)
        acc.updateBankAccountCurrent("00:11:22:33:55:01", "127.0.0.31", 1, 14, t0.AddSeconds(60))
        Dim rows As ArrayList = bankHis.getItemsByMacBank("00:11:22:33:55:01", 1)
        ' Both readings stay as history rows; rows(1) is the later one.
        Assert.Equal(2, rows.Count)
        Assert.Equal(14, CType(rows(1), BankCAHistory).getBankCurrent())
    End Sub

    <Fact>
    Public Sub Plug_TwoReadingsAddTheTrapezoidToTheDay()
        acc.updatePlugAccount("00:11:22:33:55:02", "127.0.0.32", 1, 0, 10, 0, 0, 0, 0, 0, 0, 3, t0)
        acc.updatePlugAccount("00:11:22:33:55:02", "127.0.0.32", 1, 0, 14, 0, 0, 0, 0, 0, 0, 5, t0.AddSeconds(60))
        Dim rows As ArrayList = plugRes.getItemsBetweenDatesForMacBank("00:11:22:33:55:02", 1, t0, t0)
        Assert.Single(rows)
        ' Plug 1 went from 10 to 14 over 60 seconds, so (10 + 14) / 2 × 60 = 720; plug 8 went from
        ' 3 to 5, so (3 + 5) / 2 × 60 = 240; the other plugs read 0 throughout.
        Assert.Equal(720L, CType(rows(0), PlugCAResult).getPlug1Cxdegree())
        Assert.Equal(240L, CType(rows(0), PlugCAResult).getPlug8Cxdegree())
        ' getDay is the day of month of the readings' timestamp, which is 1 for t0.
        Assert.Equal(1, CType(rows(0), PlugCAResult).getDay())
    End Sub

    ' A third energy reading copies the meter values onto the bank's own current rows (the mac
    ' without its "_kwh" suffix).
    <Fact>
    Public Sub BankKwh_ThirdReadingUpdatesTheBanksCurrentRows()
        ' Bank 2 on the same mac keeps these rows apart from the bank 1 rows of the first test;
        ' this single current reading makes the one row that the meter readings update.
        acc.updateBankAccountCurrent("00:11:22:33:55:01", "127.0.0.31", 2, 10, t0)
        For n As Integer = 0 To 2
            ' Meter values 1200, 1210 and 1220, taken at 0, 30 and 60 seconds.
            acc.updateBankAccountKwh("00:11:22:33:55:01", "127.0.0.31", 2, 1200 + 10 * n, 7, 220, t0.AddSeconds(30 * n))
        Next
        Dim rows As ArrayList = bankHis.getItemsByMacBank("00:11:22:33:55:01", 2)
        ' The meter readings add no history row under the plain mac for bank 2.
        Assert.Single(rows)
        ' The value of the third reading is the one that ends up on the row.
        Assert.Equal(1220, CType(rows(0), BankCAHistory).getKwhEnergy())
    End Sub
End Class
