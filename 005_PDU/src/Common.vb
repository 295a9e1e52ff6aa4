Enum DEVICE_STATUS As Integer
    NORMAL
    WARNING
    CRITICAL
    UNREACHABLE
End Enum

Enum PAGE_OPERATION As Integer
    FIRST_PAGE = 1
    PREV_PAGE
    NEXT_PAGE
    LAST_PAGE
End Enum

Enum RmRangeSelType As Integer
    GROUP
    DEVICE
    UNKNOWN
End Enum

Enum AccessType As Integer
    DEACTIVATED = 0
    READ = 1
    READWRITE = 2
End Enum

' EasyModeForm.DeviceView.vb and EasyModeForm.ChartsAndTick/.PowerAndCombos.vb name the same
' display modes differently; each alias is one mode: both dispatches (EasyModeForm.DeviceView.vb,
' updateGauges) call the same handler.
Enum DisplayMode As Integer
    NORMAL
    CHARTS
    ATS_INFO
    ENERGY_CHART
    CURRENT_CHART
    COMBO_REQUEST = NORMAL
    GT_TEMP = CHARTS
    GT_HUMI = ATS_INFO
    GT_KWH = ENERGY_CHART
    ENERGY_GAUGE = CURRENT_CHART
    GAUGE_STATUS_NORMAL = CURRENT_CHART
    currency = NORMAL
End Enum

' In the order of the chart combo's items.
Enum ChartMode As Integer
    Current
    Voltage
    Energy
End Enum

' In the order of the graph combo's items (MainForm.DevicesAndLogs.vb).
Enum GraphType As Integer
    BankCurrent
    Temperature
    Humidity
End Enum
