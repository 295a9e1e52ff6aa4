Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports UtilLib

<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Tests")>

''' <summary>
''' The AppSettings ini file that the GUI, the service and the wizard share. It lies beside the
''' programs, one section per group. Getters return what was last loaded or set; setters change
''' only this instance until saveAppSettings writes the whole file.
''' </summary>
Public Class SysConfig

    ''' <summary>
    ''' Only the file name; the public constructor joins it to the folder of the assembly that holds
    ''' this class, so that folder decides which copy of the file is used.
    ''' </summary>
    Private Const IniName As String = "AppSettings.ini"

    ''' <summary>
    ''' Full path fixed at construction; loadAppSettings and saveAppSettings read and write only
    ''' this path.
    ''' </summary>
    Private iniFile As String
    ''' <summary>
    ''' Together with lastWrite this lets loadAppSettings skip a reparse: loaded turns True after
    ''' the first load or save and never turns back, and lastWrite holds the UTC write time of the
    ''' file as last read or written.
    ''' </summary>
    Private loaded As Boolean = False
    Private lastWrite As DateTime = DateTime.MinValue

    ' [database]
    Private dbType As String
    Private dbHost As String
    Private dbDatabase As String
    Private dbUsername As String
    Private dbPassword As String
    Private dbFilePath As String
    ' [general]
    Private localeName As String
    Private temperatureTransform As Integer
    ' [billing]
    Private unitPrice As Single
    Private currency As String
    Private cahlUpdatePeriod As Integer
    ' [mail]
    Private mailEnable As Boolean
    Private smtpAcct As String
    Private smtpPass As String
    Private smtpSvr As String
    Private smtpPort As Integer
    Private smtpSsl As Boolean
    Private smtpSender As String
    Private smtpTo As String
    ' [service]
    Private serviceName As String
    Private serviceDebug As Boolean
    Private restartMysqld As Boolean
    Private mysqldName As String
    Private minSnmpSockNum As Integer
    Private maxSnmpSockNum As Integer
    Private minServiceThreadNum As Integer
    Private maxServiceThreadNum As Integer
    Private sysinfoUpdatePeriod As Integer
    Private currentUpdatePeriod As Integer
    Private sensitivity As Integer

    ''' <summary>
    ''' GetExecutingAssembly gives the assembly containing this code, so the file is looked for
    ''' beside that assembly's file, whichever program calls in.
    ''' </summary>
    Public Sub New()
        Me.New(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), IniName))
    End Sub

    ''' <summary>
    ''' Friend, and with the InternalsVisibleTo attribute above, the Tests assembly can pass its own
    ''' path. Fields start at the defaults and loaded is False, so the first loadAppSettings call
    ''' reads the file.
    ''' </summary>
    Friend Sub New(ByVal file As String)
        iniFile = file
        loadDefaultAppSettings()
    End Sub

    ''' <summary>
    ''' Resets every setting field but neither loaded nor lastWrite, so after a direct call a
    ''' non-forced loadAppSettings on an unchanged file returns early, and the defaults stay until a
    ''' save or a forced load.
    ''' </summary>
    Public Sub loadDefaultAppSettings()
        dbType = UtilClass.getDbTypeStr(UtilClass.DB_TYPE.MYSQL)
        dbHost = String.Empty
        dbDatabase = String.Empty
        dbUsername = String.Empty
        dbPassword = String.Empty
        ' Joined with a literal backslash rather than Path.Combine, so the path keeps the Windows
        ' separator.
        dbFilePath = UtilClass.GetInstallPath() & "\" & BranolioUtils.getAccessDBName()
        localeName = "en-US"
        temperatureTransform = 0
        unitPrice = 0
        currency = String.Empty
        cahlUpdatePeriod = 900
        mailEnable = False
        smtpAcct = String.Empty
        smtpPass = String.Empty
        smtpSvr = String.Empty
        smtpPort = 25
        smtpSsl = False
        smtpSender = String.Empty
        ' Three empty recipient slots separated by "/"; SmtpUtils splits this into three empty
        ' entries, skips them all, and so sends nothing until an address is set.
        smtpTo = "//"
        serviceName = "PDUService"
        serviceDebug = False
        restartMysqld = False
        mysqldName = BranolioUtils.getMysqldName()
        minSnmpSockNum = 5
        maxSnmpSockNum = 20
        minServiceThreadNum = 10
        maxServiceThreadNum = 50
        sysinfoUpdatePeriod = 300
        currentUpdatePeriod = 30
        sensitivity = 3
    End Sub

    ''' <summary>
    ''' Reads the file when it was never read, when it changed since, or when force is set. With
    ''' no file the defaults stay; an unreadable file leaves the values as they were.
    ''' </summary>
    Public Sub loadAppSettings(Optional ByVal force As Boolean = False)
        ' With no file, values are reset only on force or before the first load; otherwise what
        ' was loaded or set earlier stays. lastWrite is left as is, so once the file appears its
        ' write time differs and the next call reads it.
        If Not File.Exists(iniFile) Then
            If force Or Not loaded Then loadDefaultAppSettings()
            loaded = True
            Return
        End If
        Dim t As DateTime = File.GetLastWriteTimeUtc(iniFile)
        ' Skips the read only when all three conditions hold; a setter's unsaved change survives a
        ' skipped read but is lost on any real read, because the parse below resets to defaults
        ' first.
        If loaded And Not force And t = lastWrite Then Return

        ' Case-insensitive keys, so a "[Mail]" section with "smtpport=" still matches
        ' "mail.SmtpPort"; keys are stored as section, dot, key, and a key before any section
        ' header becomes ".Key", which no getter asks for.
        Dim ini As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim section As String = String.Empty
        Try
            For Each line As String In File.ReadAllLines(iniFile, Encoding.UTF8)
                line = line.Trim()
                ' Lines are already trimmed, so "  [ mail ]  " gives section "mail".
                If line.StartsWith("[") And line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2).Trim()
                ElseIf line.Length > 0 And Not line.StartsWith(";") And line.IndexOf("="c) > 0 Then
                    ' The key is the trimmed text before the first "=" and the value is everything
                    ' after it, untrimmed: "DbHost = db1" stores " db1" under "database.DbHost". A
                    ' repeated key keeps its last value; lines without "=", or starting with ";"
                    ' or "=", are skipped.
                    ini(section & "." & line.Substring(0, line.IndexOf("="c)).Trim()) = line.Substring(line.IndexOf("="c) + 1)
                End If
            Next
        Catch ex As Exception
            ' Any read error leaves every field, loaded and lastWrite untouched, so the next call
            ' tries the file again.
            Return
        End Try

        ' Defaults first, so that a key absent from the file gets its default and not the value of
        ' an earlier load or setter.
        loadDefaultAppSettings()
        dbType = getStr(ini, "database.DbType", dbType)
        dbHost = getStr(ini, "database.DbHost", dbHost)
        dbDatabase = getStr(ini, "database.DbDatabase", dbDatabase)
        dbUsername = getStr(ini, "database.DbUsername", dbUsername)
        dbPassword = getStr(ini, "database.DbPassword", dbPassword)
        dbFilePath = getStr(ini, "database.DbFilePath", dbFilePath)
        localeName = getStr(ini, "general.Locale", localeName)
        temperatureTransform = getInt(ini, "general.TemperatureTransform", temperatureTransform)
        ' Numbers are parsed with the invariant culture, so "0.15" reads the same under any system
        ' locale; CSng then narrows the Double.
        unitPrice = CSng(getNum(ini, "billing.UnitPrice", unitPrice))
        currency = getStr(ini, "billing.Currency", currency)
        cahlUpdatePeriod = getInt(ini, "billing.CahlUpdatePeriod", cahlUpdatePeriod)
        ' Flags are stored as integers and any nonzero number means True: "MailEnable=2" gives
        ' True, while "MailEnable=yes" does not parse and keeps the default False. The fallback
        ' CInt of a Boolean is 0 or -1, and the <> 0 test turns either back correctly.
        mailEnable = getInt(ini, "mail.MailEnable", CInt(mailEnable)) <> 0
        smtpAcct = getStr(ini, "mail.SmtpAcct", smtpAcct)
        smtpPass = getStr(ini, "mail.SmtpPass", smtpPass)
        smtpSvr = getStr(ini, "mail.SmtpSvr", smtpSvr)
        smtpPort = getInt(ini, "mail.SmtpPort", smtpPort)
        smtpSsl = getInt(ini, "mail.SmtpSsl", CInt(smtpSsl)) <> 0
        smtpSender = getStr(ini, "mail.SmtpSender", smtpSender)
        smtpTo = getStr(ini, "mail.SmtpTo", smtpTo)
        serviceName = getStr(ini, "service.ServiceName", serviceName)
        serviceDebug = getInt(ini, "service.ServiceDebug", CInt(serviceDebug)) <> 0
        restartMysqld = getInt(ini, "service.RestartMysqld", CInt(restartMysqld)) <> 0
        mysqldName = getStr(ini, "service.MysqldName", mysqldName)
        minSnmpSockNum = getInt(ini, "service.MinSnmpSockNum", minSnmpSockNum)
        maxSnmpSockNum = getInt(ini, "service.MaxSnmpSockNum", maxSnmpSockNum)
        minServiceThreadNum = getInt(ini, "service.MinServiceThreadNum", minServiceThreadNum)
        maxServiceThreadNum = getInt(ini, "service.MaxServiceThreadNum", maxServiceThreadNum)
        sysinfoUpdatePeriod = getInt(ini, "service.SysinfoUpdatePeriod", sysinfoUpdatePeriod)
        currentUpdatePeriod = getInt(ini, "service.CurrentUpdatePeriod", currentUpdatePeriod)
        sensitivity = getInt(ini, "service.Sensitivity", sensitivity)
        loaded = True
        ' t was taken before the read, so a file rewritten during the read gets a newer time and
        ' is read again on the next call.
        lastWrite = t
    End Sub

    ''' <summary>
    ''' Returns the raw text, so "DbHost=" yields an empty string rather than the default.
    ''' </summary>
    Private Shared Function getStr(ByVal ini As Dictionary(Of String, String), ByVal key As String, ByVal def As String) As String
        If ini.ContainsKey(key) Then Return ini(key)
        Return def
    End Function

    ''' <summary>
    ''' NumberStyles.Float allows surrounding spaces, a sign, a decimal point and an exponent but no
    ''' thousands separator; a missing or unparsable value returns def.
    ''' </summary>
    Private Shared Function getNum(ByVal ini As Dictionary(Of String, String), ByVal key As String, ByVal def As Double) As Double
        Dim v As Double
        If ini.ContainsKey(key) AndAlso Double.TryParse(ini(key), NumberStyles.Float, CultureInfo.InvariantCulture, v) Then Return v
        Return def
    End Function

    ''' <summary>
    ''' CInt rounds half to even, so "2.5" gives 2 and "3.5" gives 4; a number beyond the Integer
    ''' range makes CInt throw OverflowException, which propagates out of loadAppSettings after the
    ''' earlier fields are already assigned.
    ''' </summary>
    Private Shared Function getInt(ByVal ini As Dictionary(Of String, String), ByVal key As String, ByVal def As Integer) As Integer
        Return CInt(getNum(ini, key, def))
    End Function

    ''' <summary>
    ''' Rewrites the whole file from the fields in a fixed section order, so keys, sections and ";"
    ''' comments not among these are dropped. Afterwards the instance counts as loaded from its own
    ''' file.
    ''' </summary>
    Public Sub saveAppSettings()
        Dim sb As New StringBuilder
        sb.AppendLine("[database]")
        put(sb, "DbType", dbType)
        put(sb, "DbHost", dbHost)
        put(sb, "DbDatabase", dbDatabase)
        put(sb, "DbUsername", dbUsername)
        put(sb, "DbPassword", dbPassword)
        put(sb, "DbFilePath", dbFilePath)
        sb.AppendLine("[general]")
        put(sb, "Locale", localeName)
        put(sb, "TemperatureTransform", temperatureTransform)
        sb.AppendLine("[billing]")
        put(sb, "UnitPrice", unitPrice)
        put(sb, "Currency", currency)
        put(sb, "CahlUpdatePeriod", cahlUpdatePeriod)
        sb.AppendLine("[mail]")
        ' Flags go out as 1 or 0, which the load side reads back through getInt and the <> 0 test.
        put(sb, "MailEnable", IIf(mailEnable, 1, 0))
        put(sb, "SmtpAcct", smtpAcct)
        put(sb, "SmtpPass", smtpPass)
        put(sb, "SmtpSvr", smtpSvr)
        put(sb, "SmtpPort", smtpPort)
        put(sb, "SmtpSsl", IIf(smtpSsl, 1, 0))
        put(sb, "SmtpSender", smtpSender)
        put(sb, "SmtpTo", smtpTo)
        sb.AppendLine("[service]")
        put(sb, "ServiceName", serviceName)
        put(sb, "ServiceDebug", IIf(serviceDebug, 1, 0))
        put(sb, "RestartMysqld", IIf(restartMysqld, 1, 0))
        put(sb, "MysqldName", mysqldName)
        put(sb, "MinSnmpSockNum", minSnmpSockNum)
        put(sb, "MaxSnmpSockNum", maxSnmpSockNum)
        put(sb, "MinServiceThreadNum", minServiceThreadNum)
        put(sb, "MaxServiceThreadNum", maxServiceThreadNum)
        put(sb, "SysinfoUpdatePeriod", sysinfoUpdatePeriod)
        put(sb, "CurrentUpdatePeriod", currentUpdatePeriod)
        put(sb, "Sensitivity", sensitivity)
        ' UTF-8 without a byte-order mark; the UTF-8 read in loadAppSettings accepts the file with
        ' or without one.
        File.WriteAllText(iniFile, sb.ToString(), New UTF8Encoding(False))
        ' Records the new write time so the next non-forced loadAppSettings does not reparse what
        ' was just written.
        lastWrite = File.GetLastWriteTimeUtc(iniFile)
        loaded = True
    End Sub

    Private Shared Sub put(ByVal sb As StringBuilder, ByVal key As String, ByVal value As Object)
        ' The invariant culture makes a Single like 0.15 come out as "0.15", never "0,15",
        ' matching the parse in getNum; a Nothing string is written as an empty value.
        sb.AppendLine(key & "=" & Convert.ToString(value, CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Locale and service name, like the service group further down, have no setter, so
    ''' saveAppSettings writes back whatever the file or the defaults gave.
    ''' </summary>
    Public Function getLocaleName() As String
        Return localeName
    End Function

    Public Function getServiceName() As String
        Return serviceName
    End Function

    Public Function getDbType() As String
        Return dbType
    End Function
    Public Sub setDbType(ByVal v As String)
        dbType = v
    End Sub

    Public Function getDbHost() As String
        Return dbHost
    End Function
    Public Sub setDbHost(ByVal v As String)
        dbHost = v
    End Sub

    Public Function getDbDatabase() As String
        Return dbDatabase
    End Function
    Public Sub setDbDatabase(ByVal v As String)
        dbDatabase = v
    End Sub

    Public Function getDbUsername() As String
        Return dbUsername
    End Function
    Public Sub setDbUsername(ByVal v As String)
        dbUsername = v
    End Sub

    Public Function getDbPassword() As String
        Return dbPassword
    End Function
    Public Sub setDbPassword(ByVal v As String)
        dbPassword = v
    End Sub

    Public Function getDbFilePath() As String
        Return dbFilePath
    End Function
    Public Sub setDbFilePath(ByVal v As String)
        dbFilePath = v
    End Sub

    Public Function getUnitPrice() As Single
        Return unitPrice
    End Function
    Public Sub setUnitPrice(ByVal v As Single)
        unitPrice = v
    End Sub

    Public Function getCurrency() As String
        Return currency
    End Function
    Public Sub setCurrency(ByVal v As String)
        currency = v
    End Sub

    Public Function getTemperatureTransform() As Integer
        Return temperatureTransform
    End Function
    Public Sub setTemperatureTransform(ByVal v As Integer)
        temperatureTransform = v
    End Sub

    Public Function getMailEnable() As Boolean
        Return mailEnable
    End Function
    Public Sub setMailEnable(ByVal v As Boolean)
        mailEnable = v
    End Sub

    Public Function getSmtpAcct() As String
        Return smtpAcct
    End Function
    Public Sub setSmtpAcct(ByVal v As String)
        smtpAcct = v
    End Sub

    Public Function getSmtpPass() As String
        Return smtpPass
    End Function
    Public Sub setSmtpPass(ByVal v As String)
        smtpPass = v
    End Sub

    Public Function getSmtpSvr() As String
        Return smtpSvr
    End Function
    Public Sub setSmtpSvr(ByVal v As String)
        smtpSvr = v
    End Sub

    Public Function getSmtpPort() As Integer
        Return smtpPort
    End Function
    Public Sub setSmtpPort(ByVal v As Integer)
        smtpPort = v
    End Sub

    Public Function getSmtpSsl() As Boolean
        Return smtpSsl
    End Function
    Public Sub setSmtpSsl(ByVal v As Boolean)
        smtpSsl = v
    End Sub

    Public Function getSmtpSender() As String
        Return smtpSender
    End Function
    Public Sub setSmtpSender(ByVal v As String)
        smtpSender = v
    End Sub

    ''' <summary>Up to three recipients joined by "/".</summary>
    Public Function getSmtpTo() As String
        Return smtpTo
    End Function
    Public Sub setSmtpTo(ByVal v As String)
        smtpTo = v
    End Sub

    ''' <summary>Seconds between history records.</summary>
    Public Function getCahlUpdatePeriod() As Integer
        Return cahlUpdatePeriod
    End Function
    Public Sub setCahlUpdatePeriod(ByVal v As Integer)
        cahlUpdatePeriod = v
    End Sub

    Public Function getServiceDebug() As Boolean
        Return serviceDebug
    End Function

    Public Function getRestartMysqld() As Boolean
        Return restartMysqld
    End Function

    Public Function getMysqldName() As String
        Return mysqldName
    End Function

    Public Function getMinSnmpSockNum() As Integer
        Return minSnmpSockNum
    End Function

    Public Function getMaxSnmpSockNum() As Integer
        Return maxSnmpSockNum
    End Function

    Public Function getMinServiceThreadNum() As Integer
        Return minServiceThreadNum
    End Function

    Public Function getMaxServiceThreadNum() As Integer
        Return maxServiceThreadNum
    End Function

    ''' <summary>Seconds between system information probes.</summary>
    Public Function getSysinfoUpdatePeriod() As Integer
        Return sysinfoUpdatePeriod
    End Function

    ''' <summary>Seconds between current readings.</summary>
    Public Function getCurrentUpdatePeriod() As Integer
        Return currentUpdatePeriod
    End Function

    ''' <summary>Missed polls before a device counts as lost.</summary>
    Public Function getSensitivity() As Integer
        Return sensitivity
    End Function

End Class
