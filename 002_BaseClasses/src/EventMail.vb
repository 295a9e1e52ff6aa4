''' <summary>
''' Holds one mail record: its own id, an eid integer, a recipient string, and subject and content
''' text. Each field is reached through a set/get pair that stores the value unchanged.
''' </summary>
Public Class EventMail
    Private id As Integer
    ''' <summary>
    ''' The eid field is a plain integer with no reference to any object, so nothing here checks
    ''' that it matches an existing record.
    ''' </summary>
    Private eid As Integer
    Private recipient As String
    Private subject As String
    Private content As String

#Region "set/get Method"
    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    Public Sub setEid(ByVal eid As Integer)
        Me.eid = eid
    End Sub
    Public Function getEid() As Integer
        Return eid
    End Function

    Public Sub setRecipient(ByVal recipient As String)
        Me.recipient = recipient
    End Sub
    Public Function getRecipient() As String
        Return recipient
    End Function

    Public Sub setSubject(ByVal subject As String)
        Me.subject = subject
    End Sub
    Public Function getSubject() As String
        Return subject
    End Function

    Public Sub setContent(ByVal content As String)
        Me.content = content
    End Sub
    Public Function getContent() As String
        Return content
    End Function
#End Region

End Class
