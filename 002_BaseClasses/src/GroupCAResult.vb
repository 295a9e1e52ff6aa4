''' <summary>
''' Holds a per-day record for one gid: an id, the date split into year, month and day integers, and
''' a Long groupCxdegree, each behind a plain set/get pair.
''' </summary>
Public Class GroupCAResult
    Private id As Integer
    Private gid As Integer
    ''' <summary>
    ''' Year, month and day are stored separately and never checked together, so a value such as
    ''' month 13, or day 31 of a 30-day month, is kept as given.
    ''' </summary>
    Private year As Integer
    Private month As Integer
    Private day As Integer
    Private groupCxdegree As Long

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

    Public Sub setGroupCxdegree(ByVal cxdegree As Long)
        Me.groupCxdegree = cxdegree
    End Sub
    Public Function getGroupCxdegree() As Long
        Return groupCxdegree
    End Function
End Class
