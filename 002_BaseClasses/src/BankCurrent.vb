''' <summary>
''' Holds the state of one bank: a timestamped current reading, warning and critical levels,
''' voltage, model name and number, an identify string, a bank number and a status string. Every
''' member is a set/get pair that stores or returns its field unchanged. Nothing compares the
''' reading with the levels or sets the status, so any such check is left to the code using the
''' object.
''' </summary>
Public Class BankCurrent

    Private id As Integer
    Private mac As String
    ''' <summary>
    ''' The bank and bank_number fields are two separate integers. Setting one does not change the
    ''' other, so a caller filling both must set each one.
    ''' </summary>
    Private bank As Integer
    Private timestamp As DateTime
    Private bank_current As Integer
    ''' <summary>
    ''' Warning and critical are stored independently, with no ordering enforced. For example,
    ''' setBankWarning(20) after setBankCritical(16) keeps both values as given.
    ''' </summary>
    Private bank_warning As Integer
    Private bank_critical As Integer
    Private bank_voltage As Integer
    Private bank_modelname As String
    Private bank_modelno As String
    Private bank_identify As String
    Private bank_number As Integer
    ''' <summary>
    ''' Status is free text, not tied to EventLog.TYPES or any other enumeration, and it reads
    ''' Nothing until set.
    ''' </summary>
    Private bank_status As String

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

    Public Sub setBankWarning(ByVal warning As Integer)
        Me.bank_warning = warning
    End Sub
    Public Function getBankWarning() As Integer
        Return bank_warning
    End Function

    Public Sub setBankCritical(ByVal critical As Integer)
        Me.bank_critical = critical
    End Sub
    Public Function getBankCritical() As Integer
        Return bank_critical
    End Function

    Public Sub setBankVoltage(ByVal voltage As Integer)
        Me.bank_voltage = voltage
    End Sub
    Public Function getBankVoltage() As Integer
        Return bank_voltage
    End Function

    Public Sub setBankModelName(ByVal modelname As String)
        Me.bank_modelname = modelname
    End Sub
    Public Function getBankModelName() As String
        Return bank_modelname
    End Function

    Public Sub setBankModelNo(ByVal modelno As String)
        Me.bank_modelno = modelno
    End Sub
    Public Function getBankModelNo() As String
        Return bank_modelno
    End Function

    Public Sub setBankIdentify(ByVal identify As String)
        Me.bank_identify = identify
    End Sub
    Public Function getBankIdentify() As String
        Return bank_identify
    End Function

    Public Sub setBankNumber(ByVal number As Integer)
        Me.bank_number = number
    End Sub
    Public Function getBankNumber() As Integer
        Return bank_number
    End Function

    Public Sub setBankStatus(ByVal status As String)
        Me.bank_status = status
    End Sub
    Public Function getBankStatus() As String
        Return bank_status
    End Function

#End Region

End Class
