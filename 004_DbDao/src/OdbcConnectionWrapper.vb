Imports System.Data.Odbc
Imports System.Threading

''' <summary>
''' Owns one ODBC connection and a Mutex that the DAOs use to serialise access to it. This class
''' never opens the connection itself; it only waits for the connection's state to become Open.
''' </summary>
Public Class OdbcConnectionWrapper
    Private _conn As New OdbcConnection
    Private _sync As New Mutex

    ' ===================== public =====================

    Public Sub lock(Optional ByVal timeout_sec As Integer = 600)
        ' Waits up to timeout_sec seconds (600 by default). The Mutex is owned by the calling
        ' thread, so unlock must run on that same thread. An abandoned Mutex is reported as a
        ' generic exception.
        Try
            If Not _sync.WaitOne(timeout_sec * 1000, False) Then
                Throw New Exception("dbdao lock timeout")
            End If
        Catch ex As AbandonedMutexException
            Throw New Exception("dbdao internal error")
        End Try
    End Sub

    Public Sub unlock()
        _sync.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Polls every 200 ms, with the timeout capped at 600 s. The default of 60 s gives 60000 / 200
    ''' = 300 checks before it throws.
    ''' </summary>
    Public Sub WaitDbConnected(Optional ByVal timeout_sec As Integer = 60)
        If timeout_sec > 600 Then timeout_sec = 600
        Dim loop_cnt = timeout_sec * 1000
        while loop_cnt > 0
            If _conn.State = Data.ConnectionState.Open Then
                return
            Else
                Threading.Thread.Sleep(200)
                loop_cnt -= 200
            End If
        End While
        Throw New Exception("Error: Database cannot be reached.")
    End Sub

    ''' <summary>
    ''' Every DAO command goes through here, so each one waits up to 60 s for the connection to
    ''' open.
    ''' </summary>
    Public Function CreateCommand() As OdbcCommand
        WaitDbConnected()
        Return _conn.CreateCommand
    End Function

    ' ==================== property ====================

    Public ReadOnly Property State() As ConnectionState
        Get
            Return _conn.State
        End Get
    End Property

    Public ReadOnly Property Connection() As OdbcConnection
        Get
            Return _conn
        End Get
    End Property
End Class
