' Stand-in for System.ServiceProcess.ServiceController, whose members throw
' NotImplementedException under Mono; compiled into 007_ServiceCtrl, where it takes the place of
' the real class. Only the members ServiceCtrl calls. The service named N is the program N.exe in
' this program's folder, run under mono-service with the lock file /tmp/N.lock (as the README
' starts it); it is Running while the process whose id the lock file holds is alive.
Imports System.Diagnostics
Imports System.IO
Imports System.ServiceProcess

Friend Class ServiceController
    Inherits System.ComponentModel.Component
    Private name As String

    Public Sub New(ByVal name As String)
        Me.name = name
    End Sub

    Private Function getLockFile() As String
        Return Path.Combine(Path.GetTempPath(), name & ".lock")
    End Function

    Public ReadOnly Property Status() As ServiceControllerStatus
        Get
            Dim stat As String
            Try
                stat = File.ReadAllText("/proc/" & Integer.Parse(File.ReadAllText(getLockFile()).Trim()).ToString() & "/stat")
            Catch ex As Exception
                Return ServiceControllerStatus.Stopped
            End Try
            ' The state follows the command name in parentheses; Z is a process that has ended.
            If stat.Substring(stat.LastIndexOf(")"c) + 2, 1) = "Z" Then Return ServiceControllerStatus.Stopped
            Return ServiceControllerStatus.Running
        End Get
    End Property

    Public Sub Start()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        Dim exe As String = Path.Combine(dir, name & ".exe")
        If Not File.Exists(exe) Then Throw New InvalidOperationException("Cannot start service " & name)
        Dim psi As New ProcessStartInfo("mono-service", "-l:" & getLockFile() & " -d:" & dir & " " & exe)
        psi.UseShellExecute = False
        ' A lock file left by a service that ended without OnStop keeps mono-service from starting.
        If Status = ServiceControllerStatus.Stopped Then File.Delete(getLockFile())
        ' mono-service puts the service in the background and returns at once.
        Process.Start(psi).WaitForExit()
    End Sub

    Public Sub [Stop]()
        If Status <> ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & name & " is not running")
        ' SIGTERM makes mono-service run the service's OnStop.
        Process.Start("kill", "-TERM " & File.ReadAllText(getLockFile()).Trim()).WaitForExit()
    End Sub

    Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
        Dim limit As DateTime = DateTime.Now.Add(timeout)
        While Status <> desiredStatus
            If DateTime.Now > limit Then Throw New System.ServiceProcess.TimeoutException("Service " & name)
            Threading.Thread.Sleep(250)
        End While
    End Sub
End Class
