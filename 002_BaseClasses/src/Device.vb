''' <summary>
''' Holds the full record for one device. It carries identity (mac, ip, hostname, group name),
''' status, firmware and model strings, and current and voltage limits. It also keeps community,
''' location, contact and trap and syslog destination strings, temperature and humidity readings
''' with low and high bounds, and a block of kwh integers. Every member is a set/get pair that
''' copies its value in or out unchanged, so the object only carries data between the code that
''' fills it and the code that reads it. No method validates input, derives one field from another
''' or compares a reading with its bounds, and strings read Nothing and integers read 0 until set.
''' </summary>
Public Class Device

    Private id As Integer
    Private mac As String
    Private ip As String
    Private groupname As String
    ''' <summary>
    ''' The status and prevStatus fields are separate. setStatus does not copy the old status into
    ''' prevStatus, so code that needs the previous value must call setPrevStatus(getStatus())
    ''' before setStatus.
    ''' </summary>
    Private status As String

    ''' <summary>
    ''' This is an Integer rather than a Boolean, so any value is stored; nothing here restricts it
    ''' to 0 and 1.
    ''' </summary>
    Private forceUpdate As Integer
    Private hostname As String
    Private verFw As String
    Private model As String

    ''' <summary>
    ''' The maxCurrent, warning and critical fields are independent integers. No method checks that
    ''' warning stays below critical or that either stays below maxCurrent.
    ''' </summary>
    Private maxCurrent As Integer
    Private voltage As Integer
    Private warning As Integer
    Private critical As Integer

    Private community As String
    Private location As String
    Private contact As String
    Private prevStatus As String
    ''' <summary>
    ''' Both destination fields are kept as raw strings with no parsing or format check, so an empty
    ''' or malformed destination is stored as given.
    ''' </summary>
    Private trapDest As String
    Private syslogDest As String

    Private temperature As Integer
    Private humidity As Integer
    ''' <summary>
    ''' The low and high bounds are stored apart from the temperature and humidity readings and are
    ''' never compared with them. For example, setTempLow(30) with setTempHigh(20) is accepted, and
    ''' a reading of 25 is neither flagged nor clamped.
    ''' </summary>
    Private tempLow As Integer
    Private tempHigh As Integer
    Private humiLow As Integer
    Private humiHigh As Integer
    ''' <summary>
    ''' totalCurrent is set directly and is not derived from kwh_Current or from any BankCurrent
    ''' reading, so it agrees with them only if the caller keeps it so.
    ''' </summary>
    Private totalCurrent As Integer
    Private kwh_Voltage As Integer
    Private kwh_Frequency As Integer
    ''' <summary>
    ''' Every kwh field is an Integer and holds whole numbers only. A fractional quantity must
    ''' therefore already be scaled to an integer before its setter is called, because an implicit
    ''' conversion would round it.
    ''' </summary>
    Private kwh_PowerFactor As Integer
    Private kwh_ActivePower As Integer
    Private kwh_ApparentPower As Integer
    ''' <summary>
    ''' kwh_Energy and kwh_EnergyInit are two plain integers, and nothing subtracts one from the
    ''' other. Any difference must be computed by the caller; for example, values of 1500 and 1200
    ''' yield 300 only if the caller does 1500 - 1200.
    ''' </summary>
    Private kwh_Energy As Integer
    Private kwh_Current As Integer
    Private kwh_SubTotal As Integer
    Private kwh_Ecer As Integer
    Private kwh_EnergyInit As Integer

#Region "set/get Method"
    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    ''' <summary>
    ''' Setters take their arguments ByVal, and .NET strings are immutable, so later changes to the
    ''' caller's variable cannot alter the stored value.
    ''' </summary>
    Public Sub setMac(ByVal mac As String)
        Me.mac = mac
    End Sub
    Public Function getMac() As String
        Return mac
    End Function

    Public Sub setIp(ByVal ip As String)
        Me.ip = ip
    End Sub
    Public Function getIp() As String
        Return ip
    End Function

    Public Sub setGroupname(ByVal groupname As String)
        Me.groupname = groupname
    End Sub
    Public Function getGroupname() As String
        Return groupname
    End Function

    Public Sub setStatus(ByVal status As String)
        Me.status = status
    End Sub
    Public Function getStatus() As String
        Return status
    End Function

    Public Sub setForceUpdate(ByVal force As Integer)
        Me.forceUpdate = force
    End Sub
    Public Function getForceUpdate() As Integer
        Return forceUpdate
    End Function

    Public Sub setHostname(ByVal hostname As String)
        Me.hostname = hostname
    End Sub
    Public Function getHostname() As String
        Return hostname
    End Function

    Public Sub setVerFw(ByVal ver As String)
        Me.verFw = ver
    End Sub
    Public Function getVerFw() As String
        Return verFw
    End Function

    Public Sub setModel(ByVal model As String)
        Me.model = model
    End Sub
    Public Function getModel() As String
        Return model
    End Function

    Public Sub setMaxCurrent(ByVal maxCurrent As Integer)
        Me.maxCurrent = maxCurrent
    End Sub
    Public Function getMaxCurrent() As Integer
        Return maxCurrent
    End Function

    Public Sub setVoltage(ByVal voltage As Integer)
        Me.voltage = voltage
    End Sub
    Public Function getVoltage() As Integer
        Return voltage
    End Function

    ''' <summary>
    ''' setDevWarning and setDevCritical write the warning and critical fields; the Dev prefix
    ''' appears only in the method names.
    ''' </summary>
    Public Sub setDevWarning(ByVal warning As Integer)
        Me.warning = warning
    End Sub
    Public Function getDevWarning() As Integer
        Return warning
    End Function

    Public Sub setDevCritical(ByVal critical As Integer)
        Me.critical = critical
    End Sub
    Public Function getDevCritical() As Integer
        Return critical
    End Function

    Public Sub setCommunity(ByVal community As String)
        Me.community = community
    End Sub
    Public Function getCommunity() As String
        Return community
    End Function

    Public Sub setLocation(ByVal location As String)
        Me.location = location
    End Sub
    Public Function getLocation() As String
        Return location
    End Function

    Public Sub setContact(ByVal contact As String)
        Me.contact = contact
    End Sub
    Public Function getContact() As String
        Return contact
    End Function

    ''' <summary>
    ''' Only setPrevStatus writes prevStatus, so it changes only when a caller sets it explicitly.
    ''' </summary>
    Public Sub setPrevStatus(ByVal status As String)
        Me.prevStatus = status
    End Sub
    Public Function getPrevStatus() As String
        Return prevStatus
    End Function

    Public Sub setTrapDest(ByVal dest As String)
        Me.trapDest = dest
    End Sub
    Public Function getTrapDest() As String
        Return trapDest
    End Function

    Public Sub setSyslogDest(ByVal dest As String)
        Me.syslogDest = dest
    End Sub
    Public Function getSyslogDest() As String
        Return syslogDest
    End Function

    Public Sub setTemperature(ByVal temp As Integer)
        Me.temperature = temp
    End Sub
    Public Function getTemperature() As Integer
        Return temperature
    End Function

    Public Sub setHumidity(ByVal humi As Integer)
        Me.humidity = humi
    End Sub
    Public Function getHumidity() As Integer
        Return humidity
    End Function

    Public Sub setTempLow(ByVal low As Integer)
        Me.tempLow = low
    End Sub
    Public Function getTempLow() As Integer
        Return tempLow
    End Function

    Public Sub setTempHigh(ByVal high As Integer)
        Me.tempHigh = high
    End Sub
    Public Function getTempHigh() As Integer
        Return tempHigh
    End Function

    Public Sub setHumiLow(ByVal low As Integer)
        Me.humiLow = low
    End Sub
    Public Function getHumiLow() As Integer
        Return humiLow
    End Function

    Public Sub setHumiHigh(ByVal high As Integer)
        Me.humiHigh = high
    End Sub
    Public Function getHumiHigh() As Integer
        Return humiHigh
    End Function

    Public Sub setTotalCurrent(ByVal val As Integer)
        Me.totalCurrent = val
    End Sub
    Public Function getTotalCurrent() As Integer
        Return totalCurrent
    End Function

    Public Sub setKwhVoltage(ByVal val As Integer)
        Me.kwh_Voltage = val
    End Sub
    Public Function getKwhVoltage() As Integer
        Return kwh_Voltage
    End Function
    Public Sub setKwhFrequency(ByVal val As Integer)
        Me.kwh_Frequency = val
    End Sub
    Public Function getKwhFrequency() As Integer
        Return kwh_Frequency
    End Function

    Public Sub setKwhPowerFactor(ByVal val As Integer)
        Me.kwh_PowerFactor = val
    End Sub
    Public Function getKwhPowerFactor() As Integer
        Return kwh_PowerFactor
    End Function

    Public Sub setKwhActivePower(ByVal val As Integer)
        Me.kwh_ActivePower = val
    End Sub
    Public Function getKwhActivePower() As Integer
        Return kwh_ActivePower
    End Function
    Public Sub setKwhApparentPower(ByVal val As Integer)
        Me.kwh_ApparentPower = val
    End Sub
    Public Function getKwhApparentPower() As Integer
        Return kwh_ApparentPower
    End Function
    Public Sub setKwhEnergy(ByVal val As Integer)
        Me.kwh_Energy = val
    End Sub
    Public Function getKwhEnergy() As Integer
        Return kwh_Energy
    End Function
    Public Sub setKwhCurrent(ByVal val As Integer)
        Me.kwh_Current = val
    End Sub
    Public Function getKwhCurrent() As Integer
        Return kwh_Current
    End Function
    Public Sub setKwhSubTotal(ByVal val As Integer)
        Me.kwh_SubTotal = val
    End Sub
    Public Function getKwhSubTotal() As Integer
        Return kwh_SubTotal
    End Function
    Public Sub setKwhECER(ByVal val As Integer)
        Me.kwh_Ecer = val
    End Sub
    Public Function getKwhECER() As Integer
        Return kwh_Ecer
    End Function
    Public Sub setKwhEnergyInit(ByVal val As Integer)
        Me.kwh_EnergyInit = val
    End Sub
    Public Function getKwhEnergyInit() As Integer
        Return kwh_EnergyInit
    End Function

#End Region

End Class
