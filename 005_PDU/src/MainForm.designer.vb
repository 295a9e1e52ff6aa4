Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me._components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.MainSplitter = New System.Windows.Forms.SplitContainer()
		Me.SplitContainer12 = New System.Windows.Forms.SplitContainer()
		Me.NavigationTree = New System.Windows.Forms.TreeView()
		Me.IconList = New System.Windows.Forms.ImageList(Me._components)
		Me.DetailsGroup = New System.Windows.Forms.GroupBox()
		Me.DetailLabel = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.NameLabel = New System.Windows.Forms.Label()
		Me.SizeLabel = New System.Windows.Forms.Label()
		Me.Thumbnail = New System.Windows.Forms.PictureBox()
		Me.TypeLabel = New System.Windows.Forms.Label()
		Me.PathLabel = New System.Windows.Forms.Label()
		Me.PreviewBox = New System.Windows.Forms.PictureBox()
		Me.ModifiedLabel = New System.Windows.Forms.Label()
		Me.OwnerLabel = New System.Windows.Forms.Label()
		Me.IconBox = New System.Windows.Forms.PictureBox()
		Me.CommentLabel = New System.Windows.Forms.Label()
		Me.NoteLabel = New System.Windows.Forms.Label()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.GetPictureBox15 = New System.Windows.Forms.PictureBox()
		Me.MainTabs = New System.Windows.Forms.TabControl()
		Me.DetailsTab = New System.Windows.Forms.TabPage()
		Me.GetTableLayoutPanelSlot43 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
		Me.Panel3 = New System.Windows.Forms.Panel()
		Me.GetButton13 = New System.Windows.Forms.Button()
		Me.Panel4 = New System.Windows.Forms.Panel()
		Me.SummaryLabel = New System.Windows.Forms.Label()
		Me.GetLabelSlot58 = New System.Windows.Forms.Label()
		Me.HeaderLabel = New System.Windows.Forms.Label()
		Me.Label27 = New System.Windows.Forms.Label()
		Me.ListSplitter = New System.Windows.Forms.SplitContainer()
		Me.PagesGrid = New System.Windows.Forms.DataGridView()
		Me.ImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
		Me.TextColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.PictureBox14 = New System.Windows.Forms.PictureBox()
		Me.GetZedGraphControlSlot45 = New ZedGraph.ZedGraphControl()
		Me.DateTimePickerSlot46 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabelSlot47 = New System.Windows.Forms.Label()
		Me.GetRadioButtonSlot48 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot49 = New System.Windows.Forms.RadioButton()
		Me.GetDateTimePickerSlot50 = New System.Windows.Forms.DateTimePicker()
		Me.GetDateTimePickerSlot51 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabelSlot52 = New System.Windows.Forms.Label()
		Me.GetLabelSlot53 = New System.Windows.Forms.Label()
		Me.GetDateTimePickerSlot54 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabelSlot55 = New System.Windows.Forms.Label()
		Me.GetRadioButtonSlot56 = New System.Windows.Forms.RadioButton()
		Me.OverviewTab = New System.Windows.Forms.TabPage()
		Me.GetSplitContainer43 = New System.Windows.Forms.SplitContainer()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.GetButton21 = New System.Windows.Forms.Button()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.GetGroupBox39 = New System.Windows.Forms.GroupBox()
		Me.Label102 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.InfoLabel1 = New System.Windows.Forms.Label()
		Me.Label82 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label112 = New System.Windows.Forms.Label()
		Me.GetLabel20 = New System.Windows.Forms.Label()
		Me.GetLabel17 = New System.Windows.Forms.Label()
		Me.GetLabel18 = New System.Windows.Forms.Label()
		Me.GetLabel19 = New System.Windows.Forms.Label()
		Me.GetGroupBox40 = New System.Windows.Forms.GroupBox()
		Me.InfoLabel2 = New System.Windows.Forms.Label()
		Me.DateLabel = New System.Windows.Forms.Label()
		Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
		Me.InfoLabel3 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.TotalLabel = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.TitleLabel = New System.Windows.Forms.Label()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label182 = New System.Windows.Forms.Label()
		Me.PageCountLabel = New System.Windows.Forms.Label()
		Me.Label142 = New System.Windows.Forms.Label()
		Me.StatusLabel = New System.Windows.Forms.Label()
		Me.GetPictureBox44 = New System.Windows.Forms.PictureBox()
		Me.GetDataGridView45 = New System.Windows.Forms.DataGridView()
		Me.GetDataGridViewImageColumn58 = New System.Windows.Forms.DataGridViewImageColumn()
		Me.TextColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TabPage12 = New System.Windows.Forms.TabPage()
		Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
		Me.GetGroupBox41 = New System.Windows.Forms.GroupBox()
		Me.GetTableLayoutPanelSlot36 = New System.Windows.Forms.TableLayoutPanel()
		Me.Label39 = New System.Windows.Forms.Label()
		Me.GetLabelSlot35 = New System.Windows.Forms.Label()
		Me.Label38 = New System.Windows.Forms.Label()
		Me.Label30 = New System.Windows.Forms.Label()
		Me.Label35 = New System.Windows.Forms.Label()
		Me.InfoLabel4 = New System.Windows.Forms.Label()
		Me.Label28 = New System.Windows.Forms.Label()
		Me.Label232 = New System.Windows.Forms.Label()
		Me.Label25 = New System.Windows.Forms.Label()
		Me.Label36 = New System.Windows.Forms.Label()
		Me.Label37 = New System.Windows.Forms.Label()
		Me.GetLabelSlot40 = New System.Windows.Forms.Label()
		Me.GetLabelSlot39 = New System.Windows.Forms.Label()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.Label40 = New System.Windows.Forms.Label()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.Label242 = New System.Windows.Forms.Label()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.GetGroupBox42 = New System.Windows.Forms.GroupBox()
		Me.GetTableLayoutPanelSlot37 = New System.Windows.Forms.TableLayoutPanel()
		Me.Label34 = New System.Windows.Forms.Label()
		Me.Label29 = New System.Windows.Forms.Label()
		Me.GetLabel35 = New System.Windows.Forms.Label()
		Me.InfoLabel5 = New System.Windows.Forms.Label()
		Me.InfoLabel6 = New System.Windows.Forms.Label()
		Me.Label33 = New System.Windows.Forms.Label()
		Me.Label26 = New System.Windows.Forms.Label()
		Me.Label32 = New System.Windows.Forms.Label()
		Me.InfoLabel7 = New System.Windows.Forms.Label()
		Me.GetPanelSlot38 = New System.Windows.Forms.Panel()
		Me.InfoLabel8 = New System.Windows.Forms.Label()
		Me.GetLinkLabel37 = New System.Windows.Forms.LinkLabel()
		Me.GetPictureBox48 = New System.Windows.Forms.PictureBox()
		Me.GetSplitContainer22 = New System.Windows.Forms.SplitContainer()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.GetDataGridView23 = New System.Windows.Forms.DataGridView()
		Me.TextColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TextColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetComboBoxSlot41 = New System.Windows.Forms.ComboBox()
		Me.GetLabelSlot42 = New System.Windows.Forms.Label()
		Me.GetZedGraphControlSlot26 = New ZedGraph.ZedGraphControl()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.PictureBox12 = New System.Windows.Forms.PictureBox()
		Me.GetDateTimePicker24 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabel25 = New System.Windows.Forms.Label()
		Me.GetRadioButton26 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButton27 = New System.Windows.Forms.RadioButton()
		Me.GetDateTimePicker28 = New System.Windows.Forms.DateTimePicker()
		Me.GetDateTimePicker29 = New System.Windows.Forms.DateTimePicker()
		Me.InfoLabel9 = New System.Windows.Forms.Label()
		Me.GetLabel31 = New System.Windows.Forms.Label()
		Me.GetDateTimePicker32 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabel33 = New System.Windows.Forms.Label()
		Me.GetRadioButton34 = New System.Windows.Forms.RadioButton()
		Me.SettingsTab = New System.Windows.Forms.TabPage()
		Me.DetailSplitter = New System.Windows.Forms.SplitContainer()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.GetPanelSlot12 = New System.Windows.Forms.Panel()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.SettingLabel1 = New System.Windows.Forms.Label()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.SettingLabel2 = New System.Windows.Forms.Label()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.Label222 = New System.Windows.Forms.Label()
		Me.Label23 = New System.Windows.Forms.Label()
		Me.Label24 = New System.Windows.Forms.Label()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.RadioButton2 = New System.Windows.Forms.RadioButton()
		Me.DateTimePicker7 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabel4 = New System.Windows.Forms.Label()
		Me.RadioButton12 = New System.Windows.Forms.RadioButton()
		Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.GetNumericUpDown5 = New System.Windows.Forms.NumericUpDown()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
		Me.Label42 = New System.Windows.Forms.Label()
		Me.FooterLabel = New System.Windows.Forms.Label()
		Me.SettingLabel3 = New System.Windows.Forms.Label()
		Me.GetGroupBox49 = New System.Windows.Forms.GroupBox()
		Me.GetRadioButton50 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButton51 = New System.Windows.Forms.RadioButton()
		Me.GetPanelSlot44 = New System.Windows.Forms.Panel()
		Me.GetButton7 = New System.Windows.Forms.Button()
		Me.SaveButton = New System.Windows.Forms.Button()
		Me.GetButton9 = New System.Windows.Forms.Button()
		Me.GetButton6 = New System.Windows.Forms.Button()
		Me.GetButton10 = New System.Windows.Forms.Button()
		Me.GetLabel8 = New System.Windows.Forms.Label()
		Me.GetPictureBox46 = New System.Windows.Forms.PictureBox()
		Me.EntriesGrid = New System.Windows.Forms.DataGridView()
		Me.GetDataGridViewTextBoxColumnSlot29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumnSlot30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumnSlot31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumnSlot32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumnSlot33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumnSlot34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.LogTab = New System.Windows.Forms.TabPage()
		Me.LogSplitter = New System.Windows.Forms.SplitContainer()
		Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label122 = New System.Windows.Forms.Label()
		Me.LogInfoLabel1 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label162 = New System.Windows.Forms.Label()
		Me.LogLabel = New System.Windows.Forms.Label()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker()
		Me.LogInfoLabel2 = New System.Windows.Forms.Label()
		Me.Label41 = New System.Windows.Forms.Label()
		Me.GetLabel2 = New System.Windows.Forms.Label()
		Me.RadioButton3 = New System.Windows.Forms.RadioButton()
		Me.DateTimePicker6 = New System.Windows.Forms.DateTimePicker()
		Me.RadioButton4 = New System.Windows.Forms.RadioButton()
		Me.DateTimePicker5 = New System.Windows.Forms.DateTimePicker()
		Me.ClearButton = New System.Windows.Forms.Button()
		Me.GetPictureBox47 = New System.Windows.Forms.PictureBox()
		Me.ErrorGrid = New System.Windows.Forms.DataGridView()
		Me.GetDataGridViewTextBoxColumn52 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumn53 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumn54 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.GetDataGridViewTextBoxColumn55 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn56 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.DataGridViewTextBoxColumn57 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.GetPictureBoxSlot23 = New System.Windows.Forms.PictureBox()
		Me.GetTableLayoutPanelSlot09 = New System.Windows.Forms.TableLayoutPanel()
		Me.GetPanelSlot10 = New System.Windows.Forms.Panel()
		Me.GetComboBoxSlot24 = New System.Windows.Forms.ComboBox()
		Me.GetLabelSlot17 = New System.Windows.Forms.Label()
		Me.ChartLabel = New System.Windows.Forms.Label()
		Me.GetLabelSlot18 = New System.Windows.Forms.Label()
		Me.GetGroupBoxSlot08 = New System.Windows.Forms.GroupBox()
		Me.GetRadioButtonSlot19 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot20 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot21 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot22 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot13 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot14 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot15 = New System.Windows.Forms.RadioButton()
		Me.GetRadioButtonSlot16 = New System.Windows.Forms.RadioButton()
		Me.RadioButton1 = New System.Windows.Forms.RadioButton()
		Me.GetDateTimePickerSlot05 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabelSlot03 = New System.Windows.Forms.Label()
		Me.RadioButtonSlot01 = New System.Windows.Forms.RadioButton()
		Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
		Me.GetDateTimePickerSlot02 = New System.Windows.Forms.DateTimePicker()
		Me.GetLabelSlot04 = New System.Windows.Forms.Label()
		Me.GetLabelSlot06 = New System.Windows.Forms.Label()
		Me.GetPanelSlot11 = New System.Windows.Forms.Panel()
		Me.GetButtonSlot07 = New System.Windows.Forms.Button()
		Me.GetZedGraphControlSlot27 = New ZedGraph.ZedGraphControl()
		Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
		Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ImportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.MenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
		Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ExportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.PrintMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.RefreshMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
		Me.SortMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetToolStripMenuItemSlot59 = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
		Me.FilterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetToolStripMenuItem38 = New System.Windows.Forms.ToolStripMenuItem()
		Me.UndoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.RedoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SettingsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.MainMenu = New System.Windows.Forms.MenuStrip()
		Me.GetToolStripMenuItemSlot28 = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetToolTip11 = New System.Windows.Forms.ToolTip(Me._components)
		Me.MainSplitter.Panel1.SuspendLayout()
		Me.MainSplitter.Panel2.SuspendLayout()
		Me.MainSplitter.SuspendLayout()
		Me.SplitContainer12.Panel1.SuspendLayout()
		Me.SplitContainer12.Panel2.SuspendLayout()
		Me.SplitContainer12.SuspendLayout()
		Me.DetailsGroup.SuspendLayout()
		CType(Me.Thumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.IconBox, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GetPictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.MainTabs.SuspendLayout()
		Me.DetailsTab.SuspendLayout()
		Me.GetTableLayoutPanelSlot43.SuspendLayout()
		Me.TableLayoutPanel4.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.Panel4.SuspendLayout()
		Me.ListSplitter.Panel1.SuspendLayout()
		Me.ListSplitter.Panel2.SuspendLayout()
		Me.ListSplitter.SuspendLayout()
		CType(Me.PagesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.OverviewTab.SuspendLayout()
		Me.GetSplitContainer43.Panel1.SuspendLayout()
		Me.GetSplitContainer43.Panel2.SuspendLayout()
		Me.GetSplitContainer43.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.GetGroupBox39.SuspendLayout()
		Me.GetGroupBox40.SuspendLayout()
		CType(Me.GetPictureBox44, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GetDataGridView45, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage12.SuspendLayout()
		Me.SplitContainer2.Panel1.SuspendLayout()
		Me.SplitContainer2.Panel2.SuspendLayout()
		Me.SplitContainer2.SuspendLayout()
		Me.GetGroupBox41.SuspendLayout()
		Me.GetTableLayoutPanelSlot36.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.GetGroupBox42.SuspendLayout()
		Me.GetTableLayoutPanelSlot37.SuspendLayout()
		Me.GetPanelSlot38.SuspendLayout()
		CType(Me.GetPictureBox48, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GetSplitContainer22.Panel1.SuspendLayout()
		Me.GetSplitContainer22.Panel2.SuspendLayout()
		Me.GetSplitContainer22.SuspendLayout()
		CType(Me.GetDataGridView23, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SettingsTab.SuspendLayout()
		Me.DetailSplitter.Panel1.SuspendLayout()
		Me.DetailSplitter.Panel2.SuspendLayout()
		Me.DetailSplitter.SuspendLayout()
		Me.TableLayoutPanel2.SuspendLayout()
		Me.GetPanelSlot12.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		CType(Me.GetNumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GetGroupBox49.SuspendLayout()
		Me.GetPanelSlot44.SuspendLayout()
		CType(Me.GetPictureBox46, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.EntriesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.LogTab.SuspendLayout()
		Me.LogSplitter.Panel1.SuspendLayout()
		Me.LogSplitter.Panel2.SuspendLayout()
		Me.LogSplitter.SuspendLayout()
		Me.TableLayoutPanel3.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		CType(Me.GetPictureBox47, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ErrorGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage1.SuspendLayout()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		CType(Me.GetPictureBoxSlot23, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GetTableLayoutPanelSlot09.SuspendLayout()
		Me.GetPanelSlot10.SuspendLayout()
		Me.GetGroupBoxSlot08.SuspendLayout()
		Me.GetPanelSlot11.SuspendLayout()
		Me.MainMenu.SuspendLayout()
		Me.SuspendLayout()
		'
		'MainSplitter
		'
		resources.ApplyResources(Me.MainSplitter, StringResolver.ResolveString(253118936))
		Me.MainSplitter.Name = StringResolver.ResolveString(253118936)
		'
		'MainSplitter.Panel1
		'
		Me.MainSplitter.Panel1.Controls.Add(Me.SplitContainer12)
		'
		'MainSplitter.Panel2
		'
		resources.ApplyResources(Me.MainSplitter.Panel2, StringResolver.ResolveString(253118926))
		Me.MainSplitter.Panel2.Controls.Add(Me.GetPictureBox15)
		Me.MainSplitter.Panel2.Controls.Add(Me.MainTabs)
		'
		'SplitContainer12
		'
		resources.ApplyResources(Me.SplitContainer12, StringResolver.ResolveString(253118957))
		Me.SplitContainer12.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
		Me.SplitContainer12.Name = StringResolver.ResolveString(253118957)
		'
		'SplitContainer12.Panel1
		'
		Me.SplitContainer12.Panel1.Controls.Add(Me.NavigationTree)
		'
		'SplitContainer12.Panel2
		'
		Me.SplitContainer12.Panel2.Controls.Add(Me.DetailsGroup)
		'
		'NavigationTree
		'
		resources.ApplyResources(Me.NavigationTree, StringResolver.ResolveString(253118467))
		Me.NavigationTree.ImageList = Me.IconList
		Me.NavigationTree.Name = StringResolver.ResolveString(253118467)
		'
		'IconList
		'
		Me.IconList.ImageStream = CType(resources.GetObject(StringResolver.ResolveString(253118515)), System.Windows.Forms.ImageListStreamer)
		Me.IconList.TransparentColor = System.Drawing.Color.Transparent
		Me.IconList.Images.SetKeyName(0, StringResolver.ResolveString(253118544))
		Me.IconList.Images.SetKeyName(1, StringResolver.ResolveString(253118531))
		Me.IconList.Images.SetKeyName(2, StringResolver.ResolveString(253118581))
		Me.IconList.Images.SetKeyName(3, StringResolver.ResolveString(253118566))
		'
		'DetailsGroup
		'
		Me.DetailsGroup.BackColor = System.Drawing.SystemColors.Window
		Me.DetailsGroup.Controls.Add(Me.DetailLabel)
		Me.DetailsGroup.Controls.Add(Me.Label2)
		Me.DetailsGroup.Controls.Add(Me.NameLabel)
		Me.DetailsGroup.Controls.Add(Me.SizeLabel)
		Me.DetailsGroup.Controls.Add(Me.Thumbnail)
		Me.DetailsGroup.Controls.Add(Me.TypeLabel)
		Me.DetailsGroup.Controls.Add(Me.PathLabel)
		Me.DetailsGroup.Controls.Add(Me.PreviewBox)
		Me.DetailsGroup.Controls.Add(Me.ModifiedLabel)
		Me.DetailsGroup.Controls.Add(Me.OwnerLabel)
		Me.DetailsGroup.Controls.Add(Me.IconBox)
		Me.DetailsGroup.Controls.Add(Me.CommentLabel)
		Me.DetailsGroup.Controls.Add(Me.NoteLabel)
		Me.DetailsGroup.Controls.Add(Me.PictureBox1)
		resources.ApplyResources(Me.DetailsGroup, StringResolver.ResolveString(253131796))
		Me.DetailsGroup.Name = StringResolver.ResolveString(253131796)
		Me.DetailsGroup.TabStop = False
		'
		'DetailLabel
		'
		resources.ApplyResources(Me.DetailLabel, StringResolver.ResolveString(253122688))
		Me.DetailLabel.Name = StringResolver.ResolveString(253122688)
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, StringResolver.ResolveString(253118620))
		Me.Label2.Name = StringResolver.ResolveString(253118620)
		'
		'NameLabel
		'
		resources.ApplyResources(Me.NameLabel, StringResolver.ResolveString(253118602))
		Me.NameLabel.Name = StringResolver.ResolveString(253118602)
		'
		'SizeLabel
		'
		resources.ApplyResources(Me.SizeLabel, StringResolver.ResolveString(253118650))
		Me.SizeLabel.Name = StringResolver.ResolveString(253118650)
		'
		'Thumbnail
		'
		resources.ApplyResources(Me.Thumbnail, StringResolver.ResolveString(253118632))
		Me.Thumbnail.Name = StringResolver.ResolveString(253118632)
		Me.Thumbnail.TabStop = False
		'
		'TypeLabel
		'
		resources.ApplyResources(Me.TypeLabel, StringResolver.ResolveString(253118682))
		Me.TypeLabel.Name = StringResolver.ResolveString(253118682)
		'
		'PathLabel
		'
		resources.ApplyResources(Me.PathLabel, StringResolver.ResolveString(253132738))
		Me.PathLabel.Name = StringResolver.ResolveString(253132738)
		'
		'PreviewBox
		'
		resources.ApplyResources(Me.PreviewBox, StringResolver.ResolveString(253118705))
		Me.PreviewBox.Name = StringResolver.ResolveString(253118705)
		Me.PreviewBox.TabStop = False
		'
		'ModifiedLabel
		'
		resources.ApplyResources(Me.ModifiedLabel, StringResolver.ResolveString(253118691))
		Me.ModifiedLabel.Name = StringResolver.ResolveString(253118691)
		'
		'OwnerLabel
		'
		resources.ApplyResources(Me.OwnerLabel, StringResolver.ResolveString(253132598))
		Me.OwnerLabel.Name = StringResolver.ResolveString(253132598)
		'
		'IconBox
		'
		resources.ApplyResources(Me.IconBox, StringResolver.ResolveString(253131239))
		Me.IconBox.Name = StringResolver.ResolveString(253131239)
		Me.IconBox.TabStop = False
		'
		'CommentLabel
		'
		resources.ApplyResources(Me.CommentLabel, StringResolver.ResolveString(253119250))
		Me.CommentLabel.Name = StringResolver.ResolveString(253119250)
		'
		'NoteLabel
		'
		resources.ApplyResources(Me.NoteLabel, StringResolver.ResolveString(253132580))
		Me.NoteLabel.Name = StringResolver.ResolveString(253132580)
		'
		'PictureBox1
		'
		resources.ApplyResources(Me.PictureBox1, StringResolver.ResolveString(253125555))
		Me.PictureBox1.Name = StringResolver.ResolveString(253125555)
		Me.PictureBox1.TabStop = False
		'
		'GetPictureBox15
		'
		Me.GetPictureBox15.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.GetPictureBox15, StringResolver.ResolveString(253119236))
		Me.GetPictureBox15.Name = StringResolver.ResolveString(253119236)
		Me.GetPictureBox15.TabStop = False
		'
		'MainTabs
		'
		Me.MainTabs.Controls.Add(Me.DetailsTab)
		Me.MainTabs.Controls.Add(Me.OverviewTab)
		Me.MainTabs.Controls.Add(Me.TabPage12)
		Me.MainTabs.Controls.Add(Me.SettingsTab)
		Me.MainTabs.Controls.Add(Me.LogTab)
		Me.MainTabs.Controls.Add(Me.TabPage1)
		resources.ApplyResources(Me.MainTabs, StringResolver.ResolveString(253119286))
		Me.MainTabs.Name = StringResolver.ResolveString(253119286)
		Me.MainTabs.SelectedIndex = 0
		'
		'DetailsTab
		'
		Me.DetailsTab.Controls.Add(Me.GetTableLayoutPanelSlot43)
		resources.ApplyResources(Me.DetailsTab, StringResolver.ResolveString(253119271))
		Me.DetailsTab.Name = StringResolver.ResolveString(253119271)
		Me.DetailsTab.UseVisualStyleBackColor = True
		'
		'GetTableLayoutPanelSlot43
		'
		resources.ApplyResources(Me.GetTableLayoutPanelSlot43, StringResolver.ResolveString(253126320))
		Me.GetTableLayoutPanelSlot43.Controls.Add(Me.TableLayoutPanel4, 0, 0)
		Me.GetTableLayoutPanelSlot43.Controls.Add(Me.ListSplitter, 0, 1)
		Me.GetTableLayoutPanelSlot43.Name = StringResolver.ResolveString(253126320)
		'
		'TableLayoutPanel4
		'
		resources.ApplyResources(Me.TableLayoutPanel4, StringResolver.ResolveString(253119316))
		Me.TableLayoutPanel4.Controls.Add(Me.Panel3, 1, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.Panel4, 0, 0)
		Me.TableLayoutPanel4.Name = StringResolver.ResolveString(253119316)
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.GetButton13)
		resources.ApplyResources(Me.Panel3, StringResolver.ResolveString(253120691))
		Me.Panel3.Name = StringResolver.ResolveString(253120691)
		'
		'GetButton13
		'
		resources.ApplyResources(Me.GetButton13, StringResolver.ResolveString(253119308))
		Me.GetButton13.Name = StringResolver.ResolveString(253119308)
		Me.GetButton13.UseVisualStyleBackColor = True
		'
		'Panel4
		'
		Me.Panel4.Controls.Add(Me.SummaryLabel)
		Me.Panel4.Controls.Add(Me.GetLabelSlot58)
		Me.Panel4.Controls.Add(Me.HeaderLabel)
		Me.Panel4.Controls.Add(Me.Label27)
		resources.ApplyResources(Me.Panel4, StringResolver.ResolveString(253119331))
		Me.Panel4.Name = StringResolver.ResolveString(253119331)
		'
		'SummaryLabel
		'
		resources.ApplyResources(Me.SummaryLabel, StringResolver.ResolveString(253119342))
		Me.SummaryLabel.Name = StringResolver.ResolveString(253119342)
		'
		'GetLabelSlot58
		'
		resources.ApplyResources(Me.GetLabelSlot58, StringResolver.ResolveString(253119373))
		Me.GetLabelSlot58.Name = StringResolver.ResolveString(253119373)
		'
		'HeaderLabel
		'
		resources.ApplyResources(Me.HeaderLabel, StringResolver.ResolveString(253131979))
		Me.HeaderLabel.Name = StringResolver.ResolveString(253131979)
		'
		'Label27
		'
		resources.ApplyResources(Me.Label27, StringResolver.ResolveString(253119419))
		Me.Label27.Name = StringResolver.ResolveString(253119419)
		'
		'ListSplitter
		'
		resources.ApplyResources(Me.ListSplitter, StringResolver.ResolveString(253119406))
		Me.ListSplitter.Name = StringResolver.ResolveString(253119406)
		'
		'ListSplitter.Panel1
		'
		Me.ListSplitter.Panel1.Controls.Add(Me.PagesGrid)
		Me.ListSplitter.Panel1.Controls.Add(Me.PictureBox14)
		'
		'ListSplitter.Panel2
		'
		Me.ListSplitter.Panel2.Controls.Add(Me.GetZedGraphControlSlot45)
		Me.ListSplitter.Panel2.Controls.Add(Me.DateTimePickerSlot46)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetLabelSlot47)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetRadioButtonSlot48)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetRadioButtonSlot49)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetDateTimePickerSlot50)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetDateTimePickerSlot51)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetLabelSlot52)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetLabelSlot53)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetDateTimePickerSlot54)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetLabelSlot55)
		Me.ListSplitter.Panel2.Controls.Add(Me.GetRadioButtonSlot56)
		'
		'PagesGrid
		'
		Me.PagesGrid.AllowUserToAddRows = False
		Me.PagesGrid.AllowUserToDeleteRows = False
		Me.PagesGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.PagesGrid.BackgroundColor = System.Drawing.SystemColors.Window
		Me.PagesGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PagesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.PagesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ImageColumn1, Me.TextColumn15, Me.TextColumn16, Me.TextColumn17, Me.TextColumn18, Me.TextColumn19})
		resources.ApplyResources(Me.PagesGrid, StringResolver.ResolveString(253119428))
		Me.PagesGrid.Name = StringResolver.ResolveString(253119428)
		Me.PagesGrid.ReadOnly = True
		Me.PagesGrid.RowHeadersVisible = False
		Me.PagesGrid.RowTemplate.Height = 24
		'
		'ImageColumn1
		'
		Me.ImageColumn1.FillWeight = 42.13792!
		resources.ApplyResources(Me.ImageColumn1, StringResolver.ResolveString(253119481))
		Me.ImageColumn1.Name = StringResolver.ResolveString(253119481)
		Me.ImageColumn1.ReadOnly = True
		'
		'TextColumn15
		'
		Me.TextColumn15.FillWeight = 90.95983!
		resources.ApplyResources(Me.TextColumn15, StringResolver.ResolveString(253119465))
		Me.TextColumn15.Name = StringResolver.ResolveString(253119465)
		Me.TextColumn15.ReadOnly = True
		'
		'TextColumn16
		'
		Me.TextColumn16.FillWeight = 103.3843!
		resources.ApplyResources(Me.TextColumn16, StringResolver.ResolveString(253119001))
		Me.TextColumn16.Name = StringResolver.ResolveString(253119001)
		Me.TextColumn16.ReadOnly = True
		'
		'TextColumn17
		'
		resources.ApplyResources(Me.TextColumn17, StringResolver.ResolveString(253118983))
		Me.TextColumn17.Name = StringResolver.ResolveString(253118983)
		Me.TextColumn17.ReadOnly = True
		'
		'TextColumn18
		'
		Me.TextColumn18.FillWeight = 101.6676!
		resources.ApplyResources(Me.TextColumn18, StringResolver.ResolveString(253119034))
		Me.TextColumn18.Name = StringResolver.ResolveString(253119034)
		Me.TextColumn18.ReadOnly = True
		'
		'TextColumn19
		'
		Me.TextColumn19.FillWeight = 177.665!
		resources.ApplyResources(Me.TextColumn19, StringResolver.ResolveString(253119020))
		Me.TextColumn19.Name = StringResolver.ResolveString(253119020)
		Me.TextColumn19.ReadOnly = True
		'
		'PictureBox14
		'
		Me.PictureBox14.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.PictureBox14, StringResolver.ResolveString(253119042))
		Me.PictureBox14.Name = StringResolver.ResolveString(253119042)
		Me.PictureBox14.TabStop = False
		'
		'GetZedGraphControlSlot45
		'
		resources.ApplyResources(Me.GetZedGraphControlSlot45, StringResolver.ResolveString(253119092))
		Me.GetZedGraphControlSlot45.IsEnableHPan = False
		Me.GetZedGraphControlSlot45.IsEnableHZoom = False
		Me.GetZedGraphControlSlot45.IsEnableVPan = False
		Me.GetZedGraphControlSlot45.IsEnableVZoom = False
		Me.GetZedGraphControlSlot45.IsEnableWheelZoom = False
		Me.GetZedGraphControlSlot45.IsShowContextMenu = False
		Me.GetZedGraphControlSlot45.IsShowPointValues = True
		Me.GetZedGraphControlSlot45.Name = StringResolver.ResolveString(253119092)
		Me.GetZedGraphControlSlot45.ScrollGrace = 0R
		Me.GetZedGraphControlSlot45.ScrollMaxX = 0R
		Me.GetZedGraphControlSlot45.ScrollMaxY = 0R
		Me.GetZedGraphControlSlot45.ScrollMaxY2 = 0R
		Me.GetZedGraphControlSlot45.ScrollMinX = 0R
		Me.GetZedGraphControlSlot45.ScrollMinY = 0R
		Me.GetZedGraphControlSlot45.ScrollMinY2 = 0R
		'
		'DateTimePickerSlot46
		'
		resources.ApplyResources(Me.DateTimePickerSlot46, StringResolver.ResolveString(253119123))
		Me.DateTimePickerSlot46.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePickerSlot46.Name = StringResolver.ResolveString(253119123)
		Me.DateTimePickerSlot46.ShowUpDown = True
		'
		'GetLabelSlot47
		'
		resources.ApplyResources(Me.GetLabelSlot47, StringResolver.ResolveString(253119159))
		Me.GetLabelSlot47.Name = StringResolver.ResolveString(253119159)
		'
		'GetRadioButtonSlot48
		'
		resources.ApplyResources(Me.GetRadioButtonSlot48, StringResolver.ResolveString(253119141))
		Me.GetRadioButtonSlot48.Name = StringResolver.ResolveString(253119141)
		Me.GetRadioButtonSlot48.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot49
		'
		resources.ApplyResources(Me.GetRadioButtonSlot49, StringResolver.ResolveString(253119171))
		Me.GetRadioButtonSlot49.Name = StringResolver.ResolveString(253119171)
		Me.GetRadioButtonSlot49.UseVisualStyleBackColor = True
		'
		'GetDateTimePickerSlot50
		'
		resources.ApplyResources(Me.GetDateTimePickerSlot50, StringResolver.ResolveString(253119200))
		Me.GetDateTimePickerSlot50.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePickerSlot50.Name = StringResolver.ResolveString(253119200)
		Me.GetDateTimePickerSlot50.ShowUpDown = True
		'
		'GetDateTimePickerSlot51
		'
		resources.ApplyResources(Me.GetDateTimePickerSlot51, StringResolver.ResolveString(253119747))
		Me.GetDateTimePickerSlot51.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePickerSlot51.Name = StringResolver.ResolveString(253119747)
		Me.GetDateTimePickerSlot51.ShowUpDown = True
		'
		'GetLabelSlot52
		'
		resources.ApplyResources(Me.GetLabelSlot52, StringResolver.ResolveString(253119780))
		Me.GetLabelSlot52.Name = StringResolver.ResolveString(253119780)
		'
		'GetLabelSlot53
		'
		resources.ApplyResources(Me.GetLabelSlot53, StringResolver.ResolveString(253119826))
		Me.GetLabelSlot53.Name = StringResolver.ResolveString(253119826)
		'
		'GetDateTimePickerSlot54
		'
		resources.ApplyResources(Me.GetDateTimePickerSlot54, StringResolver.ResolveString(253119808))
		Me.GetDateTimePickerSlot54.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePickerSlot54.Name = StringResolver.ResolveString(253119808)
		Me.GetDateTimePickerSlot54.ShowUpDown = True
		'
		'GetLabelSlot55
		'
		resources.ApplyResources(Me.GetLabelSlot55, StringResolver.ResolveString(253119842))
		Me.GetLabelSlot55.Name = StringResolver.ResolveString(253119842)
		'
		'GetRadioButtonSlot56
		'
		resources.ApplyResources(Me.GetRadioButtonSlot56, StringResolver.ResolveString(253119888))
		Me.GetRadioButtonSlot56.Checked = True
		Me.GetRadioButtonSlot56.Name = StringResolver.ResolveString(253119888)
		Me.GetRadioButtonSlot56.TabStop = True
		Me.GetRadioButtonSlot56.UseVisualStyleBackColor = True
		'
		'OverviewTab
		'
		Me.OverviewTab.Controls.Add(Me.GetSplitContainer43)
		resources.ApplyResources(Me.OverviewTab, StringResolver.ResolveString(253119887))
		Me.OverviewTab.Name = StringResolver.ResolveString(253119887)
		Me.OverviewTab.UseVisualStyleBackColor = True
		'
		'GetSplitContainer43
		'
		resources.ApplyResources(Me.GetSplitContainer43, StringResolver.ResolveString(253119932))
		Me.GetSplitContainer43.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.GetSplitContainer43.Name = StringResolver.ResolveString(253119932)
		'
		'GetSplitContainer43.Panel1
		'
		Me.GetSplitContainer43.Panel1.Controls.Add(Me.TableLayoutPanel1)
		Me.GetSplitContainer43.Panel1.Controls.Add(Me.GetPictureBox44)
		'
		'GetSplitContainer43.Panel2
		'
		Me.GetSplitContainer43.Panel2.Controls.Add(Me.GetDataGridView45)
		'
		'TableLayoutPanel1
		'
		resources.ApplyResources(Me.TableLayoutPanel1, StringResolver.ResolveString(253131152))
		Me.TableLayoutPanel1.Controls.Add(Me.GetButton21, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
		Me.TableLayoutPanel1.Name = StringResolver.ResolveString(253131152)
		'
		'GetButton21
		'
		resources.ApplyResources(Me.GetButton21, StringResolver.ResolveString(253119954))
		Me.GetButton21.Name = StringResolver.ResolveString(253119954)
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.GetGroupBox39)
		Me.Panel2.Controls.Add(Me.GetGroupBox40)
		resources.ApplyResources(Me.Panel2, StringResolver.ResolveString(253119947))
		Me.Panel2.Name = StringResolver.ResolveString(253119947)
		'
		'GetGroupBox39
		'
		Me.GetGroupBox39.Controls.Add(Me.Label102)
		Me.GetGroupBox39.Controls.Add(Me.Label4)
		Me.GetGroupBox39.Controls.Add(Me.Label7)
		Me.GetGroupBox39.Controls.Add(Me.InfoLabel1)
		Me.GetGroupBox39.Controls.Add(Me.Label82)
		Me.GetGroupBox39.Controls.Add(Me.Label6)
		Me.GetGroupBox39.Controls.Add(Me.Label9)
		Me.GetGroupBox39.Controls.Add(Me.Label112)
		Me.GetGroupBox39.Controls.Add(Me.GetLabel20)
		Me.GetGroupBox39.Controls.Add(Me.GetLabel17)
		Me.GetGroupBox39.Controls.Add(Me.GetLabel18)
		Me.GetGroupBox39.Controls.Add(Me.GetLabel19)
		resources.ApplyResources(Me.GetGroupBox39, StringResolver.ResolveString(253119990))
		Me.GetGroupBox39.Name = StringResolver.ResolveString(253119990)
		Me.GetGroupBox39.TabStop = False
		'
		'Label102
		'
		resources.ApplyResources(Me.Label102, StringResolver.ResolveString(253119980))
		Me.Label102.Name = StringResolver.ResolveString(253119980)
		'
		'Label4
		'
		resources.ApplyResources(Me.Label4, StringResolver.ResolveString(253119495))
		Me.Label4.Name = StringResolver.ResolveString(253119495)
		'
		'Label7
		'
		resources.ApplyResources(Me.Label7, StringResolver.ResolveString(253119549))
		Me.Label7.Name = StringResolver.ResolveString(253119549)
		'
		'InfoLabel1
		'
		resources.ApplyResources(Me.InfoLabel1, StringResolver.ResolveString(253119531))
		Me.InfoLabel1.Name = StringResolver.ResolveString(253119531)
		'
		'Label82
		'
		resources.ApplyResources(Me.Label82, StringResolver.ResolveString(253119577))
		Me.Label82.Name = StringResolver.ResolveString(253119577)
		'
		'Label6
		'
		resources.ApplyResources(Me.Label6, StringResolver.ResolveString(253119601))
		Me.Label6.Name = StringResolver.ResolveString(253119601)
		'
		'Label9
		'
		resources.ApplyResources(Me.Label9, StringResolver.ResolveString(253119615))
		Me.Label9.Name = StringResolver.ResolveString(253119615)
		'
		'Label112
		'
		resources.ApplyResources(Me.Label112, StringResolver.ResolveString(253119597))
		Me.Label112.Name = StringResolver.ResolveString(253119597)
		'
		'GetLabel20
		'
		resources.ApplyResources(Me.GetLabel20, StringResolver.ResolveString(253119642))
		Me.GetLabel20.Name = StringResolver.ResolveString(253119642)
		'
		'GetLabel17
		'
		resources.ApplyResources(Me.GetLabel17, StringResolver.ResolveString(253119624))
		Me.GetLabel17.Name = StringResolver.ResolveString(253119624)
		'
		'GetLabel18
		'
		resources.ApplyResources(Me.GetLabel18, StringResolver.ResolveString(253119674))
		Me.GetLabel18.Name = StringResolver.ResolveString(253119674)
		'
		'GetLabel19
		'
		resources.ApplyResources(Me.GetLabel19, StringResolver.ResolveString(253119697))
		Me.GetLabel19.Name = StringResolver.ResolveString(253119697)
		'
		'GetGroupBox40
		'
		Me.GetGroupBox40.Controls.Add(Me.InfoLabel2)
		Me.GetGroupBox40.Controls.Add(Me.DateLabel)
		Me.GetGroupBox40.Controls.Add(Me.LinkLabel1)
		Me.GetGroupBox40.Controls.Add(Me.InfoLabel3)
		Me.GetGroupBox40.Controls.Add(Me.Label10)
		Me.GetGroupBox40.Controls.Add(Me.Label12)
		Me.GetGroupBox40.Controls.Add(Me.TotalLabel)
		Me.GetGroupBox40.Controls.Add(Me.Label8)
		Me.GetGroupBox40.Controls.Add(Me.TitleLabel)
		Me.GetGroupBox40.Controls.Add(Me.Label17)
		Me.GetGroupBox40.Controls.Add(Me.Label13)
		Me.GetGroupBox40.Controls.Add(Me.Label182)
		Me.GetGroupBox40.Controls.Add(Me.PageCountLabel)
		Me.GetGroupBox40.Controls.Add(Me.Label142)
		Me.GetGroupBox40.Controls.Add(Me.StatusLabel)
		resources.ApplyResources(Me.GetGroupBox40, StringResolver.ResolveString(253119711))
		Me.GetGroupBox40.Name = StringResolver.ResolveString(253119711)
		Me.GetGroupBox40.TabStop = False
		'
		'InfoLabel2
		'
		resources.ApplyResources(Me.InfoLabel2, StringResolver.ResolveString(253119733))
		Me.InfoLabel2.Name = StringResolver.ResolveString(253119733)
		'
		'DateLabel
		'
		resources.ApplyResources(Me.DateLabel, StringResolver.ResolveString(253131674))
		Me.DateLabel.Name = StringResolver.ResolveString(253131674)
		'
		'LinkLabel1
		'
		resources.ApplyResources(Me.LinkLabel1, StringResolver.ResolveString(253119713))
		Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
		Me.LinkLabel1.LinkColor = System.Drawing.Color.Blue
		Me.LinkLabel1.Name = StringResolver.ResolveString(253119713)
		Me.LinkLabel1.TabStop = True
		'
		'InfoLabel3
		'
		resources.ApplyResources(Me.InfoLabel3, StringResolver.ResolveString(253132552))
		Me.InfoLabel3.Name = StringResolver.ResolveString(253132552)
		'
		'Label10
		'
		resources.ApplyResources(Me.Label10, StringResolver.ResolveString(253119724))
		Me.Label10.Name = StringResolver.ResolveString(253119724)
		'
		'Label12
		'
		resources.ApplyResources(Me.Label12, StringResolver.ResolveString(253120283))
		Me.Label12.Name = StringResolver.ResolveString(253120283)
		'
		'TotalLabel
		'
		resources.ApplyResources(Me.TotalLabel, StringResolver.ResolveString(253131599))
		Me.TotalLabel.Name = StringResolver.ResolveString(253131599)
		'
		'Label8
		'
		resources.ApplyResources(Me.Label8, StringResolver.ResolveString(253120269))
		Me.Label8.Name = StringResolver.ResolveString(253120269)
		'
		'TitleLabel
		'
		resources.ApplyResources(Me.TitleLabel, StringResolver.ResolveString(253132691))
		Me.TitleLabel.Name = StringResolver.ResolveString(253132691)
		'
		'Label17
		'
		resources.ApplyResources(Me.Label17, StringResolver.ResolveString(253120315))
		Me.Label17.Name = StringResolver.ResolveString(253120315)
		'
		'Label13
		'
		resources.ApplyResources(Me.Label13, StringResolver.ResolveString(253120298))
		Me.Label13.Name = StringResolver.ResolveString(253120298)
		'
		'Label182
		'
		resources.ApplyResources(Me.Label182, StringResolver.ResolveString(253120346))
		Me.Label182.Name = StringResolver.ResolveString(253120346)
		'
		'PageCountLabel
		'
		resources.ApplyResources(Me.PageCountLabel, StringResolver.ResolveString(253131386))
		Me.PageCountLabel.Name = StringResolver.ResolveString(253131386)
		'
		'Label142
		'
		resources.ApplyResources(Me.Label142, StringResolver.ResolveString(253120328))
		Me.Label142.Name = StringResolver.ResolveString(253120328)
		'
		'StatusLabel
		'
		resources.ApplyResources(Me.StatusLabel, StringResolver.ResolveString(253132645))
		Me.StatusLabel.Name = StringResolver.ResolveString(253132645)
		'
		'GetPictureBox44
		'
		Me.GetPictureBox44.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.GetPictureBox44, StringResolver.ResolveString(253120378))
		Me.GetPictureBox44.Name = StringResolver.ResolveString(253120378)
		Me.GetPictureBox44.TabStop = False
		'
		'GetDataGridView45
		'
		Me.GetDataGridView45.AllowUserToAddRows = False
		Me.GetDataGridView45.AllowUserToDeleteRows = False
		Me.GetDataGridView45.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.GetDataGridView45.BackgroundColor = System.Drawing.SystemColors.Window
		Me.GetDataGridView45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.GetDataGridView45.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.GetDataGridView45.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetDataGridViewImageColumn58, Me.TextColumn1, Me.TextColumn2, Me.TextColumn3, Me.TextColumn4, Me.TextColumn5, Me.TextColumn6, Me.TextColumn7})
		resources.ApplyResources(Me.GetDataGridView45, StringResolver.ResolveString(253120364))
		Me.GetDataGridView45.Name = StringResolver.ResolveString(253120364)
		Me.GetDataGridView45.ReadOnly = True
		Me.GetDataGridView45.RowHeadersVisible = False
		Me.GetDataGridView45.RowTemplate.Height = 24
		'
		'GetDataGridViewImageColumn58
		'
		Me.GetDataGridViewImageColumn58.FillWeight = 30!
		resources.ApplyResources(Me.GetDataGridViewImageColumn58, StringResolver.ResolveString(253120384))
		Me.GetDataGridViewImageColumn58.Name = StringResolver.ResolveString(253120384)
		Me.GetDataGridViewImageColumn58.ReadOnly = True
		'
		'TextColumn1
		'
		Me.TextColumn1.FillWeight = 30!
		resources.ApplyResources(Me.TextColumn1, StringResolver.ResolveString(253120398))
		Me.TextColumn1.Name = StringResolver.ResolveString(253120398)
		Me.TextColumn1.ReadOnly = True
		'
		'TextColumn2
		'
		Me.TextColumn2.FillWeight = 75!
		resources.ApplyResources(Me.TextColumn2, StringResolver.ResolveString(253120442))
		Me.TextColumn2.Name = StringResolver.ResolveString(253120442)
		Me.TextColumn2.ReadOnly = True
		'
		'TextColumn3
		'
		Me.TextColumn3.FillWeight = 60!
		resources.ApplyResources(Me.TextColumn3, StringResolver.ResolveString(253120424))
		Me.TextColumn3.Name = StringResolver.ResolveString(253120424)
		Me.TextColumn3.ReadOnly = True
		'
		'TextColumn4
		'
		Me.TextColumn4.FillWeight = 50!
		resources.ApplyResources(Me.TextColumn4, StringResolver.ResolveString(253120472))
		Me.TextColumn4.Name = StringResolver.ResolveString(253120472)
		Me.TextColumn4.ReadOnly = True
		'
		'TextColumn5
		'
		resources.ApplyResources(Me.TextColumn5, StringResolver.ResolveString(253120459))
		Me.TextColumn5.Name = StringResolver.ResolveString(253120459)
		Me.TextColumn5.ReadOnly = True
		'
		'TextColumn6
		'
		Me.TextColumn6.FillWeight = 50!
		resources.ApplyResources(Me.TextColumn6, StringResolver.ResolveString(253120509))
		Me.TextColumn6.Name = StringResolver.ResolveString(253120509)
		Me.TextColumn6.ReadOnly = True
		'
		'TextColumn7
		'
		Me.TextColumn7.FillWeight = 50!
		resources.ApplyResources(Me.TextColumn7, StringResolver.ResolveString(253120016))
		Me.TextColumn7.Name = StringResolver.ResolveString(253120016)
		Me.TextColumn7.ReadOnly = True
		'
		'TabPage12
		'
		Me.TabPage12.Controls.Add(Me.SplitContainer2)
		resources.ApplyResources(Me.TabPage12, StringResolver.ResolveString(253120006))
		Me.TabPage12.Name = StringResolver.ResolveString(253120006)
		Me.TabPage12.UseVisualStyleBackColor = True
		'
		'SplitContainer2
		'
		resources.ApplyResources(Me.SplitContainer2, StringResolver.ResolveString(253120057))
		Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer2.Name = StringResolver.ResolveString(253120057)
		'
		'SplitContainer2.Panel1
		'
		Me.SplitContainer2.Panel1.Controls.Add(Me.GetGroupBox41)
		Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox1)
		Me.SplitContainer2.Panel1.Controls.Add(Me.GetGroupBox42)
		Me.SplitContainer2.Panel1.Controls.Add(Me.GetPictureBox48)
		'
		'SplitContainer2.Panel2
		'
		Me.SplitContainer2.Panel2.Controls.Add(Me.GetSplitContainer22)
		'
		'GetGroupBox41
		'
		Me.GetGroupBox41.Controls.Add(Me.GetTableLayoutPanelSlot36)
		resources.ApplyResources(Me.GetGroupBox41, StringResolver.ResolveString(253120047))
		Me.GetGroupBox41.Name = StringResolver.ResolveString(253120047)
		Me.GetGroupBox41.TabStop = False
		'
		'GetTableLayoutPanelSlot36
		'
		resources.ApplyResources(Me.GetTableLayoutPanelSlot36, StringResolver.ResolveString(253120066))
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label39, 0, 0)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.GetLabelSlot35, 1, 5)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label38, 1, 0)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label30, 1, 4)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label35, 0, 4)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.InfoLabel4, 0, 3)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label28, 1, 3)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label232, 1, 2)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label25, 0, 2)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label36, 1, 1)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.Label37, 0, 1)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.GetLabelSlot40, 1, 6)
		Me.GetTableLayoutPanelSlot36.Controls.Add(Me.GetLabelSlot39, 0, 6)
		Me.GetTableLayoutPanelSlot36.Name = StringResolver.ResolveString(253120066)
		'
		'Label39
		'
		resources.ApplyResources(Me.Label39, StringResolver.ResolveString(253120096))
		Me.Label39.Name = StringResolver.ResolveString(253120096)
		'
		'GetLabelSlot35
		'
		resources.ApplyResources(Me.GetLabelSlot35, StringResolver.ResolveString(253120150))
		Me.GetLabelSlot35.Name = StringResolver.ResolveString(253120150)
		'
		'Label38
		'
		resources.ApplyResources(Me.Label38, StringResolver.ResolveString(253120140))
		Me.Label38.Name = StringResolver.ResolveString(253120140)
		'
		'Label30
		'
		resources.ApplyResources(Me.Label30, StringResolver.ResolveString(253120190))
		Me.Label30.Name = StringResolver.ResolveString(253120190)
		'
		'Label35
		'
		resources.ApplyResources(Me.Label35, StringResolver.ResolveString(253120212))
		Me.Label35.Name = StringResolver.ResolveString(253120212)
		'
		'InfoLabel4
		'
		resources.ApplyResources(Me.InfoLabel4, StringResolver.ResolveString(253131822))
		Me.InfoLabel4.Name = StringResolver.ResolveString(253131822)
		'
		'Label28
		'
		resources.ApplyResources(Me.Label28, StringResolver.ResolveString(253120206))
		Me.Label28.Name = StringResolver.ResolveString(253120206)
		'
		'Label232
		'
		resources.ApplyResources(Me.Label232, StringResolver.ResolveString(253120229))
		Me.Label232.Name = StringResolver.ResolveString(253120229)
		'
		'Label25
		'
		resources.ApplyResources(Me.Label25, StringResolver.ResolveString(253116692))
		Me.Label25.Name = StringResolver.ResolveString(253116692)
		'
		'Label36
		'
		resources.ApplyResources(Me.Label36, StringResolver.ResolveString(253116674))
		Me.Label36.Name = StringResolver.ResolveString(253116674)
		'
		'Label37
		'
		resources.ApplyResources(Me.Label37, StringResolver.ResolveString(253116727))
		Me.Label37.Name = StringResolver.ResolveString(253116727)
		'
		'GetLabelSlot40
		'
		resources.ApplyResources(Me.GetLabelSlot40, StringResolver.ResolveString(253116709))
		Me.GetLabelSlot40.Name = StringResolver.ResolveString(253116709)
		'
		'GetLabelSlot39
		'
		resources.ApplyResources(Me.GetLabelSlot39, StringResolver.ResolveString(253116763))
		Me.GetLabelSlot39.Name = StringResolver.ResolveString(253116763)
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.Label40)
		Me.GroupBox1.Controls.Add(Me.Label19)
		Me.GroupBox1.Controls.Add(Me.Label242)
		Me.GroupBox1.Controls.Add(Me.Label22)
		resources.ApplyResources(Me.GroupBox1, StringResolver.ResolveString(253131920))
		Me.GroupBox1.Name = StringResolver.ResolveString(253131920)
		Me.GroupBox1.TabStop = False
		'
		'Label40
		'
		resources.ApplyResources(Me.Label40, StringResolver.ResolveString(253116745))
		Me.Label40.Name = StringResolver.ResolveString(253116745)
		'
		'Label19
		'
		resources.ApplyResources(Me.Label19, StringResolver.ResolveString(253116791))
		Me.Label19.Name = StringResolver.ResolveString(253116791)
		'
		'Label242
		'
		resources.ApplyResources(Me.Label242, StringResolver.ResolveString(253116776))
		Me.Label242.Name = StringResolver.ResolveString(253116776)
		'
		'Label22
		'
		resources.ApplyResources(Me.Label22, StringResolver.ResolveString(253116822))
		Me.Label22.Name = StringResolver.ResolveString(253116822)
		'
		'GetGroupBox42
		'
		Me.GetGroupBox42.Controls.Add(Me.GetTableLayoutPanelSlot37)
		resources.ApplyResources(Me.GetGroupBox42, StringResolver.ResolveString(253131780))
		Me.GetGroupBox42.Name = StringResolver.ResolveString(253131780)
		Me.GetGroupBox42.TabStop = False
		'
		'GetTableLayoutPanelSlot37
		'
		resources.ApplyResources(Me.GetTableLayoutPanelSlot37, StringResolver.ResolveString(253116810))
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.Label34, 0, 0)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.Label29, 1, 0)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.GetLabel35, 0, 4)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.InfoLabel5, 0, 1)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.InfoLabel6, 1, 1)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.Label33, 0, 2)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.Label26, 1, 3)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.Label32, 0, 3)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.InfoLabel7, 1, 2)
		Me.GetTableLayoutPanelSlot37.Controls.Add(Me.GetPanelSlot38, 1, 4)
		Me.GetTableLayoutPanelSlot37.Name = StringResolver.ResolveString(253116810)
		'
		'Label34
		'
		resources.ApplyResources(Me.Label34, StringResolver.ResolveString(253131736))
		Me.Label34.Name = StringResolver.ResolveString(253131736)
		'
		'Label29
		'
		resources.ApplyResources(Me.Label29, StringResolver.ResolveString(253116834))
		Me.Label29.Name = StringResolver.ResolveString(253116834)
		'
		'GetLabel35
		'
		resources.ApplyResources(Me.GetLabel35, StringResolver.ResolveString(253116884))
		Me.GetLabel35.Name = StringResolver.ResolveString(253116884)
		'
		'InfoLabel5
		'
		resources.ApplyResources(Me.InfoLabel5, StringResolver.ResolveString(253116874))
		Me.InfoLabel5.Name = StringResolver.ResolveString(253116874)
		'
		'InfoLabel6
		'
		resources.ApplyResources(Me.InfoLabel6, StringResolver.ResolveString(253116920))
		Me.InfoLabel6.Name = StringResolver.ResolveString(253116920)
		'
		'Label33
		'
		resources.ApplyResources(Me.Label33, StringResolver.ResolveString(253131828))
		Me.Label33.Name = StringResolver.ResolveString(253131828)
		'
		'Label26
		'
		resources.ApplyResources(Me.Label26, StringResolver.ResolveString(253116907))
		Me.Label26.Name = StringResolver.ResolveString(253116907)
		'
		'Label32
		'
		resources.ApplyResources(Me.Label32, StringResolver.ResolveString(253131811))
		Me.Label32.Name = StringResolver.ResolveString(253131811)
		'
		'InfoLabel7
		'
		resources.ApplyResources(Me.InfoLabel7, StringResolver.ResolveString(253116443))
		Me.InfoLabel7.Name = StringResolver.ResolveString(253116443)
		'
		'GetPanelSlot38
		'
		Me.GetPanelSlot38.Controls.Add(Me.InfoLabel8)
		Me.GetPanelSlot38.Controls.Add(Me.GetLinkLabel37)
		resources.ApplyResources(Me.GetPanelSlot38, StringResolver.ResolveString(253116427))
		Me.GetPanelSlot38.Name = StringResolver.ResolveString(253116427)
		'
		'InfoLabel8
		'
		resources.ApplyResources(Me.InfoLabel8, StringResolver.ResolveString(253116473))
		Me.InfoLabel8.Name = StringResolver.ResolveString(253116473)
		'
		'GetLinkLabel37
		'
		resources.ApplyResources(Me.GetLinkLabel37, StringResolver.ResolveString(253116456))
		Me.GetLinkLabel37.Name = StringResolver.ResolveString(253116456)
		Me.GetLinkLabel37.TabStop = True
		'
		'GetPictureBox48
		'
		Me.GetPictureBox48.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.GetPictureBox48, StringResolver.ResolveString(253116506))
		Me.GetPictureBox48.Name = StringResolver.ResolveString(253116506)
		Me.GetPictureBox48.TabStop = False
		'
		'GetSplitContainer22
		'
		resources.ApplyResources(Me.GetSplitContainer22, StringResolver.ResolveString(253116495))
		Me.GetSplitContainer22.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.GetSplitContainer22.Name = StringResolver.ResolveString(253116495)
		'
		'GetSplitContainer22.Panel1
		'
		Me.GetSplitContainer22.Panel1.Controls.Add(Me.Label1)
		Me.GetSplitContainer22.Panel1.Controls.Add(Me.GetDataGridView23)
		'
		'GetSplitContainer22.Panel2
		'
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetComboBoxSlot41)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetLabelSlot42)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetZedGraphControlSlot26)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.Button1)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.PictureBox12)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetDateTimePicker24)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetLabel25)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetRadioButton26)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetRadioButton27)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetDateTimePicker28)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetDateTimePicker29)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.InfoLabel9)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetLabel31)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetDateTimePicker32)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetLabel33)
		Me.GetSplitContainer22.Panel2.Controls.Add(Me.GetRadioButton34)
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, StringResolver.ResolveString(253116517))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.Label1.Name = StringResolver.ResolveString(253116517)
		'
		'GetDataGridView23
		'
		Me.GetDataGridView23.AllowUserToAddRows = False
		Me.GetDataGridView23.AllowUserToDeleteRows = False
		resources.ApplyResources(Me.GetDataGridView23, StringResolver.ResolveString(253116569))
		Me.GetDataGridView23.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.GetDataGridView23.BackgroundColor = System.Drawing.SystemColors.Window
		Me.GetDataGridView23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.GetDataGridView23.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.GetDataGridView23.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TextColumn8, Me.TextColumn9, Me.TextColumn10, Me.TextColumn11, Me.TextColumn12, Me.TextColumn13, Me.TextColumn14})
		Me.GetDataGridView23.Name = StringResolver.ResolveString(253116569)
		Me.GetDataGridView23.ReadOnly = True
		Me.GetDataGridView23.RowHeadersVisible = False
		Me.GetDataGridView23.RowTemplate.Height = 24
		'
		'TextColumn8
		'
		Me.TextColumn8.FillWeight = 60!
		resources.ApplyResources(Me.TextColumn8, StringResolver.ResolveString(253116557))
		Me.TextColumn8.Name = StringResolver.ResolveString(253116557)
		Me.TextColumn8.ReadOnly = True
		'
		'TextColumn9
		'
		Me.TextColumn9.FillWeight = 75!
		resources.ApplyResources(Me.TextColumn9, StringResolver.ResolveString(253126751))
		Me.TextColumn9.Name = StringResolver.ResolveString(253126751)
		Me.TextColumn9.ReadOnly = True
		'
		'TextColumn10
		'
		Me.TextColumn10.FillWeight = 60!
		resources.ApplyResources(Me.TextColumn10, StringResolver.ResolveString(253116602))
		Me.TextColumn10.Name = StringResolver.ResolveString(253116602)
		Me.TextColumn10.ReadOnly = True
		'
		'TextColumn11
		'
		Me.TextColumn11.FillWeight = 60!
		resources.ApplyResources(Me.TextColumn11, StringResolver.ResolveString(253116591))
		Me.TextColumn11.Name = StringResolver.ResolveString(253116591)
		Me.TextColumn11.ReadOnly = True
		'
		'TextColumn12
		'
		resources.ApplyResources(Me.TextColumn12, StringResolver.ResolveString(253116611))
		Me.TextColumn12.Name = StringResolver.ResolveString(253116611)
		Me.TextColumn12.ReadOnly = True
		'
		'TextColumn13
		'
		Me.TextColumn13.FillWeight = 60!
		resources.ApplyResources(Me.TextColumn13, StringResolver.ResolveString(253116665))
		Me.TextColumn13.Name = StringResolver.ResolveString(253116665)
		Me.TextColumn13.ReadOnly = True
		'
		'TextColumn14
		'
		Me.TextColumn14.FillWeight = 60!
		resources.ApplyResources(Me.TextColumn14, StringResolver.ResolveString(253116652))
		Me.TextColumn14.Name = StringResolver.ResolveString(253116652)
		Me.TextColumn14.ReadOnly = True
		'
		'GetComboBoxSlot41
		'
		Me.GetComboBoxSlot41.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.GetComboBoxSlot41.FormattingEnabled = True
		Me.GetComboBoxSlot41.Items.AddRange(New Object() {resources.GetString(StringResolver.ResolveString(253117188)), resources.GetString(StringResolver.ResolveString(253117227)), resources.GetString(StringResolver.ResolveString(253117297))})
		resources.ApplyResources(Me.GetComboBoxSlot41, StringResolver.ResolveString(253117335))
		Me.GetComboBoxSlot41.Name = StringResolver.ResolveString(253117335)
		'
		'GetLabelSlot42
		'
		resources.ApplyResources(Me.GetLabelSlot42, StringResolver.ResolveString(253131707))
		Me.GetLabelSlot42.Name = StringResolver.ResolveString(253131707)
		'
		'GetZedGraphControlSlot26
		'
		resources.ApplyResources(Me.GetZedGraphControlSlot26, StringResolver.ResolveString(253117364))
		Me.GetZedGraphControlSlot26.IsEnableHPan = False
		Me.GetZedGraphControlSlot26.IsEnableHZoom = False
		Me.GetZedGraphControlSlot26.IsEnableVPan = False
		Me.GetZedGraphControlSlot26.IsEnableVZoom = False
		Me.GetZedGraphControlSlot26.IsEnableWheelZoom = False
		Me.GetZedGraphControlSlot26.IsShowContextMenu = False
		Me.GetZedGraphControlSlot26.IsShowPointValues = True
		Me.GetZedGraphControlSlot26.Name = StringResolver.ResolveString(253117364)
		Me.GetZedGraphControlSlot26.ScrollGrace = 0R
		Me.GetZedGraphControlSlot26.ScrollMaxX = 0R
		Me.GetZedGraphControlSlot26.ScrollMaxY = 0R
		Me.GetZedGraphControlSlot26.ScrollMaxY2 = 0R
		Me.GetZedGraphControlSlot26.ScrollMinX = 0R
		Me.GetZedGraphControlSlot26.ScrollMinY = 0R
		Me.GetZedGraphControlSlot26.ScrollMinY2 = 0R
		'
		'Button1
		'
		resources.ApplyResources(Me.Button1, StringResolver.ResolveString(253117358))
		Me.Button1.Name = StringResolver.ResolveString(253117358)
		Me.Button1.UseVisualStyleBackColor = True
		'
		'PictureBox12
		'
		Me.PictureBox12.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.PictureBox12, StringResolver.ResolveString(253117383))
		Me.PictureBox12.Name = StringResolver.ResolveString(253117383)
		Me.PictureBox12.TabStop = False
		'
		'GetDateTimePicker24
		'
		resources.ApplyResources(Me.GetDateTimePicker24, StringResolver.ResolveString(253117432))
		Me.GetDateTimePicker24.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePicker24.Name = StringResolver.ResolveString(253117432)
		Me.GetDateTimePicker24.ShowUpDown = True
		'
		'GetLabel25
		'
		resources.ApplyResources(Me.GetLabel25, StringResolver.ResolveString(253116950))
		Me.GetLabel25.Name = StringResolver.ResolveString(253116950)
		'
		'GetRadioButton26
		'
		resources.ApplyResources(Me.GetRadioButton26, StringResolver.ResolveString(253116932))
		Me.GetRadioButton26.Name = StringResolver.ResolveString(253116932)
		Me.GetRadioButton26.UseVisualStyleBackColor = True
		'
		'GetRadioButton27
		'
		resources.ApplyResources(Me.GetRadioButton27, StringResolver.ResolveString(253116991))
		Me.GetRadioButton27.Name = StringResolver.ResolveString(253116991)
		Me.GetRadioButton27.UseVisualStyleBackColor = True
		'
		'GetDateTimePicker28
		'
		resources.ApplyResources(Me.GetDateTimePicker28, StringResolver.ResolveString(253117015))
		Me.GetDateTimePicker28.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePicker28.Name = StringResolver.ResolveString(253117015)
		Me.GetDateTimePicker28.ShowUpDown = True
		'
		'GetDateTimePicker29
		'
		resources.ApplyResources(Me.GetDateTimePicker29, StringResolver.ResolveString(253117040))
		Me.GetDateTimePicker29.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePicker29.Name = StringResolver.ResolveString(253117040)
		Me.GetDateTimePicker29.ShowUpDown = True
		'
		'InfoLabel9
		'
		resources.ApplyResources(Me.InfoLabel9, StringResolver.ResolveString(253117039))
		Me.InfoLabel9.Name = StringResolver.ResolveString(253117039)
		'
		'GetLabel31
		'
		resources.ApplyResources(Me.GetLabel31, StringResolver.ResolveString(253124534))
		Me.GetLabel31.Name = StringResolver.ResolveString(253124534)
		'
		'GetDateTimePicker32
		'
		resources.ApplyResources(Me.GetDateTimePicker32, StringResolver.ResolveString(253117085))
		Me.GetDateTimePicker32.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePicker32.Name = StringResolver.ResolveString(253117085)
		Me.GetDateTimePicker32.ShowUpDown = True
		'
		'GetLabel33
		'
		resources.ApplyResources(Me.GetLabel33, StringResolver.ResolveString(253117113))
		Me.GetLabel33.Name = StringResolver.ResolveString(253117113)
		'
		'GetRadioButton34
		'
		resources.ApplyResources(Me.GetRadioButton34, StringResolver.ResolveString(253117095))
		Me.GetRadioButton34.Checked = True
		Me.GetRadioButton34.Name = StringResolver.ResolveString(253117095)
		Me.GetRadioButton34.TabStop = True
		Me.GetRadioButton34.UseVisualStyleBackColor = True
		'
		'SettingsTab
		'
		Me.SettingsTab.Controls.Add(Me.DetailSplitter)
		resources.ApplyResources(Me.SettingsTab, StringResolver.ResolveString(253117149))
		Me.SettingsTab.Name = StringResolver.ResolveString(253117149)
		Me.SettingsTab.UseVisualStyleBackColor = True
		'
		'DetailSplitter
		'
		resources.ApplyResources(Me.DetailSplitter, StringResolver.ResolveString(253117132))
		Me.DetailSplitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.DetailSplitter.Name = StringResolver.ResolveString(253117132)
		'
		'DetailSplitter.Panel1
		'
		Me.DetailSplitter.Panel1.Controls.Add(Me.TableLayoutPanel2)
		Me.DetailSplitter.Panel1.Controls.Add(Me.GetPictureBox46)
		'
		'DetailSplitter.Panel2
		'
		Me.DetailSplitter.Panel2.Controls.Add(Me.EntriesGrid)
		'
		'TableLayoutPanel2
		'
		resources.ApplyResources(Me.TableLayoutPanel2, StringResolver.ResolveString(253117154))
		Me.TableLayoutPanel2.Controls.Add(Me.GetPanelSlot12, 0, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.GetPanelSlot44, 0, 1)
		Me.TableLayoutPanel2.Name = StringResolver.ResolveString(253117154)
		'
		'GetPanelSlot12
		'
		Me.GetPanelSlot12.Controls.Add(Me.GroupBox3)
		Me.GetPanelSlot12.Controls.Add(Me.GroupBox4)
		Me.GetPanelSlot12.Controls.Add(Me.FooterLabel)
		Me.GetPanelSlot12.Controls.Add(Me.SettingLabel3)
		Me.GetPanelSlot12.Controls.Add(Me.GetGroupBox49)
		resources.ApplyResources(Me.GetPanelSlot12, StringResolver.ResolveString(253131211))
		Me.GetPanelSlot12.Name = StringResolver.ResolveString(253131211)
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.SettingLabel1)
		Me.GroupBox3.Controls.Add(Me.Label18)
		Me.GroupBox3.Controls.Add(Me.SettingLabel2)
		Me.GroupBox3.Controls.Add(Me.Label20)
		Me.GroupBox3.Controls.Add(Me.Label21)
		Me.GroupBox3.Controls.Add(Me.Label222)
		Me.GroupBox3.Controls.Add(Me.Label23)
		Me.GroupBox3.Controls.Add(Me.Label24)
		resources.ApplyResources(Me.GroupBox3, StringResolver.ResolveString(253132754))
		Me.GroupBox3.Name = StringResolver.ResolveString(253132754)
		Me.GroupBox3.TabStop = False
		'
		'SettingLabel1
		'
		resources.ApplyResources(Me.SettingLabel1, StringResolver.ResolveString(253117722))
		Me.SettingLabel1.Name = StringResolver.ResolveString(253117722)
		'
		'Label18
		'
		resources.ApplyResources(Me.Label18, StringResolver.ResolveString(253117745))
		Me.Label18.Name = StringResolver.ResolveString(253117745)
		'
		'SettingLabel2
		'
		resources.ApplyResources(Me.SettingLabel2, StringResolver.ResolveString(253117759))
		Me.SettingLabel2.Name = StringResolver.ResolveString(253117759)
		'
		'Label20
		'
		resources.ApplyResources(Me.Label20, StringResolver.ResolveString(253117783))
		Me.Label20.Name = StringResolver.ResolveString(253117783)
		'
		'Label21
		'
		resources.ApplyResources(Me.Label21, StringResolver.ResolveString(253117765))
		Me.Label21.Name = StringResolver.ResolveString(253117765)
		'
		'Label222
		'
		resources.ApplyResources(Me.Label222, StringResolver.ResolveString(253117817))
		Me.Label222.Name = StringResolver.ResolveString(253117817)
		'
		'Label23
		'
		resources.ApplyResources(Me.Label23, StringResolver.ResolveString(253117799))
		Me.Label23.Name = StringResolver.ResolveString(253117799)
		'
		'Label24
		'
		resources.ApplyResources(Me.Label24, StringResolver.ResolveString(253117850))
		Me.Label24.Name = StringResolver.ResolveString(253117850)
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.RadioButton2)
		Me.GroupBox4.Controls.Add(Me.DateTimePicker7)
		Me.GroupBox4.Controls.Add(Me.GetLabel4)
		Me.GroupBox4.Controls.Add(Me.RadioButton12)
		Me.GroupBox4.Controls.Add(Me.DateTimePicker2)
		Me.GroupBox4.Controls.Add(Me.Label5)
		Me.GroupBox4.Controls.Add(Me.GetNumericUpDown5)
		Me.GroupBox4.Controls.Add(Me.Label3)
		Me.GroupBox4.Controls.Add(Me.DateTimePicker3)
		Me.GroupBox4.Controls.Add(Me.Label42)
		resources.ApplyResources(Me.GroupBox4, StringResolver.ResolveString(253132706))
		Me.GroupBox4.Name = StringResolver.ResolveString(253132706)
		Me.GroupBox4.TabStop = False
		'
		'RadioButton2
		'
		resources.ApplyResources(Me.RadioButton2, StringResolver.ResolveString(253117832))
		Me.RadioButton2.Checked = True
		Me.RadioButton2.Name = StringResolver.ResolveString(253117832)
		Me.RadioButton2.TabStop = True
		Me.RadioButton2.UseVisualStyleBackColor = True
		'
		'DateTimePicker7
		'
		resources.ApplyResources(Me.DateTimePicker7, StringResolver.ResolveString(253117856))
		Me.DateTimePicker7.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker7.Name = StringResolver.ResolveString(253117856)
		Me.DateTimePicker7.ShowUpDown = True
		'
		'GetLabel4
		'
		resources.ApplyResources(Me.GetLabel4, StringResolver.ResolveString(253117918))
		Me.GetLabel4.Name = StringResolver.ResolveString(253117918)
		'
		'RadioButton12
		'
		resources.ApplyResources(Me.RadioButton12, StringResolver.ResolveString(253117944))
		Me.RadioButton12.Name = StringResolver.ResolveString(253117944)
		Me.RadioButton12.UseVisualStyleBackColor = True
		'
		'DateTimePicker2
		'
		resources.ApplyResources(Me.DateTimePicker2, StringResolver.ResolveString(253117459))
		Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker2.Name = StringResolver.ResolveString(253117459)
		Me.DateTimePicker2.ShowUpDown = True
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, StringResolver.ResolveString(253117452))
		Me.Label5.Name = StringResolver.ResolveString(253117452)
		'
		'GetNumericUpDown5
		'
		resources.ApplyResources(Me.GetNumericUpDown5, StringResolver.ResolveString(253117473))
		Me.GetNumericUpDown5.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
		Me.GetNumericUpDown5.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
		Me.GetNumericUpDown5.Name = StringResolver.ResolveString(253117473)
		Me.GetNumericUpDown5.Value = New Decimal(New Integer() {30, 0, 0, 0})
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, StringResolver.ResolveString(253132626))
		Me.Label3.Name = StringResolver.ResolveString(253132626)
		'
		'DateTimePicker3
		'
		resources.ApplyResources(Me.DateTimePicker3, StringResolver.ResolveString(253117529))
		Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker3.Name = StringResolver.ResolveString(253117529)
		Me.DateTimePicker3.ShowUpDown = True
		'
		'Label42
		'
		resources.ApplyResources(Me.Label42, StringResolver.ResolveString(253117556))
		Me.Label42.Name = StringResolver.ResolveString(253117556)
		'
		'FooterLabel
		'
		resources.ApplyResources(Me.FooterLabel, StringResolver.ResolveString(253117542))
		Me.FooterLabel.Name = StringResolver.ResolveString(253117542)
		'
		'SettingLabel3
		'
		resources.ApplyResources(Me.SettingLabel3, StringResolver.ResolveString(253117569))
		Me.SettingLabel3.Name = StringResolver.ResolveString(253117569)
		'
		'GetGroupBox49
		'
		Me.GetGroupBox49.Controls.Add(Me.GetRadioButton50)
		Me.GetGroupBox49.Controls.Add(Me.GetRadioButton51)
		resources.ApplyResources(Me.GetGroupBox49, StringResolver.ResolveString(253117620))
		Me.GetGroupBox49.Name = StringResolver.ResolveString(253117620)
		Me.GetGroupBox49.TabStop = False
		'
		'GetRadioButton50
		'
		resources.ApplyResources(Me.GetRadioButton50, StringResolver.ResolveString(253117610))
		Me.GetRadioButton50.Name = StringResolver.ResolveString(253117610)
		Me.GetRadioButton50.UseVisualStyleBackColor = True
		'
		'GetRadioButton51
		'
		resources.ApplyResources(Me.GetRadioButton51, StringResolver.ResolveString(253117636))
		Me.GetRadioButton51.Checked = True
		Me.GetRadioButton51.Name = StringResolver.ResolveString(253117636)
		Me.GetRadioButton51.TabStop = True
		Me.GetRadioButton51.UseVisualStyleBackColor = True
		'
		'GetPanelSlot44
		'
		Me.GetPanelSlot44.Controls.Add(Me.GetButton7)
		Me.GetPanelSlot44.Controls.Add(Me.SaveButton)
		Me.GetPanelSlot44.Controls.Add(Me.GetButton9)
		Me.GetPanelSlot44.Controls.Add(Me.GetButton6)
		Me.GetPanelSlot44.Controls.Add(Me.GetButton10)
		Me.GetPanelSlot44.Controls.Add(Me.GetLabel8)
		resources.ApplyResources(Me.GetPanelSlot44, StringResolver.ResolveString(253131174))
		Me.GetPanelSlot44.Name = StringResolver.ResolveString(253131174)
		'
		'GetButton7
		'
		resources.ApplyResources(Me.GetButton7, StringResolver.ResolveString(253117664))
		Me.GetButton7.Name = StringResolver.ResolveString(253117664)
		Me.GetToolTip11.SetToolTip(Me.GetButton7, resources.GetString(StringResolver.ResolveString(253118234)))
		Me.GetButton7.UseVisualStyleBackColor = True
		'
		'SaveButton
		'
		resources.ApplyResources(Me.SaveButton, StringResolver.ResolveString(253118268))
		Me.SaveButton.Name = StringResolver.ResolveString(253118268)
		Me.SaveButton.UseVisualStyleBackColor = True
		'
		'GetButton9
		'
		resources.ApplyResources(Me.GetButton9, StringResolver.ResolveString(253118293))
		Me.GetButton9.Name = StringResolver.ResolveString(253118293)
		Me.GetToolTip11.SetToolTip(Me.GetButton9, resources.GetString(StringResolver.ResolveString(253118284)))
		Me.GetButton9.UseVisualStyleBackColor = True
		'
		'GetButton6
		'
		resources.ApplyResources(Me.GetButton6, StringResolver.ResolveString(253118319))
		Me.GetButton6.Name = StringResolver.ResolveString(253118319)
		Me.GetToolTip11.SetToolTip(Me.GetButton6, resources.GetString(StringResolver.ResolveString(253118342)))
		Me.GetButton6.UseVisualStyleBackColor = True
		'
		'GetButton10
		'
		resources.ApplyResources(Me.GetButton10, StringResolver.ResolveString(253118377))
		Me.GetButton10.Name = StringResolver.ResolveString(253118377)
		Me.GetToolTip11.SetToolTip(Me.GetButton10, resources.GetString(StringResolver.ResolveString(253118400)))
		Me.GetButton10.UseVisualStyleBackColor = True
		'
		'GetLabel8
		'
		resources.ApplyResources(Me.GetLabel8, StringResolver.ResolveString(253118435))
		Me.GetLabel8.Name = StringResolver.ResolveString(253118435)
		'
		'GetPictureBox46
		'
		Me.GetPictureBox46.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.GetPictureBox46, StringResolver.ResolveString(253117977))
		Me.GetPictureBox46.Name = StringResolver.ResolveString(253117977)
		Me.GetPictureBox46.TabStop = False
		'
		'EntriesGrid
		'
		Me.EntriesGrid.AllowUserToAddRows = False
		Me.EntriesGrid.AllowUserToDeleteRows = False
		Me.EntriesGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.EntriesGrid.BackgroundColor = System.Drawing.SystemColors.Window
		Me.EntriesGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.EntriesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.EntriesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetDataGridViewTextBoxColumnSlot29, Me.GetDataGridViewTextBoxColumnSlot30, Me.GetDataGridViewTextBoxColumnSlot31, Me.GetDataGridViewTextBoxColumnSlot32, Me.GetDataGridViewTextBoxColumnSlot33, Me.DataGridViewTextBoxColumnSlot34})
		resources.ApplyResources(Me.EntriesGrid, StringResolver.ResolveString(253117963))
		Me.EntriesGrid.Name = StringResolver.ResolveString(253117963)
		Me.EntriesGrid.ReadOnly = True
		Me.EntriesGrid.RowHeadersVisible = False
		Me.EntriesGrid.RowTemplate.Height = 24
		'
		'GetDataGridViewTextBoxColumnSlot29
		'
		Me.GetDataGridViewTextBoxColumnSlot29.FillWeight = 70!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumnSlot29, StringResolver.ResolveString(253118010))
		Me.GetDataGridViewTextBoxColumnSlot29.Name = StringResolver.ResolveString(253118010)
		Me.GetDataGridViewTextBoxColumnSlot29.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumnSlot30
		'
		Me.GetDataGridViewTextBoxColumnSlot30.FillWeight = 120!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumnSlot30, StringResolver.ResolveString(253117994))
		Me.GetDataGridViewTextBoxColumnSlot30.Name = StringResolver.ResolveString(253117994)
		Me.GetDataGridViewTextBoxColumnSlot30.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumnSlot31
		'
		Me.GetDataGridViewTextBoxColumnSlot31.FillWeight = 45.32742!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumnSlot31, StringResolver.ResolveString(253118044))
		Me.GetDataGridViewTextBoxColumnSlot31.Name = StringResolver.ResolveString(253118044)
		Me.GetDataGridViewTextBoxColumnSlot31.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumnSlot32
		'
		Me.GetDataGridViewTextBoxColumnSlot32.FillWeight = 61.57352!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumnSlot32, StringResolver.ResolveString(253118031))
		Me.GetDataGridViewTextBoxColumnSlot32.Name = StringResolver.ResolveString(253118031)
		Me.GetDataGridViewTextBoxColumnSlot32.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumnSlot33
		'
		Me.GetDataGridViewTextBoxColumnSlot33.FillWeight = 62.45954!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumnSlot33, StringResolver.ResolveString(253118078))
		Me.GetDataGridViewTextBoxColumnSlot33.Name = StringResolver.ResolveString(253118078)
		Me.GetDataGridViewTextBoxColumnSlot33.ReadOnly = True
		'
		'DataGridViewTextBoxColumnSlot34
		'
		Me.DataGridViewTextBoxColumnSlot34.FillWeight = 63.57127!
		resources.ApplyResources(Me.DataGridViewTextBoxColumnSlot34, StringResolver.ResolveString(253118105))
		Me.DataGridViewTextBoxColumnSlot34.Name = StringResolver.ResolveString(253118105)
		Me.DataGridViewTextBoxColumnSlot34.ReadOnly = True
		'
		'LogTab
		'
		Me.LogTab.Controls.Add(Me.LogSplitter)
		resources.ApplyResources(Me.LogTab, StringResolver.ResolveString(253118095))
		Me.LogTab.Name = StringResolver.ResolveString(253118095)
		Me.LogTab.UseVisualStyleBackColor = True
		'
		'LogSplitter
		'
		resources.ApplyResources(Me.LogSplitter, StringResolver.ResolveString(253118142))
		Me.LogSplitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.LogSplitter.Name = StringResolver.ResolveString(253118142)
		'
		'LogSplitter.Panel1
		'
		Me.LogSplitter.Panel1.Controls.Add(Me.TableLayoutPanel3)
		Me.LogSplitter.Panel1.Controls.Add(Me.GetPictureBox47)
		'
		'LogSplitter.Panel2
		'
		Me.LogSplitter.Panel2.Controls.Add(Me.ErrorGrid)
		'
		'TableLayoutPanel3
		'
		resources.ApplyResources(Me.TableLayoutPanel3, StringResolver.ResolveString(253118164))
		Me.TableLayoutPanel3.Controls.Add(Me.Panel1, 0, 0)
		Me.TableLayoutPanel3.Controls.Add(Me.ClearButton, 0, 1)
		Me.TableLayoutPanel3.Name = StringResolver.ResolveString(253118164)
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.GroupBox2)
		Me.Panel1.Controls.Add(Me.LogLabel)
		Me.Panel1.Controls.Add(Me.Label16)
		Me.Panel1.Controls.Add(Me.DateTimePicker4)
		Me.Panel1.Controls.Add(Me.LogInfoLabel2)
		Me.Panel1.Controls.Add(Me.Label41)
		Me.Panel1.Controls.Add(Me.GetLabel2)
		Me.Panel1.Controls.Add(Me.RadioButton3)
		Me.Panel1.Controls.Add(Me.DateTimePicker6)
		Me.Panel1.Controls.Add(Me.RadioButton4)
		Me.Panel1.Controls.Add(Me.DateTimePicker5)
		resources.ApplyResources(Me.Panel1, StringResolver.ResolveString(253131144))
		Me.Panel1.Name = StringResolver.ResolveString(253131144)
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label11)
		Me.GroupBox2.Controls.Add(Me.Label122)
		Me.GroupBox2.Controls.Add(Me.LogInfoLabel1)
		Me.GroupBox2.Controls.Add(Me.Label14)
		Me.GroupBox2.Controls.Add(Me.Label15)
		Me.GroupBox2.Controls.Add(Me.Label162)
		resources.ApplyResources(Me.GroupBox2, StringResolver.ResolveString(253131949))
		Me.GroupBox2.Name = StringResolver.ResolveString(253131949)
		Me.GroupBox2.TabStop = False
		'
		'Label11
		'
		resources.ApplyResources(Me.Label11, StringResolver.ResolveString(253118156))
		Me.Label11.Name = StringResolver.ResolveString(253118156)
		'
		'Label122
		'
		resources.ApplyResources(Me.Label122, StringResolver.ResolveString(253118180))
		Me.Label122.Name = StringResolver.ResolveString(253118180)
		'
		'LogInfoLabel1
		'
		resources.ApplyResources(Me.LogInfoLabel1, StringResolver.ResolveString(253114642))
		Me.LogInfoLabel1.Name = StringResolver.ResolveString(253114642)
		'
		'Label14
		'
		resources.ApplyResources(Me.Label14, StringResolver.ResolveString(253114630))
		Me.Label14.Name = StringResolver.ResolveString(253114630)
		'
		'Label15
		'
		resources.ApplyResources(Me.Label15, StringResolver.ResolveString(253114676))
		Me.Label15.Name = StringResolver.ResolveString(253114676)
		'
		'Label162
		'
		resources.ApplyResources(Me.Label162, StringResolver.ResolveString(253114667))
		Me.Label162.Name = StringResolver.ResolveString(253114667)
		'
		'LogLabel
		'
		resources.ApplyResources(Me.LogLabel, StringResolver.ResolveString(253131966))
		Me.LogLabel.Name = StringResolver.ResolveString(253131966)
		'
		'Label16
		'
		resources.ApplyResources(Me.Label16, StringResolver.ResolveString(253114713))
		Me.Label16.Name = StringResolver.ResolveString(253114713)
		'
		'DateTimePicker4
		'
		resources.ApplyResources(Me.DateTimePicker4, StringResolver.ResolveString(253114701))
		Me.DateTimePicker4.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker4.Name = StringResolver.ResolveString(253114701)
		Me.DateTimePicker4.ShowUpDown = True
		'
		'LogInfoLabel2
		'
		resources.ApplyResources(Me.LogInfoLabel2, StringResolver.ResolveString(253114733))
		Me.LogInfoLabel2.Name = StringResolver.ResolveString(253114733)
		'
		'Label41
		'
		resources.ApplyResources(Me.Label41, StringResolver.ResolveString(253114779))
		Me.Label41.Name = StringResolver.ResolveString(253114779)
		'
		'GetLabel2
		'
		resources.ApplyResources(Me.GetLabel2, StringResolver.ResolveString(253114761))
		Me.GetLabel2.Name = StringResolver.ResolveString(253114761)
		'
		'RadioButton3
		'
		resources.ApplyResources(Me.RadioButton3, StringResolver.ResolveString(253114807))
		Me.RadioButton3.Name = StringResolver.ResolveString(253114807)
		Me.RadioButton3.UseVisualStyleBackColor = True
		'
		'DateTimePicker6
		'
		resources.ApplyResources(Me.DateTimePicker6, StringResolver.ResolveString(253114832))
		Me.DateTimePicker6.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker6.Name = StringResolver.ResolveString(253114832)
		Me.DateTimePicker6.ShowUpDown = True
		'
		'RadioButton4
		'
		resources.ApplyResources(Me.RadioButton4, StringResolver.ResolveString(253114865))
		Me.RadioButton4.Checked = True
		Me.RadioButton4.Name = StringResolver.ResolveString(253114865)
		Me.RadioButton4.TabStop = True
		Me.RadioButton4.UseVisualStyleBackColor = True
		'
		'DateTimePicker5
		'
		resources.ApplyResources(Me.DateTimePicker5, StringResolver.ResolveString(253114859))
		Me.DateTimePicker5.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker5.Name = StringResolver.ResolveString(253114859)
		Me.DateTimePicker5.ShowUpDown = True
		'
		'ClearButton
		'
		resources.ApplyResources(Me.ClearButton, StringResolver.ResolveString(253114374))
		Me.ClearButton.Name = StringResolver.ResolveString(253114374)
		Me.ClearButton.UseVisualStyleBackColor = True
		'
		'GetPictureBox47
		'
		Me.GetPictureBox47.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.GetPictureBox47, StringResolver.ResolveString(253114431))
		Me.GetPictureBox47.Name = StringResolver.ResolveString(253114431)
		Me.GetPictureBox47.TabStop = False
		'
		'ErrorGrid
		'
		Me.ErrorGrid.AllowUserToAddRows = False
		Me.ErrorGrid.AllowUserToDeleteRows = False
		Me.ErrorGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.ErrorGrid.BackgroundColor = System.Drawing.SystemColors.Window
		Me.ErrorGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.ErrorGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.ErrorGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetDataGridViewTextBoxColumn52, Me.GetDataGridViewTextBoxColumn53, Me.GetDataGridViewTextBoxColumn54, Me.GetDataGridViewTextBoxColumn55, Me.DataGridViewTextBoxColumn56, Me.DataGridViewTextBoxColumn57})
		resources.ApplyResources(Me.ErrorGrid, StringResolver.ResolveString(253114449))
		Me.ErrorGrid.Name = StringResolver.ResolveString(253114449)
		Me.ErrorGrid.ReadOnly = True
		Me.ErrorGrid.RowHeadersVisible = False
		Me.ErrorGrid.RowTemplate.Height = 24
		'
		'GetDataGridViewTextBoxColumn52
		'
		Me.GetDataGridViewTextBoxColumn52.FillWeight = 100.7259!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumn52, StringResolver.ResolveString(253114432))
		Me.GetDataGridViewTextBoxColumn52.Name = StringResolver.ResolveString(253114432)
		Me.GetDataGridViewTextBoxColumn52.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumn53
		'
		Me.GetDataGridViewTextBoxColumn53.FillWeight = 103.1214!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumn53, StringResolver.ResolveString(253114487))
		Me.GetDataGridViewTextBoxColumn53.Name = StringResolver.ResolveString(253114487)
		Me.GetDataGridViewTextBoxColumn53.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumn54
		'
		Me.GetDataGridViewTextBoxColumn54.FillWeight = 131.4295!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumn54, StringResolver.ResolveString(253114468))
		Me.GetDataGridViewTextBoxColumn54.Name = StringResolver.ResolveString(253114468)
		Me.GetDataGridViewTextBoxColumn54.ReadOnly = True
		'
		'GetDataGridViewTextBoxColumn55
		'
		Me.GetDataGridViewTextBoxColumn55.FillWeight = 40.49515!
		resources.ApplyResources(Me.GetDataGridViewTextBoxColumn55, StringResolver.ResolveString(253114519))
		Me.GetDataGridViewTextBoxColumn55.Name = StringResolver.ResolveString(253114519)
		Me.GetDataGridViewTextBoxColumn55.ReadOnly = True
		'
		'DataGridViewTextBoxColumn56
		'
		Me.DataGridViewTextBoxColumn56.FillWeight = 182.7411!
		resources.ApplyResources(Me.DataGridViewTextBoxColumn56, StringResolver.ResolveString(253114503))
		Me.DataGridViewTextBoxColumn56.Name = StringResolver.ResolveString(253114503)
		Me.DataGridViewTextBoxColumn56.ReadOnly = True
		'
		'DataGridViewTextBoxColumn57
		'
		Me.DataGridViewTextBoxColumn57.FillWeight = 41.48681!
		resources.ApplyResources(Me.DataGridViewTextBoxColumn57, StringResolver.ResolveString(253114550))
		Me.DataGridViewTextBoxColumn57.Name = StringResolver.ResolveString(253114550)
		Me.DataGridViewTextBoxColumn57.ReadOnly = True
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.SplitContainer1)
		resources.ApplyResources(Me.TabPage1, StringResolver.ResolveString(253114538))
		Me.TabPage1.Name = StringResolver.ResolveString(253114538)
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'SplitContainer1
		'
		resources.ApplyResources(Me.SplitContainer1, StringResolver.ResolveString(253114586))
		Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer1.Name = StringResolver.ResolveString(253114586)
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.GetPictureBoxSlot23)
		Me.SplitContainer1.Panel1.Controls.Add(Me.GetTableLayoutPanelSlot09)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.GetZedGraphControlSlot27)
		'
		'GetPictureBoxSlot23
		'
		Me.GetPictureBoxSlot23.BackColor = System.Drawing.Color.LightGray
		resources.ApplyResources(Me.GetPictureBoxSlot23, StringResolver.ResolveString(253114608))
		Me.GetPictureBoxSlot23.Name = StringResolver.ResolveString(253114608)
		Me.GetPictureBoxSlot23.TabStop = False
		'
		'GetTableLayoutPanelSlot09
		'
		resources.ApplyResources(Me.GetTableLayoutPanelSlot09, StringResolver.ResolveString(253114597))
		Me.GetTableLayoutPanelSlot09.Controls.Add(Me.GetPanelSlot10, 0, 0)
		Me.GetTableLayoutPanelSlot09.Controls.Add(Me.GetPanelSlot11, 0, 1)
		Me.GetTableLayoutPanelSlot09.Name = StringResolver.ResolveString(253114597)
		'
		'GetPanelSlot10
		'
		Me.GetPanelSlot10.Controls.Add(Me.GetComboBoxSlot24)
		Me.GetPanelSlot10.Controls.Add(Me.GetLabelSlot17)
		Me.GetPanelSlot10.Controls.Add(Me.ChartLabel)
		Me.GetPanelSlot10.Controls.Add(Me.GetLabelSlot18)
		Me.GetPanelSlot10.Controls.Add(Me.GetGroupBoxSlot08)
		Me.GetPanelSlot10.Controls.Add(Me.RadioButton1)
		Me.GetPanelSlot10.Controls.Add(Me.GetDateTimePickerSlot05)
		Me.GetPanelSlot10.Controls.Add(Me.GetLabelSlot03)
		Me.GetPanelSlot10.Controls.Add(Me.RadioButtonSlot01)
		Me.GetPanelSlot10.Controls.Add(Me.DateTimePicker1)
		Me.GetPanelSlot10.Controls.Add(Me.GetDateTimePickerSlot02)
		Me.GetPanelSlot10.Controls.Add(Me.GetLabelSlot04)
		Me.GetPanelSlot10.Controls.Add(Me.GetLabelSlot06)
		resources.ApplyResources(Me.GetPanelSlot10, StringResolver.ResolveString(253115165))
		Me.GetPanelSlot10.Name = StringResolver.ResolveString(253115165)
		'
		'GetComboBoxSlot24
		'
		Me.GetComboBoxSlot24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.GetComboBoxSlot24.FormattingEnabled = True
		Me.GetComboBoxSlot24.Items.AddRange(New Object() {resources.GetString(StringResolver.ResolveString(253115144)), resources.GetString(StringResolver.ResolveString(253115176)), resources.GetString(StringResolver.ResolveString(253115211)), resources.GetString(StringResolver.ResolveString(253115242)), resources.GetString(StringResolver.ResolveString(253115277)), resources.GetString(StringResolver.ResolveString(253115308)), resources.GetString(StringResolver.ResolveString(253115343)), resources.GetString(StringResolver.ResolveString(253115374)), resources.GetString(StringResolver.ResolveString(253114929)), resources.GetString(StringResolver.ResolveString(253114960))})
		resources.ApplyResources(Me.GetComboBoxSlot24, StringResolver.ResolveString(253114995))
		Me.GetComboBoxSlot24.Name = StringResolver.ResolveString(253114995)
		'
		'GetLabelSlot17
		'
		resources.ApplyResources(Me.GetLabelSlot17, StringResolver.ResolveString(253114989))
		Me.GetLabelSlot17.Name = StringResolver.ResolveString(253114989)
		'
		'ChartLabel
		'
		resources.ApplyResources(Me.ChartLabel, StringResolver.ResolveString(253115035))
		Me.ChartLabel.Name = StringResolver.ResolveString(253115035)
		'
		'GetLabelSlot18
		'
		resources.ApplyResources(Me.GetLabelSlot18, StringResolver.ResolveString(253115017))
		Me.GetLabelSlot18.Name = StringResolver.ResolveString(253115017)
		'
		'GetGroupBoxSlot08
		'
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot19)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot20)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot21)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot22)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot13)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot14)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot15)
		Me.GetGroupBoxSlot08.Controls.Add(Me.GetRadioButtonSlot16)
		resources.ApplyResources(Me.GetGroupBoxSlot08, StringResolver.ResolveString(253115068))
		Me.GetGroupBoxSlot08.Name = StringResolver.ResolveString(253115068)
		Me.GetGroupBoxSlot08.TabStop = False
		'
		'GetRadioButtonSlot19
		'
		resources.ApplyResources(Me.GetRadioButtonSlot19, StringResolver.ResolveString(253115052))
		Me.GetRadioButtonSlot19.Name = StringResolver.ResolveString(253115052)
		Me.GetRadioButtonSlot19.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot20
		'
		resources.ApplyResources(Me.GetRadioButtonSlot20, StringResolver.ResolveString(253115086))
		Me.GetRadioButtonSlot20.Name = StringResolver.ResolveString(253115086)
		Me.GetRadioButtonSlot20.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot21
		'
		resources.ApplyResources(Me.GetRadioButtonSlot21, StringResolver.ResolveString(253115669))
		Me.GetRadioButtonSlot21.Name = StringResolver.ResolveString(253115669)
		Me.GetRadioButtonSlot21.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot22
		'
		resources.ApplyResources(Me.GetRadioButtonSlot22, StringResolver.ResolveString(253115700))
		Me.GetRadioButtonSlot22.Name = StringResolver.ResolveString(253115700)
		Me.GetRadioButtonSlot22.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot13
		'
		resources.ApplyResources(Me.GetRadioButtonSlot13, StringResolver.ResolveString(253115734))
		Me.GetRadioButtonSlot13.Name = StringResolver.ResolveString(253115734)
		Me.GetRadioButtonSlot13.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot14
		'
		resources.ApplyResources(Me.GetRadioButtonSlot14, StringResolver.ResolveString(253115771))
		Me.GetRadioButtonSlot14.Name = StringResolver.ResolveString(253115771)
		Me.GetRadioButtonSlot14.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot15
		'
		resources.ApplyResources(Me.GetRadioButtonSlot15, StringResolver.ResolveString(253115777))
		Me.GetRadioButtonSlot15.Name = StringResolver.ResolveString(253115777)
		Me.GetRadioButtonSlot15.UseVisualStyleBackColor = True
		'
		'GetRadioButtonSlot16
		'
		resources.ApplyResources(Me.GetRadioButtonSlot16, StringResolver.ResolveString(253115811))
		Me.GetRadioButtonSlot16.Checked = True
		Me.GetRadioButtonSlot16.Name = StringResolver.ResolveString(253115811)
		Me.GetRadioButtonSlot16.TabStop = True
		Me.GetRadioButtonSlot16.UseVisualStyleBackColor = True
		'
		'RadioButton1
		'
		resources.ApplyResources(Me.RadioButton1, StringResolver.ResolveString(253115844))
		Me.RadioButton1.Checked = True
		Me.RadioButton1.Name = StringResolver.ResolveString(253115844)
		Me.RadioButton1.TabStop = True
		Me.RadioButton1.UseVisualStyleBackColor = True
		'
		'GetDateTimePickerSlot05
		'
		resources.ApplyResources(Me.GetDateTimePickerSlot05, StringResolver.ResolveString(253115902))
		Me.GetDateTimePickerSlot05.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePickerSlot05.Name = StringResolver.ResolveString(253115902)
		Me.GetDateTimePickerSlot05.ShowUpDown = True
		'
		'GetLabelSlot03
		'
		resources.ApplyResources(Me.GetLabelSlot03, StringResolver.ResolveString(253115423))
		Me.GetLabelSlot03.Name = StringResolver.ResolveString(253115423)
		'
		'RadioButtonSlot01
		'
		resources.ApplyResources(Me.RadioButtonSlot01, StringResolver.ResolveString(253115405))
		Me.RadioButtonSlot01.Name = StringResolver.ResolveString(253115405)
		Me.RadioButtonSlot01.UseVisualStyleBackColor = True
		'
		'DateTimePicker1
		'
		resources.ApplyResources(Me.DateTimePicker1, StringResolver.ResolveString(253115430))
		Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.DateTimePicker1.Name = StringResolver.ResolveString(253115430)
		Me.DateTimePicker1.ShowUpDown = True
		'
		'GetDateTimePickerSlot02
		'
		resources.ApplyResources(Me.GetDateTimePickerSlot02, StringResolver.ResolveString(253115462))
		Me.GetDateTimePickerSlot02.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.GetDateTimePickerSlot02.Name = StringResolver.ResolveString(253115462)
		Me.GetDateTimePickerSlot02.ShowUpDown = True
		'
		'GetLabelSlot04
		'
		resources.ApplyResources(Me.GetLabelSlot04, StringResolver.ResolveString(253115493))
		Me.GetLabelSlot04.Name = StringResolver.ResolveString(253115493)
		'
		'GetLabelSlot06
		'
		resources.ApplyResources(Me.GetLabelSlot06, StringResolver.ResolveString(253115539))
		Me.GetLabelSlot06.Name = StringResolver.ResolveString(253115539)
		'
		'GetPanelSlot11
		'
		Me.GetPanelSlot11.Controls.Add(Me.GetButtonSlot07)
		resources.ApplyResources(Me.GetPanelSlot11, StringResolver.ResolveString(253115521))
		Me.GetPanelSlot11.Name = StringResolver.ResolveString(253115521)
		'
		'GetButtonSlot07
		'
		resources.ApplyResources(Me.GetButtonSlot07, StringResolver.ResolveString(253115535))
		Me.GetButtonSlot07.Name = StringResolver.ResolveString(253115535)
		Me.GetButtonSlot07.UseVisualStyleBackColor = True
		'
		'GetZedGraphControlSlot27
		'
		resources.ApplyResources(Me.GetZedGraphControlSlot27, StringResolver.ResolveString(253115557))
		Me.GetZedGraphControlSlot27.IsEnableHPan = False
		Me.GetZedGraphControlSlot27.IsEnableHZoom = False
		Me.GetZedGraphControlSlot27.IsEnableVPan = False
		Me.GetZedGraphControlSlot27.IsEnableVZoom = False
		Me.GetZedGraphControlSlot27.IsEnableWheelZoom = False
		Me.GetZedGraphControlSlot27.IsShowContextMenu = False
		Me.GetZedGraphControlSlot27.IsShowPointValues = True
		Me.GetZedGraphControlSlot27.Name = StringResolver.ResolveString(253115557)
		Me.GetZedGraphControlSlot27.ScrollGrace = 0R
		Me.GetZedGraphControlSlot27.ScrollMaxX = 0R
		Me.GetZedGraphControlSlot27.ScrollMaxY = 0R
		Me.GetZedGraphControlSlot27.ScrollMaxY2 = 0R
		Me.GetZedGraphControlSlot27.ScrollMinX = 0R
		Me.GetZedGraphControlSlot27.ScrollMinY = 0R
		Me.GetZedGraphControlSlot27.ScrollMinY2 = 0R
		'
		'RefreshTimer
		'
		Me.RefreshTimer.Interval = 3000
		'
		'FileMenu
		'
		Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenMenuItem, Me.SaveMenuItem, Me.ExitMenuItem, Me.ImportMenuItem, Me.MenuItem1, Me.ToolStripMenuItem5, Me.AboutMenuItem, Me.HelpMenuItem, Me.ExportMenuItem, Me.PrintMenuItem})
		Me.FileMenu.Name = StringResolver.ResolveString(253115607)
		resources.ApplyResources(Me.FileMenu, StringResolver.ResolveString(253115607))
		'
		'OpenMenuItem
		'
		Me.OpenMenuItem.Name = StringResolver.ResolveString(253115637)
		resources.ApplyResources(Me.OpenMenuItem, StringResolver.ResolveString(253115637))
		'
		'SaveMenuItem
		'
		Me.SaveMenuItem.Name = StringResolver.ResolveString(253116180)
		resources.ApplyResources(Me.SaveMenuItem, StringResolver.ResolveString(253116180))
		'
		'ExitMenuItem
		'
		Me.ExitMenuItem.Name = StringResolver.ResolveString(253116214)
		resources.ApplyResources(Me.ExitMenuItem, StringResolver.ResolveString(253116214))
		'
		'ImportMenuItem
		'
		Me.ImportMenuItem.Name = StringResolver.ResolveString(253116226)
		resources.ApplyResources(Me.ImportMenuItem, StringResolver.ResolveString(253116226))
		'
		'MenuItem1
		'
		Me.MenuItem1.Name = StringResolver.ResolveString(253116265)
		resources.ApplyResources(Me.MenuItem1, StringResolver.ResolveString(253116265))
		'
		'ToolStripMenuItem5
		'
		Me.ToolStripMenuItem5.Name = StringResolver.ResolveString(253116336)
		resources.ApplyResources(Me.ToolStripMenuItem5, StringResolver.ResolveString(253116336))
		'
		'AboutMenuItem
		'
		Me.AboutMenuItem.Name = StringResolver.ResolveString(253116370)
		resources.ApplyResources(Me.AboutMenuItem, StringResolver.ResolveString(253116370))
		'
		'HelpMenuItem
		'
		Me.HelpMenuItem.Name = StringResolver.ResolveString(253116408)
		resources.ApplyResources(Me.HelpMenuItem, StringResolver.ResolveString(253116408))
		'
		'ExportMenuItem
		'
		Me.ExportMenuItem.Name = StringResolver.ResolveString(253115931)
		resources.ApplyResources(Me.ExportMenuItem, StringResolver.ResolveString(253115931))
		'
		'PrintMenuItem
		'
		Me.PrintMenuItem.Name = StringResolver.ResolveString(253115938)
		resources.ApplyResources(Me.PrintMenuItem, StringResolver.ResolveString(253115938))
		'
		'ViewMenu
		'
		Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshMenuItem, Me.GetToolStripMenuItem16, Me.SortMenuItem, Me.GetToolStripMenuItemSlot59, Me.ToolStripMenuItem2, Me.ToolStripMenuItem4, Me.ToolStripMenuItem3, Me.ToolStripMenuItem6})
		Me.ViewMenu.Name = StringResolver.ResolveString(253115998)
		resources.ApplyResources(Me.ViewMenu, StringResolver.ResolveString(253115998))
		'
		'RefreshMenuItem
		'
		Me.RefreshMenuItem.Name = StringResolver.ResolveString(253116000)
		resources.ApplyResources(Me.RefreshMenuItem, StringResolver.ResolveString(253116000))
		'
		'GetToolStripMenuItem16
		'
		Me.GetToolStripMenuItem16.Name = StringResolver.ResolveString(253116040)
		resources.ApplyResources(Me.GetToolStripMenuItem16, StringResolver.ResolveString(253116040))
		'
		'SortMenuItem
		'
		Me.SortMenuItem.Name = StringResolver.ResolveString(253116114)
		resources.ApplyResources(Me.SortMenuItem, StringResolver.ResolveString(253116114))
		'
		'GetToolStripMenuItemSlot59
		'
		Me.GetToolStripMenuItemSlot59.Name = StringResolver.ResolveString(253116157)
		resources.ApplyResources(Me.GetToolStripMenuItemSlot59, StringResolver.ResolveString(253116157))
		'
		'ToolStripMenuItem2
		'
		Me.ToolStripMenuItem2.Name = StringResolver.ResolveString(253112627)
		resources.ApplyResources(Me.ToolStripMenuItem2, StringResolver.ResolveString(253112627))
		'
		'ToolStripMenuItem4
		'
		Me.ToolStripMenuItem4.Name = StringResolver.ResolveString(253112669)
		resources.ApplyResources(Me.ToolStripMenuItem4, StringResolver.ResolveString(253112669))
		'
		'ToolStripMenuItem3
		'
		Me.ToolStripMenuItem3.Name = StringResolver.ResolveString(253112681)
		resources.ApplyResources(Me.ToolStripMenuItem3, StringResolver.ResolveString(253112681))
		'
		'ToolStripMenuItem6
		'
		Me.ToolStripMenuItem6.Name = StringResolver.ResolveString(253112755)
		resources.ApplyResources(Me.ToolStripMenuItem6, StringResolver.ResolveString(253112755))
		'
		'FilterMenuItem
		'
		Me.FilterMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyMenuItem, Me.PasteMenuItem, Me.ToolStripMenuItem1, Me.GetToolStripMenuItem12, Me.GetToolStripMenuItem38})
		Me.FilterMenuItem.Name = StringResolver.ResolveString(253112770)
		resources.ApplyResources(Me.FilterMenuItem, StringResolver.ResolveString(253112770))
		'
		'CopyMenuItem
		'
		Me.CopyMenuItem.Name = StringResolver.ResolveString(253112810)
		resources.ApplyResources(Me.CopyMenuItem, StringResolver.ResolveString(253112810))
		'
		'PasteMenuItem
		'
		Me.PasteMenuItem.Name = StringResolver.ResolveString(253112332)
		resources.ApplyResources(Me.PasteMenuItem, StringResolver.ResolveString(253112332))
		'
		'ToolStripMenuItem1
		'
		Me.ToolStripMenuItem1.Name = StringResolver.ResolveString(253112402)
		resources.ApplyResources(Me.ToolStripMenuItem1, StringResolver.ResolveString(253112402))
		'
		'GetToolStripMenuItem12
		'
		Me.GetToolStripMenuItem12.Name = StringResolver.ResolveString(253112434)
		resources.ApplyResources(Me.GetToolStripMenuItem12, StringResolver.ResolveString(253112434))
		'
		'GetToolStripMenuItem38
		'
		Me.GetToolStripMenuItem38.Name = StringResolver.ResolveString(253112475)
		resources.ApplyResources(Me.GetToolStripMenuItem38, StringResolver.ResolveString(253112475))
		'
		'UndoMenuItem
		'
		Me.UndoMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RedoMenuItem, Me.SettingsMenuItem})
		Me.UndoMenuItem.Name = StringResolver.ResolveString(253112508)
		resources.ApplyResources(Me.UndoMenuItem, StringResolver.ResolveString(253112508))
		'
		'RedoMenuItem
		'
		Me.RedoMenuItem.Name = StringResolver.ResolveString(253112536)
		resources.ApplyResources(Me.RedoMenuItem, StringResolver.ResolveString(253112536))
		'
		'SettingsMenuItem
		'
		Me.SettingsMenuItem.Name = StringResolver.ResolveString(253112568)
		resources.ApplyResources(Me.SettingsMenuItem, StringResolver.ResolveString(253112568))
		'
		'MainMenu
		'
		Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ViewMenu, Me.FilterMenuItem, Me.UndoMenuItem, Me.GetToolStripMenuItemSlot28})
		resources.ApplyResources(Me.MainMenu, StringResolver.ResolveString(253113111))
		Me.MainMenu.Name = StringResolver.ResolveString(253113111)
		'
		'GetToolStripMenuItemSlot28
		'
		Me.GetToolStripMenuItemSlot28.Name = StringResolver.ResolveString(253113094)
		resources.ApplyResources(Me.GetToolStripMenuItemSlot28, StringResolver.ResolveString(253113094))
		'
		'MainForm
		'
		resources.ApplyResources(Me, StringResolver.ResolveString(253130777))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.MainSplitter)
		Me.Controls.Add(Me.MainMenu)
		Me.MainMenuStrip = Me.MainMenu
		Me.Name = StringResolver.ResolveString(253113126)
		Me.MainSplitter.Panel1.ResumeLayout(False)
		Me.MainSplitter.Panel2.ResumeLayout(False)
		Me.MainSplitter.ResumeLayout(False)
		Me.SplitContainer12.Panel1.ResumeLayout(False)
		Me.SplitContainer12.Panel2.ResumeLayout(False)
		Me.SplitContainer12.ResumeLayout(False)
		Me.DetailsGroup.ResumeLayout(False)
		Me.DetailsGroup.PerformLayout()
		CType(Me.Thumbnail, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.IconBox, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GetPictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
		Me.MainTabs.ResumeLayout(False)
		Me.DetailsTab.ResumeLayout(False)
		Me.GetTableLayoutPanelSlot43.ResumeLayout(False)
		Me.TableLayoutPanel4.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.Panel4.ResumeLayout(False)
		Me.Panel4.PerformLayout()
		Me.ListSplitter.Panel1.ResumeLayout(False)
		Me.ListSplitter.Panel2.ResumeLayout(False)
		Me.ListSplitter.Panel2.PerformLayout()
		Me.ListSplitter.ResumeLayout(False)
		CType(Me.PagesGrid, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
		Me.OverviewTab.ResumeLayout(False)
		Me.GetSplitContainer43.Panel1.ResumeLayout(False)
		Me.GetSplitContainer43.Panel2.ResumeLayout(False)
		Me.GetSplitContainer43.ResumeLayout(False)
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.GetGroupBox39.ResumeLayout(False)
		Me.GetGroupBox39.PerformLayout()
		Me.GetGroupBox40.ResumeLayout(False)
		Me.GetGroupBox40.PerformLayout()
		CType(Me.GetPictureBox44, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GetDataGridView45, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage12.ResumeLayout(False)
		Me.SplitContainer2.Panel1.ResumeLayout(False)
		Me.SplitContainer2.Panel2.ResumeLayout(False)
		Me.SplitContainer2.ResumeLayout(False)
		Me.GetGroupBox41.ResumeLayout(False)
		Me.GetTableLayoutPanelSlot36.ResumeLayout(False)
		Me.GetTableLayoutPanelSlot36.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GetGroupBox42.ResumeLayout(False)
		Me.GetGroupBox42.PerformLayout()
		Me.GetTableLayoutPanelSlot37.ResumeLayout(False)
		Me.GetTableLayoutPanelSlot37.PerformLayout()
		Me.GetPanelSlot38.ResumeLayout(False)
		Me.GetPanelSlot38.PerformLayout()
		CType(Me.GetPictureBox48, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GetSplitContainer22.Panel1.ResumeLayout(False)
		Me.GetSplitContainer22.Panel1.PerformLayout()
		Me.GetSplitContainer22.Panel2.ResumeLayout(False)
		Me.GetSplitContainer22.Panel2.PerformLayout()
		Me.GetSplitContainer22.ResumeLayout(False)
		CType(Me.GetDataGridView23, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SettingsTab.ResumeLayout(False)
		Me.DetailSplitter.Panel1.ResumeLayout(False)
		Me.DetailSplitter.Panel2.ResumeLayout(False)
		Me.DetailSplitter.ResumeLayout(False)
		Me.TableLayoutPanel2.ResumeLayout(False)
		Me.GetPanelSlot12.ResumeLayout(False)
		Me.GetPanelSlot12.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		CType(Me.GetNumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GetGroupBox49.ResumeLayout(False)
		Me.GetGroupBox49.PerformLayout()
		Me.GetPanelSlot44.ResumeLayout(False)
		Me.GetPanelSlot44.PerformLayout()
		CType(Me.GetPictureBox46, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.EntriesGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.LogTab.ResumeLayout(False)
		Me.LogSplitter.Panel1.ResumeLayout(False)
		Me.LogSplitter.Panel2.ResumeLayout(False)
		Me.LogSplitter.ResumeLayout(False)
		Me.TableLayoutPanel3.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		CType(Me.GetPictureBox47, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ErrorGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage1.ResumeLayout(False)
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		Me.SplitContainer1.ResumeLayout(False)
		CType(Me.GetPictureBoxSlot23, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GetTableLayoutPanelSlot09.ResumeLayout(False)
		Me.GetPanelSlot10.ResumeLayout(False)
		Me.GetPanelSlot10.PerformLayout()
		Me.GetGroupBoxSlot08.ResumeLayout(False)
		Me.GetGroupBoxSlot08.PerformLayout()
		Me.GetPanelSlot11.ResumeLayout(False)
		Me.MainMenu.ResumeLayout(False)
		Me.MainMenu.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

End Sub
End Class
