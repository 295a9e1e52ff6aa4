Imports UtilLib.UtilClass
Imports Xunit

Public Class UtilClassTests

    <Fact>
    Public Sub DbType_NamesBothWaysWithAliases()
        Assert.Equal("MySQL", getDbTypeStr(DB_TYPE.eMySQL))
        ' The lowercase name parses, so the match ignores case.
        Assert.Equal(DB_TYPE.DB_MYSQL, getDbType("mysql"))
        ' Assert.Equal compares enum values, so passing with a different member name means both
        ' names share a value. Here the MSSQL name maps back to MSSQL_SERVER_2000 and the Access
        ' name to SQLITE.
        Assert.Equal(DB_TYPE.MSSQL_SERVER_2000, getDbType(getDbTypeStr(DB_TYPE.eMSSQL)))
        Assert.Equal(DB_TYPE.SQLITE, getDbType(getDbTypeStr(DB_TYPE.DB_ACCESS)))
        ' Empty and unknown names give 0 rather than throwing.
        Assert.Equal(0, CInt(getDbType("")))
        Assert.Equal(0, CInt(getDbType("Oracle")))
    End Sub

    <Fact>
    Public Sub DbConnectStr_MySqlUsesInstalledDriver_NothingWhenIncomplete()
        ' This needs the MySQL ODBC driver installed on the machine that runs the tests.
        Assert.True(checkMySQLOdbcDriver())
        ' The driver name is wrapped in braces and every pair ends with a semicolon; the empty
        ' sixth argument adds nothing to the string.
        Assert.Equal("DRIVER={" & getMySQLOdbcDriverName() & "};SERVER=h;DATABASE=d;UID=u;PWD=p;",
                     getDbConnectStr("MySQL", "h", "d", "u", "p", ""))
        ' A missing host, a missing user, an empty type or an Access request with empty values
        ' each give Nothing.
        Assert.Null(getDbConnectStr("MySQL", "", "d", "u", "p", ""))
        Assert.Null(getDbConnectStr("MySQL", "h", "d", "", "p", ""))
        Assert.Null(getDbConnectStr("", "h", "d", "u", "p", ""))
        Assert.Null(getDbConnectStr("Access", "", "", "", "", ""))
    End Sub

    <Fact>
    Public Sub MySqlDriver_ConnectionOpensAndTellsItsType()
        Dim host As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST")
        ' Without PDU_TEST_DB_HOST the test returns early and counts as passed.
        If String.IsNullOrEmpty(host) Then Return
        Using conn As New Data.Odbc.OdbcConnection(getDbConnectStr("MySQL", host, "information_schema",
                Environment.GetEnvironmentVariable("PDU_TEST_DB_USER"), Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD"), ""))
            conn.Open()
            ' The overload that takes an open connection reports the server's type.
            Assert.Equal(DB_TYPE.MYSQL, getDbType(conn))
        End Using
    End Sub

    <Fact>
    Public Sub Temperature_CelsiusOrFahrenheit()
        Assert.Equal(25.0F, getUserTemperature(25.0F, 0))
        ' Mode 1 gives 25*9/5 + 32 = 77; mode 2 converts too, turning 0 into 32.
        Assert.Equal(77.0F, getUserTemperature(25.0F, 1))
        Assert.Equal(32.0F, getUserTemperature(0.0F, 2))
        Assert.Equal("C", getUserTemperatureUnit(0))
        Assert.Equal("F", getUserTemperatureUnit(1))
    End Sub

    <Fact>
    Public Sub IpAndNetmaskChecks()
        Assert.True(checkIp("192.168.1.254"))
        ' An octet above 255, fewer than four parts, letters and a minus sign are each rejected.
        Assert.False(checkIp("192.168.1.256"))
        Assert.False(checkIp("192.168.1"))
        Assert.False(checkIp("a.b.c.d"))
        Assert.False(checkIp("1.2.3.-4"))
        Assert.True(checkNetmask("255.255.255.0"))
        Assert.True(checkNetmask("255.255.248.0"))
        Assert.False(checkNetmask("255.0.255.0"))
        ' The prefix is the address without its last dot and octet.
        Assert.Equal("10.1.2", getIpPrefix("10.1.2.3"))
    End Sub

    <Fact>
    Public Sub Md5OfUserAndPassword()
        ' MD5("adminadmin")
        Assert.Equal("f6fdffe48c908deb0f4c3bd36c032e72", EncodeStrToMD5("admin", "admin"))
        ' The password takes part in the hash, so two passwords for the same user give different
        ' results.
        Assert.NotEqual(EncodeStrToMD5("admin", "x"), EncodeStrToMD5("admin", "y"))
    End Sub

    <Fact>
    Public Sub Base64_BothWays()
        Assert.Equal("R3JvdXAgMQ==", StringToBase64("Group 1"))
        ' Non-ASCII text round-trips, so the encoding covers more than ASCII.
        Assert.Equal("机房 A", StringFromBase64(StringToBase64("机房 A")))
    End Sub

    <Fact>
    Public Sub Status_LettersToKeys_AtsInputByCurrent()
        Assert.Equal("s_online", getFullStatus("N"))
        Assert.Equal("s_abnormal", getFullStatus("O"))
        ' An unknown letter gives an empty string.
        Assert.Equal(String.Empty, getFullStatus("?"))
        Dim sta As String = Nothing
        ' sta is passed ByRef and filled by the call. A current of 50, below both thresholds,
        ' gives 0.
        Assert.Equal(0, getFullAtsInputStatus(1, "N"c, 1, 50, 100, 150, sta))
        ' A current of 160, above the second threshold of 150, gives 1 and sets sta to s_abnormal.
        Assert.Equal(1, getFullAtsInputStatus(1, "N"c, 1, 160, 100, 150, sta))
        Assert.Equal("s_abnormal", sta)
        ' With first argument 2, the same current gives 0, while the letter L gives 1 even at zero
        ' current.
        Assert.Equal(0, getFullAtsInputStatus(2, "N"c, 1, 160, 100, 150, sta))
        Assert.Equal(1, getFullAtsInputStatus(2, "L"c, 1, 0, 100, 150, sta))
    End Sub

End Class
