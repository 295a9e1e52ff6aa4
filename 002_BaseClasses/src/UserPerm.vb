''' <summary>
''' Links a username to a groupname with an Integer permission and an id, each held in a private
''' field behind a plain set/get pair.
''' </summary>
Public Class UserPerm
    Private id As Integer
    Private username As String
    Private groupname As String
    ''' <summary>
    ''' permission defaults to 0 until setPermission is called, and no range of allowed values is
    ''' enforced here.
    ''' </summary>
    Private permission As Integer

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

    Public Sub setGroupname(ByVal groupname As String)
        Me.groupname = groupname
    End Sub
    Public Function getGroupname() As String
        Return groupname
    End Function

    Public Sub setPermission(ByVal permission As Integer)
        Me.permission = permission
    End Sub
    Public Function getPermission() As Integer
        Return permission
    End Function
End Class
