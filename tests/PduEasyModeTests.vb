Imports System.Data.Odbc
Imports System.Runtime.Serialization
Imports BaseClasses
Imports DbDao
Imports UtilLib
Imports Xunit

''' <summary>
''' The easy-mode energy fallback reads a bank's voltage through MainForm.getPduAtsVoltage, from the
''' BankCurrents row of that mac and bank (database pdutest_pdu_easy, the wizard's schema).
''' </summary>
Public Class PduEasyModeTests

    <Fact>
    Public Sub PduAtsVoltage_IsTheVoltageOfTheBankRow_ZeroWithoutOne()
        Dim server As String = String.Format("DRIVER={{{0}}};SERVER={1};UID={2};PWD={3};", UtilClass.getMySQLOdbcDriverName(),
            Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST"), Environment.GetEnvironmentVariable("PDU_TEST_DB_USER"),
            Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD"))
        Using c As New OdbcConnection(server)
            c.Open()
            DaoDb.Exec(c, "DROP DATABASE IF EXISTS pdutest_pdu_easy")
            DaoDb.Exec(c, "CREATE DATABASE pdutest_pdu_easy character set utf8")
        End Using
        Dim db As New OdbcConnectionWrapper
        db.Connection.ConnectionString = server & "DATABASE=pdutest_pdu_easy;"
        db.Connection.Open()
        For Each sql As String In DaoDb.InitSql()
            DaoDb.Exec(db.Connection, sql)
        Next

        Dim dao As New DaoBankCurrent
        dao.setDB(db, False)
        Dim b As New BankCurrent
        b.setMac("00:11:22:33:55:01") : b.setBank(2) : b.setTimeStamp(Now) : b.setBankVoltage(231)
        b.setBankModelName("m") : b.setBankModelNo("n") : b.setBankIdentify("i") : b.setBankStatus("N")
        Assert.True(dao.persist(b) > 0)

        ' The form's designer needs its resources; the method reads only the DAO.
        Dim main As PDU.MainForm = CType(FormatterServices.GetUninitializedObject(GetType(PDU.MainForm)), PDU.MainForm)
        main.daoBankCurr = dao
        Assert.Equal(231, main.getPduAtsVoltage("00:11:22:33:55:01", 2))
        Assert.Equal(0, main.getPduAtsVoltage("00:11:22:33:55:01", 1))
        db.Connection.Close()
    End Sub

End Class
