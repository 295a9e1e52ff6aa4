Partial Class EasyModeForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EasyModeForm))
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.ContentLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.HintLabel = New System.Windows.Forms.Label
        Me.NoteLabel = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ErrorLabel = New System.Windows.Forms.Label
        Me.GaugeCaptionLabel = New System.Windows.Forms.Label
        Me.MinLabel = New System.Windows.Forms.Label
        Me.MaxLabel = New System.Windows.Forms.Label
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.UnitLabel = New System.Windows.Forms.Label
        Me.ValueLabel = New System.Windows.Forms.Label
        Me.RangeLabel = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.SummaryLabel = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.LoadGaugeLabel = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.GaugeLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.ListLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.FlowGaugePanel = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.HeaderPanel = New System.Windows.Forms.Panel
        Me.UnitComboBox = New System.Windows.Forms.ComboBox
        Me.FooterPanel = New System.Windows.Forms.Panel
        Me.ProfileComboBox = New System.Windows.Forms.ComboBox
        Me.TempGaugePanel = New System.Windows.Forms.Panel
        Me.ModeComboBox = New System.Windows.Forms.ComboBox
        Me.PressureGaugePanel = New System.Windows.Forms.Panel
        Me.ThemeComboBox = New System.Windows.Forms.ComboBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.ZedGraphControl1 = New ZedGraph.ZedGraphControl
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.LanguageComboBox = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.ContentLayoutPanel.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GaugeLayoutPanel.SuspendLayout()
        Me.ListLayoutPanel.SuspendLayout()
        Me.FlowGaugePanel.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.TempGaugePanel.SuspendLayout()
        Me.PressureGaugePanel.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel12.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, StringResolver.ResolveString(253124426))
        Me.TableLayoutPanel4.Controls.Add(Me.Panel8, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel4.Name = StringResolver.ResolveString(253124426)
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.ContentLayoutPanel)
        resources.ApplyResources(Me.Panel8, StringResolver.ResolveString(253124463))
        Me.Panel8.Name = StringResolver.ResolveString(253124463)
        '
        'ContentLayoutPanel
        '
        Me.ContentLayoutPanel.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ContentLayoutPanel, StringResolver.ResolveString(253131152))
        Me.ContentLayoutPanel.Controls.Add(Me.HintLabel, 1, 3)
        Me.ContentLayoutPanel.Controls.Add(Me.NoteLabel, 0, 3)
        Me.ContentLayoutPanel.Controls.Add(Me.Label14, 3, 3)
        Me.ContentLayoutPanel.Controls.Add(Me.ErrorLabel, 2, 3)
        Me.ContentLayoutPanel.Controls.Add(Me.GaugeCaptionLabel, 3, 0)
        Me.ContentLayoutPanel.Controls.Add(Me.MinLabel, 2, 0)
        Me.ContentLayoutPanel.Controls.Add(Me.MaxLabel, 1, 0)
        Me.ContentLayoutPanel.Controls.Add(Me.TitleLabel, 0, 0)
        Me.ContentLayoutPanel.Controls.Add(Me.Label15, 0, 1)
        Me.ContentLayoutPanel.Controls.Add(Me.InfoLabel, 0, 2)
        Me.ContentLayoutPanel.Controls.Add(Me.Label16, 1, 1)
        Me.ContentLayoutPanel.Controls.Add(Me.UnitLabel, 2, 1)
        Me.ContentLayoutPanel.Controls.Add(Me.ValueLabel, 3, 1)
        Me.ContentLayoutPanel.Controls.Add(Me.RangeLabel, 1, 2)
        Me.ContentLayoutPanel.Controls.Add(Me.Label17, 2, 2)
        Me.ContentLayoutPanel.Controls.Add(Me.SummaryLabel, 3, 2)
        Me.ContentLayoutPanel.Name = StringResolver.ResolveString(253131152)
        '
        'HintLabel
        '
        resources.ApplyResources(Me.HintLabel, StringResolver.ResolveString(253124510))
        Me.HintLabel.BackColor = System.Drawing.SystemColors.Control
        Me.HintLabel.Name = StringResolver.ResolveString(253124510)
        '
        'NoteLabel
        '
        resources.ApplyResources(Me.NoteLabel, StringResolver.ResolveString(253124534))
        Me.NoteLabel.Name = StringResolver.ResolveString(253124534)
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, StringResolver.ResolveString(253124516))
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Name = StringResolver.ResolveString(253124516)
        '
        'ErrorLabel
        '
        resources.ApplyResources(Me.ErrorLabel, StringResolver.ResolveString(253124574))
        Me.ErrorLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ErrorLabel.Name = StringResolver.ResolveString(253124574)
        '
        'GaugeCaptionLabel
        '
        resources.ApplyResources(Me.GaugeCaptionLabel, StringResolver.ResolveString(253124598))
        Me.GaugeCaptionLabel.Name = StringResolver.ResolveString(253124598)
        '
        'MinLabel
        '
        resources.ApplyResources(Me.MinLabel, StringResolver.ResolveString(253131966))
        Me.MinLabel.Name = StringResolver.ResolveString(253131966)
        '
        'MaxLabel
        '
        resources.ApplyResources(Me.MaxLabel, StringResolver.ResolveString(253131822))
        Me.MaxLabel.Name = StringResolver.ResolveString(253131822)
        '
        'TitleLabel
        '
        resources.ApplyResources(Me.TitleLabel, StringResolver.ResolveString(253131811))
        Me.TitleLabel.Name = StringResolver.ResolveString(253131811)
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, StringResolver.ResolveString(253132580))
        Me.Label15.Name = StringResolver.ResolveString(253132580)
        '
        'InfoLabel
        '
        resources.ApplyResources(Me.InfoLabel, StringResolver.ResolveString(253132626))
        Me.InfoLabel.Name = StringResolver.ResolveString(253132626)
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, StringResolver.ResolveString(253124584))
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Name = StringResolver.ResolveString(253124584)
        '
        'UnitLabel
        '
        resources.ApplyResources(Me.UnitLabel, StringResolver.ResolveString(253124096))
        Me.UnitLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UnitLabel.Name = StringResolver.ResolveString(253124096)
        '
        'ValueLabel
        '
        resources.ApplyResources(Me.ValueLabel, StringResolver.ResolveString(253124152))
        Me.ValueLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ValueLabel.Name = StringResolver.ResolveString(253124152)
        '
        'RangeLabel
        '
        resources.ApplyResources(Me.RangeLabel, StringResolver.ResolveString(253124178))
        Me.RangeLabel.BackColor = System.Drawing.SystemColors.Control
        Me.RangeLabel.Name = StringResolver.ResolveString(253124178)
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, StringResolver.ResolveString(253124170))
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Name = StringResolver.ResolveString(253124170)
        '
        'SummaryLabel
        '
        resources.ApplyResources(Me.SummaryLabel, StringResolver.ResolveString(253124194))
        Me.SummaryLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SummaryLabel.Name = StringResolver.ResolveString(253124194)
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightGray
        Me.Panel3.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.Panel3, StringResolver.ResolveString(253124252))
        Me.Panel3.Name = StringResolver.ResolveString(253124252)
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, StringResolver.ResolveString(253124239))
        Me.Label7.Name = StringResolver.ResolveString(253124239)
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, StringResolver.ResolveString(253124261))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel10, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel9, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel4, 0, 0)
        Me.TableLayoutPanel2.Name = StringResolver.ResolveString(253124261)
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.LoadGaugeLabel)
        Me.Panel10.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.Panel10, StringResolver.ResolveString(253124295))
        Me.Panel10.Name = StringResolver.ResolveString(253124295)
        '
        'LoadGaugeLabel
        '
        resources.ApplyResources(Me.LoadGaugeLabel, StringResolver.ResolveString(253124342))
        Me.LoadGaugeLabel.BackColor = System.Drawing.Color.White
        Me.LoadGaugeLabel.Name = StringResolver.ResolveString(253124342)
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, StringResolver.ResolveString(253124330))
        Me.PictureBox1.Name = StringResolver.ResolveString(253124330)
        Me.PictureBox1.TabStop = False
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Button9)
        Me.Panel9.Controls.Add(Me.Button10)
        Me.Panel9.Controls.Add(Me.Button11)
        Me.Panel9.Controls.Add(Me.Button12)
        Me.Panel9.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.Panel9, StringResolver.ResolveString(253120769))
        Me.Panel9.Name = StringResolver.ResolveString(253120769)
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button9, StringResolver.ResolveString(253120816))
        Me.Button9.Name = StringResolver.ResolveString(253120816)
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button10, StringResolver.ResolveString(253120803))
        Me.Button10.Name = StringResolver.ResolveString(253120803)
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button11, StringResolver.ResolveString(253120849))
        Me.Button11.Name = StringResolver.ResolveString(253120849)
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button12, StringResolver.ResolveString(253120835))
        Me.Button12.Name = StringResolver.ResolveString(253120835)
        Me.Button12.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.Button5)
        Me.GroupBox3.Controls.Add(Me.Button6)
        Me.GroupBox3.Controls.Add(Me.Button7)
        Me.GroupBox3.Controls.Add(Me.Button8)
        resources.ApplyResources(Me.GroupBox3, StringResolver.ResolveString(253131920))
        Me.GroupBox3.Name = StringResolver.ResolveString(253131920)
        Me.GroupBox3.TabStop = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button1, StringResolver.ResolveString(253120886))
        Me.Button1.Name = StringResolver.ResolveString(253120886)
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button2, StringResolver.ResolveString(253120877))
        Me.Button2.Name = StringResolver.ResolveString(253120877)
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button3, StringResolver.ResolveString(253120896))
        Me.Button3.Name = StringResolver.ResolveString(253120896)
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button4, StringResolver.ResolveString(253120951))
        Me.Button4.Name = StringResolver.ResolveString(253120951)
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button5, StringResolver.ResolveString(253120938))
        Me.Button5.Name = StringResolver.ResolveString(253120938)
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button6, StringResolver.ResolveString(253120961))
        Me.Button6.Name = StringResolver.ResolveString(253120961)
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button7, StringResolver.ResolveString(253121012))
        Me.Button7.Name = StringResolver.ResolveString(253121012)
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.Button8, StringResolver.ResolveString(253121003))
        Me.Button8.Name = StringResolver.ResolveString(253121003)
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanel2.SetColumnSpan(Me.Panel4, 2)
        Me.Panel4.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.Panel4, StringResolver.ResolveString(253120542))
        Me.Panel4.Name = StringResolver.ResolveString(253120542)
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, StringResolver.ResolveString(253120561))
        Me.Label6.Name = StringResolver.ResolveString(253120561)
        '
        'GaugeLayoutPanel
        '
        resources.ApplyResources(Me.GaugeLayoutPanel, StringResolver.ResolveString(253120548))
        Me.TableLayoutPanel1.SetColumnSpan(Me.GaugeLayoutPanel, 2)
        Me.GaugeLayoutPanel.Controls.Add(Me.ListLayoutPanel, 0, 1)
        Me.GaugeLayoutPanel.Controls.Add(Me.Panel7, 0, 0)
        Me.GaugeLayoutPanel.Name = StringResolver.ResolveString(253120548)
        '
        'ListLayoutPanel
        '
        resources.ApplyResources(Me.ListLayoutPanel, StringResolver.ResolveString(253120582))
        Me.ListLayoutPanel.Controls.Add(Me.FlowGaugePanel, 4, 0)
        Me.ListLayoutPanel.Controls.Add(Me.HeaderPanel, 3, 0)
        Me.ListLayoutPanel.Controls.Add(Me.FooterPanel, 2, 0)
        Me.ListLayoutPanel.Controls.Add(Me.TempGaugePanel, 1, 0)
        Me.ListLayoutPanel.Controls.Add(Me.PressureGaugePanel, 0, 0)
        Me.ListLayoutPanel.Name = StringResolver.ResolveString(253120582)
        '
        'FlowGaugePanel
        '
        Me.FlowGaugePanel.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.FlowGaugePanel, StringResolver.ResolveString(253120656))
        Me.FlowGaugePanel.Name = StringResolver.ResolveString(253120656)
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, StringResolver.ResolveString(253120671))
        Me.Label10.BackColor = System.Drawing.Color.Blue
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Name = StringResolver.ResolveString(253120671)
        '
        'HeaderPanel
        '
        Me.HeaderPanel.Controls.Add(Me.UnitComboBox)
        resources.ApplyResources(Me.HeaderPanel, StringResolver.ResolveString(253120691))
        Me.HeaderPanel.Name = StringResolver.ResolveString(253120691)
        '
        'UnitComboBox
        '
        resources.ApplyResources(Me.UnitComboBox, StringResolver.ResolveString(253120702))
        Me.UnitComboBox.BackColor = System.Drawing.Color.LightSlateGray
        Me.UnitComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.UnitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UnitComboBox.ForeColor = System.Drawing.Color.White
        Me.UnitComboBox.FormattingEnabled = True
        Me.UnitComboBox.Name = StringResolver.ResolveString(253120702)
        '
        'FooterPanel
        '
        Me.FooterPanel.Controls.Add(Me.ProfileComboBox)
        resources.ApplyResources(Me.FooterPanel, StringResolver.ResolveString(253131144))
        Me.FooterPanel.Name = StringResolver.ResolveString(253131144)
        '
        'ProfileComboBox
        '
        resources.ApplyResources(Me.ProfileComboBox, StringResolver.ResolveString(253120727))
        Me.ProfileComboBox.BackColor = System.Drawing.Color.Red
        Me.ProfileComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ProfileComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProfileComboBox.ForeColor = System.Drawing.Color.White
        Me.ProfileComboBox.FormattingEnabled = True
        Me.ProfileComboBox.Name = StringResolver.ResolveString(253120727)
        '
        'TempGaugePanel
        '
        Me.TempGaugePanel.Controls.Add(Me.ModeComboBox)
        resources.ApplyResources(Me.TempGaugePanel, StringResolver.ResolveString(253131174))
        Me.TempGaugePanel.Name = StringResolver.ResolveString(253131174)
        '
        'ModeComboBox
        '
        resources.ApplyResources(Me.ModeComboBox, StringResolver.ResolveString(253120714))
        Me.ModeComboBox.BackColor = System.Drawing.Color.Yellow
        Me.ModeComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModeComboBox.ForeColor = System.Drawing.Color.White
        Me.ModeComboBox.FormattingEnabled = True
        Me.ModeComboBox.Name = StringResolver.ResolveString(253120714)
        '
        'PressureGaugePanel
        '
        Me.PressureGaugePanel.Controls.Add(Me.ThemeComboBox)
        resources.ApplyResources(Me.PressureGaugePanel, StringResolver.ResolveString(253131211))
        Me.PressureGaugePanel.Name = StringResolver.ResolveString(253131211)
        '
        'ThemeComboBox
        '
        resources.ApplyResources(Me.ThemeComboBox, StringResolver.ResolveString(253120766))
        Me.ThemeComboBox.BackColor = System.Drawing.Color.LawnGreen
        Me.ThemeComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ThemeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ThemeComboBox.ForeColor = System.Drawing.Color.White
        Me.ThemeComboBox.FormattingEnabled = True
        Me.ThemeComboBox.Name = StringResolver.ResolveString(253120766)
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.DarkGray
        Me.Panel7.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.Panel7, StringResolver.ResolveString(253121299))
        Me.Panel7.Name = StringResolver.ResolveString(253121299)
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, StringResolver.ResolveString(253121280))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Name = StringResolver.ResolveString(253121280)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.Panel1, StringResolver.ResolveString(253121338))
        Me.Panel1.Name = StringResolver.ResolveString(253121338)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.GroupBox1, StringResolver.ResolveString(253131780))
        Me.GroupBox1.Name = StringResolver.ResolveString(253131780)
        Me.GroupBox1.TabStop = False
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, StringResolver.ResolveString(253121323))
        Me.LinkLabel1.Name = StringResolver.ResolveString(253121323)
        Me.LinkLabel1.TabStop = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, StringResolver.ResolveString(253127151))
        Me.Label1.Name = StringResolver.ResolveString(253127151)
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, StringResolver.ResolveString(253121371))
        Me.Label2.Name = StringResolver.ResolveString(253121371)
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, StringResolver.ResolveString(253131707))
        Me.Label3.Name = StringResolver.ResolveString(253131707)
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, StringResolver.ResolveString(253131674))
        Me.Label4.Name = StringResolver.ResolveString(253131674)
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, StringResolver.ResolveString(253131599))
        Me.Label5.Name = StringResolver.ResolveString(253131599)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        resources.ApplyResources(Me.GroupBox2, StringResolver.ResolveString(253131796))
        Me.GroupBox2.Name = StringResolver.ResolveString(253131796)
        Me.GroupBox2.TabStop = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox1, StringResolver.ResolveString(253121357))
        Me.ComboBox1.Name = StringResolver.ResolveString(253121357)
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox2, StringResolver.ResolveString(253121379))
        Me.ComboBox2.Name = StringResolver.ResolveString(253121379)
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.DataGridView1)
        resources.ApplyResources(Me.Panel12, StringResolver.ResolveString(253121430))
        Me.Panel12.Name = StringResolver.ResolveString(253121430)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        resources.ApplyResources(Me.DataGridView1, StringResolver.ResolveString(253121417))
        Me.DataGridView1.Name = StringResolver.ResolveString(253121417)
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.ShowEditingIcon = False
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, StringResolver.ResolveString(253121466))
        Me.DataGridViewTextBoxColumn1.Name = StringResolver.ResolveString(253121466)
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, StringResolver.ResolveString(253121452))
        Me.DataGridViewTextBoxColumn2.Name = StringResolver.ResolveString(253121452)
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'TableLayoutPanel5
        '
        resources.ApplyResources(Me.TableLayoutPanel5, StringResolver.ResolveString(253121501))
        Me.TableLayoutPanel5.Controls.Add(Me.Panel12, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Panel5, 0, 0)
        Me.TableLayoutPanel5.Name = StringResolver.ResolveString(253121501)
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightGray
        Me.Panel5.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.Panel5, StringResolver.ResolveString(253121505))
        Me.Panel5.Name = StringResolver.ResolveString(253121505)
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, StringResolver.ResolveString(253121040))
        Me.Label8.Name = StringResolver.ResolveString(253121040)
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, StringResolver.ResolveString(253121033))
        Me.TableLayoutPanel3.Controls.Add(Me.Panel11, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel6, 0, 0)
        Me.TableLayoutPanel3.Name = StringResolver.ResolveString(253121033)
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.ZedGraphControl1)
        resources.ApplyResources(Me.Panel11, StringResolver.ResolveString(253121069))
        Me.Panel11.Name = StringResolver.ResolveString(253121069)
        '
        'ZedGraphControl1
        '
        resources.ApplyResources(Me.ZedGraphControl1, StringResolver.ResolveString(253121116))
        Me.ZedGraphControl1.IsEnableHPan = False
        Me.ZedGraphControl1.IsEnableHZoom = False
        Me.ZedGraphControl1.IsEnableVPan = False
        Me.ZedGraphControl1.IsEnableVZoom = False
        Me.ZedGraphControl1.IsEnableWheelZoom = False
        Me.ZedGraphControl1.IsShowContextMenu = False
        Me.ZedGraphControl1.IsShowPointValues = True
        Me.ZedGraphControl1.Name = StringResolver.ResolveString(253121116)
        Me.ZedGraphControl1.ScrollGrace = 0
        Me.ZedGraphControl1.ScrollMaxX = 0
        Me.ZedGraphControl1.ScrollMaxY = 0
        Me.ZedGraphControl1.ScrollMaxY2 = 0
        Me.ZedGraphControl1.ScrollMinX = 0
        Me.ZedGraphControl1.ScrollMinY = 0
        Me.ZedGraphControl1.ScrollMinY2 = 0
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.LightGray
        Me.Panel6.Controls.Add(Me.LanguageComboBox)
        resources.ApplyResources(Me.Panel6, StringResolver.ResolveString(253121144))
        Me.Panel6.Name = StringResolver.ResolveString(253121144)
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.LanguageComboBox, StringResolver.ResolveString(253121131))
        Me.LanguageComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LanguageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LanguageComboBox.FormattingEnabled = True
        Me.LanguageComboBox.Items.AddRange(New Object() {resources.GetString(StringResolver.ResolveString(253121180)), resources.GetString(StringResolver.ResolveString(253121207)), resources.GetString(StringResolver.ResolveString(253121233))})
        Me.LanguageComboBox.Name = StringResolver.ResolveString(253121131)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.DateTimePicker3)
        Me.Panel2.Controls.Add(Me.DateTimePicker4)
        Me.Panel2.Controls.Add(Me.DateTimePicker1)
        Me.Panel2.Controls.Add(Me.DateTimePicker2)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        resources.ApplyResources(Me.Panel2, StringResolver.ResolveString(253121227))
        Me.Panel2.Name = StringResolver.ResolveString(253121227)
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DateTimePicker3, StringResolver.ResolveString(253121272))
        Me.DateTimePicker3.Name = StringResolver.ResolveString(253121272)
        Me.DateTimePicker3.ShowUpDown = True
        '
        'DateTimePicker4
        '
        resources.ApplyResources(Me.DateTimePicker4, StringResolver.ResolveString(253121812))
        Me.DateTimePicker4.Name = StringResolver.ResolveString(253121812)
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DateTimePicker1, StringResolver.ResolveString(253121840))
        Me.DateTimePicker1.Name = StringResolver.ResolveString(253121840)
        Me.DateTimePicker1.ShowUpDown = True
        '
        'DateTimePicker2
        '
        resources.ApplyResources(Me.DateTimePicker2, StringResolver.ResolveString(253121838))
        Me.DateTimePicker2.Name = StringResolver.ResolveString(253121838)
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, StringResolver.ResolveString(253132645))
        Me.Label11.Name = StringResolver.ResolveString(253132645)
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, StringResolver.ResolveString(253131979))
        Me.Label12.Name = StringResolver.ResolveString(253131979)
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, StringResolver.ResolveString(253131997))
        Me.Label13.Name = StringResolver.ResolveString(253131997)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, StringResolver.ResolveString(253121868))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GaugeLayoutPanel, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel5, 1, 2)
        Me.TableLayoutPanel1.Name = StringResolver.ResolveString(253121868)
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 3000
        '
        'EasyModeForm
        '
        resources.ApplyResources(Me, StringResolver.ResolveString(253130777))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = StringResolver.ResolveString(253121899)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.ContentLayoutPanel.ResumeLayout(False)
        Me.ContentLayoutPanel.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GaugeLayoutPanel.ResumeLayout(False)
        Me.ListLayoutPanel.ResumeLayout(False)
        Me.FlowGaugePanel.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.FooterPanel.ResumeLayout(False)
        Me.TempGaugePanel.ResumeLayout(False)
        Me.PressureGaugePanel.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
