' Runs a tabbed wizard that collects a server, database and account, creates them on MySQL or SQL
' Server over ODBC, builds the tables, and writes the chosen connection settings back to
' SysConfig. The tab handlers enable Previous, Next and OK to match the position. They also refuse
' to leave or enter tab index 3 while the two password boxes differ, and they fill the summary on
' the last tab. OK works in a fixed order: an ODBC driver check, a prompt about existing settings,
' then (in the account-and-database mode) _setupMySQL or _setupMSSQL over an administrator
' connection, then _setMySQL or _setMSSQL over the new account's connection, and finally the save.
' Every SQL statement goes through _setupSingleMySQLCmd, which turns a failure into a message
' string, and each step method shows a message and returns -1 at the first failure or 0 when all
' its statements ran. The statement arrays are fields shared by those step methods, and some of
' them are paired index by index.
Imports System.Data.Odbc
Imports UtilLib.UtilClass
Imports SysConfig

Public Class Form1

    ''' <summary>
    ''' Built in Form1_Shown for the DatabaseWizard.MyResource resources and handed to m_translator
    ''' with the two cultures below; it stays Nothing if that construction throws, since the Catch
    ''' there is empty.
    ''' </summary>
    Private objResourceManager As System.Resources.ResourceManager
    ''' <summary>
    ''' The culture current when the form is first shown, passed to m_translator as the original
    ''' culture.
    ''' </summary>
    Private objOriginalCulture As System.Globalization.CultureInfo
    ''' <summary>
    ''' Set to zh-TW in Form1_Shown and passed to m_translator as the new culture.
    ''' </summary>
    Private objNewCulture As System.Globalization.CultureInfo

    ''' <summary>
    ''' Supplies every message and tab caption in this form; SetResource is called on it in
    ''' Form1_Shown.
    ''' </summary>
    Dim m_translator As New UtilLib.Translation

    ''' <summary>
    ''' Index of the tab selected before the current change, kept by
    ''' tabctrlFlow_SelectedIndexChanged so it can tell a move away from tab 3 from a move onto it;
    ''' it starts at 0, the first tab.
    ''' </summary>
    Private iLastIndex As Integer = 0
    ''' <summary>
    ''' Account-privilege statements for MySQL, sent only by _setMySQL over the administrator
    ''' connection in the account-and-database mode, after _fillMySQLCmd fills the placeholders.
    ''' Nine GRANTs followed by seven REVOKEs leave ALTER and DELETE at the *.* level for the
    ''' account. Its 16 statements plus 3 empty entries make 19, matching gszDbSQL_MySQL, and the
    ''' empty ones are skipped.
    ''' </summary>
    Private gszAdmSQL_MySQL() As String = _
                {"GRANT ALTER ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT DELETE ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT CREATE ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT CREATE TEMPORARY TABLES ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT DROP ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT INDEX ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT INSERT ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT LOCK TABLES ON *.* TO '$username$'@'$account$_host$';", _
                "GRANT UPDATE ON *.* TO '$username$'@'$account$_host$';", _
                "REVOKE CREATE ON *.* FROM '$username$'@'$account$_host$';", _
                "REVOKE CREATE TEMPORARY TABLES ON *.* FROM '$username$'@'$account$_host$';", _
                "REVOKE DROP ON *.* FROM '$username$'@'$account$_host$';", _
                "REVOKE INDEX ON *.* FROM '$username$'@'$account$_host$';", _
                "REVOKE INSERT ON *.* FROM '$username$'@'$account$_host$';", _
                "REVOKE LOCK TABLES ON *.* FROM '$username$'@'$account$_host$';", _
                "REVOKE UPDATE ON *.* FROM '$username$'@'$account$_host$';", _
                "", "", ""}

    ''' <summary>
    ''' Paired index by index with gszAdmSQL_MySQL: 1 leading empty entry, 10 statements and 8
    ''' trailing empty entries make 19. Dropping the current database leaves none selected, hence
    ''' the USE. Adding a statement here means adding an entry there too, or
    ''' _setMySQL stops with MSG_DB_INVALID_1.
    ''' </summary>
    Private gszDbSQL_MySQL() As String = _
            {"", _
            "SET SQL_MODE='NO_AUTO_VALUE_ON_ZERO';", _
            "DROP DATABASE IF EXISTS `$database$`; ", _
            "CREATE DATABASE `$database$` character set utf8; ", _
            "USE `$database$`;", _
            "DROP TABLE IF EXISTS tbsysid;", _
            "CREATE TABLE `tbsysid` (`id` int(11) NOT NULL default '0') engine=InnoDB DEFAULT CHARSET=utf8;", _
            "DROP TABLE IF EXISTS tbversion;", _
            "CREATE TABLE `tbversion` (`version` varchar(10) default NULL) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "INSERT INTO tbsysid (`id`) VALUES (0);", _
            "INSERT INTO tbversion (`version`) VALUES ('1.0.0.0');", _
            "", "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Schema and seed rows for MySQL, run in order by _setMySQL on the new account's connection
    ''' after the paired loop. A failure is reported as step j+1, so a failure creating `Groups`
    ''' (index 3) shows step 4. None of the CREATE TABLEs has IF NOT EXISTS, so running against a
    ''' database that already holds these tables stops at step 1. The entries hold no placeholders,
    ''' so _fillMySQLCmd returns each one unchanged.
    ''' </summary>
    Private gszInitSQL_MySQL() As String = _
            {"CREATE TABLE `DatabaseInfo` (id int NOT NULL auto_increment, " & _
                "dbVersion varchar(20) NOT NULL, PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "INSERT INTO `DatabaseInfo` (dbVersion) VALUES ('1.5.65');", _
            "CREATE TABLE `devices` (ID int NOT NULL auto_increment, MAC varchar(32), " & _
                "IP varchar(64), GROUPNAME varchar(255), STATUS varchar(32), FORCE_UPDATE int, " & _
                "HOSTNAME varchar(255), VER_FW varchar(64), MODEL varchar(64), MAX_CURRENT int, " & _
                "VOLTAGE int, DEV_WARNING int, DEV_CRITICAL int, COMMUNITY varchar(64), " & _
                "LOCATION varchar(255), CONTACT varchar(255), PREV_STATUS varchar(32), " & _
                "TRAP_DEST varchar(255), SYSLOG_DEST varchar(255), TEMPERATURE int, HUMIDITY int, " & _
                "TEMP_LOW int, TEMP_HIGH int, HUMI_LOW int, HUMI_HIGH int, CURRENT int, KWH_VOLTAGE int, " & _
                "KWH_FREQUENCY int, KWH_POWERFACTOR int, KWH_ACTIVEPOWER int, KWH_APPARENTPOWER int, " & _
                "KWH_ENERGY int, KWH_CURRENT int, KWH_SUBTOTAL int, KWH_ECER int, KWH_ENERGY_INIT int, " & _
                "PRIMARY KEY (ID)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `Groups` (id int NOT NULL auto_increment, groupname varchar(255) NOT NULL, " & _
                "PRIMARY KEY (id), UNIQUE KEY (groupname)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `BankCurrents` (id int NOT NULL auto_increment, mac varchar(32), bank int, " & _
                "stamp datetime, bankcurrent int, bankwarning int, bankcritical int, bankvoltage int, " & _
                "bankmodelname varchar(64), bankmodelno varchar(64), bankidentify varchar(64), " & _
                "banknumber int, bankstatus varchar(32), PRIMARY KEY (id), " & _
                "UNIQUE KEY (mac, bank)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `h1_plug_current` (Id int NOT NULL auto_increment, Mac varchar(32), " & _
                "Bank int, PlugOffset int, TimeStamp datetime, Plug1Current int, " & _
                "Plug1Status varchar(32), Plug1Config varchar(64), Plug2Current int, " & _
                "Plug2Status varchar(32), Plug2Config varchar(64), Plug3Current int, " & _
                "Plug3Status varchar(32), Plug3Config varchar(64), Plug4Current int, " & _
                "Plug4Status varchar(32), Plug4Config varchar(64), Plug5Current int, " & _
                "Plug5Status varchar(32), Plug5Config varchar(64), Plug6Current int, " & _
                "Plug6Status varchar(32), Plug6Config varchar(64), Plug7Current int, " & _
                "Plug7Status varchar(32), Plug7Config varchar(64), Plug8Current int, " & _
                "Plug8Status varchar(32), Plug8Config varchar(64), " & _
                "PRIMARY KEY (Id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `bank_ca_history` (id int NOT NULL auto_increment, mac varchar(32), " & _
                "bank int, timestamp datetime(3), bank_current int, temperature int, humidity int, " & _
                "kwh_energy int, kwh_ece int, kwh_voltage int, " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `plugs_history` (id int NOT NULL auto_increment, mac varchar(32), " & _
                "bank int, plug_offset int, time_stamp datetime(3), plug_1_ca int, plug_2_ca int, " & _
                "plug_3_ca int, plug_4_ca int, plug_5_ca int, plug_6_ca int, plug_7_ca int, " & _
                "plug_8_ca int, PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `plugs_history_log` (id int NOT NULL auto_increment, mac varchar(32), " & _
                "bank int, plug_offset int, time_stamp datetime(3), plug_1_ca int, plug_2_ca int, " & _
                "plug_3_ca int, plug_4_ca int, plug_5_ca int, plug_6_ca int, plug_7_ca int, " & _
                "plug_8_ca int, PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `tPlugCaResults` (plugcx_id int NOT NULL auto_increment, mac varchar(32), " & _
                "ip varchar(64), bank int, plug_offset int, year int, month int, day int, " & _
                "plug1_cxdegree bigint, plug2_cxdegree bigint, plug3_cxdegree bigint, " & _
                "plug4_cxdegree bigint, plug5_cxdegree bigint, plug6_cxdegree bigint, " & _
                "plug7_cxdegree bigint, plug8_cxdegree bigint, " & _
                "PRIMARY KEY (plugcx_id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `group_ca_result` (id int NOT NULL auto_increment, gid int, year int, " & _
                "month int, day int, group_cxdegree bigint, " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `eventlog` (id int NOT NULL auto_increment, mac varchar(32), " & _
                "ip varchar(64), hostname varchar(255), bank int, plug int, timestamp datetime, " & _
                "description varchar(1024), current int, event int, " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `eventmailqueue` (id int NOT NULL auto_increment, eid int, " & _
                "recipient varchar(255), subject varchar(255), content text, " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `atsinfo` (id int NOT NULL auto_increment, mac varchar(32), " & _
                "status varchar(32), primary_input int, input_a_id varchar(32), input_b_id varchar(32), " & _
                "threshold_1 int, threshold_2 int, model_name varchar(64), model_number varchar(64), " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "CREATE TABLE `users` (id int NOT NULL auto_increment, username varchar(64) NOT NULL, " & _
                "password varchar(64), enable tinyint(1), " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;", _
            "INSERT INTO `users` (username, password, enable) VALUES ('admin', 'f6fdffe48c908deb0f4c3bd36c032e72', 1);", _
            "INSERT INTO `users` (username, password, enable) VALUES ('root', 'b4b8daf4b8ea9d39568719e1e320076f', 1);", _
            "CREATE TABLE `userperms` (id int NOT NULL auto_increment, " & _
                "username varchar(64) NOT NULL, groupname varchar(255) NOT NULL, permission int, " & _
                "PRIMARY KEY (id)) engine=InnoDB DEFAULT CHARSET=utf8;"}

    ''' <summary>
    ''' Account and role statements for SQL Server, run by _setMSSQL in the same pass that walks
    ''' gszDbSQL_DropMSSQL; both arrays must hold 19 entries or _setMSSQL stops with
    ''' MSG_DB_INVALID_1. After the nine sp_addrolemember calls and seven sp_droprolemember calls,
    ''' db_owner and db_securityadmin are the roles left added.
    ''' </summary>
    Private gszAdmSQL_MSSQL() As String = _
            {"CREATE LOGIN [$account$] WITH PASSWORD=N'$password$', DEFAULT_DATABASE = [$database$], DEFAULT_LANGUAGE=[us_english], CHECK_POLICY=OFF;", _
            "USE [$database$];", _
            "CREATE USER [$account$] FOR LOGIN [$account$] WITH DEFAULT_SCHEMA=[dbo];", _
            "EXEC sp_addrolemember 'db_accessadmin', '$account$';", _
            "EXEC sp_addrolemember 'db_backupoperator', '$account$';", _
            "EXEC sp_addrolemember 'db_datareader', '$account$';", _
            "EXEC sp_addrolemember 'db_datawriter', '$account$';", _
            "EXEC sp_addrolemember 'db_ddladmin', '$account$';", _
            "EXEC sp_addrolemember 'db_denydatareader', '$account$';", _
            "EXEC sp_addrolemember 'db_denydatawriter', '$account$';", _
            "EXEC sp_addrolemember 'db_owner', '$account$';", _
            "EXEC sp_addrolemember 'db_securityadmin', '$account$';", _
            "EXEC sp_droprolemember 'db_accessadmin', '$account$';", _
            "EXEC sp_droprolemember 'db_backupoperator', '$account$';", _
            "EXEC sp_droprolemember 'db_datareader', '$account$';", _
            "EXEC sp_droprolemember 'db_datawriter', '$account$';", _
            "EXEC sp_droprolemember 'db_ddladmin', '$account$';", _
            "EXEC sp_droprolemember 'db_denydatareader', '$account$';", _
            "EXEC sp_droprolemember 'db_denydatawriter', '$account$';"}

    ''' <summary>
    ''' Two drop statements followed by 17 empty entries reach the 19 of gszAdmSQL_MSSQL. The drops
    ''' run at indexes 0 and 1, each just before the same index of that array, and only in the
    ''' tables-only mode with chkDropTable checked. The OBJECT_ID test lets each drop succeed
    ''' whether or not the table exists.
    ''' </summary>
    Private gszDbSQL_DropMSSQL() As String = _
            {"IF OBJECT_ID ('[_prefix_sysid]', 'U') IS NOT NULL DROP TABLE [_prefix_sysid];", _
            "IF OBJECT_ID ('[_prefix_version]', 'U') IS NOT NULL DROP TABLE [_prefix_version];", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Four table statements followed by 81 empty entries, 85 in all. This array is not paired with
    ''' another, so its length can change freely, and _setupSingleMySQLCmd skips the empty entries.
    ''' </summary>
    Private gszDbSQL_MSSQL() As String = _
            {"CREATE TABLE [_prefix_sysid] (`id` int(11) NOT NULL default '0') DEFAULT CHARSET=utf8;", _
            "CREATE TABLE [_prefix_version] (`version` varchar(10) default NULL) DEFAULT CHARSET=utf8;", _
            "INSERT INTO [_prefix_sysid] ([id]) VALUES (0);", _
            "INSERT INTO [_prefix_version] ([version]) VALUES (N'1.0.0.0');", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            ""}

    ''' <summary>
    ''' Nine entries, of which only the first two hold statements. They run last in _setMSSQL, where
    ''' a failure is reported as step k+1, so a failing USE at index 1 shows step 2.
    ''' </summary>
    Private gszAdmSQL_Single() As String = _
            {"CREATE DATABASE [$database$];", _
            "USE [$database$];", _
            "", "", "", "", "", "", ""}

    ''' <summary>
    ''' Reads the saved settings and sets the translator's default culture from their locale name
    ''' before InitializeComponent builds the controls. An unknown locale name makes the CultureInfo
    ''' constructor throw CultureNotFoundException, which leaves New uncaught, so the form is not
    ''' created.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Dim cfg As New SysConfig.SysConfig

        cfg.loadAppSettings()
        UtilLib.Translation.SetDefaultCultureInfo(New Globalization.CultureInfo(cfg.getLocaleName()))

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Runs on every tab change, whether from a tab click, Next, Previous or its own reset. It
    ''' updates the buttons first, then applies the password check for tab 3, builds the summary on
    ''' the last tab, moves the shared panel and records the index.
    ''' </summary>
    Private Sub tabctrlFlow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabctrlFlow.SelectedIndexChanged
        Dim iCurrIndex As Integer = tabctrlFlow.SelectedIndex

        ' Previous is off only on the first tab, so Button_previous_Click is never clicked there
        ' and cannot step below index 0.
        If (iCurrIndex = 0) Then
            btnPrevious.Enabled = False
        Else
            btnPrevious.Enabled = True
        End If

        ' On the last tab Next is off and OK is on, and the reverse holds elsewhere. OK can
        ' therefore be pressed only after the summary below is built, and Next never moves past
        ' the last index.
        If (iCurrIndex = tabctrlFlow.TabCount - 1) Then
            btnNext.Enabled = False
            Button_Ok.Enabled = True
        Else
            btnNext.Enabled = True
            Button_Ok.Enabled = False
        End If

        ' Checked only when tab 3 is involved and the retype box is enabled, which rdxModeDbTable
        ' turns off. Leaving tab 3 with different passwords resets SelectedIndex to 3, which
        ' raises this event again with both indexes equal to 3; that second pass takes the first
        ' branch, shows MSG_INCONSISTENT_PASSWORD and exits, so iLastIndex stays 3. Entering tab 3
        ' with a mismatch shows the message and returns before the panel is moved or iLastIndex is
        ' updated.
        If (iLastIndex = 3 OrElse iCurrIndex = 3) Then
            If (txtGeneralRetype.Enabled And Not (txtGeneralPass.Text = txtGeneralRetype.Text)) Then
                If (iCurrIndex = 3) Then
                    MsgBox(m_translator.LoadResourceString("MSG_INCONSISTENT_PASSWORD"))
                    Exit Sub
                ElseIf (iLastIndex = 3) Then
                    tabctrlFlow.SelectedIndex() = iLastIndex
                    Exit Sub
                End If
            End If
        End If

        ' The summary is rebuilt from empty each time the last tab is shown, so it matches the
        ' current field values. Both passwords appear only as the MSG_USE_HIDDENPASS text.
        If (iCurrIndex = tabctrlFlow.TabCount - 1) Then
            rtfSummary.Text = String.Empty

            ' Reports SQL Server whenever the MySQL option is not checked.
            If (rdxTypeMySQL.Checked) Then
                rtfSummary.Text += _
                    m_translator.LoadResourceString("MSG_USE_MYDBTYPE") + _
                    vbTab + _
                    m_translator.LoadResourceString("MSG_USE_MYSQL") + _
                    vbCrLf
            Else
                rtfSummary.Text += _
                    m_translator.LoadResourceString("MSG_USE_MYDBTYPE") + _
                    vbTab + _
                    m_translator.LoadResourceString("MSG_USE_MSSQL") + _
                    vbCrLf
            End If

            If (rdxModeAcctDb.Checked) Then
                rtfSummary.Text += _
                    m_translator.LoadResourceString("MSG_USE_MYMODE_ONE") + _
                    vbTab + _
                    m_translator.LoadResourceString("MSG_USE_MYMODE_TWO") + _
                    vbCrLf
            Else
                rtfSummary.Text += _
                    m_translator.LoadResourceString("MSG_USE_MYMODE_ONE") + _
                    vbTab + _
                    m_translator.LoadResourceString("MSG_USE_MYMODE_THREE") + _
                    vbCrLf
            End If

            rtfSummary.Text += _
                m_translator.LoadResourceString("MSG_USE_MYSERVER") + vbTab + _
                txtServerName.Text() + _
                vbCrLf

            ' The administrator lines appear only in the account-and-database mode, the one mode
            ' in which the administrator credentials are used.
            If (rdxModeAcctDb.Checked) Then
                rtfSummary.Text += _
                    m_translator.LoadResourceString("MSG_USE_MYADMUSER2") + vbTab + _
                    txtAdminName.Text + _
                    vbCrLf

                rtfSummary.Text += _
                    m_translator.LoadResourceString("MSG_USE_MYADMPASS2") + vbTab + _
                    m_translator.LoadResourceString("MSG_USE_HIDDENPASS") + _
                    vbCrLf
            End If

            rtfSummary.Text += _
                m_translator.LoadResourceString("MSG_USE_MYDATABASE") + vbTab + _
                txtDatabaseName.Text() + _
                vbCrLf

            rtfSummary.Text += _
                m_translator.LoadResourceString("MSG_USE_MYUSER") + vbTab + _
                txtGeneralAcct.Text() + _
                vbCrLf

            rtfSummary.Text += _
                m_translator.LoadResourceString("MSG_USE_MYPASS") + vbTab + _
                m_translator.LoadResourceString("MSG_USE_HIDDENPASS") + _
                vbCrLf
        End If

        ' Adding TableLayoutPanel1 to the selected tab's controls removes it from the tab it was
        ' on, since a control has one parent; the one panel thus follows the visible tab.
        tabctrlFlow.SelectedTab.Controls.Add(TableLayoutPanel1)

        ' Recorded last, so the next change can see where it came from; the early exits above skip
        ' this.
        iLastIndex = iCurrIndex

    End Sub

    ''' <summary>
    ''' Next validates only when the current tab's caption equals tabAcct's caption. Those captions
    ''' come from resources in Form1_Shown, so two tabs translated to the same caption would both be
    ''' checked here. Advancing then raises tabctrlFlow_SelectedIndexChanged, which applies its own
    ''' check for tab 3.
    ''' </summary>
    Private Sub Button_next_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If (tabctrlFlow.SelectedTab.Text = tabAcct.Text) Then
            If (txtGeneralRetype.Enabled And Not (txtGeneralPass.Text = txtGeneralRetype.Text)) Then
                MsgBox(m_translator.LoadResourceString("MSG_INCONSISTENT_PASSWORD"))
                Exit Sub
            End If
        End If

        tabctrlFlow.SelectedIndex = tabctrlFlow.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Previous applies the same check as Next before stepping back one tab.
    ''' </summary>
    Private Sub Button_previous_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        If (tabctrlFlow.SelectedTab.Text = tabAcct.Text) Then
            If (txtGeneralRetype.Enabled And Not (txtGeneralPass.Text = txtGeneralRetype.Text)) Then
                MsgBox(m_translator.LoadResourceString("MSG_INCONSISTENT_PASSWORD"))
                Exit Sub
            End If
        End If

        tabctrlFlow.SelectedIndex = tabctrlFlow.SelectedIndex - 1
    End Sub

    ''' <summary>
    ''' The order matters. The driver check and the prompt about existing settings come before any
    ''' SQL runs. The account and database are made before the tables because _setMySQL and
    ''' _setMSSQL log in as the new account. The settings are saved only after every step returned
    ''' 0.
    ''' </summary>
    Private Sub Button_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Dim m_ini As New SysConfig.SysConfig
        Dim drop_before_setup As Boolean = False
        Dim ret As Integer

        Me.Cursor = Cursors.WaitCursor

        ' A missing driver for the chosen type stops the work before anything is changed; with
        ' neither type checked, the form just closes.
        If (rdxTypeMySQL.Checked) Then
            If (Not UtilLib.UtilClass.checkMySQLOdbcDriver()) Then
                MsgBox(m_translator.LoadResourceString("MSG_MYODBC_INVALID"), MsgBoxStyle.OkOnly, Me.Text)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        ElseIf (rdxTypeMSSQL.Checked) Then
            If (Not UtilLib.UtilClass.checkMSSQLOdbcDriver()) Then
                MsgBox(m_translator.LoadResourceString("MSG_mSSQL_ODBC_INVALID"), MsgBoxStyle.OkOnly, Me.Text)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            Me.Close()
            Exit Sub
        End If

        m_ini.loadAppSettings()
        ' Any saved host, database or user counts as existing settings. Yes carries on and
        ' overwrites them. No still runs the database work but then closes without saving. Cancel
        ' stops before any SQL runs.
        If ((m_ini.getDbHost.Length > 0) Or (m_ini.getDbDatabase.Length > 0) Or (m_ini.getDbUsername.Length > 0)) Then
            Dim strAlert As String = m_translator.LoadResourceString("MSG_DROP_FILE").Replace("%apps%", Me.Text)
            Dim result As MsgBoxResult

            strAlert = strAlert.Replace("%server%", m_ini.getDbHost)
            strAlert = strAlert.Replace("%database%", m_ini.getDbDatabase)
            strAlert = strAlert.Replace("%user%", m_ini.getDbUsername)
            result = MsgBox(strAlert, MsgBoxStyle.YesNoCancel)
            If (result = MsgBoxResult.Cancel) Then
                MsgBox(m_translator.LoadResourceString("MSG_CANCELED").Replace("%apps%", Me.Text), MsgBoxStyle.Information)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If (result = MsgBoxResult.No) Then
                drop_before_setup = True
            End If
        End If

        ' Only the account-and-database mode creates the account and database first. The
        ' tables-only mode goes straight to the table step, whose connection needs the account and
        ' database to exist already.
        If (rdxModeAcctDb.Checked) Then
            If (rdxTypeMySQL.Checked) Then
                ret = _setupMySQL()
            Else
                ret = _setupMSSQL()
            End If

            If (ret <> 0) Then
                MsgBox(m_translator.LoadResourceString("MSG_DB_FAILED"), MsgBoxStyle.Critical)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        If (rdxTypeMySQL.Checked) Then
            ret = _setMySQL()
        Else
            ret = _setMSSQL()
        End If
        If (ret <> 0) Then
            MsgBox(m_translator.LoadResourceString("MSG_TB_FAILED"), MsgBoxStyle.Critical)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Reached when the user chose No above: the database work is done, but the settings keep
        ' their old values, and the message tells which of the two modes ran.
        If (drop_before_setup) Then
            Dim strTemp As String

            If (rdxModeAcctDb.Checked) Then
                strTemp = m_translator.LoadResourceString("MSG_FILE_DB_TABLE").Replace("%apps%", Me.Text)
            Else
                strTemp = m_translator.LoadResourceString("MSG_FILE_DB_ONLY").Replace("%apps%", Me.Text)
            End If
            MsgBox(strTemp, MsgBoxStyle.Exclamation)
            Me.Cursor = Cursors.Default
            Me.Close()
            Exit Sub
        End If

        ' When getDbType returns 0 for the saved type string, a Yes/No prompt follows; whatever it
        ' sets, setDbType below writes the type of the checked option before the save.
        If (getDbType(m_ini.getDbType()) = 0) Then
            Dim strAlert As String = m_translator.LoadResourceString("MSG_SETDBTYPE")

            If (rdxTypeMySQL.Checked) Then
                strAlert = strAlert.Replace("%newdbtype%", getDbTypeStr(DB_TYPE.eMySQL))
            Else
                strAlert = strAlert.Replace("%newdbtype%", getDbTypeStr(DB_TYPE.eMSSQL))
            End If

            If (MsgBox(strAlert, MsgBoxStyle.YesNo, m_translator.LoadResourceString("MSG_SETDBTYPE_TITLE")) = MsgBoxResult.Yes) Then
                m_ini.setDbType(getDbTypeStr(DB_TYPE.eMySQL))
            End If
        End If

        ' The general account, not the administrator, is what gets stored, since that is the
        ' account _setMySQL and _setMSSQL logged in with.
        m_ini.setDbHost(txtServerName.Text)
        m_ini.setDbDatabase(txtDatabaseName.Text)
        m_ini.setDbUsername(txtGeneralAcct.Text())
        m_ini.setDbPassword(txtGeneralPass.Text())

        If (rdxTypeMySQL.Checked) Then
            m_ini.setDbType(getDbTypeStr(DB_TYPE.eMySQL))
        Else
            m_ini.setDbType(getDbTypeStr(DB_TYPE.eMSSQL))
        End If
        m_ini.saveAppSettings()

        Me.Cursor = Cursors.Default
        MsgBox(m_translator.LoadResourceString("MSG_SAVE_FILE").Replace("%apps%", Me.Text))
        Me.Close()
    End Sub

    Private Sub Button_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The account-and-database mode needs the retype box for the new password and the
    ''' administrator group for the setup connection.
    ''' </summary>
    Private Sub rdxModeAcctDb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdxModeAcctDb.CheckedChanged
        If (rdxModeAcctDb.Checked) Then
            txtGeneralRetype.Enabled = True
            gboxAdmAcct.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The tables-only mode disables both, which also turns off every password-match check, since
    ''' each check requires txtGeneralRetype.Enabled.
    ''' </summary>
    Private Sub rdxModeDbTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdxModeDbTable.CheckedChanged
        If (rdxModeDbTable.Checked) Then
            txtGeneralRetype.Enabled = False
            gboxAdmAcct.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing on success or the exception message on failure; every caller tests IsNot
    ''' Nothing. Both the SQL Server and MySQL paths use it. The empty entries that keep the arrays
    ''' paired are not sent.
    ''' </summary>
    Private Function _setupSingleMySQLCmd(ByRef con As OdbcConnection, ByVal cmdString As String) As String
        Dim cmd As OdbcCommand
        Dim errmsg As String

        If (cmdString.Length = 0) Then Return Nothing
        Try
            cmd = con.CreateCommand()
            cmd.CommandText = cmdString
            ' Any exception, including one from CreateCommand, is caught, so the caller decides
            ' how to report it and whether to stop; a statement that affects no rows still counts
            ' as a success.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            errmsg = ex.Message
            GoTo ErrOut
        End Try

        Return Nothing

' Reached only from the Catch, so errmsg is set by then.
ErrOut:
        Return errmsg
    End Function

    ''' <summary>
    ''' Puts the values typed in into the placeholders of the MySQL arrays. The program's account
    ''' is the '%' one that _setupMySQL grants the database to; _prefix_ gives the tb of tbsysid.
    ''' </summary>
    Private Function _fillMySQLCmd(ByVal sz As String) As String
        ' For account app, GRANT ALTER ON *.* TO '$username$'@'$account$_host$'; becomes GRANT
        ' ALTER ON *.* TO 'app'@'%';. A database named my`db becomes my``db inside the backticks,
        ' because values are quoted before they are inserted.
        Return sz.Replace("$database$", _quoteMySQLName(txtDatabaseName.Text)) _
                 .Replace("$username$", _quoteMySQLString(txtGeneralAcct.Text)) _
                 .Replace("$account$_host$", "%") _
                 .Replace("_prefix_", "tb")
    End Function

    ''' <summary>
    ''' Doubles ] so the value stays inside [ ] brackets: a]b becomes a]]b.
    ''' </summary>
    Private Shared Function _quoteMSSQLName(ByVal name As String) As String
        Return name.Replace("]", "]]")
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside '...' or N'...': O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function _quoteMSSQLString(ByVal value As String) As String
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Doubles backticks for use inside `...`: a`b becomes a``b.
    ''' </summary>
    Private Shared Function _quoteMySQLName(ByVal name As String) As String
        Return name.Replace("`", "``")
    End Function

    ''' <summary>
    ''' Backslashes are doubled before quotes so that MySQL's backslash escapes in string literals
    ''' don't consume the next character: a\'b becomes a\\''b.
    ''' </summary>
    Private Shared Function _quoteMySQLString(ByVal value As String) As String
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function


    ''' <summary>
    ''' Connects as the administrator with no database named, then creates the database and the
    ''' login and user for the general account, stopping at the first failing statement.
    ''' </summary>
    Private Function _setupMSSQL() As Integer
        Dim strConnectString As String
        Dim sqlConnection1 As New OdbcConnection()
        Dim errmsg As String
        Dim sz As String

        strConnectString = String.Format( _
            "Data Source={0};" + _
            "user id={1};" + _
            "password={2}", txtServerName.Text, txtAdminName.Text, txtAdminPass.Text)

        sqlConnection1.ConnectionString = strConnectString
        Try
            sqlConnection1.Open()
        Catch ex As Exception
            MsgBox(m_translator.LoadResourceString("MSG_DB_CONNECT") + vbCrLf + ex.Message, MsgBoxStyle.Critical)
            Return -1
        End Try

        ' A second guard after Open; either failure returns -1 before any statement is sent.
        If (sqlConnection1.State <> ConnectionState.Open) Then
            MsgBox(m_translator.LoadResourceString("MSG_MSSQL_CONNECT"), MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' DROP DATABASE has no IF EXISTS here, so with chkDropTable checked, a database that does
        ' not exist yet stops the setup. Without the drop, CREATE DATABASE fails if the name is
        ' taken.
        If (chkDropTable.Checked) Then
            sz = String.Format("DROP DATABASE [{0}];", _quoteMSSQLName(txtDatabaseName.Text))
            errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
            If (errmsg IsNot Nothing) Then
                MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End If
        End If

        sz = String.Format("CREATE DATABASE [{0}];", _quoteMSSQLName(txtDatabaseName.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' CREATE USER makes a user in the current database, so USE must come first; otherwise the
        ' user would land in the administrator's default database.
        sz = String.Format("USE [{0}];", _quoteMSSQLName(txtDatabaseName.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' CHECK_POLICY=OFF means SQL Server does not apply the Windows password policy to this
        ' login. The password is quoted as a string and the names as bracketed identifiers.
        sz = String.Format("CREATE LOGIN [{0}] WITH PASSWORD=N'{1}', DEFAULT_DATABASE = [{2}], DEFAULT_LANGUAGE=[us_english], CHECK_POLICY=OFF;", _
                   _quoteMSSQLName(txtGeneralAcct.Text), _quoteMSSQLString(txtGeneralPass.Text), _quoteMSSQLName(txtDatabaseName.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        sz = String.Format("CREATE USER [{0}] FOR LOGIN [{0}] WITH DEFAULT_SCHEMA=[dbo];", _quoteMSSQLName(txtGeneralAcct.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' db_owner is the only role added on this path; it gives the account full rights inside
        ' the new database, where _setMSSQL then creates tables.
        sz = String.Format("EXEC sp_addrolemember 'db_owner', '{0}';", _quoteMSSQLString(txtGeneralAcct.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        sqlConnection1.Close()

        Return 0
    End Function

    ''' <summary>
    ''' Connects through the MySQL ODBC driver as the administrator, creates the general account at
    ''' localhost and at %, grants it the database, then creates the database itself.
    ''' </summary>
    Private Function _setupMySQL() As Integer
        Dim strConnectString As String
        Dim sqlConnection1 As New OdbcConnection()
        Dim errmsg As String
        Dim sz As String

        strConnectString = _
            String.Format("DRIVER={0};" + _
            "SERVER={1};" + _
            "UID={2};" + _
            "PWD={3}", getMySQLOdbcDriverName(), txtServerName.Text, txtAdminName.Text, txtAdminPass.Text)

        sqlConnection1.ConnectionString = strConnectString
        Try
            sqlConnection1.Open()
        Catch ex As Exception
            MsgBox(m_translator.LoadResourceString("MSG_DB_CONNECT") + vbCrLf + ex.Message, MsgBoxStyle.Critical)
            Return -1
        End Try

        If (sqlConnection1.State <> ConnectionState.Open) Then
            MsgBox(m_translator.LoadResourceString("MSG_MSSQL_CONNECT"), MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' CREATE USER fails if the account already exists, so rerunning with the same account name
        ' stops here with MSG_SQL_FAILED.
        sz = String.Format("CREATE USER '{0}'@'localhost' IDENTIFIED BY '{1}';", _quoteMySQLString(txtGeneralAcct.Text), _quoteMySQLString(txtGeneralPass.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        sz = String.Format("CREATE USER '{0}'@'%' IDENTIFIED BY '{1}';", _quoteMySQLString(txtGeneralAcct.Text), _quoteMySQLString(txtGeneralPass.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' USAGE adds no privileges; the statement only carries the password for the % account.
        sz = String.Format("GRANT USAGE ON *.* TO '{0}'@'%' IDENTIFIED BY '{1}';", _quoteMySQLString(txtGeneralAcct.Text), _quoteMySQLString(txtGeneralPass.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' A database-level grant may name a database that does not exist yet, so this can precede
        ' CREATE DATABASE below. Only the % account receives it.
        sz = String.Format("GRANT ALL PRIVILEGES ON `{0}`.* TO '{1}'@'%';", _quoteMySQLName(txtDatabaseName.Text), _quoteMySQLString(txtGeneralAcct.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        sz = "FLUSH PRIVILEGES;"
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' This drop has IF EXISTS, so a missing database is not an error. Without chkDropTable,
        ' CREATE DATABASE fails when the name is taken.
        If (chkDropTable.Checked) Then
            sz = String.Format("DROP DATABASE IF EXISTS `{0}`; ", _quoteMySQLName(txtDatabaseName.Text))
            errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
            If (errmsg IsNot Nothing) Then
                MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End If
        End If

        sz = String.Format("CREATE DATABASE `{0}` character set utf8; ", _quoteMySQLName(txtDatabaseName.Text))
        errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
        If (errmsg IsNot Nothing) Then
            MsgBox(m_translator.LoadResourceString("MSG_SQL_FAILED") + vbCrLf + errmsg, MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        sqlConnection1.Close()

        Return 0
    End Function

    ''' <summary>
    ''' Logs in as the general account on the target database and runs three passes: the paired drop
    ''' and account arrays, then gszDbSQL_MSSQL, then gszAdmSQL_Single.
    ''' </summary>
    Private Function _setMSSQL() As Integer
        Dim drop_table_cmd As Boolean
        Dim strConnectString As String
        Dim sqlConnection1 As New OdbcConnection()
        Dim errmsg As String
        Dim sz As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        strConnectString = String.Format( _
            "Data Source={0};" + _
            "database={1};" + _
            "user id={2};" + _
            "password={3}", txtServerName.Text, txtDatabaseName.Text, txtGeneralAcct.Text, txtGeneralPass.Text)

        sqlConnection1.ConnectionString = strConnectString
        Try
            sqlConnection1.Open()
        Catch ex As Exception
            MsgBox(m_translator.LoadResourceString("MSG_DB_CONNECT") + vbCrLf + ex.Message, MsgBoxStyle.Critical)
            Return -1
        End Try

        If (sqlConnection1.State <> ConnectionState.Open) Then
            MsgBox(m_translator.LoadResourceString("MSG_MSSQL_CONNECT"), MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' The loop below indexes both arrays with the same i, so unequal lengths are refused
        ' before anything runs.
        If (gszAdmSQL_MSSQL.Length <> gszDbSQL_DropMSSQL.Length) Then
            MsgBox(m_translator.LoadResourceString("MSG_DB_INVALID_1"), MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' In the account-and-database mode the database was just created by _setupMSSQL, so
        ' nothing is dropped; in the tables-only mode chkDropTable decides.
        If (rdxModeAcctDb.Checked) Then
            drop_table_cmd = False
        Else
            drop_table_cmd = chkDropTable.Checked
        End If

        ' For each index, the drop entry (if enabled) runs before the account entry; the two drops
        ' run at i = 0 and i = 1, and all later drop entries are empty.
        For i = 0 To gszAdmSQL_MSSQL.Length - 1
            If (drop_table_cmd) Then
                sz = gszDbSQL_DropMSSQL(i)
                errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
                If (errmsg IsNot Nothing) Then
                    MsgBox(m_translator.LoadResourceString("MSG_SQL_MSSQL") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    Return -1
                End If
            End If

            sz = gszAdmSQL_MSSQL(i)
            errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
            If (errmsg IsNot Nothing) Then
                MsgBox(m_translator.LoadResourceString("MSG_SQL_MSSQL") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End If
        Next

        For j = 0 To gszDbSQL_MSSQL.Length - 1
            sz = gszDbSQL_MSSQL(j)
            errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
            If (errmsg IsNot Nothing) Then
                MsgBox(m_translator.LoadResourceString("MSG_SQL_MSSQL") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End If
        Next

        For k = 0 To gszAdmSQL_Single.Length - 1
            sz = gszAdmSQL_Single(k)
            errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
            If (errmsg IsNot Nothing) Then
                MsgBox(m_translator.LoadResourceString("MSG_SQL_STEP").Replace("%index%", (k + 1).ToString()) + vbCrLf + errmsg, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End If
        Next

        sqlConnection1.Close()

        Return 0
    End Function

    ''' <summary>
    ''' Logs in as the general account on the target database, runs the paired drop and privilege
    ''' arrays, then the schema in gszInitSQL_MySQL.
    ''' </summary>
    Private Function _setMySQL() As Integer
        Dim drop_table_cmd As Boolean
        Dim strConnectString As String
        Dim sqlConnection1 As New OdbcConnection()
        Dim sz As String
        Dim errmsg As String
        Dim i As Integer
        Dim j As Integer
        Dim admConnection As OdbcConnection = Nothing

        strConnectString = _
            String.Format("DRIVER={0};" + _
            "SERVER={1};" + _
            "DB={2};" + _
            "UID={3};" + _
            "PWD={4}", getMySQLOdbcDriverName(), txtServerName.Text, txtDatabaseName.Text, txtGeneralAcct.Text, txtGeneralPass.Text)

        sqlConnection1.ConnectionString = strConnectString
        Try
            sqlConnection1.Open()
        Catch ex As Exception
            MsgBox(m_translator.LoadResourceString("MSG_DB_CONNECT") + vbCrLf + ex.Message, MsgBoxStyle.Critical)
            Return -1
        End Try

        If (sqlConnection1.State <> ConnectionState.Open) Then
            MsgBox(m_translator.LoadResourceString("MSG_MSSQL_CONNECT"), MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' The loop below indexes both arrays with the same i, so unequal lengths are refused
        ' before anything runs.
        If (gszAdmSQL_MySQL.Length <> gszDbSQL_MySQL.Length) Then
            MsgBox(m_translator.LoadResourceString("MSG_DB_INVALID_1"), MsgBoxStyle.Critical)
            sqlConnection1.Close()
            Return -1
        End If

        ' drop_table_cmd can be True only in the tables-only mode, and admConnection is opened
        ' only in the account-and-database mode. In one call, at most one statement runs per
        ' index: the drop array in the first mode, the privilege array in the second.
        If (rdxModeAcctDb.Checked) Then
            drop_table_cmd = False
        Else
            drop_table_cmd = chkDropTable.Checked
        End If

        ' The GRANTs need the administrator: they go over its connection in the mode that has one,
        ' and are left out in the tables-only mode.
        If (rdxModeAcctDb.Checked) Then
            admConnection = New OdbcConnection(String.Format("DRIVER={0};SERVER={1};UID={2};PWD={3}", _
                getMySQLOdbcDriverName(), txtServerName.Text, txtAdminName.Text, txtAdminPass.Text))
            Try
                admConnection.Open()
            Catch ex As Exception
                MsgBox(m_translator.LoadResourceString("MSG_DB_CONNECT") + vbCrLf + ex.Message, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End Try
        End If

        For i = 0 To gszAdmSQL_MySQL.Length - 1
            If (drop_table_cmd) Then
                ' In the tables-only mode with chkDropTable, index 2 drops the very database this
                ' connection was opened on, and indexes 3 and 4 recreate and select it before the
                ' table statements at 5 to 10.
                sz = _fillMySQLCmd(gszDbSQL_MySQL(i))
                errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
                If (errmsg IsNot Nothing) Then
                    MsgBox(m_translator.LoadResourceString("MSG_SQL_MSSQL") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                    sqlConnection1.Close()
                    Return -1
                End If
            End If

            If (admConnection IsNot Nothing) Then
                sz = _fillMySQLCmd(gszAdmSQL_MySQL(i))
                errmsg = _setupSingleMySQLCmd(admConnection, sz)
                If (errmsg IsNot Nothing) Then
                    MsgBox(m_translator.LoadResourceString("MSG_SQL_MSSQL") + vbCrLf + errmsg, MsgBoxStyle.Critical)
                    admConnection.Close()
                    sqlConnection1.Close()
                    Return -1
                End If
            End If
        Next
        ' Closed once the privilege pass is done; the schema below needs only the general account.
        If (admConnection IsNot Nothing) Then admConnection.Close()

        ' Runs on every call in both modes, on the database chosen by the connection string or by
        ' the USE above.
        For j = 0 To gszInitSQL_MySQL.Length - 1
            sz = _fillMySQLCmd(gszInitSQL_MySQL(j))
            errmsg = _setupSingleMySQLCmd(sqlConnection1, sz)
            If (errmsg IsNot Nothing) Then
                MsgBox(m_translator.LoadResourceString("MSG_SQL_STEP").Replace("%index%", (j + 1).ToString()) + vbCrLf + errmsg, MsgBoxStyle.Critical)
                sqlConnection1.Close()
                Return -1
            End If
        Next

        sqlConnection1.Close()

        Return 0
    End Function

    ''' <summary>
    ''' Sets up translation once the form is on screen, warns about a missing MySQL ODBC driver
    ''' without blocking, and sets the four tab captions.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            objResourceManager = New System.Resources.ResourceManager("DatabaseWizard.MyResource", System.Reflection.Assembly.GetExecutingAssembly())
            objOriginalCulture = System.Globalization.CultureInfo.CurrentCulture    ' Set a default culture
            objNewCulture = New System.Globalization.CultureInfo("zh-TW")      ' Replace with culture of choice
        Catch ex As Exception
            'Idiot-proof exception handling
        End Try

        ' Called even when the Try failed, in which case the three fields above are still Nothing.
        m_translator.SetResource(objResourceManager, objOriginalCulture, objNewCulture)

        ' Only a warning: the wizard stays usable for SQL Server, and Button_ok_Click checks the
        ' driver again for the chosen type.
        If (Not UtilLib.UtilClass.checkMySQLOdbcDriver()) Then
            MsgBox(m_translator.LoadResourceString("MSG_MYODBC_INVALID"), MsgBoxStyle.OkOnly, Me.Text)
        End If

        ' The tab captions change here, and Button_next_Click and Button_previous_Click find the
        ' account tab by comparing these captions.
        Me.tabServer.Text = m_translator.LoadResourceString("STR_TAB_TYPE")
        Me.tabDatabase.Text = m_translator.LoadResourceString("STR_TAB_DB")
        Me.tabAcct.Text = m_translator.LoadResourceString("STR_TAB_CAPTION")
        Me.tabFinish.Text = m_translator.LoadResourceString("STR_TAB_FINISH")
    End Sub

End Class
