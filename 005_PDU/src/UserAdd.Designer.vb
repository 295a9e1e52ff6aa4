<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserAdd
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserAdd))
        Me.LayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.UsernameTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordAgainTextBox = New System.Windows.Forms.TextBox()
        Me.GroupLabel = New System.Windows.Forms.Label()
        Me.PermissionGrid = New System.Windows.Forms.DataGridView()
        Me.GroupColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReadColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.WriteColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LayoutPanel.SuspendLayout()
        CType(Me.PermissionGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutPanel
        '
        Me.LayoutPanel.AccessibleDescription = Nothing
        Me.LayoutPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.LayoutPanel, "TableLayoutPanel1")
        Me.LayoutPanel.BackgroundImage = Nothing
        Me.LayoutPanel.Controls.Add(Me.OkButton, 0, 0)
        Me.LayoutPanel.Controls.Add(Me.CancelButton, 1, 0)
        Me.LayoutPanel.Font = Nothing
        Me.LayoutPanel.Name = "TableLayoutPanel1"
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
        'UsernameLabel
        '
        Me.UsernameLabel.AccessibleDescription = Nothing
        Me.UsernameLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.UsernameLabel, "Label1")
        Me.UsernameLabel.Font = Nothing
        Me.UsernameLabel.Name = "Label1"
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
        'PasswordLabel
        '
        Me.PasswordLabel.AccessibleDescription = Nothing
        Me.PasswordLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.PasswordLabel, "Label2")
        Me.PasswordLabel.Font = Nothing
        Me.PasswordLabel.Name = "Label2"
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
        'PasswordAgainTextBox
        '
        Me.PasswordAgainTextBox.AccessibleDescription = Nothing
        Me.PasswordAgainTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.PasswordAgainTextBox, "txtPasswdAgain")
        Me.PasswordAgainTextBox.BackgroundImage = Nothing
        Me.PasswordAgainTextBox.Font = Nothing
        Me.PasswordAgainTextBox.Name = "txtPasswdAgain"
        '
        'GroupLabel
        '
        Me.GroupLabel.AccessibleDescription = Nothing
        Me.GroupLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupLabel, "Label3")
        Me.GroupLabel.Font = Nothing
        Me.GroupLabel.Name = "Label3"
        '
        'PermissionGrid
        '
        Me.PermissionGrid.AccessibleDescription = Nothing
        Me.PermissionGrid.AccessibleName = Nothing
        Me.PermissionGrid.AllowUserToAddRows = False
        Me.PermissionGrid.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.PermissionGrid, "dgvGroup")
        Me.PermissionGrid.BackgroundImage = Nothing
        Me.PermissionGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PermissionGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GroupColumn, Me.ReadColumn, Me.WriteColumn})
        Me.PermissionGrid.Font = Nothing
        Me.PermissionGrid.Name = "dgvGroup"
        Me.PermissionGrid.RowTemplate.Height = 24
        '
        'GroupColumn
        '
        resources.ApplyResources(Me.GroupColumn, "Group")
        Me.GroupColumn.Name = "Group"
        Me.GroupColumn.ReadOnly = True
        '
        'ReadColumn
        '
        Me.ReadColumn.FalseValue = "False"
        resources.ApplyResources(Me.ReadColumn, "Read")
        Me.ReadColumn.IndeterminateValue = "False"
        Me.ReadColumn.Name = "Read"
        Me.ReadColumn.TrueValue = "True"
        '
        'WriteColumn
        '
        Me.WriteColumn.FalseValue = "False"
        resources.ApplyResources(Me.WriteColumn, "Write")
        Me.WriteColumn.IndeterminateValue = "False"
        Me.WriteColumn.Name = "Write"
        Me.WriteColumn.TrueValue = "True"
        '
        'UserAdd
        '
        Me.AcceptButton = Me.OkButton
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.PermissionGrid)
        Me.Controls.Add(Me.PasswordAgainTextBox)
        Me.Controls.Add(Me.GroupLabel)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.UsernameTextBox)
        Me.Controls.Add(Me.UsernameLabel)
        Me.Controls.Add(Me.LayoutPanel)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserAdd"
        Me.ShowInTaskbar = False
        Me.LayoutPanel.ResumeLayout(False)
        CType(Me.PermissionGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents UsernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordAgainTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupLabel As System.Windows.Forms.Label
    Friend WithEvents PermissionGrid As System.Windows.Forms.DataGridView
    Friend WithEvents GroupColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents WriteColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
