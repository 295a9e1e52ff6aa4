' Starts, stops, restarts and checks a Windows service through ServiceController. The
' parameterless methods reload settings on the SysConfig object given to setSysConfig, at most
' once every three minutes, and then pass its service name to the overloads that take a name. Each
' overload opens its own controller, waits up to 90 seconds for the target status, and swallows
' every exception.
Imports SysConfig
Imports System.ServiceProcess
Imports System
Public Class ServiceCtrl
    Private conf As SysConfig.SysConfig

    ''' <summary>
    ''' Must be called before any parameterless method, since RetrieveSysConfig calls
    ''' loadAppSettings on conf without a Nothing check.
    ''' </summary>
    Public Sub setSysConfig(ByRef conf As SysConfig.SysConfig)
        Me.conf = conf
    End Sub

    ''' <summary>
    ''' Only checks that a config object was set, not that its settings load or name a real service.
    ''' </summary>
    Public Function hasValidSysConfig() As Boolean
        If Not IsNothing(Me.conf) Then
            Return True
        End If
        Return False
    End Function

    Private Sub RetrieveSysConfig()
        ' A Static local in an instance method keeps its value between calls, per instance;
        ' MinValue makes the first call always reload.
        Static lastcheck As DateTime = DateTime.MinValue

        Dim checkdelta As DateTime = lastcheck.AddMinutes(3)

        Dim curr As DateTime = DateTime.Now()

        ' Example: last load at 10:00 gives checkdelta 10:03, so a call at 10:02 skips the reload
        ' and one at 10:03 reloads.
        If DateTime.Compare(checkdelta, curr) > 0 Then
            Return
        End If

        lastcheck = curr
        conf.loadAppSettings()
    End Sub
    Public Sub StartService()
        Me.RetrieveSysConfig()
        StartService(conf.getServiceName)
    End Sub
    Public Sub StopService()
        Me.RetrieveSysConfig()
        StopService(conf.getServiceName)
    End Sub
    Public Sub RestartService()
        Me.RetrieveSysConfig()
        RestartService(conf.getServiceName)
    End Sub
    Public Function IsServiceStopped() As Boolean
        Me.RetrieveSysConfig()
        Return IsServiceStopped(conf.getServiceName)
    End Function
    Public Function IsServiceStarted() As Integer
        Me.RetrieveSysConfig()
        Return IsServiceStarted(conf.getServiceName)
    End Function
    Public Sub StartService(ByVal servname As String)
        Try
            Using servctrl As New ServiceController(servname)
            ' One minute thirty seconds; WaitForStatus throws a timeout past this, which the Catch
            ' swallows.
            Dim time As New TimeSpan(0, 1, 30)
            ' Only a Stopped service is started; pending states are left alone.
            If servctrl.Status = ServiceControllerStatus.Stopped Then
                servctrl.Start()
                servctrl.WaitForStatus(ServiceControllerStatus.Running, time)
            End If
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Sub StopService(ByVal servname As String)
        Try
            Using servctrl As New ServiceController(servname)
            Dim time As New TimeSpan(0, 1, 30)
            If servctrl.Status = ServiceControllerStatus.Running Then
                servctrl.Stop()
                servctrl.WaitForStatus(ServiceControllerStatus.Stopped, time)
            End If
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RestartService(ByVal servname As String)
        Try
            Using servctrl As New ServiceController(servname)
            Dim time As New TimeSpan(0, 1, 30)
            If servctrl.Status = ServiceControllerStatus.Running Then
                servctrl.Stop()
                servctrl.WaitForStatus(ServiceControllerStatus.Stopped, time)
            End If
            ' Start is attempted whatever the prior status, so a service that was already stopped
            ' is simply started.
            servctrl.Start()
            servctrl.WaitForStatus(ServiceControllerStatus.Running, time)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Function IsServiceStopped(ByVal servname As String) As Boolean
        'returns true if service is stopped
        Try
            Using servctrl As New ServiceController(servname)
            If servctrl.Status = ServiceControllerStatus.Stopped Then
                Return True
            Else
                Return False
            End If
            End Using
        Catch ex As Exception
        End Try
        ' Reached only when opening or querying the controller throws, so errors also read as not
        ' stopped.
        Return False
    End Function

    Public Function IsServiceStarted(ByVal servname As String) As Integer
        'returns 1 if service is running, 0 if not, -1 on error
        Try
            Using servctrl As New ServiceController(servname)
            If servctrl.Status = ServiceControllerStatus.Running Then
                Return 1
            Else
                Return 0
            End If
            End Using
        Catch ex As Exception
        End Try
        ' Reached only when an exception was caught above.
        Return -1
    End Function
End Class
