Imports BaseClasses
Imports SysConfig   ' AppSettings ini file stuff
Imports DbDao
Imports System.Threading 'For Mutex
Imports UtilLib     ' Translation
Imports ZedGraph

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class EasyModeForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel05PduStatus As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel05PduStatus_Buttons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may update controls
    ''' directly, but long work there freezes the form.
    ''' </summary>
    Friend WithEvents timerEasyMode As System.Windows.Forms.Timer
    Friend WithEvents lblGaugeValue As System.Windows.Forms.Label
    Friend WithEvents cbxChartName As System.Windows.Forms.ComboBox
    Friend WithEvents cbxDevOutOfReach As System.Windows.Forms.ComboBox
    Friend WithEvents cbxDevOverload As System.Windows.Forms.ComboBox
    Friend WithEvents cbxDevWarning As System.Windows.Forms.ComboBox
    Friend WithEvents cbxDevNormal As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblEnergyTodayKwh As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblEnergyTotalKwh As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblEnergyTotalMoney As System.Windows.Forms.Label
    Friend WithEvents lblEnergyTotalKgs As System.Windows.Forms.Label
    Friend WithEvents lblEnergyTodayKgs As System.Windows.Forms.Label
    Friend WithEvents lblEnergyTodayMoney As System.Windows.Forms.Label
    Friend WithEvents lblEnergyMonthKwh As System.Windows.Forms.Label
    Friend WithEvents lblEnergyMonthKgs As System.Windows.Forms.Label
    Friend WithEvents lblEnergyMonthMoney As System.Windows.Forms.Label

    ' form components
    Private _mainForm As MainForm
    ''' <summary>
    ''' Upper bound 7 gives eight slots, indices 0 to 7, as many as btnPduCurrent1 to
    ''' btnPduCurrent8.
    ''' </summary>
    Private _bankButtons(7) As Button
    ''' <summary>
    ''' Resolved once for each form instance when the field initialisers run.
    ''' </summary>
    Private _configKey As String = StringResolver.ResolveString(253122025)
    Private _fontSizeLarge As Single = 20.0
    Private _fontSizeMedium As Single = 12.0
    Private _fontSizeSmall As Single = 16.0
    Private _baseValue As Single = 0

    Private _displayMode As DisplayMode = DisplayMode.currency

    Private _statusColor As Color = Color.Black

    ''' <summary>
    ''' A Mutex belongs to the thread that acquires it, so each wait must be paired with a
    ''' ReleaseMutex on that same thread. Created without initial ownership, so the first wait does
    ''' not block.
    ''' </summary>
    Private _singleInstanceMutex As New Mutex ' lock the worker thread

    ' refresh counter
    Private _selectedIndex As Integer = 0

    ''' <summary>
    ''' Stays Nothing until a device is assigned, so readers must check for Nothing first.
    ''' </summary>
    Private _device As BaseClasses.Device = Nothing

    ''' <summary>
    ''' Not initialised, so it starts as the enum member whose value is zero.
    ''' </summary>
    Private _selectedPeriod As ChartMode

    ' translate ui strings
    Private _translation As Translation = Nothing

    ' constructor
    Sub New()

        ' The translation is automatically set, but does not reload language.
        ' By creating a temporary SysConfig it forces the reload of language.
        Dim appConfig As New SysConfig.SysConfig
        ' Settings must be loaded before getLocaleName is read, and the culture must be set before
        ' InitializeComponent so the controls are built after it. An unknown locale name makes the
        ' CultureInfo constructor throw, and then the form is never created.
        appConfig.loadAppSettings()

        ' fix for force the set the culture info for convert WITHIN THE FORM the date format and time format
        Translation.SetDefaultCultureInfo(New System.Globalization.CultureInfo(appConfig.getLocaleName))

        ' drawing IO screen required for the app 
        InitializeComponent()


    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, where managed components
            ' may already be finalized, so only the base cleanup runs.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Finally makes the base disposal run even when disposing the component container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
