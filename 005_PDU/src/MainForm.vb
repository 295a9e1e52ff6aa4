' Holds the state of the main window that monitors and manages devices. This part declares the
' designer's controls: a timer, a device tree with an image list, tab pages of data grids, menu
' items and status labels. It also declares the data-access objects for devices, groups, users,
' event logs and current or history records, the fields that track the current selection and user,
' and the grid sort state. The SNMP, service-control, configuration and localization helpers are
' declared here too. The constructor creates the helper objects before calling
' InitializeComponent, so handlers that fire while the controls are being set up find them already
' in place.
Imports SysConfig
Imports DbDao
Imports UtilLib.Util
Imports SnmpProtocol
Imports System.Threading
Imports ServiceCtrl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm

    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared WithEvents so that methods with a Handles clause on this timer attach
    ''' automatically, and assigning a new Timer to the field moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents timerSnmp As System.Windows.Forms.Timer
    Friend WithEvents deviceImageList As System.Windows.Forms.ImageList
    Friend WithEvents deviceInfoTab As System.Windows.Forms.TabPage
    Friend WithEvents label13 As System.Windows.Forms.Label
    Friend WithEvents label12 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents groupInfoTab As System.Windows.Forms.TabPage
    Friend WithEvents splitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents groupInfoGrid As System.Windows.Forms.DataGridView
    Friend WithEvents dataLogTab As System.Windows.Forms.TabPage
    Friend WithEvents splitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblDataLogTypeName As System.Windows.Forms.Label
    Friend WithEvents btnUpdateDataLog As System.Windows.Forms.Button
    Friend WithEvents dataLogGrid As System.Windows.Forms.DataGridView
    Friend WithEvents deviceEventsTab As System.Windows.Forms.TabPage
    Friend WithEvents splitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnUpdateDeviceEvents As System.Windows.Forms.Button
    Friend WithEvents deviceEventsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents deviceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents addDeviceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editDeviceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents removeSelectedDeviceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editGroupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents addDeviceGroupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents removeDeviceGroupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editPduConfigMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exportPowerToCsvMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exportEventsToCsvMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents systemManagementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents scanSubnetMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents generalSettingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents documentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents deviceTree As System.Windows.Forms.TreeView
    Friend WithEvents lblNormal As System.Windows.Forms.Label
    Friend WithEvents pictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblUnreachable As System.Windows.Forms.Label
    Friend WithEvents pictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents label16 As System.Windows.Forms.Label
    Friend WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCritical As System.Windows.Forms.Label
    ''' <summary>
    ''' Fields for the grid columns let code refer to a column object directly instead of looking it
    ''' up by header text or position at run time.
    ''' </summary>
    Friend WithEvents pduName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pduStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pduCurrent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pduCurrTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pduWarningCurr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pduOverloadCurr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents removeSelectedPduMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblOutletInfo As System.Windows.Forms.Label
    Friend WithEvents outletNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents outletName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents outletStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents outletCurrent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents outletCtrlType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents outletOffDelay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents outletResumeDelay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents ginfoIcon As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ginfoName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ginfoIp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ginfoGroupName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ginfoStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ginfoUpdateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents label36 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panel7 As System.Windows.Forms.Panel
    Friend WithEvents panel6 As System.Windows.Forms.Panel
    Friend WithEvents lblTotalCurrent As System.Windows.Forms.Label
    Friend WithEvents label35 As System.Windows.Forms.Label
    Friend WithEvents label40 As System.Windows.Forms.Label
    Friend WithEvents lblDevWarningCurr As System.Windows.Forms.Label
    Friend WithEvents label42 As System.Windows.Forms.Label
    Friend WithEvents lblDevCriticalCurr As System.Windows.Forms.Label
    Friend WithEvents lblSumUnreachable As System.Windows.Forms.Label
    Friend WithEvents label46 As System.Windows.Forms.Label
    Friend WithEvents label44 As System.Windows.Forms.Label
    Friend WithEvents lblSumCritical As System.Windows.Forms.Label
    Friend WithEvents label41 As System.Windows.Forms.Label
    Friend WithEvents groupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents groupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents label52 As System.Windows.Forms.Label
    Friend WithEvents label50 As System.Windows.Forms.Label
    Friend WithEvents lblAvgCurrent As System.Windows.Forms.Label
    Friend WithEvents label48 As System.Windows.Forms.Label
    Friend WithEvents lblAccuCurrent As System.Windows.Forms.Label
    Friend WithEvents label43 As System.Windows.Forms.Label
    Friend WithEvents reportTab As System.Windows.Forms.TabPage
    Friend WithEvents splitContainer9 As System.Windows.Forms.SplitContainer
    Friend WithEvents rdxReportRangeMonth As System.Windows.Forms.RadioButton
    Friend WithEvents reportDateTimePickerMonth As System.Windows.Forms.DateTimePicker
    Friend WithEvents removeGroupCurrentSummaryMenuItem As System.Windows.Forms.ToolStripMenuItem

    ' *** Database Access Objects ***
    Public _dbConnection As OdbcConnectionWrapper
    ''' <summary>
    ''' Each data-access object is Public, so any code holding a reference to this form can use the
    ''' same instance.
    ''' </summary>
    Public daoDev As DaoDevice
    Public daoGroup As DaoGroup
    Public daoUser As DaoUser
    Public daoUserPerm As DaoUserPerm
    Public daoCaBankHist As DaoBankCAHistory
    Public daoCaPlugHist As DaoPlugCAHistory
    Public daoCaGroupHist As DaoGroupCAHistory
    Public daoCaBankRes As DaoBankCAResult
    Public daoCaPlugRes As DaoPlugCAResult
    Public daoCaGroupRes As DaoGroupCAResult
    Public daoEventLog As DaoEventLog
    Public daoBankCurr As DaoBankCurrent
    Public daoPlugCurr As DaoPlugCurrent
    Public daoCaBankHistLog As DaoBankCAHistoryLog
    Public daoCaPlugHistLog As DaoPlugCAHistoryLog
    Public daoCaGroupHistLog As DaoGroupCAHistoryLog
    Public _atsInfoDao As DaoAtsInfo
    Public daoDbInfo As DaoDatabaseInfo

    ' *** Current Device Information ***
    Public cur_mac As String
    ''' <summary>
    ''' The cur_ fields are Public and can be written from outside the class, so whichever code
    ''' updates the selection changes what every reader sees. They start as Nothing, or False for
    ''' cur_pdu_is_ats, until first assigned.
    ''' </summary>
    Public cur_ip As String
    Public cur_groupname As String
    Public cur_pdu As String
    Public cur_pdu_is_ats As Boolean

    ''' <summary>
    ''' Numeric fields start at 0 until assigned, so 0 cannot be told apart from a value that was
    ''' never set.
    ''' </summary>
    Public cur_nodelevel As Integer
    Public cur_pdu_bank As Integer

    ' *** User information ***
    Public myname As String
    ''' <summary>
    ''' Hashtable is untyped, so a permission read from it comes back as Object and must be cast
    ''' before use, and looking up a missing username gives Nothing rather than an exception.
    ''' </summary>
    Public mypermhs As Hashtable   ' username & its permission

    ''' <summary>
    ''' Qualified as SysConfig.SysConfig because the imported namespace and the class share a name;
    ''' the constructor creates it before the controls exist.
    ''' </summary>
    Public _sysConfig As SysConfig.SysConfig

    ' *** Group Name that contains all devices' IP ***
    Public grpAllDevices As String

    ''' <summary>
    ''' Created in the constructor with the parameterless Mutex constructor, so it is unnamed,
    ''' visible only inside this process, and not owned by the thread that created it.
    ''' </summary>
    Private _appMutex As Mutex

