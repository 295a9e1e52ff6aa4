<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbSettingDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbSettingDlg))
        Me.MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.HostLabel = New System.Windows.Forms.Label
        Me.HostTextBox = New System.Windows.Forms.TextBox
        Me.UsernameTextBox = New System.Windows.Forms.TextBox
        Me.UsernameLabel = New System.Windows.Forms.Label
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.PasswordLabel = New System.Windows.Forms.Label
        Me.DatabaseTextBox = New System.Windows.Forms.TextBox
        Me.DatabaseLabel = New System.Windows.Forms.Label
        Me.DbTypeGroupBox = New System.Windows.Forms.GroupBox
        Me.MsSqlRadioButton = New System.Windows.Forms.RadioButton
        Me.MySqlRadioButton = New System.Windows.Forms.RadioButton
        Me.AccessRadioButton = New System.Windows.Forms.RadioButton
        Me.AccessSettingsGroupBox = New System.Windows.Forms.GroupBox
        Me.DefaultFileButton = New System.Windows.Forms.Button
        Me.SelectFileButton = New System.Windows.Forms.Button
        Me.FilePathLabel = New System.Windows.Forms.Label
        Me.DbFilePathTextBox = New System.Windows.Forms.TextBox
        Me.MySqlSettingsGroupBox = New System.Windows.Forms.GroupBox
        Me.MainLayoutPanel.SuspendLayout()
        Me.DbTypeGroupBox.SuspendLayout()
        Me.AccessSettingsGroupBox.SuspendLayout()
        Me.MySqlSettingsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayoutPanel
        '
        Me.MainLayoutPanel.AccessibleDescription = Nothing
        Me.MainLayoutPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.MainLayoutPanel, "TableLayoutPanel1")
        Me.MainLayoutPanel.BackgroundImage = Nothing
        Me.MainLayoutPanel.Controls.Add(Me.OkButton, 0, 0)
        Me.MainLayoutPanel.Controls.Add(Me.CancelButton, 1, 0)
        Me.MainLayoutPanel.Font = Nothing
        Me.MainLayoutPanel.Name = "TableLayoutPanel1"
        '
        'OkButton
        '
        Me.OkButton.AccessibleDescription = Nothing
        Me.OkButton.AccessibleName = Nothing
        resources.ApplyResources(Me.OkButton, "OK_Button")
        Me.OkButton.BackgroundImage = Nothing
        Me.OkButton.Font = Nothing
        Me.OkButton.Name = "OK_Button"
        '
        'CancelButton
        '
        Me.CancelButton.AccessibleDescription = Nothing
        Me.CancelButton.AccessibleName = Nothing
        resources.ApplyResources(Me.CancelButton, "Cancel_Button")
        Me.CancelButton.BackgroundImage = Nothing
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Font = Nothing
        Me.CancelButton.Name = "Cancel_Button"
        '
        'HostLabel
        '
        Me.HostLabel.AccessibleDescription = Nothing
        Me.HostLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.HostLabel, "Label1")
        Me.HostLabel.Font = Nothing
        Me.HostLabel.Name = "Label1"
        '
        'HostTextBox
        '
        Me.HostTextBox.AccessibleDescription = Nothing
        Me.HostTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.HostTextBox, "txtHost")
        Me.HostTextBox.BackgroundImage = Nothing
        Me.HostTextBox.Font = Nothing
        Me.HostTextBox.Name = "txtHost"
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.AccessibleDescription = Nothing
        Me.UsernameTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.UsernameTextBox, "txtUsername")
        Me.UsernameTextBox.BackgroundImage = Nothing
        Me.UsernameTextBox.Font = Nothing
        Me.UsernameTextBox.Name = "txtUsername"
        '
        'UsernameLabel
        '
        Me.UsernameLabel.AccessibleDescription = Nothing
        Me.UsernameLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.UsernameLabel, "Label2")
        Me.UsernameLabel.Font = Nothing
        Me.UsernameLabel.Name = "Label2"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.AccessibleDescription = Nothing
        Me.PasswordTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.PasswordTextBox, "txtPassword")
        Me.PasswordTextBox.BackgroundImage = Nothing
        Me.PasswordTextBox.Font = Nothing
        Me.PasswordTextBox.Name = "txtPassword"
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AccessibleDescription = Nothing
        Me.PasswordLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.PasswordLabel, "Label3")
        Me.PasswordLabel.Font = Nothing
        Me.PasswordLabel.Name = "Label3"
        '
        'DatabaseTextBox
        '
        Me.DatabaseTextBox.AccessibleDescription = Nothing
        Me.DatabaseTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.DatabaseTextBox, "txtDatabase")
        Me.DatabaseTextBox.BackgroundImage = Nothing
        Me.DatabaseTextBox.Font = Nothing
        Me.DatabaseTextBox.Name = "txtDatabase"
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AccessibleDescription = Nothing
        Me.DatabaseLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.DatabaseLabel, "Label4")
        Me.DatabaseLabel.Font = Nothing
        Me.DatabaseLabel.Name = "Label4"
        '
        'DbTypeGroupBox
        '
        Me.DbTypeGroupBox.AccessibleDescription = Nothing
        Me.DbTypeGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.DbTypeGroupBox, "gboxDbType")
        Me.DbTypeGroupBox.BackgroundImage = Nothing
        Me.DbTypeGroupBox.Controls.Add(Me.MsSqlRadioButton)
        Me.DbTypeGroupBox.Controls.Add(Me.MySqlRadioButton)
        Me.DbTypeGroupBox.Controls.Add(Me.AccessRadioButton)
        Me.DbTypeGroupBox.Font = Nothing
        Me.DbTypeGroupBox.Name = "gboxDbType"
        Me.DbTypeGroupBox.TabStop = False
        '
        'MsSqlRadioButton
        '
        Me.MsSqlRadioButton.AccessibleDescription = Nothing
        Me.MsSqlRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.MsSqlRadioButton, "rdxDbTypeMSSQL")
        Me.MsSqlRadioButton.BackgroundImage = Nothing
        Me.MsSqlRadioButton.Font = Nothing
        Me.MsSqlRadioButton.Name = "rdxDbTypeMSSQL"
        Me.MsSqlRadioButton.TabStop = True
        Me.MsSqlRadioButton.UseVisualStyleBackColor = True
        '
        'MySqlRadioButton
        '
        Me.MySqlRadioButton.AccessibleDescription = Nothing
        Me.MySqlRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.MySqlRadioButton, "rdxDbTypeMySQL")
        Me.MySqlRadioButton.BackgroundImage = Nothing
        Me.MySqlRadioButton.Font = Nothing
        Me.MySqlRadioButton.Name = "rdxDbTypeMySQL"
        Me.MySqlRadioButton.TabStop = True
        Me.MySqlRadioButton.UseVisualStyleBackColor = True
        '
        'AccessRadioButton
        '
        Me.AccessRadioButton.AccessibleDescription = Nothing
        Me.AccessRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.AccessRadioButton, "rdxDbTypeAccess")
        Me.AccessRadioButton.BackgroundImage = Nothing
        Me.AccessRadioButton.Font = Nothing
        Me.AccessRadioButton.Name = "rdxDbTypeAccess"
        Me.AccessRadioButton.TabStop = True
        Me.AccessRadioButton.UseVisualStyleBackColor = True
        '
        'AccessSettingsGroupBox
        '
        Me.AccessSettingsGroupBox.AccessibleDescription = Nothing
        Me.AccessSettingsGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.AccessSettingsGroupBox, "gboxMsAccessSettings")
        Me.AccessSettingsGroupBox.BackgroundImage = Nothing
        Me.AccessSettingsGroupBox.Controls.Add(Me.DefaultFileButton)
        Me.AccessSettingsGroupBox.Controls.Add(Me.SelectFileButton)
        Me.AccessSettingsGroupBox.Controls.Add(Me.FilePathLabel)
        Me.AccessSettingsGroupBox.Controls.Add(Me.DbFilePathTextBox)
        Me.AccessSettingsGroupBox.Font = Nothing
        Me.AccessSettingsGroupBox.Name = "gboxMsAccessSettings"
        Me.AccessSettingsGroupBox.TabStop = False
        '
        'DefaultFileButton
        '
        Me.DefaultFileButton.AccessibleDescription = Nothing
        Me.DefaultFileButton.AccessibleName = Nothing
        resources.ApplyResources(Me.DefaultFileButton, "btnDefaultFile")
        Me.DefaultFileButton.BackgroundImage = Nothing
        Me.DefaultFileButton.Font = Nothing
        Me.DefaultFileButton.Name = "btnDefaultFile"
        Me.DefaultFileButton.UseVisualStyleBackColor = True
        '
        'SelectFileButton
        '
        Me.SelectFileButton.AccessibleDescription = Nothing
        Me.SelectFileButton.AccessibleName = Nothing
        resources.ApplyResources(Me.SelectFileButton, "btnSelectFile")
        Me.SelectFileButton.BackgroundImage = Nothing
        Me.SelectFileButton.Font = Nothing
        Me.SelectFileButton.Name = "btnSelectFile"
        Me.SelectFileButton.UseVisualStyleBackColor = True
        '
        'FilePathLabel
        '
        Me.FilePathLabel.AccessibleDescription = Nothing
        Me.FilePathLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.FilePathLabel, "Label5")
        Me.FilePathLabel.Font = Nothing
        Me.FilePathLabel.Name = "Label5"
        '
        'DbFilePathTextBox
        '
        Me.DbFilePathTextBox.AccessibleDescription = Nothing
        Me.DbFilePathTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.DbFilePathTextBox, "txtDbFilePath")
        Me.DbFilePathTextBox.BackgroundImage = Nothing
        Me.DbFilePathTextBox.Font = Nothing
        Me.DbFilePathTextBox.Name = "txtDbFilePath"
        '
        'MySqlSettingsGroupBox
        '
        Me.MySqlSettingsGroupBox.AccessibleDescription = Nothing
        Me.MySqlSettingsGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.MySqlSettingsGroupBox, "gboxMySQLSettings")
        Me.MySqlSettingsGroupBox.BackgroundImage = Nothing
        Me.MySqlSettingsGroupBox.Controls.Add(Me.HostLabel)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.HostTextBox)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.UsernameLabel)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.DatabaseTextBox)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.UsernameTextBox)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.DatabaseLabel)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.PasswordLabel)
        Me.MySqlSettingsGroupBox.Controls.Add(Me.PasswordTextBox)
        Me.MySqlSettingsGroupBox.Font = Nothing
        Me.MySqlSettingsGroupBox.Name = "gboxMySQLSettings"
        Me.MySqlSettingsGroupBox.TabStop = False
        '
        'DbSettingDlg
        '
        Me.AcceptButton = Me.OkButton
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.MySqlSettingsGroupBox)
        Me.Controls.Add(Me.AccessSettingsGroupBox)
        Me.Controls.Add(Me.DbTypeGroupBox)
        Me.Controls.Add(Me.MainLayoutPanel)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DbSettingDlg"
        Me.ShowInTaskbar = False
        Me.MainLayoutPanel.ResumeLayout(False)
        Me.DbTypeGroupBox.ResumeLayout(False)
        Me.DbTypeGroupBox.PerformLayout()
        Me.AccessSettingsGroupBox.ResumeLayout(False)
        Me.AccessSettingsGroupBox.PerformLayout()
        Me.MySqlSettingsGroupBox.ResumeLayout(False)
        Me.MySqlSettingsGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents HostLabel As System.Windows.Forms.Label
    Friend WithEvents HostTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UsernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents DatabaseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents DbTypeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AccessRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MySqlRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AccessSettingsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MySqlSettingsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FilePathLabel As System.Windows.Forms.Label
    Friend WithEvents DbFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DefaultFileButton As System.Windows.Forms.Button
    Friend WithEvents SelectFileButton As System.Windows.Forms.Button
    Friend WithEvents MsSqlRadioButton As System.Windows.Forms.RadioButton

End Class
