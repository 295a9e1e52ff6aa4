Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports UtilLib
Imports Xunit

''' <summary>
''' Runs the wizard's own steps (Form1, never shown) against the server the PDU_TEST_DB_* settings
''' name, in its own database pdutest_wizard. Every message box it opens is answered Yes/OK by a
''' timer, as a user who goes on would answer it.
''' </summary>
Public Class WizardTests
    ''' <summary>
    ''' These are read once per instance, and GetEnvironmentVariable gives Nothing when a variable
    ''' is unset. Unlike the UtilClass test, these tests do not skip in that case.
    ''' </summary>
    Private ReadOnly host As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST")
    Private ReadOnly user As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_USER")
    Private ReadOnly pass As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD")
    Private Const DbName As String = "pdutest_wizard"
    Private Const Account As String = "pdutest_wiz"

    ''' <summary>
    ''' Looks up a non-public instance property by control name, then sets a public property on that
    ''' control. A misspelt name makes GetProperty return Nothing and the call throw a
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Sub SetCtl(ByVal f As DatabaseWizard.Form1, ByVal name As String, ByVal prop As String, ByVal value As Object)
        Dim c As Object = GetType(DatabaseWizard.Form1).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing)
        c.GetType().GetProperty(prop).SetValue(c, value, Nothing)
    End Sub

    ''' <summary>Calls a private step of the form, answering its message boxes; gives what it returns.</summary>
    Private Shared Function RunStep(ByVal f As DatabaseWizard.Form1, ByVal name As String, ParamArray args() As Object) As Object
        ' A Windows Forms Timer raises Tick on the thread that created it, and only while a
        ' message loop runs there. The modal loop of a dialog opened by the step is such a loop,
        ' so the handler can answer it.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms
                                       ' Setting DialogResult on a modal form closes it with that
                                       ' result; one box is answered per tick.
                                       If o.GetType().Name = "MessageBoxForm" Then o.DialogResult = DialogResult.Yes : Exit For
                                   Next
                               End Sub
            t.Start()
            ' Invoke runs the step on this thread and returns its result, wrapping any exception
            ' in a TargetInvocationException. Using disposes the timer once the step is done.
            Return GetType(DatabaseWizard.Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
        End Using
    End Function

    ''' <summary>
    ''' Fills the form as a user would: the mode radio button, server and administrator login,
    ''' database, drop-table option, and the general account with a matching retype.
    ''' </summary>
    Private Function NewWizard(ByVal acctMode As Boolean, ByVal account As String, ByVal pwd As String) As DatabaseWizard.Form1
        Dim f As New DatabaseWizard.Form1
        SetCtl(f, If(acctMode, "rdxModeAcctDb", "rdxModeDbTable"), "Checked", True)
        SetCtl(f, "txtServerName", "Text", host)
        SetCtl(f, "txtAdminName", "Text", user)
        SetCtl(f, "txtAdminPass", "Text", pass)
        SetCtl(f, "txtDatabaseName", "Text", DbName)
        SetCtl(f, "chkDropTable", "Checked", True)
        SetCtl(f, "txtGeneralAcct", "Text", account)
        SetCtl(f, "txtGeneralPass", "Text", pwd)
        SetCtl(f, "txtGeneralRetype", "Text", pwd)
        Return f
    End Function

    Private Function Connect(ByVal db As String, ByVal u As String, ByVal p As String) As OdbcConnection
        ' The doubled braces produce literal braces around the driver name. db is appended raw, so
        ' callers pass "DATABASE=...;" or "". The caller owns the opened connection and must
        ' dispose it.
        Dim c As New OdbcConnection(String.Format("DRIVER={{{0}}};SERVER={1};UID={2};PWD={3};{4}", UtilClass.getMySQLOdbcDriverName(), host, u, p, db))
        c.Open()
        Return c
    End Function

    Private Sub DropAccount()
        Using c As OdbcConnection = Connect("", user, pass)
            ' Both host forms are dropped, and IF EXISTS lets this run before the account exists
            ' as well as after.
            DaoDb.Exec(c, "DROP USER IF EXISTS '" & Account & "'@'localhost', '" & Account & "'@'%'")
        End Using
    End Sub

    <Fact>
    Public Sub Ok_TablesOnly_MakesADatabaseTheDaosAcceptAndSavesTheSettings()
        ' This is the default settings file beside the assembly. It is deleted before and after
        ' the run, so the checks read only what the wizard saves.
        Dim ini As String = Path.Combine(Path.GetDirectoryName(GetType(SysConfig.SysConfig).Assembly.Location), "AppSettings.ini")
        File.Delete(ini)
        Try
            ' The OK handler is called with a Nothing sender and runs the whole tables-only setup.
            RunStep(NewWizard(False, user, pass), "Button_ok_Click", Nothing, EventArgs.Empty)

            Dim w As New OdbcConnectionWrapper
            w.Connection.ConnectionString = String.Format("DRIVER={{{0}}};SERVER={1};UID={2};PWD={3};DATABASE={4};", UtilClass.getMySQLOdbcDriverName(), host, user, pass, DbName)
            w.Connection.Open()
            Dim info As New DaoDatabaseInfo
            info.setDB(w, False)
            ' The version check must accept the database the wizard built.
            Assert.True(info.checkDbVersioin())
            Dim users As New DaoUser
            users.setDB(w, False)
            ' The default admin and root rows store the MD5 of the user name followed by the
            ' password.
            Assert.Equal(UtilClass.EncodeStrToMD5("admin", "admin"), users.getItemByUsername("admin").getPassword())
            Assert.Equal(UtilClass.EncodeStrToMD5("root", "root"), users.getItemByUsername("root").getPassword())
            w.Connection.Close()

            Dim cfg As New SysConfig.SysConfig
            cfg.loadAppSettings()
            ' The two arrays are compared element by element, in order.
            Assert.Equal({"MySQL", host, DbName, user, pass},
                         {cfg.getDbType(), cfg.getDbHost(), cfg.getDbDatabase(), cfg.getDbUsername(), cfg.getDbPassword()})
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub AccountMode_CreatesTheAccountGrantsItAndItsTables()
        DropAccount()
        Try
            Dim f As DatabaseWizard.Form1 = NewWizard(True, Account, "wizpw")
            ' Both steps return 0 on success and are run in this order.
            Assert.Equal(0, CInt(RunStep(f, "_setupMySQL")))
            Assert.Equal(0, CInt(RunStep(f, "_setMySQL")))
            ' Logging in as the new account shows it was created with the given password and can
            ' read the wizard's tables.
            Using c As OdbcConnection = Connect("DATABASE=" & DbName & ";", Account, "wizpw")
                Using cmd As OdbcCommand = c.CreateCommand()
                    cmd.CommandText = "SELECT COUNT(*) FROM users"
                    ' Two rows are expected: the admin and root accounts.
                    Assert.Equal(2, CInt(cmd.ExecuteScalar()))
                End Using
            End Using
            ' The paired GRANT/REVOKE list, sent over the administrator's connection, leaves ALTER
            ' and DELETE on the '%' account.
            Using c As OdbcConnection = Connect("", user, pass)
                Using cmd As OdbcCommand = c.CreateCommand()
                    cmd.CommandText = "SHOW GRANTS FOR '" & Account & "'@'%'"
                    ' ExecuteScalar returns only the first grant line of the result.
                    Assert.Contains("GRANT DELETE, ALTER ON *.*", CStr(cmd.ExecuteScalar()))
                End Using
            End Using
        Finally
            DropAccount()
        End Try
    End Sub

    <Fact>
    Public Sub AccountMode_WrongAdministratorPassword_StopsTheSetup()
        Dim f As DatabaseWizard.Form1 = NewWizard(True, Account, "x")
        SetCtl(f, "txtAdminPass", "Text", pass & "-wrong")
        ' -1 is the setup step's failure result when the administrator login is wrong.
        Assert.Equal(-1, CInt(RunStep(f, "_setupMySQL")))
    End Sub

End Class
