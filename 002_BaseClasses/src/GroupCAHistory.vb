''' <summary>
''' Holds one record keyed by id and gid, carrying a group name, a DateTime stamp and an Integer
''' current, each reachable only through its own set/get pair with no checks or conversion. Until a
''' setter runs, the numbers read 0, the name Nothing and the stamp DateTime.MinValue.
''' </summary>
Public Class GroupCAHistory
    Private id As Integer
    Private gid As Integer
    Private groupname As String
    Private stamp As DateTime
    Private current As Integer

    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    Public Sub setGid(ByVal gid As Integer)
        Me.gid = gid
    End Sub
    Public Function getGid() As Integer
        Return gid
    End Function

    Public Sub setGroupname(ByVal groupname As String)
        Me.groupname = groupname
    End Sub
    Public Function getGroupname() As String
        Return groupname
    End Function

    Public Sub setTimeStamp(ByVal stamp As DateTime)
        Me.stamp = stamp
    End Sub
    Public Function getTimeStamp() As DateTime
        Return stamp
    End Function

    Public Sub setGroupCurrent(ByVal current As Integer)
        Me.current = current
    End Sub
    Public Function getGroupCurrent() As Integer
        Return current
    End Function
End Class
