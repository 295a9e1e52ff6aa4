''' <summary>
''' Holds per-day Long Cxdegree values for the eight plugs of one unit, identified by mac, ip, bank
''' and offset, with the day split into year, month and day. Each plug value can be reached in two
''' ways: through the indexed setPlugCxdegree/getPlugCxdegree pair, which takes a plug number from 1
''' to 8, or through the eight named setPlugNCxdegree/getPlugNCxdegree pairs. Both ways read and
''' write the same eight fields, so a value set one way is seen the other way.
''' </summary>
Public Class PlugCAResult
    Private id As Integer
    Private mac As String
    ''' <summary>
    ''' ip appears in this class but not in PlugCAHistory or PlugCurrent, which identify a unit by
    ''' mac, bank and offset only.
    ''' </summary>
    Private ip As String
    Private bank As Integer
    Private offset As Integer

    ''' <summary>
    ''' As in GroupCAResult, the three date parts are stored without any check that they form a real
    ''' date.
    ''' </summary>
    Private year As Integer
    Private month As Integer
    Private day As Integer

    Private plug1Cxdegree As Long
    Private plug2Cxdegree As Long
    Private plug3Cxdegree As Long
    Private plug4Cxdegree As Long
    Private plug5Cxdegree As Long
    Private plug6Cxdegree As Long
    Private plug7Cxdegree As Long
    Private plug8Cxdegree As Long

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

    Public Sub setBank(ByVal bank As Integer)
        Me.bank = bank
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

    Public Sub setIp(ByVal ip As String)
        Me.ip = ip
    End Sub
    Public Function getIp() As String
        Return ip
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

    ''' <summary>
    ''' Plugs are numbered from 1. A plug outside 1 to 8 matches no Case, so the call returns
    ''' without storing anything and without raising an error. For example, setPlugCxdegree(8, 500)
    ''' sets plug8Cxdegree, while setPlugCxdegree(0, 500) changes nothing.
    ''' </summary>
    Public Sub setPlugCxdegree(ByVal plug As Integer, ByVal cxdegree As Long)
        Select Case plug
            ' Each case writes the field directly instead of calling the matching named setter, so
            ' any code added to a named setter would be skipped by this path.
            Case 1
                Me.plug1Cxdegree = cxdegree
            Case 2
                Me.plug2Cxdegree = cxdegree
            Case 3
                Me.plug3Cxdegree = cxdegree
            Case 4
                Me.plug4Cxdegree = cxdegree
            Case 5
                Me.plug5Cxdegree = cxdegree
            Case 6
                Me.plug6Cxdegree = cxdegree
            Case 7
                Me.plug7Cxdegree = cxdegree
            Case 8
                Me.plug8Cxdegree = cxdegree
        End Select
    End Sub

    Public Function getPlugCxdegree(ByVal plug As Integer) As Long
        Select Case plug
            Case 1
                Return plug1Cxdegree
            Case 2
                Return plug2Cxdegree
            Case 3
                Return plug3Cxdegree
            Case 4
                Return plug4Cxdegree
            Case 5
                Return plug5Cxdegree
            Case 6
                Return plug6Cxdegree
            Case 7
                Return plug7Cxdegree
            Case 8
                Return plug8Cxdegree
            ' Nothing converted to Long is 0, so an out-of-range plug such as 9 returns 0, which
            ' is the same value as a plug that was never set or was set to 0.
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The named accessors below use the same fields as the indexed pair above; setPlug2Cxdegree(x)
    ''' has the same effect as setPlugCxdegree(2, x).
    ''' </summary>
    Public Sub setPlug1Cxdegree(ByVal cxdegree As Long)
        Me.plug1Cxdegree = cxdegree
    End Sub
    Public Function getPlug1Cxdegree() As Long
        Return plug1Cxdegree
    End Function

    Public Sub setPlug2Cxdegree(ByVal cxdegree As Long)
        Me.plug2Cxdegree = cxdegree
    End Sub
    Public Function getPlug2Cxdegree() As Long
        Return plug2Cxdegree
    End Function

    Public Sub setPlug3Cxdegree(ByVal cxdegree As Long)
        Me.plug3Cxdegree = cxdegree
    End Sub
    Public Function getPlug3Cxdegree() As Long
        Return plug3Cxdegree
    End Function

    Public Sub setPlug4Cxdegree(ByVal cxdegree As Long)
        Me.plug4Cxdegree = cxdegree
    End Sub
    Public Function getPlug4Cxdegree() As Long
        Return plug4Cxdegree
    End Function

    Public Sub setPlug5Cxdegree(ByVal cxdegree As Long)
        Me.plug5Cxdegree = cxdegree
    End Sub
    Public Function getPlug5Cxdegree() As Long
        Return plug5Cxdegree
    End Function

    Public Sub setPlug6Cxdegree(ByVal cxdegree As Long)
        Me.plug6Cxdegree = cxdegree
    End Sub
    Public Function getPlug6Cxdegree() As Long
        Return plug6Cxdegree
    End Function

    Public Sub setPlug7Cxdegree(ByVal cxdegree As Long)
        Me.plug7Cxdegree = cxdegree
    End Sub
    Public Function getPlug7Cxdegree() As Long
        Return plug7Cxdegree
    End Function

    Public Sub setPlug8Cxdegree(ByVal cxdegree As Long)
        Me.plug8Cxdegree = cxdegree
    End Sub
    Public Function getPlug8Cxdegree() As Long
        Return plug8Cxdegree
    End Function
End Class
