<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScanDomain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScanDomain))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIp = New System.Windows.Forms.TextBox
        Me.btnScan = New System.Windows.Forms.Button
        Me.dgvScanResult = New System.Windows.Forms.DataGridView
        Me.MAC = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIP = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDesc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAdd = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ModifyIp = New System.Windows.Forms.DataGridViewButtonColumn
        Me.Label3 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lstDeviceGroups = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.rdxScanNIC = New System.Windows.Forms.RadioButton
        Me.rdxScanSpec = New System.Windows.Forms.RadioButton
        Me.listNIC = New System.Windows.Forms.ComboBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnUnselectAll = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtCommunity = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvScanResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        Me.OK_Button.AccessibleDescription = Nothing
        Me.OK_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleDescription = Nothing
        Me.Cancel_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackgroundImage = Nothing
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = Nothing
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'txtIp
        '
        Me.txtIp.AccessibleDescription = Nothing
        Me.txtIp.AccessibleName = Nothing
        resources.ApplyResources(Me.txtIp, "txtIp")
        Me.txtIp.BackgroundImage = Nothing
        Me.txtIp.Font = Nothing
        Me.txtIp.Name = "txtIp"
        '
        'btnScan
        '
        Me.btnScan.AccessibleDescription = Nothing
        Me.btnScan.AccessibleName = Nothing
        resources.ApplyResources(Me.btnScan, "btnScan")
        Me.btnScan.BackgroundImage = Nothing
        Me.btnScan.Font = Nothing
        Me.btnScan.Name = "btnScan"
        Me.btnScan.UseVisualStyleBackColor = True
        '
        'dgvScanResult
        '
        Me.dgvScanResult.AccessibleDescription = Nothing
        Me.dgvScanResult.AccessibleName = Nothing
        Me.dgvScanResult.AllowUserToAddRows = False
        Me.dgvScanResult.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgvScanResult, "dgvScanResult")
        Me.dgvScanResult.BackgroundImage = Nothing
        Me.dgvScanResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvScanResult.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MAC, Me.colIP, Me.colDesc, Me.colAdd, Me.ModifyIp})
        Me.dgvScanResult.Font = Nothing
        Me.dgvScanResult.Name = "dgvScanResult"
        Me.dgvScanResult.RowTemplate.Height = 24
        '
        'MAC
        '
        resources.ApplyResources(Me.MAC, "MAC")
        Me.MAC.Name = "MAC"
        Me.MAC.ReadOnly = True
        '
        'colIP
        '
        resources.ApplyResources(Me.colIP, "colIP")
        Me.colIP.Name = "colIP"
        Me.colIP.ReadOnly = True
        '
        'colDesc
        '
        resources.ApplyResources(Me.colDesc, "colDesc")
        Me.colDesc.Name = "colDesc"
        Me.colDesc.ReadOnly = True
        '
        'colAdd
        '
        Me.colAdd.FalseValue = "0"
        resources.ApplyResources(Me.colAdd, "colAdd")
        Me.colAdd.IndeterminateValue = "0"
        Me.colAdd.Name = "colAdd"
        Me.colAdd.TrueValue = "1"
        '
        'ModifyIp
        '
        resources.ApplyResources(Me.ModifyIp, "ModifyIp")
        Me.ModifyIp.Name = "ModifyIp"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lstDeviceGroups
        '
        Me.lstDeviceGroups.AccessibleDescription = Nothing
        Me.lstDeviceGroups.AccessibleName = Nothing
        resources.ApplyResources(Me.lstDeviceGroups, "lstDeviceGroups")
        Me.lstDeviceGroups.BackgroundImage = Nothing
        Me.lstDeviceGroups.Font = Nothing
        Me.lstDeviceGroups.FormattingEnabled = True
        Me.lstDeviceGroups.Name = "lstDeviceGroups"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'rdxScanNIC
        '
        Me.rdxScanNIC.AccessibleDescription = Nothing
        Me.rdxScanNIC.AccessibleName = Nothing
        resources.ApplyResources(Me.rdxScanNIC, "rdxScanNIC")
        Me.rdxScanNIC.BackgroundImage = Nothing
        Me.rdxScanNIC.Checked = True
        Me.rdxScanNIC.Font = Nothing
        Me.rdxScanNIC.Name = "rdxScanNIC"
        Me.rdxScanNIC.TabStop = True
        Me.rdxScanNIC.UseVisualStyleBackColor = True
        '
        'rdxScanSpec
        '
        Me.rdxScanSpec.AccessibleDescription = Nothing
        Me.rdxScanSpec.AccessibleName = Nothing
        resources.ApplyResources(Me.rdxScanSpec, "rdxScanSpec")
        Me.rdxScanSpec.BackgroundImage = Nothing
        Me.rdxScanSpec.Font = Nothing
        Me.rdxScanSpec.Name = "rdxScanSpec"
        Me.rdxScanSpec.UseVisualStyleBackColor = True
        '
        'listNIC
        '
        Me.listNIC.AccessibleDescription = Nothing
        Me.listNIC.AccessibleName = Nothing
        resources.ApplyResources(Me.listNIC, "listNIC")
        Me.listNIC.BackgroundImage = Nothing
        Me.listNIC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.listNIC.Font = Nothing
        Me.listNIC.FormattingEnabled = True
        Me.listNIC.Name = "listNIC"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AccessibleDescription = Nothing
        Me.TableLayoutPanel2.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.BackgroundImage = Nothing
        Me.TableLayoutPanel2.Controls.Add(Me.btnSelectAll, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnUnselectAll, 1, 0)
        Me.TableLayoutPanel2.Font = Nothing
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.AccessibleDescription = Nothing
        Me.btnSelectAll.AccessibleName = Nothing
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.BackgroundImage = Nothing
        Me.btnSelectAll.Font = Nothing
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.AccessibleDescription = Nothing
        Me.btnUnselectAll.AccessibleName = Nothing
        resources.ApplyResources(Me.btnUnselectAll, "btnUnselectAll")
        Me.btnUnselectAll.BackgroundImage = Nothing
        Me.btnUnselectAll.Font = Nothing
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.rdxScanNIC)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.listNIC)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.rdxScanSpec)
        Me.GroupBox1.Controls.Add(Me.txtIp)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.txtCommunity)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'txtCommunity
        '
        Me.txtCommunity.AccessibleDescription = Nothing
        Me.txtCommunity.AccessibleName = Nothing
        resources.ApplyResources(Me.txtCommunity, "txtCommunity")
        Me.txtCommunity.BackgroundImage = Nothing
        Me.txtCommunity.Font = Nothing
        Me.txtCommunity.Name = "txtCommunity"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'ScanDomain
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.lstDeviceGroups)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgvScanResult)
        Me.Controls.Add(Me.btnScan)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScanDomain"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvScanResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIp As System.Windows.Forms.TextBox
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents dgvScanResult As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lstDeviceGroups As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MAC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAdd As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ModifyIp As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents rdxScanNIC As System.Windows.Forms.RadioButton
    Friend WithEvents rdxScanSpec As System.Windows.Forms.RadioButton
    Friend WithEvents listNIC As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnUnselectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommunity As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
