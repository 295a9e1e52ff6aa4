' Holds a group's integer id and name. Device keeps a group name rather than a Group id, so
' renaming a Group does not change any Device.
Imports Microsoft.VisualBasic
Imports System

Public Class Group

    Private id As Integer
    Private groupname As String

#Region "set/get Method"
    Public Sub setId(ByVal id As Integer)
        Me.id = id
    End Sub
    Public Function getId() As Integer
        Return id
    End Function

    Public Sub setGroupname(ByVal groupname As String)
        Me.groupname = groupname
    End Sub
    Public Function getGroupname() As String
        Return groupname
    End Function

#End Region

End Class
