Imports System.Runtime.InteropServices

''' <summary>
''' The service status that SetServiceStatus takes: the standard seven DWORDs, in order.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure SERVICE_STATUS
    Public dwServiceType As Integer
    Public dwCurrentState As Integer
    Public dwControlsAccepted As Integer
    Public dwWin32ExitCode As Integer
    Public dwServiceSpecificExitCode As Integer
    Public dwCheckPoint As Integer
    Public dwWaitHint As Integer
End Structure
