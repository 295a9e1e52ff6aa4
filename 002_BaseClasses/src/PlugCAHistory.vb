''' <summary>
''' Holds one timestamped reading for a unit identified by mac, bank and offset, with a separate
''' Integer current for each of eight plugs numbered 1 to 8. Every field has its own set/get pair,
''' and there is no indexed accessor here, so callers pick the plug by method name (setPlug3Current,
''' getPlug3Current and so on).
''' </summary>
Public Class PlugCAHistory
    Private id As Integer
    Private mac As String
    Private bank As Integer
    ''' <summary>
    ''' offset is read and written through setPlugOffset/getPlugOffset, not through methods named
    ''' after the field.
    ''' </summary>
    Private offset As Integer
    Private stamp As DateTime
    ''' <summary>
    ''' The eight plug currents start at 0, so a plug that was never set cannot be told apart from
    ''' one set to 0.
    ''' </summary>
    Private plug1Current As Integer
    Private plug2Current As Integer
    Private plug3Current As Integer
    Private plug4Current As Integer
    Private plug5Current As Integer
    Private plug6Current As Integer
    Private plug7Current As Integer
    Private plug8Current As Integer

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

    ''' <summary>
    ''' Visual Basic names are not case-sensitive, so the parameter Bank hides the field bank;
    ''' Me.bank is what reaches the field, and without Me the parameter would be assigned to itself.
    ''' </summary>
    Public Sub setBank(ByVal Bank As Integer)
        Me.bank = Bank
    End Sub
    Public Function getBank() As Integer
        Return bank
    End Function

    Public Sub setPlugOffset(ByVal offset As Integer)
        Me.offset = offset
    End Sub
    Public Function getPlugOffset() As Integer
        Return offset
    End Function

    Public Sub setTimeStamp(ByVal stamp As DateTime)
        Me.stamp = stamp
    End Sub
    Public Function getTimeStamp() As DateTime
        Return stamp
    End Function

    Public Sub setPlug1Current(ByVal current As Integer)
        Me.plug1Current = current
    End Sub
    Public Function getPlug1Current() As Integer
        Return plug1Current
    End Function

    Public Sub setPlug2Current(ByVal current As Integer)
        Me.plug2Current = current
    End Sub
    Public Function getPlug2Current() As Integer
        Return plug2Current
    End Function

    Public Sub setPlug3Current(ByVal current As Integer)
        Me.plug3Current = current
    End Sub
    Public Function getPlug3Current() As Integer
        Return plug3Current
    End Function

    Public Sub setPlug4Current(ByVal current As Integer)
        Me.plug4Current = current
    End Sub
    Public Function getPlug4Current() As Integer
        Return plug4Current
    End Function

    Public Sub setPlug5Current(ByVal current As Integer)
        Me.plug5Current = current
    End Sub
    Public Function getPlug5Current() As Integer
        Return plug5Current
    End Function

    Public Sub setPlug6Current(ByVal current As Integer)
        Me.plug6Current = current
    End Sub
    Public Function getPlug6Current() As Integer
        Return plug6Current
    End Function

    Public Sub setPlug7Current(ByVal current As Integer)
        Me.plug7Current = current
    End Sub
    Public Function getPlug7Current() As Integer
        Return plug7Current
    End Function

    Public Sub setPlug8Current(ByVal current As Integer)
        Me.plug8Current = current
    End Sub
    Public Function getPlug8Current() As Integer
        Return plug8Current
    End Function
End Class
