<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserListDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnAddUser = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.dgvUserList = New System.Windows.Forms.DataGridView
        Me.ULUsername = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ULEdit = New System.Windows.Forms.DataGridViewButtonColumn
        Me.ULDelete = New System.Windows.Forms.DataGridViewButtonColumn
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnAddUser, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(218, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'btnAddUser
        '
        Me.btnAddUser.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAddUser.Location = New System.Drawing.Point(3, 3)
        Me.btnAddUser.Name = "btnAddUser"
        Me.btnAddUser.Size = New System.Drawing.Size(67, 21)
        Me.btnAddUser.TabIndex = 0
        Me.btnAddUser.Text = "Add User"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Close"
        '
        'dgvUserList
        '
        Me.dgvUserList.AllowUserToAddRows = False
        Me.dgvUserList.AllowUserToDeleteRows = False
        Me.dgvUserList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUserList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ULUsername, Me.ULEdit, Me.ULDelete})
        Me.dgvUserList.Location = New System.Drawing.Point(12, 45)
        Me.dgvUserList.Name = "dgvUserList"
        Me.dgvUserList.ReadOnly = True
        Me.dgvUserList.RowHeadersWidth = 20
        Me.dgvUserList.RowTemplate.Height = 24
        Me.dgvUserList.Size = New System.Drawing.Size(352, 234)
        Me.dgvUserList.TabIndex = 0
        '
        'ULUsername
        '
        Me.ULUsername.FillWeight = 178.1726!
        Me.ULUsername.HeaderText = "User Name"
        Me.ULUsername.MinimumWidth = 150
        Me.ULUsername.Name = "ULUsername"
        Me.ULUsername.ReadOnly = True
        '
        'ULEdit
        '
        Me.ULEdit.FillWeight = 59.09116!
        Me.ULEdit.HeaderText = "Edit"
        Me.ULEdit.MinimumWidth = 40
        Me.ULEdit.Name = "ULEdit"
        Me.ULEdit.ReadOnly = True
        '
        'ULDelete
        '
        Me.ULDelete.FillWeight = 62.73626!
        Me.ULDelete.HeaderText = "Delete"
        Me.ULDelete.MinimumWidth = 40
        Me.ULDelete.Name = "ULDelete"
        Me.ULDelete.ReadOnly = True
        Me.ULDelete.Text = "Delete"
        '
        'UserListDlg
        '
        Me.AcceptButton = Me.btnAddUser
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(376, 291)
        Me.Controls.Add(Me.dgvUserList)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserListDlg"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User List"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvUserList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAddUser As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dgvUserList As System.Windows.Forms.DataGridView
    Friend WithEvents ULUsername As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ULEdit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ULDelete As System.Windows.Forms.DataGridViewButtonColumn
End Class
