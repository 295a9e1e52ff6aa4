<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.tabctrlFlow = New System.Windows.Forms.TabControl
        Me.tabType = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.Button_Ok = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox
        Me.gboxType = New System.Windows.Forms.GroupBox
        Me.rdxTypeMSSQL = New System.Windows.Forms.RadioButton
        Me.rdxTypeMySQL = New System.Windows.Forms.RadioButton
        Me.tabServer = New System.Windows.Forms.TabPage
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.gboxAdmAcct = New System.Windows.Forms.GroupBox
        Me.txtAdminPass = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAdminName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.gboxServerInfo = New System.Windows.Forms.GroupBox
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.gboxMode = New System.Windows.Forms.GroupBox
        Me.rdxModeDbTable = New System.Windows.Forms.RadioButton
        Me.rdxModeAcctDb = New System.Windows.Forms.RadioButton
        Me.tabDatabase = New System.Windows.Forms.TabPage
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox
        Me.gboxDatabaseInfo = New System.Windows.Forms.GroupBox
        Me.chkDropTable = New System.Windows.Forms.CheckBox
        Me.txtDatabaseName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tabAcct = New System.Windows.Forms.TabPage
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.gboxGeneralAcct = New System.Windows.Forms.GroupBox
        Me.txtGeneralRetype = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtGeneralPass = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtGeneralAcct = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tabFinish = New System.Windows.Forms.TabPage
        Me.rtfSummary = New System.Windows.Forms.RichTextBox
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.tabctrlFlow.SuspendLayout()
        Me.tabType.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gboxType.SuspendLayout()
        Me.tabServer.SuspendLayout()
        Me.gboxAdmAcct.SuspendLayout()
        Me.gboxServerInfo.SuspendLayout()
        Me.gboxMode.SuspendLayout()
        Me.tabDatabase.SuspendLayout()
        Me.gboxDatabaseInfo.SuspendLayout()
        Me.tabAcct.SuspendLayout()
        Me.gboxGeneralAcct.SuspendLayout()
        Me.tabFinish.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabctrlFlow
        '
        Me.tabctrlFlow.Controls.Add(Me.tabType)
        Me.tabctrlFlow.Controls.Add(Me.tabServer)
        Me.tabctrlFlow.Controls.Add(Me.tabDatabase)
        Me.tabctrlFlow.Controls.Add(Me.tabAcct)
        Me.tabctrlFlow.Controls.Add(Me.tabFinish)
        resources.ApplyResources(Me.tabctrlFlow, "tabctrlFlow")
        Me.tabctrlFlow.Name = "tabctrlFlow"
        Me.tabctrlFlow.SelectedIndex = 0
        '
        'tabType
        '
        Me.tabType.Controls.Add(Me.TableLayoutPanel1)
        Me.tabType.Controls.Add(Me.RichTextBox5)
        Me.tabType.Controls.Add(Me.gboxType)
        resources.ApplyResources(Me.tabType, "tabType")
        Me.tabType.Name = "tabType"
        Me.tabType.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Button_Cancel, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button_Ok, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnNext, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPrevious, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_Ok
        '
        resources.ApplyResources(Me.Button_Ok, "Button_Ok")
        Me.Button_Ok.Name = "Button_Ok"
        Me.Button_Ok.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'RichTextBox5
        '
        Me.RichTextBox5.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox5, "RichTextBox5")
        Me.RichTextBox5.Name = "RichTextBox5"
        Me.RichTextBox5.ReadOnly = True
        Me.RichTextBox5.TabStop = False
        '
        'gboxType
        '
        Me.gboxType.Controls.Add(Me.rdxTypeMSSQL)
        Me.gboxType.Controls.Add(Me.rdxTypeMySQL)
        resources.ApplyResources(Me.gboxType, "gboxType")
        Me.gboxType.Name = "gboxType"
        Me.gboxType.TabStop = False
        '
        'rdxTypeMSSQL
        '
        resources.ApplyResources(Me.rdxTypeMSSQL, "rdxTypeMSSQL")
        Me.rdxTypeMSSQL.Name = "rdxTypeMSSQL"
        Me.rdxTypeMSSQL.UseVisualStyleBackColor = True
        '
        'rdxTypeMySQL
        '
        resources.ApplyResources(Me.rdxTypeMySQL, "rdxTypeMySQL")
        Me.rdxTypeMySQL.Checked = True
        Me.rdxTypeMySQL.Name = "rdxTypeMySQL"
        Me.rdxTypeMySQL.TabStop = True
        Me.rdxTypeMySQL.UseVisualStyleBackColor = True
        '
        'tabServer
        '
        Me.tabServer.Controls.Add(Me.RichTextBox1)
        Me.tabServer.Controls.Add(Me.gboxAdmAcct)
        Me.tabServer.Controls.Add(Me.gboxServerInfo)
        Me.tabServer.Controls.Add(Me.gboxMode)
        resources.ApplyResources(Me.tabServer, "tabServer")
        Me.tabServer.Name = "tabServer"
        Me.tabServer.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.TabStop = False
        '
        'gboxAdmAcct
        '
        Me.gboxAdmAcct.Controls.Add(Me.txtAdminPass)
        Me.gboxAdmAcct.Controls.Add(Me.Label3)
        Me.gboxAdmAcct.Controls.Add(Me.txtAdminName)
        Me.gboxAdmAcct.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.gboxAdmAcct, "gboxAdmAcct")
        Me.gboxAdmAcct.Name = "gboxAdmAcct"
        Me.gboxAdmAcct.TabStop = False
        '
        'txtAdminPass
        '
        resources.ApplyResources(Me.txtAdminPass, "txtAdminPass")
        Me.txtAdminPass.Name = "txtAdminPass"
        Me.txtAdminPass.UseSystemPasswordChar = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtAdminName
        '
        resources.ApplyResources(Me.txtAdminName, "txtAdminName")
        Me.txtAdminName.Name = "txtAdminName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'gboxServerInfo
        '
        Me.gboxServerInfo.Controls.Add(Me.txtServerName)
        Me.gboxServerInfo.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.gboxServerInfo, "gboxServerInfo")
        Me.gboxServerInfo.Name = "gboxServerInfo"
        Me.gboxServerInfo.TabStop = False
        '
        'txtServerName
        '
        resources.ApplyResources(Me.txtServerName, "txtServerName")
        Me.txtServerName.Name = "txtServerName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'gboxMode
        '
        Me.gboxMode.Controls.Add(Me.rdxModeDbTable)
        Me.gboxMode.Controls.Add(Me.rdxModeAcctDb)
        resources.ApplyResources(Me.gboxMode, "gboxMode")
        Me.gboxMode.Name = "gboxMode"
        Me.gboxMode.TabStop = False
        '
        'rdxModeDbTable
        '
        resources.ApplyResources(Me.rdxModeDbTable, "rdxModeDbTable")
        Me.rdxModeDbTable.Name = "rdxModeDbTable"
        Me.rdxModeDbTable.UseVisualStyleBackColor = True
        '
        'rdxModeAcctDb
        '
        resources.ApplyResources(Me.rdxModeAcctDb, "rdxModeAcctDb")
        Me.rdxModeAcctDb.Checked = True
        Me.rdxModeAcctDb.Name = "rdxModeAcctDb"
        Me.rdxModeAcctDb.TabStop = True
        Me.rdxModeAcctDb.UseVisualStyleBackColor = True
        '
        'tabDatabase
        '
        Me.tabDatabase.Controls.Add(Me.RichTextBox3)
        Me.tabDatabase.Controls.Add(Me.gboxDatabaseInfo)
        resources.ApplyResources(Me.tabDatabase, "tabDatabase")
        Me.tabDatabase.Name = "tabDatabase"
        Me.tabDatabase.UseVisualStyleBackColor = True
        '
        'RichTextBox3
        '
        Me.RichTextBox3.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox3, "RichTextBox3")
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ReadOnly = True
        Me.RichTextBox3.TabStop = False
        '
        'gboxDatabaseInfo
        '
        Me.gboxDatabaseInfo.Controls.Add(Me.chkDropTable)
        Me.gboxDatabaseInfo.Controls.Add(Me.txtDatabaseName)
        Me.gboxDatabaseInfo.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.gboxDatabaseInfo, "gboxDatabaseInfo")
        Me.gboxDatabaseInfo.Name = "gboxDatabaseInfo"
        Me.gboxDatabaseInfo.TabStop = False
        '
        'chkDropTable
        '
        resources.ApplyResources(Me.chkDropTable, "chkDropTable")
        Me.chkDropTable.Name = "chkDropTable"
        Me.chkDropTable.UseVisualStyleBackColor = True
        '
        'txtDatabaseName
        '
        resources.ApplyResources(Me.txtDatabaseName, "txtDatabaseName")
        Me.txtDatabaseName.Name = "txtDatabaseName"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tabAcct
        '
        Me.tabAcct.Controls.Add(Me.RichTextBox2)
        Me.tabAcct.Controls.Add(Me.gboxGeneralAcct)
        resources.ApplyResources(Me.tabAcct, "tabAcct")
        Me.tabAcct.Name = "tabAcct"
        Me.tabAcct.UseVisualStyleBackColor = True
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox2, "RichTextBox2")
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.TabStop = False
        '
        'gboxGeneralAcct
        '
        Me.gboxGeneralAcct.Controls.Add(Me.txtGeneralRetype)
        Me.gboxGeneralAcct.Controls.Add(Me.Label6)
        Me.gboxGeneralAcct.Controls.Add(Me.txtGeneralPass)
        Me.gboxGeneralAcct.Controls.Add(Me.Label4)
        Me.gboxGeneralAcct.Controls.Add(Me.txtGeneralAcct)
        Me.gboxGeneralAcct.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.gboxGeneralAcct, "gboxGeneralAcct")
        Me.gboxGeneralAcct.Name = "gboxGeneralAcct"
        Me.gboxGeneralAcct.TabStop = False
        '
        'txtGeneralRetype
        '
        resources.ApplyResources(Me.txtGeneralRetype, "txtGeneralRetype")
        Me.txtGeneralRetype.Name = "txtGeneralRetype"
        Me.txtGeneralRetype.UseSystemPasswordChar = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtGeneralPass
        '
        resources.ApplyResources(Me.txtGeneralPass, "txtGeneralPass")
        Me.txtGeneralPass.Name = "txtGeneralPass"
        Me.txtGeneralPass.UseSystemPasswordChar = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtGeneralAcct
        '
        resources.ApplyResources(Me.txtGeneralAcct, "txtGeneralAcct")
        Me.txtGeneralAcct.Name = "txtGeneralAcct"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'tabFinish
        '
        Me.tabFinish.Controls.Add(Me.rtfSummary)
        Me.tabFinish.Controls.Add(Me.RichTextBox4)
        resources.ApplyResources(Me.tabFinish, "tabFinish")
        Me.tabFinish.Name = "tabFinish"
        Me.tabFinish.UseVisualStyleBackColor = True
        '
        'rtfSummary
        '
        Me.rtfSummary.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.rtfSummary, "rtfSummary")
        Me.rtfSummary.Name = "rtfSummary"
        Me.rtfSummary.ReadOnly = True
        Me.rtfSummary.TabStop = False
        '
        'RichTextBox4
        '
        Me.RichTextBox4.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox4, "RichTextBox4")
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox4.ReadOnly = True
        Me.RichTextBox4.TabStop = False
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabctrlFlow)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.tabctrlFlow.ResumeLayout(False)
        Me.tabType.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gboxType.ResumeLayout(False)
        Me.gboxType.PerformLayout()
        Me.tabServer.ResumeLayout(False)
        Me.gboxAdmAcct.ResumeLayout(False)
        Me.gboxAdmAcct.PerformLayout()
        Me.gboxServerInfo.ResumeLayout(False)
        Me.gboxServerInfo.PerformLayout()
        Me.gboxMode.ResumeLayout(False)
        Me.gboxMode.PerformLayout()
        Me.tabDatabase.ResumeLayout(False)
        Me.gboxDatabaseInfo.ResumeLayout(False)
        Me.gboxDatabaseInfo.PerformLayout()
        Me.tabAcct.ResumeLayout(False)
        Me.gboxGeneralAcct.ResumeLayout(False)
        Me.gboxGeneralAcct.PerformLayout()
        Me.tabFinish.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabctrlFlow As System.Windows.Forms.TabControl
    Friend WithEvents tabServer As System.Windows.Forms.TabPage
    Friend WithEvents tabAcct As System.Windows.Forms.TabPage
    Friend WithEvents tabDatabase As System.Windows.Forms.TabPage
    Friend WithEvents tabFinish As System.Windows.Forms.TabPage
    Friend WithEvents gboxMode As System.Windows.Forms.GroupBox
    Friend WithEvents rdxModeDbTable As System.Windows.Forms.RadioButton
    Friend WithEvents rdxModeAcctDb As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gboxServerInfo As System.Windows.Forms.GroupBox
    Friend WithEvents gboxAdmAcct As System.Windows.Forms.GroupBox
    Friend WithEvents txtAdminPass As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAdminName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents gboxGeneralAcct As System.Windows.Forms.GroupBox
    Friend WithEvents txtGeneralRetype As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtGeneralPass As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtGeneralAcct As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gboxDatabaseInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkDropTable As System.Windows.Forms.CheckBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Friend WithEvents rtfSummary As System.Windows.Forms.RichTextBox
    Friend WithEvents tabType As System.Windows.Forms.TabPage
    Friend WithEvents RichTextBox5 As System.Windows.Forms.RichTextBox
    Friend WithEvents gboxType As System.Windows.Forms.GroupBox
    Friend WithEvents rdxTypeMSSQL As System.Windows.Forms.RadioButton
    Friend WithEvents rdxTypeMySQL As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Ok As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button

End Class
