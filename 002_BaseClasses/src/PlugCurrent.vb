''' <summary>
''' Holds one reading for a unit identified by mac, bank and offset at a DateTime stamp, with an
''' Integer current, a status string and a config string for each of eight plugs numbered 1 to 8.
''' Callers can use the twenty-four named per-plug set/get pairs directly, or the indexed
''' setPlugX/getPlugX methods, which take a plug number and forward to the named accessor for that
''' plug. Because the indexed methods go through the named ones, any change to a named accessor also
''' changes what the indexed path does. The indexed setters ignore plug numbers outside 1 to 8, and
''' the indexed getters answer them with a fixed value.
''' </summary>
Public Class PlugCurrent
    Private id As Integer
    Private mac As String
    Private bank As Integer
    Private offset As Integer
    ''' <summary>
    ''' stamp is a DateTime structure, so before setTimeStamp runs it reads DateTime.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Private stamp As DateTime

    ''' <summary>
    ''' Each plug has three fields grouped together; the currents start at 0, and the status and
    ''' config strings start as Nothing until they are set.
    ''' </summary>
    Private plug1Current As Integer
    Private plug1Status As String
    Private plug1Config As String

    Private plug2Current As Integer
    Private plug2Status As String
    Private plug2Config As String

    Private plug3Current As Integer
    Private plug3Status As String
    Private plug3Config As String

    Private plug4Current As Integer
    Private plug4Status As String
    Private plug4Config As String

    Private plug5Current As Integer
    Private plug5Status As String
    Private plug5Config As String

    Private plug6Current As Integer
    Private plug6Status As String
    Private plug6Config As String

    Private plug7Current As Integer
    Private plug7Status As String
    Private plug7Config As String

    Private plug8Current As Integer
    Private plug8Status As String
    Private plug8Config As String

    ''' <summary>
    ''' Me.id is required because the parameter id has the same name as the field; without Me the
    ''' assignment would target the parameter.
    ''' </summary>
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
    ''' The parameter Bank hides the field bank because Visual Basic names ignore case, so Me.bank
    ''' is needed to store the value in the field.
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

    ''' <summary>
    ''' The status is stored exactly as passed, including Nothing or an empty string; nothing here
    ''' checks it against a fixed set of values.
    ''' </summary>
    Public Sub setPlug1Status(ByVal status As String)
        Me.plug1Status = status
    End Sub
    Public Function getPlug1Status() As String
        Return plug1Status
    End Function

    Public Sub setPlug1Config(ByVal config As String)
        Me.plug1Config = config
    End Sub
    Public Function getPlug1Config() As String
        Return plug1Config
    End Function

    Public Sub setPlug2Current(ByVal current As Integer)
        Me.plug2Current = current
    End Sub
    Public Function getPlug2Current() As Integer
        Return plug2Current
    End Function

    Public Sub setPlug2Status(ByVal status As String)
        Me.plug2Status = status
    End Sub
    Public Function getPlug2Status() As String
        Return plug2Status
    End Function

    Public Sub setPlug2Config(ByVal config As String)
        Me.plug2Config = config
    End Sub
    Public Function getPlug2Config() As String
        Return plug2Config
    End Function

    Public Sub setPlug3Current(ByVal current As Integer)
        Me.plug3Current = current
    End Sub
    Public Function getPlug3Current() As Integer
        Return plug3Current
    End Function

    Public Sub setPlug3Status(ByVal status As String)
        Me.plug3Status = status
    End Sub
    Public Function getPlug3Status() As String
        Return plug3Status
    End Function

    Public Sub setPlug3Config(ByVal config As String)
        Me.plug3Config = config
    End Sub
    Public Function getPlug3Config() As String
        Return plug3Config
    End Function

    Public Sub setPlug4Current(ByVal current As Integer)
        Me.plug4Current = current
    End Sub
    Public Function getPlug4Current() As Integer
        Return plug4Current
    End Function

    Public Sub setPlug4Status(ByVal status As String)
        Me.plug4Status = status
    End Sub
    Public Function getPlug4Status() As String
        Return plug4Status
    End Function

    Public Sub setPlug4Config(ByVal config As String)
        Me.plug4Config = config
    End Sub
    Public Function getPlug4Config() As String
        Return plug4Config
    End Function


    Public Sub setPlug5Current(ByVal current As Integer)
        Me.plug5Current = current
    End Sub
    Public Function getPlug5Current() As Integer
        Return plug5Current
    End Function

    Public Sub setPlug5Status(ByVal status As String)
        Me.plug5Status = status
    End Sub
    Public Function getPlug5Status() As String
        Return plug5Status
    End Function

    Public Sub setPlug5Config(ByVal config As String)
        Me.plug5Config = config
    End Sub
    Public Function getPlug5Config() As String
        Return plug5Config
    End Function

    Public Sub setPlug6Current(ByVal current As Integer)
        Me.plug6Current = current
    End Sub
    Public Function getPlug6Current() As Integer
        Return plug6Current
    End Function

    Public Sub setPlug6Status(ByVal status As String)
        Me.plug6Status = status
    End Sub
    Public Function getPlug6Status() As String
        Return plug6Status
    End Function

    Public Sub setPlug6Config(ByVal config As String)
        Me.plug6Config = config
    End Sub
    Public Function getPlug6Config() As String
        Return plug6Config
    End Function

    Public Sub setPlug7Current(ByVal current As Integer)
        Me.plug7Current = current
    End Sub
    Public Function getPlug7Current() As Integer
        Return plug7Current
    End Function

    Public Sub setPlug7Status(ByVal status As String)
        Me.plug7Status = status
    End Sub
    Public Function getPlug7Status() As String
        Return plug7Status
    End Function

    Public Sub setPlug7Config(ByVal config As String)
        Me.plug7Config = config
    End Sub
    Public Function getPlug7Config() As String
        Return plug7Config
    End Function

    Public Sub setPlug8Current(ByVal current As Integer)
        Me.plug8Current = current
    End Sub
    Public Function getPlug8Current() As Integer
        Return plug8Current
    End Function

    Public Sub setPlug8Status(ByVal status As String)
        Me.plug8Status = status
    End Sub
    Public Function getPlug8Status() As String
        Return plug8Status
    End Function

    Public Sub setPlug8Config(ByVal config As String)
        Me.plug8Config = config
    End Sub
    Public Function getPlug8Config() As String
        Return plug8Config
    End Function

    ''' <summary>
    ''' Forwards to setPlugNStatus for a plug N from 1 to 8. Any other number, including 0 and
    ''' negatives, matches no Case, and the call does nothing. For example, setPlugXStatus(4, s)
    ''' ends in setPlug4Status(s).
    ''' </summary>
    Public Sub setPlugXStatus(ByVal plug As Integer, ByVal status As String)
        Select Case plug
            Case 1 : setPlug1Status(status)
            Case 2 : setPlug2Status(status)
            Case 3 : setPlug3Status(status)
            Case 4 : setPlug4Status(status)
            Case 5 : setPlug5Status(status)
            Case 6 : setPlug6Status(status)
            Case 7 : setPlug7Status(status)
            Case 8 : setPlug8Status(status)
        End Select
    End Sub

    ''' <summary>
    ''' Reads through getPlugNStatus rather than the field, so it returns whatever the named getter
    ''' returns for that plug.
    ''' </summary>
    Public Function getPlugXStatus(ByVal plug As Integer) As String
        Select Case plug
            Case 1 : Return getPlug1Status()
            Case 2 : Return getPlug2Status()
            Case 3 : Return getPlug3Status()
            Case 4 : Return getPlug4Status()
            Case 5 : Return getPlug5Status()
            Case 6 : Return getPlug6Status()
            Case 7 : Return getPlug7Status()
            Case 8 : Return getPlug8Status()
            ' An out-of-range plug returns Nothing, which for a String is a null reference. This
            ' is the same result as a valid plug whose status was never set.
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Uses the same dispatch as setPlugXStatus: plugs 1 to 8 go to setPlugNCurrent, and any other
    ''' number is dropped without an error.
    ''' </summary>
    Public Sub setPlugXCurrent(ByVal plug As Integer, ByVal current As Integer)
        Select Case plug
            Case 1 : setPlug1Current(current)
            Case 2 : setPlug2Current(current)
            Case 3 : setPlug3Current(current)
            Case 4 : setPlug4Current(current)
            Case 5 : setPlug5Current(current)
            Case 6 : setPlug6Current(current)
            Case 7 : setPlug7Current(current)
            Case 8 : setPlug8Current(current)
        End Select
    End Sub

    ''' <summary>
    ''' For example, after setPlugXCurrent(3, 120), getPlugXCurrent(3) returns 120 by way of
    ''' getPlug3Current, while getPlugXCurrent(9) returns -1.
    ''' </summary>
    Public Function getPlugXCurrent(ByVal plug As Integer) As Integer
        Select Case plug
            Case 1 : Return getPlug1Current()
            Case 2 : Return getPlug2Current()
            Case 3 : Return getPlug3Current()
            Case 4 : Return getPlug4Current()
            Case 5 : Return getPlug5Current()
            Case 6 : Return getPlug6Current()
            Case 7 : Return getPlug7Current()
            Case 8 : Return getPlug8Current()
            ' Here -1 marks an out-of-range plug, unlike the status and config getters, which
            ' return Nothing. Because currents are signed Integers, a plug explicitly set to -1
            ' gives the same answer, and an unset valid plug gives 0 rather than -1.
            Case Else : Return -1
        End Select
    End Function

    ''' <summary>
    ''' Plugs 1 to 8 go to setPlugNConfig; any other number leaves every config field unchanged.
    ''' </summary>
    Public Sub setPlugXConfig(ByVal plug As Integer, ByVal config As String)
        Select Case plug
            Case 1 : setPlug1Config(config)
            Case 2 : setPlug2Config(config)
            Case 3 : setPlug3Config(config)
            Case 4 : setPlug4Config(config)
            Case 5 : setPlug5Config(config)
            Case 6 : setPlug6Config(config)
            Case 7 : setPlug7Config(config)
            Case 8 : setPlug8Config(config)
        End Select
    End Sub

    ''' <summary>
    ''' For example, setPlugXConfig(6, c) followed by getPlugXConfig(6) returns c through
    ''' getPlug6Config.
    ''' </summary>
    Public Function getPlugXConfig(ByVal plug As Integer) As String
        Select Case plug
            Case 1 : Return getPlug1Config()
            Case 2 : Return getPlug2Config()
            Case 3 : Return getPlug3Config()
            Case 4 : Return getPlug4Config()
            Case 5 : Return getPlug5Config()
            Case 6 : Return getPlug6Config()
            Case 7 : Return getPlug7Config()
            Case 8 : Return getPlug8Config()
            ' As with status, an out-of-range plug and an unset valid plug both yield Nothing, so
            ' a caller cannot tell them apart from the return value alone.
            Case Else : Return Nothing
        End Select
    End Function


End Class
