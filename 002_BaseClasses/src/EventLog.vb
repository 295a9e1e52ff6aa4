' Holds one event record: mac, ip, hostname, bank, plug, a timestamp, description text, a current
' value and an integer event type. It also defines TYPES, the named codes for that event type.
' Each set/get pair stores or returns its field unchanged.
Imports Microsoft.VisualBasic
Imports System

Public Class EventLog

    ''' <summary>
    ''' The values run from 0 to 4 and then jump to 999. Code that range-checks or indexes by these
    ''' codes must treat 999 separately rather than assuming a contiguous range.
    ''' </summary>
    Public Enum TYPES
        NORMAL = 0
        WARNING = 1
        CRITICAL = 2
        UNREACHABLE = 3
        SNMPTRAP = 4
        UNKNOWN = 999
    End Enum

    Private id As Integer
    Private mac As String
    Private ip As String
    Private hostname As String
    Private bank As Integer
    Private plug As Integer
    Private timestamp As DateTime
    Private description As String
    Private current As Integer
    ''' <summary>
    ''' The event type is stored as an Integer rather than as TYPES, so callers convert with
    ''' CInt(TYPES.WARNING) to set it and with CType(value, TYPES) to compare. setEventType accepts
    ''' any integer, including codes outside the enumeration. Until set, the field reads 0, which
    ''' equals TYPES.NORMAL.
    ''' </summary>
    Private event_type As Integer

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
        Me.ip = ip
    End Sub
    Public Function getIp() As String
        Return ip
    End Function

    Public Sub setHostname(ByVal hostname As String)
        Me.hostname = hostname
    End Sub
    Public Function getHostname() As String
        Return hostname
    End Function

    Public Sub setBank(ByVal bank As Integer)
        Me.bank = bank
    End Sub
    Public Function getBank() As Integer
        Return bank
    End Function

    Public Sub setPlug(ByVal plug As Integer)
        Me.plug = plug
    End Sub
    Public Function getPlug() As Integer
        Return plug
    End Function

    Public Sub setTimeStamp(ByVal stamp As DateTime)
        Me.timestamp = stamp
    End Sub
    Public Function getTimeStamp() As DateTime
        Return timestamp
    End Function

    Public Sub setDescription(ByVal description As String)
        Me.description = description
    End Sub
    Public Function getDescription() As String
        Return description
    End Function

    Public Sub setCurrent(ByVal current As Integer)
        Me.current = current
    End Sub
    Public Function getCurrent() As Integer
        Return current
    End Function

    Public Sub setEventType(ByVal type As Integer)
        Me.event_type = type
    End Sub
    Public Function getEventType() As Integer
        Return event_type
    End Function

#End Region

End Class
