''' <summary>
''' Holds a database id and a version string; they start at -1 and String.Empty, so unset values
''' differ from 0 and Nothing.
''' </summary>
Public Class DbInfo
    Private id As Integer = -1
    Private dbVersion As String = String.Empty

    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    Public Sub setDbVersion(ByVal ver As String)
        Me.dbVersion = ver
    End Sub
    Public Function getDbVersion() As String
        Return dbVersion
    End Function

End Class
