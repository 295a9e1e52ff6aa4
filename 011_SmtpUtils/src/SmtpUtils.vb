Imports System.Net
Imports System.Net.Mail

''' <summary>
''' Mails an event through the SMTP server of the mail settings, to each address of SmtpTo
''' ("a/b/c", empty slots skipped). Errors are thrown to the caller.
''' </summary>
Public Class SmtpUtils
    ''' <summary>
    ''' Must be set through setDconfig before sendEmail; every setting is read from it at send time,
    ''' so later changes to that SysConfig apply to the next mail.
    ''' </summary>
    Private dc As SysConfig.SysConfig

    Public Sub setDconfig(ByVal dc As SysConfig.SysConfig)
        Me.dc = dc
    End Sub

    Public Sub sendEmail(ByVal content As MailContent)
        Dim msg As New MailMessage()
        Dim sender As String = dc.getSmtpSender()
        ' With no sender given, the mail goes out from the login account.
        If sender Is Nothing OrElse sender.Trim().Length = 0 Then sender = dc.getSmtpAcct()
        msg.From = New MailAddress(sender.Trim())
        ' "a@x//b@y" splits into three entries and the empty middle one is skipped; the default
        ' "//" yields none, so the method returns below without contacting the server.
        For Each addr As String In dc.getSmtpTo().Split("/"c)
            If addr.Trim().Length > 0 Then msg.To.Add(addr.Trim())
        Next
        If msg.To.Count = 0 Then Return

        Dim what As String = getEventText(content.type)
        msg.Subject = content.pduName & " (" & content.pduIp & "): " & what
        msg.Body = "PDU: " & content.pduName & vbCrLf & _
                   "IP: " & content.pduIp & vbCrLf & _
                   IIf(content.pduNo > 0, "Bank: " & content.pduNo.ToString() & vbCrLf, "") & _
                   "Event: " & what & vbCrLf & _
                   "Time: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        Dim smtp As New SmtpClient(dc.getSmtpSvr(), dc.getSmtpPort())
        smtp.EnableSsl = dc.getSmtpSsl()
        ' Credentials are attached only when the account is non-empty; otherwise the client sends
        ' without credentials.
        If dc.getSmtpAcct().Length > 0 Then
            smtp.Credentials = New NetworkCredential(dc.getSmtpAcct(), dc.getSmtpPass())
        End If
        smtp.Send(msg)
        msg.Dispose()
    End Sub

    Private Function getEventText(ByVal type As MailContent.MailType) As String
        Select Case type
            Case MailContent.MailType.NORMAL : Return "back to normal"
            Case MailContent.MailType.WARNING : Return "current warning"
            Case MailContent.MailType.CRITICAL : Return "current critical"
            Case MailContent.MailType.POWER_LOST : Return "power lost or breaker tripped"
            Case MailContent.MailType.CONNECTION_LOST : Return "connection lost"
            Case MailContent.MailType.TEMPERATURE_WARNING : Return "temperature warning"
            Case MailContent.MailType.HUMIDITY_WARNING : Return "humidity warning"
            Case MailContent.MailType.TOTAL_CURRENT_WARNING : Return "total current warning"
            ' Case Else covers TOTAL_CURRENT_CRITICAL and also any value outside the listed
            ' members.
            Case Else : Return "total current critical"
        End Select
    End Function
End Class
