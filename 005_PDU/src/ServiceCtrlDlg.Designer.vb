<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServiceCtrlDlg
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ServiceCtrlDlg))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.RestartButton = New System.Windows.Forms.Button()
        Me.StatusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.StatusPanel = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MainLayout.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.StatusPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.OkButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CancelButton, 1, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
        'PromptLabel
        '
        Me.PromptLabel.AccessibleDescription = Nothing
        Me.PromptLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.PromptLabel, "Label1")
        Me.PromptLabel.Font = Nothing
        Me.PromptLabel.Name = "Label1"
        '
        'StatusLabel
        '
        Me.StatusLabel.AccessibleDescription = Nothing
        Me.StatusLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusLabel, "lblServiceStatus")
        Me.StatusLabel.Font = Nothing
        Me.StatusLabel.Name = "lblServiceStatus"
        '
        'StartButton
        '
        Me.StartButton.AccessibleDescription = Nothing
        Me.StartButton.AccessibleName = Nothing
        resources.ApplyResources(Me.StartButton, "btnStart")
        Me.StartButton.BackgroundImage = Nothing
        Me.StartButton.Font = Nothing
        Me.StartButton.Name = "btnStart"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'StopButton
        '
        Me.StopButton.AccessibleDescription = Nothing
        Me.StopButton.AccessibleName = Nothing
        resources.ApplyResources(Me.StopButton, "btnStop")
        Me.StopButton.BackgroundImage = Nothing
        Me.StopButton.Font = Nothing
        Me.StopButton.Name = "btnStop"
        Me.StopButton.UseVisualStyleBackColor = True
        '
        'RestartButton
        '
        Me.RestartButton.AccessibleDescription = Nothing
        Me.RestartButton.AccessibleName = Nothing
        resources.ApplyResources(Me.RestartButton, "btnRestart")
        Me.RestartButton.BackgroundImage = Nothing
        Me.RestartButton.Font = Nothing
        Me.RestartButton.Name = "btnRestart"
        Me.RestartButton.UseVisualStyleBackColor = True
        '
        'StatusTimer
        '
        Me.StatusTimer.Interval = 5000
        '
        'MainLayout
        '
        Me.MainLayout.AccessibleDescription = Nothing
        Me.MainLayout.AccessibleName = Nothing
        resources.ApplyResources(Me.MainLayout, "TableLayoutPanel2")
        Me.MainLayout.BackgroundImage = Nothing
        Me.MainLayout.Controls.Add(Me.Panel2, 0, 1)
        Me.MainLayout.Controls.Add(Me.StatusPanel, 0, 0)
        Me.MainLayout.Controls.Add(Me.TableLayoutPanel1, 0, 2)
        Me.MainLayout.Font = Nothing
        Me.MainLayout.Name = "TableLayoutPanel2"
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.RestartButton)
        Me.Panel2.Controls.Add(Me.StopButton)
        Me.Panel2.Controls.Add(Me.StartButton)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'StatusPanel
        '
        Me.StatusPanel.AccessibleDescription = Nothing
        Me.StatusPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusPanel, "Panel1")
        Me.StatusPanel.BackgroundImage = Nothing
        Me.StatusPanel.Controls.Add(Me.StatusLabel)
        Me.StatusPanel.Controls.Add(Me.PromptLabel)
        Me.StatusPanel.Font = Nothing
        Me.StatusPanel.Name = "Panel1"
        '
        'ServiceCtrlDlg
        '
        Me.AcceptButton = Me.OkButton
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        MyBase.CancelButton = Me.CancelButton
        Me.ControlBox = False
        Me.Controls.Add(Me.MainLayout)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ServiceCtrlDlg"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.MainLayout.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.StatusPanel.ResumeLayout(False)
        Me.StatusPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents PromptLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents RestartButton As System.Windows.Forms.Button
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents StatusPanel As System.Windows.Forms.Panel

End Class