#Region "Private Data"
    ''' <summary>
    ''' Until assigned, the integer sort fields are 0, which matches the first column's index.
    ''' </summary>
    Private _sortColumnIndex As Integer
    Private _firstSortColumn As Integer
    ''' <summary>
    ''' ListSortDirection.Ascending is the enum's zero value, so both direction fields start as
    ''' Ascending.
    ''' </summary>
    Private _firstSortDirection As System.ComponentModel.ListSortDirection
    Private _pendingSortColumnIndex As Integer
    Private _pendingSortDirection As System.ComponentModel.ListSortDirection

    ''' <summary>
    ''' Created once in the constructor and kept for the form's lifetime, so every SNMP request from
    ''' this form goes through the same client object.
    ''' </summary>
    Private _snmpClient As SNMPWp
    Private _serviceCtrl As ServiceCtrl.ServiceCtrl
    Private _debugEnabled As Boolean
    ''' <summary>
    ''' Starts False. It is an ordinary Boolean without synchronization, so it is only consistent
    ''' when read and written on the same thread, such as the UI thread that runs Forms.Timer ticks.
    ''' </summary>
    Private _isReconnecting As Boolean
    ''' <summary>
    ''' Created in the constructor but not shown, so the second window exists alongside this one
    ''' from the start.
    ''' </summary>
    Private _easyModeForm As EasyModeForm
    ''' <summary>
    ''' Public Integer that starts at 0 until assigned.
    ''' </summary>
    Public ModeUI As Integer
    ''' <summary>
    ''' FormWindowState.Normal is the enum's zero value, so this field reads Normal until a state is
    ''' stored in it.
    ''' </summary>
    Private _previousWindowState As FormWindowState
#End Region

    ' *** Multi-lanuage Support ***
#Region "Localized Text"
    'define resource manager and culture information
    Private _resourceManager As System.Resources.ResourceManager
    ''' <summary>
    ''' The two CultureInfo fields are not set in the constructor and stay Nothing until assigned
    ''' later, so nothing that runs inside InitializeComponent should read them.
    ''' </summary>
    Private _currentCulture As System.Globalization.CultureInfo
    Private _fallbackCulture As System.Globalization.CultureInfo
    'tool to show language
    Private _translation As UtilLib.Translation
#End Region

    ' The objects first, since handlers run while InitializeComponent sets the controls (a
    ' radio button's Checked); OnFormLoad (Load) does the rest.
    Public Sub New()
        ' Each helper is constructed before InitializeComponent, because event handlers can run
        ' while the designer code sets control properties and would otherwise meet Nothing
        ' references.
        _translation = New UtilLib.Translation()
        _snmpClient = New SNMPWp()
        _sysConfig = New SysConfig.SysConfig()
        _serviceCtrl = New ServiceCtrl.ServiceCtrl()
        _dbConnection = New OdbcConnectionWrapper()
        ' With no arguments the mutex has no name, so it cannot be seen by another process.
        _appMutex = New Mutex()
        _easyModeForm = New EasyModeForm()
        ' On .NET Framework, Encoding.Default is the machine's active ANSI code page, so text
        ' written with it depends on regional settings and may not read back the same on another
        ' machine.
        _fileEncoding = System.Text.Encoding.Default
        ' InvariantCulture formats numbers and dates the same way everywhere: 1.5 is written as
        ' "1.5" even where the user's culture uses a comma decimal separator and would give "1,5".
        _cultureInfo = System.Globalization.CultureInfo.InvariantCulture

        InitializeComponent()
    End Sub

End Class
