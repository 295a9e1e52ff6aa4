''' <summary>
''' Holds one per-day result for a bank, keyed by mac, ip and bank. The day is split into year,
''' month and day integers, and the record also carries a Long value and two kwh integers. Each
''' set/get pair copies its value in or out unchanged.
''' </summary>
Public Class BankCAResult
    Private id As Integer
    Private mac As String
    Private ipadd As String
    Private bank As Integer
    ''' <summary>
    ''' Year, month and day are separate integers rather than a DateTime, so no combination is
    ''' checked. For example, month 13 or day 0 is stored as given, and all three read 0 until set.
    ''' </summary>
    Private year As Integer
    Private month As Integer
    Private day As Integer
    ''' <summary>
    ''' This is the only Long field, so it can hold values above 2,147,483,647. Narrowing such a
    ''' value from its getter to an Integer throws OverflowException.
    ''' </summary>
    Private bank_cxdegree As Long
    Private kwh_Energy As Integer
    Private kwh_Ece As Integer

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

    Public Sub setIp(ByVal ip As String)
        Me.ipadd = ip
    End Sub
    Public Function getIp() As String
        Return ipadd
    End Function

    Public Sub setBank(ByVal Bank As Integer)
        Me.bank = Bank
    End Sub
    Public Function getBank() As Integer
        Return bank
    End Function

    Public Sub setYear(ByVal year As Integer)
        Me.year = year
    End Sub
    Public Function getYear() As Integer
        Return year
    End Function

    Public Sub setMonth(ByVal month As Integer)
        Me.month = month
    End Sub
    Public Function getMonth() As Integer
        Return month
    End Function

    Public Sub setDay(ByVal day As Integer)
        Me.day = day
    End Sub
    Public Function getDay() As Integer
        Return day
    End Function

    Public Sub setBankCxdegree(ByVal cxdegree As Long)
        Me.bank_cxdegree = cxdegree
    End Sub
    Public Function getBankCxdegree() As Long
        Return bank_cxdegree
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


#End Region

End Class
