''' <summary>
''' Holds a user's id, username, password string and enable flag, each behind a plain set/get pair
''' with no conversion.
''' </summary>
Public Class User
    Private id As Integer
    Private username As String
    Private password As String
    ''' <summary>
    ''' enable is a Boolean, so a User whose setEnable was never called reads False.
    ''' </summary>
    Private enable As Boolean

    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    Public Sub setUsername(ByVal username As String)
        Me.username = username
    End Sub
    Public Function getUsername() As String
        Return username
    End Function

    ''' <summary>
    ''' Password and password are the same name to Visual Basic, so Me.password is what selects the
    ''' field.
    ''' </summary>
    Public Sub setPassword(ByVal Password As String)
        Me.password = Password
    End Sub
    Public Function getPassword() As String
        Return password
    End Function

    Public Sub setEnable(ByVal enable As Boolean)
        Me.enable = enable
    End Sub
    Public Function getEnable() As Boolean
        Return enable
    End Function
End Class
