<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RmRangePickerDlg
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
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblTarget = New System.Windows.Forms.Label
        Me.AllRadio = New System.Windows.Forms.RadioButton
        Me.BeforeRadio = New System.Windows.Forms.RadioButton
        Me.BeforeDatePicker = New System.Windows.Forms.DateTimePicker
        Me.AfterRadio = New System.Windows.Forms.RadioButton
        Me.AfterDatePicker = New System.Windows.Forms.DateTimePicker
        Me.BetweenRadio = New System.Windows.Forms.RadioButton
        Me.FromDatePicker = New System.Windows.Forms.DateTimePicker
        Me.ToLabel = New System.Windows.Forms.Label
        Me.ToDatePicker = New System.Windows.Forms.DateTimePicker
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(278, 180)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TabIndex = 0
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.lblTarget.Location = New System.Drawing.Point(12, 34)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.TabIndex = 1
        '
        'AllRadio
        '
        Me.AllRadio.AutoSize = True
        Me.AllRadio.Checked = True
        Me.AllRadio.Location = New System.Drawing.Point(14, 62)
        Me.AllRadio.Name = "AllRadio"
        Me.AllRadio.TabIndex = 2
        Me.AllRadio.TabStop = True
        Me.AllRadio.Text = "All records"
        '
        'BeforeRadio
        '
        Me.BeforeRadio.AutoSize = True
        Me.BeforeRadio.Location = New System.Drawing.Point(14, 90)
        Me.BeforeRadio.Name = "BeforeRadio"
        Me.BeforeRadio.TabIndex = 3
        Me.BeforeRadio.Text = "Before"
        '
        'BeforeDatePicker
        '
        Me.BeforeDatePicker.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.BeforeDatePicker.Enabled = False
        Me.BeforeDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.BeforeDatePicker.Location = New System.Drawing.Point(100, 88)
        Me.BeforeDatePicker.Name = "BeforeDatePicker"
        Me.BeforeDatePicker.Size = New System.Drawing.Size(150, 19)
        Me.BeforeDatePicker.TabIndex = 4
        '
        'AfterRadio
        '
        Me.AfterRadio.AutoSize = True
        Me.AfterRadio.Location = New System.Drawing.Point(14, 118)
        Me.AfterRadio.Name = "AfterRadio"
        Me.AfterRadio.TabIndex = 5
        Me.AfterRadio.Text = "After"
        '
        'AfterDatePicker
        '
        Me.AfterDatePicker.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.AfterDatePicker.Enabled = False
        Me.AfterDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.AfterDatePicker.Location = New System.Drawing.Point(100, 116)
        Me.AfterDatePicker.Name = "AfterDatePicker"
        Me.AfterDatePicker.Size = New System.Drawing.Size(150, 19)
        Me.AfterDatePicker.TabIndex = 6
        '
        'BetweenRadio
        '
        Me.BetweenRadio.AutoSize = True
        Me.BetweenRadio.Location = New System.Drawing.Point(14, 146)
        Me.BetweenRadio.Name = "BetweenRadio"
        Me.BetweenRadio.TabIndex = 7
        Me.BetweenRadio.Text = "From"
        '
        'FromDatePicker
        '
        Me.FromDatePicker.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.FromDatePicker.Enabled = False
        Me.FromDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FromDatePicker.Location = New System.Drawing.Point(100, 144)
        Me.FromDatePicker.Name = "FromDatePicker"
        Me.FromDatePicker.Size = New System.Drawing.Size(150, 19)
        Me.FromDatePicker.TabIndex = 8
        '
        'ToLabel
        '
        Me.ToLabel.AutoSize = True
        Me.ToLabel.Location = New System.Drawing.Point(256, 147)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.TabIndex = 9
        Me.ToLabel.Text = "~"
        '
        'ToDatePicker
        '
        Me.ToDatePicker.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.ToDatePicker.Enabled = False
        Me.ToDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ToDatePicker.Location = New System.Drawing.Point(274, 144)
        Me.ToDatePicker.Name = "ToDatePicker"
        Me.ToDatePicker.Size = New System.Drawing.Size(150, 19)
        Me.ToDatePicker.TabIndex = 10
        '
        'RmRangePickerDlg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(436, 219)
        Me.Controls.Add(Me.ToDatePicker)
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.FromDatePicker)
        Me.Controls.Add(Me.BetweenRadio)
        Me.Controls.Add(Me.AfterDatePicker)
        Me.Controls.Add(Me.AfterRadio)
        Me.Controls.Add(Me.BeforeDatePicker)
        Me.Controls.Add(Me.BeforeRadio)
        Me.Controls.Add(Me.AllRadio)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RmRangePickerDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Remove Records"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents AllRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BeforeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BeforeDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents AfterRadio As System.Windows.Forms.RadioButton
    Friend WithEvents AfterDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents BetweenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents FromDatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents ToDatePicker As System.Windows.Forms.DateTimePicker
End Class
