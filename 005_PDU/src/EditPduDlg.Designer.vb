<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditPduDlg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditPduDlg))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDWlimit = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDClimit = New System.Windows.Forms.TextBox
        Me.lblHostname = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblPDUNo = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPduName = New System.Windows.Forms.TextBox
        Me.txtVoltage = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dgvOutletName = New System.Windows.Forms.DataGridView
        Me.Idx = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OutletNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OutletName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblEditOutletName = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvOutletName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
        'OK_Button
        '
        Me.OK_Button.AccessibleDescription = Nothing
        Me.OK_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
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
        'txtDWlimit
        '
        Me.txtDWlimit.AccessibleDescription = Nothing
        Me.txtDWlimit.AccessibleName = Nothing
        resources.ApplyResources(Me.txtDWlimit, "txtDWlimit")
        Me.txtDWlimit.BackgroundImage = Nothing
        Me.txtDWlimit.Font = Nothing
        Me.txtDWlimit.Name = "txtDWlimit"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'txtDClimit
        '
        Me.txtDClimit.AccessibleDescription = Nothing
        Me.txtDClimit.AccessibleName = Nothing
        resources.ApplyResources(Me.txtDClimit, "txtDClimit")
        Me.txtDClimit.BackgroundImage = Nothing
        Me.txtDClimit.Font = Nothing
        Me.txtDClimit.Name = "txtDClimit"
        '
        'lblHostname
        '
        Me.lblHostname.AccessibleDescription = Nothing
        Me.lblHostname.AccessibleName = Nothing
        resources.ApplyResources(Me.lblHostname, "lblHostname")
        Me.lblHostname.Font = Nothing
        Me.lblHostname.Name = "lblHostname"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'lblPDUNo
        '
        Me.lblPDUNo.AccessibleDescription = Nothing
        Me.lblPDUNo.AccessibleName = Nothing
        resources.ApplyResources(Me.lblPDUNo, "lblPDUNo")
        Me.lblPDUNo.Font = Nothing
        Me.lblPDUNo.Name = "lblPDUNo"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDWlimit)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtDClimit)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label13
        '
        Me.Label13.AccessibleDescription = Nothing
        Me.Label13.AccessibleName = Nothing
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Font = Nothing
        Me.Label13.Name = "Label13"
        '
        'txtPduName
        '
        Me.txtPduName.AccessibleDescription = Nothing
        Me.txtPduName.AccessibleName = Nothing
        resources.ApplyResources(Me.txtPduName, "txtPduName")
        Me.txtPduName.BackgroundImage = Nothing
        Me.txtPduName.Font = Nothing
        Me.txtPduName.Name = "txtPduName"
        '
        'txtVoltage
        '
        Me.txtVoltage.AccessibleDescription = Nothing
        Me.txtVoltage.AccessibleName = Nothing
        resources.ApplyResources(Me.txtVoltage, "txtVoltage")
        Me.txtVoltage.BackgroundImage = Nothing
        Me.txtVoltage.Font = Nothing
        Me.txtVoltage.Name = "txtVoltage"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'dgvOutletName
        '
        Me.dgvOutletName.AccessibleDescription = Nothing
        Me.dgvOutletName.AccessibleName = Nothing
        Me.dgvOutletName.AllowUserToAddRows = False
        Me.dgvOutletName.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgvOutletName, "dgvOutletName")
        Me.dgvOutletName.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvOutletName.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvOutletName.BackgroundImage = Nothing
        Me.dgvOutletName.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOutletName.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Idx, Me.OutletNum, Me.OutletName})
        Me.dgvOutletName.Font = Nothing
        Me.dgvOutletName.Name = "dgvOutletName"
        Me.dgvOutletName.RowTemplate.Height = 24
        '
        'Idx
        '
        Me.Idx.FillWeight = 10.0!
        resources.ApplyResources(Me.Idx, "Idx")
        Me.Idx.Name = "Idx"
        Me.Idx.ReadOnly = True
        '
        'OutletNum
        '
        Me.OutletNum.FillWeight = 59.39086!
        resources.ApplyResources(Me.OutletNum, "OutletNum")
        Me.OutletNum.Name = "OutletNum"
        Me.OutletNum.ReadOnly = True
        '
        'OutletName
        '
        Me.OutletName.FillWeight = 120.6091!
        resources.ApplyResources(Me.OutletName, "OutletName")
        Me.OutletName.Name = "OutletName"
        '
        'lblEditOutletName
        '
        Me.lblEditOutletName.AccessibleDescription = Nothing
        Me.lblEditOutletName.AccessibleName = Nothing
        resources.ApplyResources(Me.lblEditOutletName, "lblEditOutletName")
        Me.lblEditOutletName.Font = Nothing
        Me.lblEditOutletName.Name = "lblEditOutletName"
        '
        'EditPduDlg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lblEditOutletName)
        Me.Controls.Add(Me.dgvOutletName)
        Me.Controls.Add(Me.txtVoltage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtPduName)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblPDUNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblHostname)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditPduDlg"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvOutletName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDWlimit As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDClimit As System.Windows.Forms.TextBox
    Friend WithEvents lblHostname As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblPDUNo As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPduName As System.Windows.Forms.TextBox
    Friend WithEvents txtVoltage As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dgvOutletName As System.Windows.Forms.DataGridView
    Friend WithEvents lblEditOutletName As System.Windows.Forms.Label
    Friend WithEvents Idx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OutletNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OutletName As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
