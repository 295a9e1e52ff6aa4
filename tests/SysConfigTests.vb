Imports System.IO
Imports Xunit

Public Class SysConfigTests

    ''' <summary>
    ''' The name is unique in the temp folder and the file is never created, so a fresh path means
    ''' no settings file exists.
    ''' </summary>
    Private Shared Function TempIni() As String
        Return Path.Combine(Path.GetTempPath(), "pdutest_sysconfig_" & Guid.NewGuid().ToString("N") & ".ini")
    End Function

    <Fact>
    Public Sub NoFile_GivesDefaults()
        Dim c As New SysConfig.SysConfig(TempIni())
        ' The value is changed before loading to show that a load with no file resets fields to
        ' their defaults rather than keeping them.
        c.setDbHost("changed")
        c.loadAppSettings()
        Assert.Equal("", c.getDbHost())
        Assert.Equal("MySQL", c.getDbType())
        Assert.Equal("PDUService", c.getServiceName())
        ' Passing the name through CultureInfo compares the canonical culture name, not the exact
        ' stored spelling.
        Assert.Equal("en-US", New Globalization.CultureInfo(c.getLocaleName()).Name)
        Assert.Equal(0, c.getTemperatureTransform())
        Assert.EndsWith(UtilLib.BranolioUtils.getAccessDBName(), c.getDbFilePath())
        ' The socket counts must be positive and ordered so that the minimum is at most the
        ' maximum.
        Assert.True(c.getMinSnmpSockNum() > 0 And c.getMinSnmpSockNum() <= c.getMaxSnmpSockNum())
        Assert.True(c.getCurrentUpdatePeriod() > 0 And c.getSysinfoUpdatePeriod() > 0 And c.getSensitivity() > 0)
    End Sub

    <Fact>
    Public Sub Saved_LoadsBackInAnotherInstance()
        Dim f As String = TempIni()
        Try
            Dim a As New SysConfig.SysConfig(f)
            a.setDbType("MSSQL")
            a.setDbHost("db.local")
            a.setDbDatabase("pdu")
            a.setDbUsername("u")
            ' A value containing = and ; checks that these separators survive saving and loading
            ' unchanged.
            a.setDbPassword("p=w;d")
            a.setUnitPrice(1.25F)
            ' A non-ASCII currency sign checks that the file's encoding keeps it.
            a.setCurrency("€")
            a.setTemperatureTransform(1)
            a.setMailEnable(True)
            a.setSmtpPort(2525)
            a.setSmtpSsl(True)
            ' The slash-separated list, trailing slash included, is stored verbatim.
            a.setSmtpTo("a@x/b@x/")
            a.setCahlUpdatePeriod(86400)
            a.saveAppSettings()

            ' A second instance on the same path sees only what a saved, since no state is shared
            ' in memory.
            Dim b As New SysConfig.SysConfig(f)
            b.loadAppSettings()
            Assert.Equal("MSSQL", b.getDbType())
            Assert.Equal("db.local", b.getDbHost())
            Assert.Equal("pdu", b.getDbDatabase())
            Assert.Equal("p=w;d", b.getDbPassword())
            Assert.Equal(1.25F, b.getUnitPrice())
            Assert.Equal("€", b.getCurrency())
            Assert.Equal(1, b.getTemperatureTransform())
            Assert.True(b.getMailEnable() And b.getSmtpSsl())
            Assert.Equal(2525, b.getSmtpPort())
            Assert.Equal("a@x/b@x/", b.getSmtpTo())
            Assert.Equal(86400, b.getCahlUpdatePeriod())
            ' The service name was never set, so its default comes back.
            Assert.Equal("PDUService", b.getServiceName())

            ' An unchanged file is reread only when forced; a later save by another program is
            ' picked up by the next load.
            b.setDbHost("local change")
            b.loadAppSettings()
            Assert.Equal("local change", b.getDbHost())
            ' The force argument rereads the unchanged file and discards the unsaved local change.
            b.loadAppSettings(True)
            Assert.Equal("db.local", b.getDbHost())
            a.setDbHost("other.local")
            a.saveAppSettings()
            b.loadAppSettings()
            Assert.Equal("other.local", b.getDbHost())
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub DefaultFile_LiesBesideTheAssembly()
        Dim dir As String = Path.GetDirectoryName(GetType(SysConfig.SysConfig).Assembly.Location)
        Dim c As New SysConfig.SysConfig()
        ' The private field is read by reflection, so renaming iniFile makes GetField return
        ' Nothing and the test fail with a NullReferenceException.
        Assert.Equal(Path.Combine(dir, "AppSettings.ini"),
                     GetType(SysConfig.SysConfig).GetField("iniFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c))
    End Sub

End Class
