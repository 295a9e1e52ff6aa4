' Declares the controls and private state of a Windows Forms window and gets it ready to show. The
' constructor loads the application settings, sets the default culture from the configured locale,
' and only then builds the controls, so everything InitializeComponent creates already sees that
' culture. Dispose releases the component container before passing the call to the base form. A
' set of Friend accessors hands selected controls to other code in the same assembly, returning
' the very control objects this form holds.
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

    ''' <summary>
    ''' Every control is declared WithEvents, so any Handles clause on it follows the field.
    ''' Assigning a new control to one of these fields detaches the handlers from the old object and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents TableLayoutPanel05PduStatus As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel05PduStatus_Buttons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Two independent timers are declared, timerEasyMode here and RefreshTimer further down. Only
    ''' RefreshTimer is handed out through an accessor.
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
    ''' <summary>
    ''' Nine energy labels are declared, named for three periods (today, month, total) crossed with
    ''' three units (kWh, kgs, money).
    ''' </summary>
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
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContentLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents ErrorLabel As System.Windows.Forms.Label
    Friend WithEvents GaugeCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents MinLabel As System.Windows.Forms.Label
    Friend WithEvents MaxLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents UnitLabel As System.Windows.Forms.Label
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents RangeLabel As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents SummaryLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents LoadGaugeLabel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Twelve buttons are declared here. Button9 to Button12 also have accessor functions below.
    ''' </summary>
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GaugeLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ListLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowGaugePanel As System.Windows.Forms.Panel
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents UnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents ProfileComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TempGaugePanel As System.Windows.Forms.Panel
    Friend WithEvents ModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PressureGaugePanel As System.Windows.Forms.Panel
    Friend WithEvents ThemeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    ''' <summary>
    ''' This is the only chart control on the form, and callers reach it through
    ''' GetZedGraphControl1.
    ''' </summary>
    Friend WithEvents ZedGraphControl1 As ZedGraph.ZedGraphControl
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LanguageComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer

    ' form components
    Private _mainForm As MainForm
    ''' <summary>
    ''' The upper bound is 7, so the array holds eight Button slots, indices 0 through 7. Every slot
    ''' is Nothing until it is filled.
    ''' </summary>
    Private _bankButtons(7) As Button
    ''' <summary>
    ''' Field initializers run before the constructor body, so this key is already resolved when New
    ''' starts loading settings.
    ''' </summary>
    Private _configKey As String = StringResolver.ResolveString(253122025)
    Private _fontSizeLarge As Single = 20.0
    Private _fontSizeMedium As Single = 12.0
    Private _fontSizeSmall As Single = 16.0
    Private _baseValue As Single = 0

    ''' <summary>
    ''' The form starts in currency mode until something assigns another DisplayMode.
    ''' </summary>
    Private _displayMode As DisplayMode = DisplayMode.currency

    Private _statusColor As Color = Color.Black

    ''' <summary>
    ''' The parameterless constructor creates an unnamed mutex that no thread owns yet. It can only
    ''' coordinate threads inside this process, and the first WaitOne on it succeeds at once.
    ''' </summary>
    Private _singleInstanceMutex As New Mutex ' lock the worker thread

    ' refresh counter
    Private _selectedIndex As Integer = 0

    ''' <summary>
    ''' The field starts as Nothing, so code that reads it must handle the case where no device has
    ''' been set yet.
    ''' </summary>
    Private _device As BaseClasses.Device = Nothing

    ''' <summary>
    ''' There is no initializer, so the field holds the ChartMode member whose numeric value is zero
    ''' until it is assigned.
    ''' </summary>
    Private _selectedPeriod As ChartMode

    ' translate ui strings
    Private _translation As Translation = Nothing

    ' constructor
    Sub New()

        ' The translation is automatically set, but does not reload language.
        ' By creating a temporary SysConfig it forces the reload of language.
        Dim appConfig As New SysConfig.SysConfig
        ' Settings are loaded before getLocaleName is called on this same instance. The culture
        ' built from that name must be in place before InitializeComponent, so the date and time
        ' pickers it creates format with it; moving InitializeComponent above these lines would
        ' build the controls under the previous culture.
        appConfig.loadAppSettings()

        ' fix for force the set the culture info for convert WITHIN THE FORM the date format and time format
        Translation.SetDefaultCultureInfo(New System.Globalization.CultureInfo(appConfig.getLocaleName))

        ' drawing IO screen required for the app 
        InitializeComponent()


    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone. A container that was never created, and so is Nothing, is skipped as
            ' well.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The designer's controls under the names the code reads them by. The time pickers pair
    ' with the date pickers beside them: DateTimePicker1 with 2 (start), 3 with 4 (stop).
    Friend Function GetComboBox1() As System.Windows.Forms.ComboBox
        ' Each accessor returns the field's reference, not a new control, so whatever a caller
        ' changes acts directly on the control shown on this form.
        Return ComboBox1
    End Function

    ''' <summary>
    ''' Like every accessor here, it returns Nothing only if it is called before InitializeComponent
    ''' has assigned the field.
    ''' </summary>
    Friend Function GetComboBox2() As System.Windows.Forms.ComboBox
        Return ComboBox2
    End Function

    Friend Function GetButton9() As System.Windows.Forms.Button
        Return Button9
    End Function

    Friend Function GetButton10() As System.Windows.Forms.Button
        Return Button10
    End Function

    Friend Function GetButton11() As System.Windows.Forms.Button
        Return Button11
    End Function

    Friend Function GetButton12() As System.Windows.Forms.Button
        Return Button12
    End Function

    ''' <summary>
    ''' Callers get the live chart control and can draw curves into its panes and refresh it from
    ''' outside this class.
    ''' </summary>
    Friend Function GetZedGraphControl1() As ZedGraph.ZedGraphControl
        Return ZedGraphControl1
    End Function

    ''' <summary>
    ''' Stopping, starting or changing the interval through this reference changes the form's own
    ''' timer, since no separate instance is made.
    ''' </summary>
    Friend Function GetRefreshTimer() As System.Windows.Forms.Timer
        Return RefreshTimer
    End Function

    ''' <summary>
    ''' The theme, mode, unit and profile selectors are exposed one by one, each returning its
    ''' designer field unchanged.
    ''' </summary>
    Friend Function GetThemeComboBox() As System.Windows.Forms.ComboBox
        Return ThemeComboBox
    End Function

    Friend Function GetModeComboBox() As System.Windows.Forms.ComboBox
        Return ModeComboBox
    End Function

    Friend Function GetUnitComboBox() As System.Windows.Forms.ComboBox
        Return UnitComboBox
    End Function

    Friend Function GetProfileComboBox() As System.Windows.Forms.ComboBox
        Return ProfileComboBox
    End Function

    ''' <summary>
    ''' The method name differs from the field it returns, PictureBox1. Renaming or replacing that
    ''' field in the designer means updating this accessor.
    ''' </summary>
    Friend Function GetGaugePictureBox() As System.Windows.Forms.PictureBox
        Return PictureBox1
    End Function

    Friend Function GetLoadGaugeLabel() As System.Windows.Forms.Label
        Return LoadGaugeLabel
    End Function

    ''' <summary>
    ''' DateTimePicker2 and DateTimePicker4 keep their designer names here, while their partners 1
    ''' and 3 are reached through GetStartTimePicker and GetStopTimePicker.
    ''' </summary>
    Friend Function GetDateTimePicker2() As System.Windows.Forms.DateTimePicker
        Return DateTimePicker2
    End Function

    Friend Function GetDateTimePicker4() As System.Windows.Forms.DateTimePicker
        Return DateTimePicker4
    End Function

    ''' <summary>
    ''' This returns DateTimePicker1, so renaming that field in the designer breaks this accessor as
    ''' well.
    ''' </summary>
    Friend Function GetStartTimePicker() As System.Windows.Forms.DateTimePicker
        Return DateTimePicker1
    End Function

    Friend Function GetStopTimePicker() As System.Windows.Forms.DateTimePicker
        Return DateTimePicker3
    End Function

    ''' <summary>
    ''' The language selector is returned as is. The culture applied in the constructor was taken
    ''' from the saved settings, not from this box.
    ''' </summary>
    Friend Function GetLanguageComboBox() As System.Windows.Forms.ComboBox
        Return LanguageComboBox
    End Function

End Class
