''' <summary>
''' Holds one timestamped reading for a bank, identified by mac and bank number, with a current
''' value, temperature, humidity and three kwh integers. Each set/get pair stores and returns its
''' field as given. No method derives one field from another or checks ranges. BankCAHistoryLog
''' inherits every member here, so a change to these members also changes that class.
''' </summary>
Public Class BankCAHistory
    Private id As Integer
    Private mac As String
    Private bank As Integer
    ''' <summary>
    ''' DateTime is a value type, so until setTimeStamp runs, getTimeStamp returns DateTime.MinValue
    ''' rather than Nothing.
    ''' </summary>
    Private timestamp As DateTime
    Private bank_current As Integer
    Private temperature As Integer
    Private humidity As Integer
    ''' <summary>
    ''' The three kwh fields are independent integers: setting one leaves the others untouched, and
    ''' nothing sums or scales them.
    ''' </summary>
    Private kwh_Energy As Integer
    Private kwh_Ece As Integer
    Private kwh_Voltage As Integer
#Region "set/get Method"
    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    Public Sub setMac(ByVal mac As String)
        Me.mac = mac
    End Sub
    Public Function getMac() As String
        Return mac
    End Function

    Public Sub setBank(ByVal Bank As Integer)
        Me.bank = Bank
    End Sub
    Public Function getBank() As Integer
        Return bank
    End Function

    Public Sub setTimeStamp(ByVal stamp As DateTime)
        Me.timestamp = stamp
    End Sub
    Public Function getTimeStamp() As DateTime
        Return timestamp
    End Function

    Public Sub setBankCurrent(ByVal current As Integer)
        Me.bank_current = current
    End Sub
    Public Function getBankCurrent() As Integer
        Return bank_current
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

    Public Sub setKwhEnergy(ByVal energy As Integer)
        Me.kwh_Energy = energy
    End Sub
    Public Function getKwhEnergy() As Integer
        Return kwh_Energy
    End Function
    Public Sub setKwhEce(ByVal ece As Integer)
        Me.kwh_Ece = ece
    End Sub
    Public Function getKwhEce() As Integer
        Return kwh_Ece
    End Function
    Public Sub setKwhVoltage(ByVal volt As Integer)
        Me.kwh_Voltage = volt
    End Sub
    Public Function getKwhVoltage() As Integer
        Return kwh_Voltage
    End Function

#End Region

End Class
