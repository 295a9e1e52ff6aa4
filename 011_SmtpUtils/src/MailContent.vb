''' <summary>
''' One event to mail: the device's name and address, the kind of event and the bank (0 for the
''' whole device).
''' </summary>
Public Class MailContent
    Public Enum MailType
        NORMAL
        WARNING
        CRITICAL
        POWER_LOST
        CONNECTION_LOST
        TEMPERATURE_WARNING
        HUMIDITY_WARNING
        TOTAL_CURRENT_WARNING
        TOTAL_CURRENT_CRITICAL
    End Enum

    Public pduName As String
    Public pduIp As String
    Public type As MailType
    Public pduNo As Integer
End Class
