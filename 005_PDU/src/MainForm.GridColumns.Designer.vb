Partial Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents TextColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents TextColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblServiceStatus As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents lblSumWarning As System.Windows.Forms.Label
    Friend WithEvents Label162 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAvgHumidity As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblAvgTemperature As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label222 As System.Windows.Forms.Label
    Friend WithEvents Label232 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker12 As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdxReportRangeCustom As System.Windows.Forms.RadioButton
#End Region

End Class
