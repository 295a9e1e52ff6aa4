''' <summary>
''' Holds one set of values keyed by an integer id and a mac string: a status string, a primary
''' input number, two input id strings, two integer thresholds, and a model name and number. Every
''' field is private and is reached only through a matching set/get pair that stores or returns the
''' value unchanged, with no validation, trimming or null check. Fields start at the language
''' defaults, so string getters return Nothing and integer getters return 0 until their setter runs.
''' The object is mutable, and a setter can be called any number of times; the last value wins.
''' </summary>
Public Class AtsInfo
    Private id As Integer
    Private mac As String
    Private ats_status As String
    Private ats_primaryInput As Integer
    Private ats_inputAId As String
    Private ats_inputBId As String
    ''' <summary>
    ''' Nothing relates threshold1 to threshold2 here, so either one may be the larger.
    ''' </summary>
    Private ats_threshold1 As Integer
    Private ats_threshold2 As Integer
    Private ats_modelName As String
    Private ats_modelNumber As String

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

    Public Sub setStatus(ByVal status As String)
        Me.ats_status = status
    End Sub
    Public Function getStatus() As String
        Return ats_status
    End Function

    Public Sub setPrimaryInput(ByVal input As Integer)
        Me.ats_primaryInput = input
    End Sub
    Public Function getPrimaryInput() As Integer
        Return ats_primaryInput
    End Function

    Public Sub setInputAId(ByVal id As String)
        Me.ats_inputAId = id
    End Sub
    Public Function getInputAId() As String
        Return ats_inputAId
    End Function

    Public Sub setInputBId(ByVal id As String)
        Me.ats_inputBId = id
    End Sub
    Public Function getInputBId() As String
        Return ats_inputBId
    End Function

    Public Sub setThreshold1(ByVal val As Integer)
        Me.ats_threshold1 = val
    End Sub
    Public Function getThreshold1() As Integer
        Return ats_threshold1
    End Function

    Public Sub setThreshold2(ByVal val As Integer)
        Me.ats_threshold2 = val
    End Sub
    Public Function getThreshold2() As Integer
        Return ats_threshold2
    End Function

    Public Sub setModelName(ByVal model As String)
        Me.ats_modelName = model
    End Sub
    Public Function getModelName() As String
        Return ats_modelName
    End Function
    Public Sub setModelNumber(ByVal model As String)
        Me.ats_modelNumber = model
    End Sub
    Public Function getModelNumber() As String
        Return ats_modelNumber
    End Function
#End Region

End Class
