Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Holds only shared helpers; the private constructor keeps it from being created, and the debug
''' flag and error message are shared by the whole process.
''' </summary>
Public NotInheritable Class UtilClass

    ' 0 means no type is set; the aliases name the same value.
    Public Enum DB_TYPE
        ''' <summary>
        ''' Aliases share their numbers (ACCESS, DB_ACCESS and SQLITE are all 1), so any alias
        ''' compares equal to the others and to that number.
        ''' </summary>
        NONE = 0
        ACCESS = 1
        DB_ACCESS = 1
        SQLITE = 1
        MYSQL = 2
        DB_MYSQL = 2
        eMySQL = 2
        MSSQL = 3
        DB_MSSQL = 3
        eMSSQL = 3
        MSSQL_SERVER_2000 = 3
    End Enum

    ''' <summary>
    ''' Set by setDebug; while false, WriteLog returns at once and writes nothing.
    ''' </summary>
    Private Shared debugEnable As Boolean = False
    ''' <summary>
    ''' The resource key left by the last checkDriver call, empty after a success; read back through
    ''' getErrMsg.
    ''' </summary>
    Private Shared errMsg As String = String.Empty
    ''' <summary>
    ''' Serializes appends to debug.log so lines written from several threads are not interleaved.
    ''' </summary>
    Private Shared logLock As New Object

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Any alias gives the same name, since aliases share values; NONE and numbers outside 1 to 3
    ''' give "".
    ''' </summary>
    Public Shared Function getDbTypeStr(ByVal t As DB_TYPE) As String
        Select Case t
            Case DB_TYPE.ACCESS
                Return "Access"
            Case DB_TYPE.MYSQL
                Return "MySQL"
            Case DB_TYPE.MSSQL
                Return "MSSQL"
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Compares the trimmed text to each name from getDbTypeStr without regard to case, so " mysql
    ''' " gives MYSQL; any other text, "SQLite" included, gives NONE.
    ''' </summary>
    Public Shared Function getDbType(ByVal s As String) As DB_TYPE
        If s Is Nothing Then Return DB_TYPE.NONE
        For Each t As DB_TYPE In New DB_TYPE() {DB_TYPE.ACCESS, DB_TYPE.MYSQL, DB_TYPE.MSSQL}
            If String.Compare(s.Trim(), getDbTypeStr(t), True) = 0 Then Return t
        Next
        Return DB_TYPE.NONE
    End Function

    ' The type of a live connection, from the file name of its ODBC driver (myodbc*, maodbc,
    ' odbcjt32, aceodbc, sqlsrv32 and the like).
    Public Shared Function getDbType(ByVal conn As OdbcConnection) As DB_TYPE
        ' drv stays empty when reading Driver throws, and then no test below matches and NONE is
        ' returned.
        Dim drv As String = String.Empty
        Try
            drv = conn.Driver.ToLower()
        Catch ex As Exception
        End Try
        ' The last test is broad: any other driver file containing "sql" counts as MSSQL.
        If drv.Contains("myodbc") Or drv.Contains("maodbc") Then
            Return DB_TYPE.MYSQL
        ElseIf drv.Contains("odbcjt") Or drv.Contains("aceodbc") Then
            Return DB_TYPE.ACCESS
        ElseIf drv.Contains("sql") Then
            Return DB_TYPE.MSSQL
        End If
        Return DB_TYPE.NONE
    End Function

    ' Nothing when the settings can't make a connection string.
    Public Shared Function getDbConnectStr(ByVal type As String, ByVal host As String, ByVal db As String, _
                                           ByVal user As String, ByVal pwd As String, ByVal filePath As String) As String
        ' Access needs only filePath; MySQL and MSSQL need host, db and user, while an empty pwd
        ' is still allowed.
        Select Case getDbType(type)
            Case DB_TYPE.ACCESS
                If String.IsNullOrEmpty(filePath) Then Return Nothing
                Return "Driver={Microsoft Access Driver (*.mdb)};DBQ=" & filePath & ";"
            Case DB_TYPE.MYSQL
                If String.IsNullOrEmpty(host) Or String.IsNullOrEmpty(db) Or String.IsNullOrEmpty(user) Then Return Nothing
                ' The driver name is whatever is installed, so the string names the first
                ' installed driver matching MySQL or MariaDB; none installed gives Nothing.
                Dim drv As String = getMySQLOdbcDriverName()
                If drv = String.Empty Then Return Nothing
                Return "DRIVER={" & drv & "};SERVER=" & host & ";DATABASE=" & db & ";UID=" & user & ";PWD=" & pwd & ";"
            Case DB_TYPE.MSSQL
                If String.IsNullOrEmpty(host) Or String.IsNullOrEmpty(db) Or String.IsNullOrEmpty(user) Then Return Nothing
                ' The first installed driver whose name contains "SQL Server", in the order
                ' getOdbcDrivers lists them.
                Dim drv As String = findOdbcDriver("SQL Server")
                If drv = String.Empty Then Return Nothing
                Return "DRIVER={" & drv & "};SERVER=" & host & ";DATABASE=" & db & ";UID=" & user & ";PWD=" & pwd & ";"
        End Select
        Return Nothing
    End Function

    ' Installed ODBC driver names: the registry on Windows, unixODBC's odbcinst.ini elsewhere.
    Private Shared Function getOdbcDrivers() As String()
        Dim list As New List(Of String)
        ' On Windows the driver names are the value names of the ODBC Drivers key; a missing key
        ' gives an empty array.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers")
            If key IsNot Nothing Then
                list.AddRange(key.GetValueNames())
                key.Close()
            End If
            Return list.ToArray()
        End If
        ' ODBCSYSINI, when set, names the directory holding odbcinst.ini, else /etc. Each "[name]"
        ' header counts as a driver, so "[MariaDB]" gives "MariaDB"; a missing file gives an empty
        ' array.
        Dim ini As String = Environment.GetEnvironmentVariable("ODBCSYSINI")
        If String.IsNullOrEmpty(ini) Then ini = "/etc"
        ini = Path.Combine(ini, "odbcinst.ini")
        If File.Exists(ini) Then
            For Each line As String In File.ReadAllLines(ini)
                line = line.Trim()
                If line.StartsWith("[") And line.EndsWith("]") Then
                    list.Add(line.Substring(1, line.Length - 2))
                End If
            Next
        End If
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Drivers form the outer loop, so the first installed driver matching any name wins: with
    ''' drivers "MariaDB ODBC" then "MySQL ODBC" and names ("MySQL", "MariaDB"), the result is
    ''' "MariaDB ODBC". Matching is by substring, ignoring case; no match gives "".
    ''' </summary>
    Private Shared Function findOdbcDriver(ByVal ParamArray names() As String) As String
        For Each drv As String In getOdbcDrivers()
            For Each n As String In names
                If drv.IndexOf(n, StringComparison.OrdinalIgnoreCase) >= 0 Then Return drv
            Next
        Next
        Return String.Empty
    End Function

    Public Shared Function getMySQLOdbcDriverName() As String
        Return findOdbcDriver("MySQL", "MariaDB")
    End Function

    Public Shared Function checkMySQLOdbcDriver() As Boolean
        Return checkDriver(getMySQLOdbcDriverName())
    End Function

    Public Shared Function checkMSSQLOdbcDriver() As Boolean
        Return checkDriver(findOdbcDriver("SQL Server"))
    End Function

    ''' <summary>
    ''' Also sets errMsg, so after a False result callers read getErrMsg for the resource key to
    ''' show.
    ''' </summary>
    Private Shared Function checkDriver(ByVal name As String) As Boolean
        If name = String.Empty Then
            errMsg = "ODBC_DRIVER_NOT_INSTALL"
            Return False
        End If
        errMsg = String.Empty
        Return True
    End Function

    Public Shared Function getErrMsg() As String
        Return errMsg
    End Function

    Public Shared Sub setDebug(ByVal b As Boolean)
        debugEnable = b
    End Sub

    Public Shared Function isDebugEnable() As Boolean
        Return debugEnable
    End Function

    ' Appends a time-stamped line to a log file beside the programs when debugging is on.
    Public Shared Sub WriteLog(ByVal msg As String)
        ' Checked before taking the lock, so disabled logging costs nothing; any failure to write
        ' is swallowed, so logging never raises.
        If Not debugEnable Then Return
        Try
            SyncLock logLock
                File.AppendAllText(Path.Combine(GetInstallPath(), "debug.log"), _
                                   DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & msg & Environment.NewLine)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The directory of the assembly that holds UtilClass.
    ''' </summary>
    Public Shared Function GetInstallPath() As String
        Return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
    End Function

    ' The password hash stored for a user: MD5 of user name and password, as lower-case hex.
    Public Shared Function EncodeStrToMD5(ByVal user As String, ByVal password As String) As String
        ' User name and password are joined with no separator and hashed as UTF-8; changing the
        ' order, encoding or hex case would make every stored hash stop matching.
        Dim sb As New StringBuilder
        Using hasher As MD5 = MD5.Create()
            For Each b As Byte In hasher.ComputeHash(Encoding.UTF8.GetBytes(user & password))
                sb.Append(b.ToString("x2"))
            Next
        End Using
        Return sb.ToString()
    End Function

    Public Shared Function checkIp(ByVal ip As String) As Boolean
        If ip Is Nothing Then Return False
        Dim parts() As String = ip.Trim().Split("."c)
        If parts.Length <> 4 Then Return False
        For Each p As String In parts
            Dim n As Integer
            If p.Length = 0 Or p.Length > 3 Then Return False
            If Not Integer.TryParse(p, Globalization.NumberStyles.None, Nothing, n) Then Return False
            If n > 255 Then Return False
        Next
        Return True
    End Function

    ' A netmask is a valid address whose bits are ones followed by zeros.
    Public Shared Function checkNetmask(ByVal mask As String) As Boolean
        ' After checkIp passes, every part is 0 to 255, so CUInt below can't fail.
        If Not checkIp(mask) Then Return False
        Dim v As UInteger = 0
        For Each p As String In mask.Trim().Split("."c)
            v = (v << 8) Or CUInt(p)
        Next
        Dim inv As UInteger = Not v
        Return (inv And (inv + 1UI)) = 0
    End Function

    ' The first three octets, "192.168.1.7" gives "192.168.1".
    Public Shared Function getIpPrefix(ByVal ip As String) As String
        ' Expects at least three dot-separated parts; anything past the third is dropped.
        Dim parts() As String = ip.Trim().Split("."c)
        Return parts(0) & "." & parts(1) & "." & parts(2)
    End Function

    ' Status letter to the resource key that is shown for it; unknown letters give "".
    Public Shared Function getFullStatus(ByVal code As String) As String
        ' Matching is case-sensitive, so "n" gives "".
        Select Case code
            Case "N"
                Return "s_online"
            Case "W"
                Return "s_warning"
            Case "O"
                Return "s_abnormal"
            Case "P"
                Return "s_poweroff"
            Case "L"
                Return "s_lost"
            Case "Q"
                Return "s_query"
            Case "T"
                Return "s_temp_warning"
            Case "H"
                Return "s_humi_warning"
        End Select
        Return String.Empty
    End Function

    ' One input of a transfer switch: sta gets its status key; 0 when the input is normal. The
    ' active input (n) also goes by the bank current against the warning and critical levels.
    Public Shared Function getFullAtsInputStatus(ByVal input As Integer, ByVal id As Char, ByVal n As Integer, ByVal bank As Integer, _
                                                 ByVal warning As Integer, ByVal critical As Integer, ByRef sta As String) As Integer
        ' Only an "N" on the active input is raised by the current: with warning 80 and critical
        ' 100, bank 90 gives "W" and bank 100 gives "O", both returning 1. A letter with no key is
        ' shown as the letter itself.
        Dim code As String = id.ToString()
        If code = "N" And input = n Then
            If bank >= critical Then
                code = "O"
            ElseIf bank >= warning Then
                code = "W"
            End If
        End If
        sta = getFullStatus(code)
        If sta = String.Empty Then sta = code
        If code = "N" Then Return 0
        Return 1
    End Function

    ' 0 keeps Celsius; any other value gives Fahrenheit.
    Public Shared Function getUserTemperature(ByVal v As Single, ByVal transform As Integer) As Single
        ' 25 gives 25 * 9 / 5 + 32 = 77.
        If transform = 0 Then Return v
        Return v * 9.0F / 5.0F + 32.0F
    End Function

    Public Shared Function getUserTemperatureUnit(ByVal transform As Integer) As String
        If transform = 0 Then Return "C"
        Return "F"
    End Function

    ''' <summary>
    ''' UTF-8 keeps non-ASCII text intact through the round trip; Nothing passes through unchanged.
    ''' </summary>
    Public Shared Function StringToBase64(ByVal s As String) As String
        If s Is Nothing Then Return Nothing
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
    End Function

    Public Shared Function StringFromBase64(ByVal s As String) As String
        If s Is Nothing Then Return Nothing
        ' Text that is not valid Base64 makes FromBase64String throw a FormatException.
        Return Encoding.UTF8.GetString(Convert.FromBase64String(s))
    End Function

End Class
