Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports PDU
Imports UtilLib
Imports Xunit

''' <summary>
''' The View menu's exports and range deletes against the database pdutest_export (the wizard's
''' schema). The exports run from their menu items on a MainForm built by its own constructor; the
''' file dialog is answered with a path and message boxes with OK. The range deletes can't be
''' reached through MainForm (their branches compare the dialog's choice with hidden text), so the
''' DAO methods each choice leads to are run instead; the bank history log's table name is hidden,
''' so its inherited methods run on DaoBankCAHistory's table.
''' </summary>
Public Class PduExportTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private Const A As String = "00:0A:0B:0C:13:01"
    Private Const B As String = "00:0A:0B:0C:13:02"
    Private ReadOnly db As New OdbcConnectionWrapper
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), "pdutest_export.csv")

    Public Sub New()
        DaoDb.Create(db, "pdutest_export")
        System.IO.File.Delete(file)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        System.IO.File.Delete(file)
        db.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clicks a menu item of f; the file dialog gets the test's path, message boxes OK. Gives the
    ''' number of message boxes seen.
    ''' </summary>
    Private Function Click(ByVal f As MainForm, ByVal item As String) As Integer
        Dim boxes As Integer = 0
        Using t As New Timer With {.Interval = 150}
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms
                                       If Not o.Visible Or o.InvokeRequired Then Continue For
                                       If o.GetType().Name = "MessageBoxForm" Then
                                           boxes += 1
                                           o.DialogResult = DialogResult.OK
                                       ElseIf o.GetType().Name = "DialogForm" Then
                                           Dim fd As Object = o.GetType().GetField("owner", Flags).GetValue(o)
                                           CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(fd), ComboBox).Text = file
                                           CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(fd), Button).PerformClick()
                                       Else
                                           Continue For
                                       End If
                                       Exit For
                                   Next
                               End Sub
            t.Start()
            CType(GetType(MainForm).GetProperty(item, Flags).GetValue(f, Nothing), ToolStripMenuItem).PerformClick()
        End Using
        Return boxes
    End Function

    <Fact>
    Public Sub ExportEvents_FromTheViewMenu_WritesEveryEventWithTheProgramsEncodingAndFormat()
        Dim f As New MainForm()
        f.daoEventLog = New DaoEventLog() : f.daoEventLog.setDB(db, False)
        For Each v As Object() In {New Object() {A, "127.0.3.131", 0, New DateTime(2024, 3, 5, 12, 0, 0), "Überlast"},
                                   New Object() {B, "127.0.3.132", 2, New DateTime(2024, 3, 6, 8, 30, 0), "Strom"}}
            Dim e As New EventLog
            e.setMac(v(0)) : e.setIp(v(1)) : e.setHostname("pdu") : e.setBank(v(2)) : e.setPlug(0)
            e.setTimeStamp(v(3)) : e.setDescription(v(4)) : e.setCurrent(0) : e.setEventType(1)
            Assert.True(f.daoEventLog.persist(e) > 0)
        Next

        Assert.Equal(1, Click(f, "GetToolStripMenuItem16"))     ' the path is shown before writing

        ' A device-level event (bank 0) has no bank column.
        Assert.Equal(Encoding.Default.GetBytes("MAC,IP,Bank,Timestamp,Description" & vbCrLf &
                                               A & ",127.0.3.131,2024/03/05 12:00:00,Überlast" & vbCrLf &
                                               B & ",127.0.3.132,2,2024/03/06 08:30:00,Strom" & vbCrLf),
                     System.IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub ExportDailyEnergy_NoResults_ShowsAMessageAndWritesNoFile()
        ' DaoBankCAResult's SQL is hidden text: with the stand-in it reads no rows.
        Dim f As New MainForm()
        f.daoCaBankRes = New DaoBankCAResult() : f.daoCaBankRes.setDB(db, False)
        Assert.Equal(1, Click(f, "RefreshMenuItem"))
        Assert.False(System.IO.File.Exists(file))
    End Sub

    Private Function Days(ByVal sql As String, ByVal mac As String) As String
        Dim r As New List(Of String)
        Using cmd As New OdbcCommand(sql, db.Connection)
            cmd.Parameters.Add("", OdbcType.Text).Value = mac
            Using rd As OdbcDataReader = cmd.ExecuteReader()
                While rd.Read()
                    r.Add(rd.GetValue(0).ToString())
                End While
            End Using
        End Using
        Return String.Join(",", r)
    End Function

    ''' <summary>
    ''' Events, bank history and plug results of A on March 1-3 at noon and of B on March 2; the
    ''' choice's delete for A, then the days left of A per table. Events compare strictly, bank
    ''' history includes its bounds, daily results compare whole days.
    ''' </summary>
    <Theory>
    <InlineData("all", "", "", "")>
    <InlineData("before", "2,3", "2,3", "3")>
    <InlineData("after", "1,2", "1,2", "1")>
    <InlineData("between", "1,3", "1,3", "3")>
    Public Sub RangeDelete_TheDaoOfEachChoice_RemovesExactlyThatRangeOfTheDevice(ByVal kind As String, ByVal events As String, ByVal history As String, ByVal plugs As String)
        For Each v As Object() In {New Object() {A, 1}, New Object() {A, 2}, New Object() {A, 3}, New Object() {B, 2}}
            Dim ts As String = String.Format("'2024-03-0{0} 12:00:00'", v(1))
            DaoDb.Exec(db.Connection, String.Format("INSERT INTO eventlog (mac, bank, timestamp) VALUES ('{0}', 1, {1})", v(0), ts))
            DaoDb.Exec(db.Connection, String.Format("INSERT INTO bank_ca_history (mac, bank, timestamp) VALUES ('{0}', 1, {1})", v(0), ts))
            DaoDb.Exec(db.Connection, String.Format("INSERT INTO tPlugCaResults (mac, bank, plug_offset, year, month, day) VALUES ('{0}', 1, 0, 2024, 3, {1})", v(0), v(1)))
        Next
        Dim ev As New DaoEventLog : ev.setDB(db, False)
        Dim hist As New DaoBankCAHistory : hist.setDB(db, False)
        Dim plug As New DaoPlugCAResult : plug.setDB(db, False)
        Dim d1 As New DateTime(2024, 3, 1, 18, 0, 0), d2 As New DateTime(2024, 3, 2, 6, 0, 0), d3 As New DateTime(2024, 3, 2, 18, 0, 0)

        Select Case kind
            Case "all"
                ev.DeleteAllForMac(A) : hist.DeleteAllForMac(A) : plug.DeleteAllForMac(A)
            Case "before"
                ev.DeleteBeforeDateForMac(A, d2) : hist.DeleteBeforeDateForMac(A, d2) : plug.DeleteBeforeDateForMac(A, d2)
            Case "after"
                ev.DeleteAfterDateForMac(A, d3) : hist.DeleteAfterDateForMac(A, d3) : plug.DeleteAfterDateForMac(A, d3)
            Case "between"
                ev.DeleteFromToDateForMac(A, d1, d3) : hist.DeleteFromToDateForMac(A, d1, d3) : plug.DeleteFromToDateForMac(A, d1, d3)
        End Select

        Assert.Equal(events, Days("SELECT DAY(timestamp) FROM eventlog WHERE mac=? ORDER BY 1", A))
        Assert.Equal(history, Days("SELECT DAY(timestamp) FROM bank_ca_history WHERE mac=? ORDER BY 1", A))
        Assert.Equal(plugs, Days("SELECT day FROM tPlugCaResults WHERE mac=? ORDER BY 1", A))
        For Each t As String In {"DAY(timestamp) FROM eventlog", "DAY(timestamp) FROM bank_ca_history", "day FROM tPlugCaResults"}
            Assert.Equal("2", Days("SELECT " & t & " WHERE mac=? ORDER BY 1", B))
        Next
    End Sub
End Class
