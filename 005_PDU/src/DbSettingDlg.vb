''' <summary>
''' Lets the user pick the application's database type (Access, MySQL or MS SQL) and its connection
''' settings, and writes any changes back to a shared SysConfig object. The caller must pass in the
''' config through setSysConfig before showing the dialog; that call reloads the stored settings,
''' fills the text boxes and checks the matching radio button. Each radio button's CheckedChanged
''' handler then turns the matching settings group on. On OK, only values that differ from the
''' stored ones are written, and the settings are saved only if at least one value changed. The
''' caller can then ask IsSettingModified whether anything was saved.
''' </summary>
Public Class DbSettingDlg

    ''' <summary>
    ''' Shared config object supplied by setSysConfig; the OK handler reads and writes it, so it
    ''' must be set before OK is clicked.
    ''' </summary>
    Private sysconfig_ As SysConfig.SysConfig
    ''' <summary>
    ''' Becomes True only after OK has saved a changed setting, and is never reset to False.
    ''' </summary>
    Private bSetModified As Boolean = False

    ''' <summary>
    ''' Optional translation source; when it is Nothing, the message box and file dialog fall back
    ''' to built-in English text.
    ''' </summary>
    Private pTrans As UtilLib.Translation = Nothing

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub SetTrans(ByRef trans As UtilLib.Translation)
        pTrans = trans
    End Sub

    Public Function IsSettingModified() As Boolean
        Return bSetModified
    End Function

    ''' <summary>
    ''' Compares the controls for the chosen database type with the stored config and writes back
    ''' only the values that differ. Fields that belong to the other database types are left as
    ''' stored.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        Dim dbtype As UtilLib.UtilClass.DB_TYPE
        Dim db_changed As Boolean = False

        ' Turns the stored type string into the enum, so a type switch can be detected. For
        ' example, stored MySQL with Access checked marks a change even if the file path is the
        ' same.
        dbtype = UtilLib.UtilClass.getDbType(sysconfig_.getDbType())

        If AccessRadioButton.Checked Then

            If dbtype <> UtilLib.UtilClass.DB_TYPE.DB_ACCESS Then
                sysconfig_.setDbType(UtilLib.UtilClass.getDbTypeStr(UtilLib.UtilClass.DB_TYPE.DB_ACCESS))
                db_changed = True

            End If

            ' The file is checked only when the path differs from the stored one, so an unchanged
            ' path that no longer exists is accepted.
            If (DbFilePathTextBox.Text <> sysconfig_.getDbFilePath()) Then
                If Not IO.File.Exists(DbFilePathTextBox.Text) Then
                    If pTrans IsNot Nothing Then
                        MsgBox(pTrans.LoadResourceString("MSG_DBSETTINGS_WRONG_DBFILEPATH"))

                    Else
                        MsgBox("access db file not exists")

                    End If
                    ' Leaves the dialog open so the user can correct the path. A type switch made
                    ' just above stays on the in-memory config but is not saved here.
                    Return

                Else
                    db_changed = True
                    sysconfig_.setDbFilePath(DbFilePathTextBox.Text)

                End If

            End If

        ElseIf MySqlRadioButton.Checked Then

            If dbtype <> UtilLib.UtilClass.DB_TYPE.DB_MYSQL Then
                sysconfig_.setDbType(UtilLib.UtilClass.getDbTypeStr(UtilLib.UtilClass.DB_TYPE.DB_MYSQL))
                db_changed = True

            End If

            ' MySQL and MS SQL use the same four text boxes, so a host entered for one type
            ' carries over to the other.
            If HostTextBox.Text <> sysconfig_.getDbHost() Then
                db_changed = True
                sysconfig_.setDbHost(HostTextBox.Text)

            End If

            If UsernameTextBox.Text <> sysconfig_.getDbUsername() Then
                db_changed = True
                sysconfig_.setDbUsername(UsernameTextBox.Text)

            End If

            If PasswordTextBox.Text <> sysconfig_.getDbPassword() Then
                db_changed = True
                sysconfig_.setDbPassword(PasswordTextBox.Text)

            End If

            If DatabaseTextBox.Text <> sysconfig_.getDbDatabase() Then
                db_changed = True
                sysconfig_.setDbDatabase(DatabaseTextBox.Text)

            End If

        ElseIf MsSqlRadioButton.Checked Then

            If dbtype <> UtilLib.UtilClass.DB_TYPE.DB_MSSQL Then
                sysconfig_.setDbType(UtilLib.UtilClass.getDbTypeStr(UtilLib.UtilClass.DB_TYPE.DB_MSSQL))
                db_changed = True

            End If

            If HostTextBox.Text <> sysconfig_.getDbHost() Then
                db_changed = True
                sysconfig_.setDbHost(HostTextBox.Text)

            End If

            If UsernameTextBox.Text <> sysconfig_.getDbUsername() Then
                db_changed = True
                sysconfig_.setDbUsername(UsernameTextBox.Text)

            End If

            If PasswordTextBox.Text <> sysconfig_.getDbPassword() Then
                db_changed = True
                sysconfig_.setDbPassword(PasswordTextBox.Text)

            End If

            If DatabaseTextBox.Text <> sysconfig_.getDbDatabase() Then
                db_changed = True
                sysconfig_.setDbDatabase(DatabaseTextBox.Text)

            End If

        End If

        ' Saving happens only when something differs, so pressing OK with nothing changed leaves
        ' IsSettingModified False.
        If db_changed Then
            sysconfig_.saveAppSettings()
            bSetModified = True

        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Reloads the settings from storage before filling the controls, so the dialog shows saved
    ''' values rather than unsaved in-memory edits. Both groups are disabled first. Checking a radio
    ''' button then fires its CheckedChanged handler, which turns the right group on. If the stored
    ''' type matches none of the three cases, no button is checked here and both groups stay
    ''' disabled.
    ''' </summary>
    Public Sub setSysConfig(ByRef sysconfig As SysConfig.SysConfig)
        sysconfig_ = sysconfig

        sysconfig_.loadAppSettings()

        HostTextBox.Text = sysconfig_.getDbHost()
        UsernameTextBox.Text = sysconfig_.getDbUsername()
        PasswordTextBox.Text = sysconfig_.getDbPassword()
        DatabaseTextBox.Text = sysconfig_.getDbDatabase()
        DbFilePathTextBox.Text = sysconfig_.getDbFilePath()

        Me.AccessSettingsGroupBox.Enabled = False
        Me.MySqlSettingsGroupBox.Enabled = False

        Select Case UtilLib.UtilClass.getDbType(sysconfig_.getDbType())

            Case UtilLib.UtilClass.DB_TYPE.DB_ACCESS

                AccessRadioButton.Checked = True
                MySqlRadioButton.Checked = False
                MsSqlRadioButton.Checked = False

            Case UtilLib.UtilClass.DB_TYPE.DB_MYSQL

                AccessRadioButton.Checked = False
                MySqlRadioButton.Checked = True
                MsSqlRadioButton.Checked = False

            Case UtilLib.UtilClass.DB_TYPE.DB_MSSQL

                AccessRadioButton.Checked = False
                MySqlRadioButton.Checked = False
                MsSqlRadioButton.Checked = True

        End Select

    End Sub
    Private Sub enableAccessDbTypeSetting()

        Me.AccessSettingsGroupBox.Enabled = True
        Me.MySqlSettingsGroupBox.Enabled = False

    End Sub

    Private Sub enableMySqlTypeSetting()

        Me.AccessSettingsGroupBox.Enabled = False
        Me.MySqlSettingsGroupBox.Enabled = True

    End Sub

    ''' <summary>
    ''' MS SQL has no group of its own; it enables the same host, user, password and database group
    ''' as MySQL.
    ''' </summary>
    Private Sub enableMsSqlTypeSetting()

        Me.AccessSettingsGroupBox.Enabled = False
        Me.MySqlSettingsGroupBox.Enabled = True

    End Sub

    ''' <summary>
    ''' Acts only when the button becomes checked; unchecking events are ignored, because the newly
    ''' checked button's handler sets both groups.
    ''' </summary>
    Private Sub rdxDbTypeAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccessRadioButton.CheckedChanged
        If (AccessRadioButton.Checked = True) Then
            enableAccessDbTypeSetting()
        End If
    End Sub

    Private Sub rdxDbTypeMySQL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MySqlRadioButton.CheckedChanged
        If Me.MySqlRadioButton.Checked = True Then
            enableMySqlTypeSetting()
        End If
    End Sub

    Private Sub rdxDbTypeMSSQL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsSqlRadioButton.CheckedChanged
        If MsSqlRadioButton.Checked = True Then
            enableMsSqlTypeSetting()
        End If
    End Sub

    ''' <summary>
    ''' The file must already exist and only one can be chosen. Browsing starts in the install
    ''' folder, and the filter shows only .mdb files.
    ''' </summary>
    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFileButton.Click

        Dim openFileDlg As OpenFileDialog = New OpenFileDialog
        openFileDlg.CheckFileExists = True
        openFileDlg.CheckPathExists = True
        openFileDlg.InitialDirectory = UtilLib.UtilClass.GetInstallPath()
        openFileDlg.Multiselect = False

        ' set title and filters
        If pTrans IsNot Nothing Then
            ' The translated label is paired with the fixed "*.mdb" pattern to form a valid Filter
            ' string.
            openFileDlg.Filter = pTrans.LoadResourceString("MSG_DBSETTINGS_FILEDIALOG_FILTER") + "|*.mdb"
            openFileDlg.Title = pTrans.LoadResourceString("MSG_DBSETTINGS_FILEDIALOG_TITLE")

        Else
            openFileDlg.Filter = "mdb files|*.mdb"
            openFileDlg.Title = "Please select db file"

        End If

        Dim ret As DialogResult = openFileDlg.ShowDialog()
        If ret = Windows.Forms.DialogResult.OK Then
            ' The picked path only fills the text box; it is validated and stored when OK is
            ' pressed.
            DbFilePathTextBox.Text = openFileDlg.FileName
        End If

    End Sub

    Private Sub btnDefaultFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultFileButton.Click

        ' Builds the default Access file path from the install folder and the configured file
        ' name, separated by a backslash.
        DbFilePathTextBox.Text = UtilLib.UtilClass.GetInstallPath + "\" + UtilLib.BranolioUtils.getAccessDBName()

    End Sub

    Private Sub DbSettingDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
