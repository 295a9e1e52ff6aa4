' Stores and queries device records in one database table over ODBC, converting between table rows
' and Device objects. Each query or update runs between dbp.lock and dbp.unlock. Each one builds
' SQL with ? placeholders and adds parameters in exactly the order the placeholders appear,
' because ODBC binds them by position and every parameter name here is empty. Rows become Device
' objects through readCursor, which reads by the COL_ positions, and new rows are written through
' persistCursor. The column lists, the positions and those two methods must therefore change
' together. setDB must be called before anything that touches dbp, and exceptions from running
' commands are caught, so callers see -1, Nothing, an empty or partial list, or nothing at all.
Imports System.Data.Odbc
Imports BaseClasses

Public Class DaoDevice
    Private dbp As OdbcConnectionWrapper
    ''' <summary>
    ''' Table name concatenated into every statement in this class.
    ''' </summary>
    Private table As String = "devices"
    ''' <summary>
    ''' Column list for the SELECTs that readCursor reads. The order is the contract: each COL_
    ''' field below is the zero-based position of one name here, with ID first at 0.
    ''' </summary>
    Private fields As String = "ID, MAC, IP, GROUPNAME, STATUS, FORCE_UPDATE, HOSTNAME, VER_FW, MODEL, MAX_CURRENT, VOLTAGE, DEV_WARNING, DEV_CRITICAL, COMMUNITY, LOCATION, CONTACT, PREV_STATUS, TRAP_DEST, SYSLOG_DEST, TEMPERATURE, HUMIDITY, TEMP_LOW, TEMP_HIGH, HUMI_LOW, HUMI_HIGH, CURRENT, KWH_VOLTAGE, KWH_FREQUENCY, KWH_POWERFACTOR, KWH_ACTIVEPOWER, KWH_APPARENTPOWER, KWH_ENERGY, KWH_CURRENT, KWH_SUBTOTAL, KWH_ECER, KWH_ENERGY_INIT"
    ''' <summary>
    ''' Not just a column list: it also carries the closing parenthesis and the whole VALUES clause,
    ''' so persist appends it directly after "INSERT INTO devices (". ID is left out, and persist
    ''' reads the stored ID back afterwards. The placeholders are filled by persistCursor in this
    ''' same column order.
    ''' </summary>
    Private fields_noid As String = "MAC, IP, GROUPNAME, STATUS, FORCE_UPDATE, HOSTNAME, VER_FW, MODEL, MAX_CURRENT, VOLTAGE, DEV_WARNING, DEV_CRITICAL, COMMUNITY, LOCATION, CONTACT, PREV_STATUS, TRAP_DEST, SYSLOG_DEST, TEMPERATURE, HUMIDITY, TEMP_LOW, TEMP_HIGH, HUMI_LOW, HUMI_HIGH, CURRENT, KWH_VOLTAGE, KWH_FREQUENCY, KWH_POWERFACTOR, KWH_ACTIVEPOWER, KWH_APPARENTPOWER, KWH_ENERGY, KWH_CURRENT, KWH_SUBTOTAL, KWH_ECER, KWH_ENERGY_INIT) VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
    ''' <summary>
    ''' Ordinals into rows selected with the fields list. For example, COL_HOSTNAME is 6 because
    ''' HOSTNAME is the seventh name. Adding or reordering a column in fields means renumbering
    ''' every later constant.
    ''' </summary>
    Private COL_ID As Integer = 0
    Private COL_MAC As Integer = 1
    Private COL_IP As Integer = 2
    Private COL_GROUPNAME As Integer = 3
    Private COL_STATUS As Integer = 4
    Private COL_FORCE_UPDATE As Integer = 5
    Private COL_HOSTNAME As Integer = 6
    Private COL_VER_FW As Integer = 7
    Private COL_MODEL As Integer = 8
    Private COL_MAX_CURRENT As Integer = 9
    Private COL_VOLTAGE As Integer = 10
    Private COL_DEV_WARNING As Integer = 11
    Private COL_DEV_CRITICAL As Integer = 12
    Private COL_COMMUNITY As Integer = 13
    Private COL_LOCATION As Integer = 14
    Private COL_CONTACT As Integer = 15
    Private COL_PREV_STATUS As Integer = 16
    Private COL_TRAP_DEST As Integer = 17
    Private COL_SYSLOG_DEST As Integer = 18
    Private COL_TEMPERATURE As Integer = 19
    Private COL_HUMIDITY As Integer = 20
    Private COL_TEMP_LOW As Integer = 21
    Private COL_TEMP_HIGH As Integer = 22
    Private COL_HUMI_LOW As Integer = 23
    Private COL_HUMI_HIGH As Integer = 24
    ''' <summary>
    ''' The column at position 25 is named CURRENT, but readCursor stores it through setTotalCurrent
    ''' under this constant's name.
    ''' </summary>
    Private COL_TOTAL_CURRENT As Integer = 25
    Private COL_KWH_VOLTAGE As Integer = 26
    Private COL_KWH_FREQUENCY As Integer = 27
    Private COL_KWH_POWERFACTOR As Integer = 28
    Private COL_KWH_ACTIVEPOWER As Integer = 29
    Private COL_KWH_APPARENTPOWER As Integer = 30
    Private COL_KWH_ENERGY As Integer = 31
    Private COL_KWH_CURRENT As Integer = 32
    Private COL_KWH_SUBTOTAL As Integer = 33
    Private COL_KWH_ECER As Integer = 34
    Private COL_KWH_ENERGY_INIT As Integer = 35


    Private UseMSSQL As Boolean = False
    ''' <summary>
    ''' ODBC type used for every string parameter in this class. It stays Text unless setDB switches
    ''' it to NVarChar.
    ''' </summary>
    Private OdbcInput As OdbcType = OdbcType.Text
    ''' <summary>
    ''' Adds one positional parameter per column of fields_noid, in the same order: strings with
    ''' OdbcInput, numbers as Int. The Device ID is not written. If a column is inserted or moved
    ''' here but not in fields_noid, or the reverse, values land in the wrong columns or the
    ''' statement fails. persist swallows that failure and returns -1.
    ''' </summary>
    Private Sub persistCursor(ByRef d As Device, ByRef m As OdbcParameterCollection)
        m.Add(String.Empty, OdbcInput).Value = d.getMac()
        m.Add(String.Empty, OdbcInput).Value = d.getIp()
        m.Add(String.Empty, OdbcInput).Value = d.getGroupname()
        m.Add(String.Empty, OdbcInput).Value = d.getStatus()
        m.Add(String.Empty, OdbcType.Int).Value = d.getForceUpdate()
        m.Add(String.Empty, OdbcInput).Value = d.getHostname()
        m.Add(String.Empty, OdbcInput).Value = d.getVerFw()
        m.Add(String.Empty, OdbcInput).Value = d.getModel()
        m.Add(String.Empty, OdbcType.Int).Value = d.getMaxCurrent()
        m.Add(String.Empty, OdbcType.Int).Value = d.getVoltage()
        m.Add(String.Empty, OdbcType.Int).Value = d.getDevWarning()
        m.Add(String.Empty, OdbcType.Int).Value = d.getDevCritical()
        m.Add(String.Empty, OdbcInput).Value = d.getCommunity()
        m.Add(String.Empty, OdbcInput).Value = d.getLocation()
        m.Add(String.Empty, OdbcInput).Value = d.getContact()
        m.Add(String.Empty, OdbcInput).Value = d.getPrevStatus()
        m.Add(String.Empty, OdbcInput).Value = d.getTrapDest()
        m.Add(String.Empty, OdbcInput).Value = d.getSyslogDest()
        m.Add(String.Empty, OdbcType.Int).Value = d.getTemperature()
        m.Add(String.Empty, OdbcType.Int).Value = d.getHumidity()
        m.Add(String.Empty, OdbcType.Int).Value = d.getTempLow()
        m.Add(String.Empty, OdbcType.Int).Value = d.getTempHigh()
        m.Add(String.Empty, OdbcType.Int).Value = d.getHumiLow()
        m.Add(String.Empty, OdbcType.Int).Value = d.getHumiHigh()
        m.Add(String.Empty, OdbcType.Int).Value = d.getTotalCurrent()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhVoltage()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhFrequency()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhPowerFactor()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhActivePower()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhApparentPower()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhEnergy()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhCurrent()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhSubTotal()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhECER()
        m.Add(String.Empty, OdbcType.Int).Value = d.getKwhEnergyInit()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into m by ordinal, so the reader must already be on a row
    ''' (Read returned True) and the SELECT must list columns in the fields order. GetString and
    ''' GetInt32 throw on a NULL or mismatched value. The callers catch that, which ends their read
    ''' at that row.
    ''' </summary>
    Private Sub readCursor(ByRef d As OdbcDataReader, ByRef m As Device)
        m.setId(d.GetInt32(COL_ID))
        m.setMac(d.GetString(COL_MAC))
        m.setIp(d.GetString(COL_IP))
        m.setGroupname(d.GetString(COL_GROUPNAME))
        m.setStatus(d.GetString(COL_STATUS))
        m.setForceUpdate(d.GetInt32(COL_FORCE_UPDATE))
        m.setHostname(d.GetString(COL_HOSTNAME))
        m.setVerFw(d.GetString(COL_VER_FW))
        m.setModel(d.GetString(COL_MODEL))
        m.setMaxCurrent(d.GetInt32(COL_MAX_CURRENT))
        m.setVoltage(d.GetInt32(COL_VOLTAGE))
        m.setDevWarning(d.GetInt32(COL_DEV_WARNING))
        m.setDevCritical(d.GetInt32(COL_DEV_CRITICAL))
        m.setCommunity(d.GetString(COL_COMMUNITY))
        m.setLocation(d.GetString(COL_LOCATION))
        m.setContact(d.GetString(COL_CONTACT))
        m.setPrevStatus(d.GetString(COL_PREV_STATUS))
        m.setTrapDest(d.GetString(COL_TRAP_DEST))
        m.setSyslogDest(d.GetString(COL_SYSLOG_DEST))
        m.setTemperature(d.GetInt32(COL_TEMPERATURE))
        m.setHumidity(d.GetInt32(COL_HUMIDITY))
        m.setTempLow(d.GetInt32(COL_TEMP_LOW))
        m.setTempHigh(d.GetInt32(COL_TEMP_HIGH))
        m.setHumiLow(d.GetInt32(COL_HUMI_LOW))
        m.setHumiHigh(d.GetInt32(COL_HUMI_HIGH))
        ' The CURRENT column feeds the Device's total current. This same column is the one
        ' SumTotalCurrentByGroup adds up.
        m.setTotalCurrent(d.GetInt32(COL_TOTAL_CURRENT))
        m.setKwhVoltage(d.GetInt32(COL_KWH_VOLTAGE))
        m.setKwhFrequency(d.GetInt32(COL_KWH_FREQUENCY))
        m.setKwhPowerFactor(d.GetInt32(COL_KWH_POWERFACTOR))
        m.setKwhActivePower(d.GetInt32(COL_KWH_ACTIVEPOWER))
        m.setKwhApparentPower(d.GetInt32(COL_KWH_APPARENTPOWER))
        m.setKwhEnergy(d.GetInt32(COL_KWH_ENERGY))
        m.setKwhCurrent(d.GetInt32(COL_KWH_CURRENT))
        m.setKwhSubTotal(d.GetInt32(COL_KWH_SUBTOTAL))
        m.setKwhECER(d.GetInt32(COL_KWH_ECER))
        m.setKwhEnergyInit(d.GetInt32(COL_KWH_ENERGY_INIT))
    End Sub
    ''' <summary>
    ''' Must run before any other database method, since they all use dbp. A True flag switches
    ''' string parameters to NVarChar. A False flag changes nothing: a later call with False neither
    ''' switches OdbcInput back to Text nor clears the UseMSSQL field.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        Me.dbp = dbp
        If UseMSSQL Then
            Me.UseMSSQL = UseMSSQL
            OdbcInput = OdbcType.NVarChar
        End If
    End Sub
    ''' <summary>
    ''' Returns the table's row count, or -1 when the query throws. CInt converts whichever numeric
    ''' type the driver returns for COUNT(*).
    ''' </summary>
    Public Function count() As Integer
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "SELECT count(*) FROM " & table
        Dim ret As Integer
        Try
            ret = CInt(cmd.ExecuteScalar)
        Catch ex As Exception
            ret = -1
        End Try
        dbp.unlock()
        Return ret
    End Function
    ''' <summary>
    ''' Inserts d as a new row and returns the row's ID, which it finds by looking up d's MAC after
    ''' the insert. It returns -1 when the insert throws or no row with that MAC is found. If
    ''' several rows share the MAC, the ID is from whichever row the lookup reads first, not
    ''' necessarily the new one. The ID stored in d is neither written nor updated.
    ''' </summary>
    Public Function persist(ByRef d As Device) As Integer
        Dim cmd As OdbcCommand
        Dim retAffectedRows As Integer
        Dim dummy As Integer = -1
        retAffectedRows = 0

        dbp.lock(600)

        cmd = dbp.CreateCommand()
        cmd.CommandText = "INSERT INTO " & table & " (" & fields_noid
        persistCursor(d, cmd.Parameters)
        Try
            cmd.ExecuteNonQuery()
            ' Reached only when ExecuteNonQuery returned without an exception; the actual
            ' affected-row count is not examined.
            retAffectedRows = 1
        Catch ex As Exception
        End Try

        If retAffectedRows > 0 Then
            ' The lookup runs before persist calls dbp.unlock, and locateMac itself also calls
            ' lock and unlock around its query.
            dummy = locateMac(d.getMac)
        End If
        dbp.unlock()

        Return dummy
    End Function
    ''' <summary>
    ''' Returns the ID of the first row the reader yields whose MAC equals mac exactly, or -1 if
    ''' there is none or the query fails. There is no ORDER BY, so with duplicate MACs the database
    ''' decides which row comes first.
    ''' </summary>
    Private Function locateMac(ByVal mac As String) As Integer
        Dim dummy As Integer = -1
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader

        dbp.lock(600)
        cmd = dbp.CreateCommand()
        cmd.CommandText = "SELECT ID FROM " & table & " WHERE MAC=?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            c = cmd.ExecuteReader
            If c.Read Then
                dummy = c.GetInt32(0)
            End If
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return dummy
    End Function
    ''' <summary>
    ''' Same as locateMac but matching the IP column; getItemByIp uses the result to fetch the full
    ''' row.
    ''' </summary>
    Private Function locateIp(ByVal str As String) As Integer
        Dim dummy As Integer = -1
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader

        dbp.lock(600)
        cmd = dbp.CreateCommand()
        cmd.CommandText = "SELECT ID FROM " & table & " WHERE IP=?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = str
        Try
            c = cmd.ExecuteReader
            If c.Read Then
                dummy = c.GetInt32(0)
            End If
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return dummy
    End Function
    ''' <summary>
    ''' Returns every device in ascending ID order. If the query fails the list is empty. If
    ''' readCursor throws on a row, the loop stops and the list keeps only the devices read before
    ''' that row.
    ''' </summary>
    Public Function items() As ArrayList
        Dim list As New ArrayList
        Dim cmd As OdbcCommand
        Dim d As OdbcDataReader = Nothing
        Dim tmp As Device

        dbp.lock(600)
        cmd = dbp.CreateCommand()
        cmd.CommandText = "SELECT " & fields & " FROM " & table & " ORDER BY ID"
        Try
            d = cmd.ExecuteReader
            While d.Read
                tmp = New Device
                readCursor(d, tmp)
                list.Add(tmp)
            End While
            d.Close()
        Catch ex As Exception
            If d IsNot Nothing Then d.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Deletes the row with this ID. A missing ID and a failed delete both pass silently, since
    ''' nothing is returned.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand()
        cmd.CommandText = "DELETE FROM " & table & " WHERE ID = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Deletes every row whose MAC matches, so duplicates are all removed together.
    ''' </summary>
    Public Sub removeItemByMac(ByVal mac As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand()
        cmd.CommandText = "DELETE FROM " & table & " WHERE MAC=?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Returns the device with this ID, or Nothing when no row matches or reading fails. Only the
    ''' first row read is used.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As Device
        Dim dev As Device = Nothing
        Dim cmd As OdbcCommand
        Dim d As OdbcDataReader

        dbp.lock(600)
        cmd = dbp.CreateCommand()
        cmd.CommandText = "SELECT " & fields & " FROM " & table & " WHERE ID = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            d = cmd.ExecuteReader
            If d.Read Then
                dev = New Device
                readCursor(d, dev)
            End If
            d.Close()
        Catch ex As Exception
            If d IsNot Nothing Then d.Close()
        End Try
        dbp.unlock()
        Return dev
    End Function
    ''' <summary>
    ''' Works in two separately locked steps: locateMac finds the ID, then itemAt reads the full
    ''' row. The -1 check returns Nothing for an unknown MAC without querying ID -1.
    ''' </summary>
    Public Function getItemByMac(ByVal mac As String) As Device
        Dim id As Integer = locateMac(mac)
        If id = -1 Then Return Nothing
        Return itemAt(id)
    End Function

    ''' <summary>
    ''' Same two-step lookup as getItemByMac, keyed on IP instead.
    ''' </summary>
    Public Function getItemByIp(ByVal ip As String) As Device
        Dim id As Integer = locateIp(ip)
        If id = -1 Then Return Nothing
        Return itemAt(id)
    End Function
    ''' <summary>
    ''' Writes both current limits on every row with this MAC. The update methods below follow the
    ''' same pattern: a MAC that matches nothing changes no rows, and errors are swallowed, so the
    ''' caller cannot tell either case from success.
    ''' </summary>
    Public Sub updateCurrentLimitForMac(ByVal mac As String, ByVal warning As Integer, ByVal critical As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET DEV_WARNING = ?, DEV_CRITICAL = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = warning
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = critical
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Writes the four SNMP text fields. The parameters are added in SET order, with the MAC last
    ''' for the WHERE clause.
    ''' </summary>
    Public Sub updateSnmpInfoForMac(ByVal mac As String, ByVal hostname As String, ByVal community As String, ByVal location As String, ByVal contact As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET HOSTNAME = ?, COMMUNITY = ?, LOCATION = ?, CONTACT = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = hostname
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = community
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = location
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = contact
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Writes firmware, model and max current. The integer parameter is added third because
    ''' MAX_CURRENT is the third placeholder.
    ''' </summary>
    Public Sub updateModelInfoForMac(ByVal mac As String, ByVal ver_fw As String, ByVal model As String, ByVal max_current As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET VER_FW = ?, MODEL = ?, MAX_CURRENT = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ver_fw
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = model
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = max_current
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Runs the same statement as updateIpDestForMac: TRAP_DEST first, SYSLOG_DEST second.
    ''' </summary>
    Public Sub updateForwardDestForMac(ByVal mac As String, ByVal trapdest As String, ByVal syslogdest As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET TRAP_DEST = ?, SYSLOG_DEST = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = trapdest
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = syslogdest
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Stores the flag as an integer exactly as given, with no range check.
    ''' </summary>
    Public Sub setForceUpdateForMac(ByVal mac As String, ByVal force As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET FORCE_UPDATE = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = force
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Matches on IP, so every row sharing that IP gets the new flag.
    ''' </summary>
    Public Sub setForceUpdateForIp(ByVal ip As String, ByVal force As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET FORCE_UPDATE = ? WHERE IP = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = force
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ip
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' The caller supplies both status values; the method does not read the current STATUS to fill
    ''' PREV_STATUS.
    ''' </summary>
    Public Sub updateStatusForMac(ByVal mac As String, ByVal status As String, ByVal prev_status As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET STATUS = ?, PREV_STATUS = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = status
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = prev_status
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Parameters are (mac, ip); updateIpForMac runs the same UPDATE with its arguments in the
    ''' opposite order.
    ''' </summary>
    Public Sub setIpForMac(ByVal mac As String, ByVal ip As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET IP = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Writes the group name as given. The empty string is the group that
    ''' SumTotalCurrentByGroup(String) queries for a null or empty name.
    ''' </summary>
    Public Sub setGroupForMac(ByVal mac As String, ByVal group As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET GROUPNAME = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = group
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Builds an unsaved Device with default values; the ID 0 set here is never stored, because
    ''' persist leaves ID out. Later setters override earlier ones, so the warning and critical
    ''' limits end at 100 and 150, not 0. Temperature, humidity and most KWH readings start at -1,
    ''' max current at 320 and KwhECER at 1000.
    ''' </summary>
    Public Function newDevice() As Device
        Dim tmp As New Device
        tmp.setCommunity(String.Empty)
        tmp.setContact(String.Empty)
        tmp.setDevWarning(0)
        tmp.setDevCritical(0)
        tmp.setForceUpdate(0)
        tmp.setGroupname(String.Empty)
        tmp.setHostname(String.Empty)
        tmp.setId(0)
        tmp.setIp(String.Empty)
        tmp.setLocation(String.Empty)
        tmp.setMac(String.Empty)
        tmp.setMaxCurrent(320)
        tmp.setModel(String.Empty)
        tmp.setPrevStatus("UNKNOWN")
        tmp.setStatus("UNKNOWN")
        tmp.setSyslogDest(String.Empty)
        tmp.setTrapDest(String.Empty)
        tmp.setVerFw(String.Empty)
        tmp.setVoltage(0)
        tmp.setTemperature(-1)
        tmp.setHumidity(-1)
        ' These calls overwrite the 0 values set for the same two fields a few lines above.
        tmp.setDevWarning(100)
        tmp.setDevCritical(150)
        tmp.setTempLow(0)
        tmp.setTempHigh(100)
        tmp.setHumiLow(0)
        tmp.setHumiHigh(100)
        tmp.setTotalCurrent(0)
        tmp.setKwhVoltage(-1)
        tmp.setKwhFrequency(-1)
        tmp.setKwhPowerFactor(-1)
        tmp.setKwhActivePower(-1)
        tmp.setKwhApparentPower(-1)
        tmp.setKwhEnergy(-1)
        tmp.setKwhCurrent(-1)
        tmp.setKwhECER(1000)
        tmp.setKwhEnergyInit(-1)
        Return tmp
    End Function

    ''' <summary>
    ''' Argument order is (ip, mac), the reverse of setIpForMac. Passing them swapped writes the MAC
    ''' into IP and matches no row, without any error.
    ''' </summary>
    Public Sub updateIpForMac(ByVal ip As String, ByVal mac As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET IP = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Argument order is (group, ip), and the match is on IP, so every row with that IP moves to
    ''' the group.
    ''' </summary>
    Public Sub updateGroupForIp(ByVal group As String, ByVal ip As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET GROUPNAME = ? WHERE IP = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = group
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ip
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Same SQL and parameter order as updateForwardDestForMac.
    ''' </summary>
    Public Sub updateIpDestForMac(ByVal mac As String, ByVal trap_ip As String, ByVal syslog_ip As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET TRAP_DEST = ?, SYSLOG_DEST = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = trap_ip
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = syslog_ip
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Returns the devices whose GROUPNAME equals groupname exactly, in no fixed order. The list is
    ''' empty on query failure, or partial if a row cannot be read.
    ''' </summary>
    Public Function getItemsForGroup(ByVal groupname As String) As ArrayList
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim list As New ArrayList
        Dim o As Device
        dbp.lock(600)
        cmd = dbp.CreateCommand
        cmd.CommandText = "SELECT " & fields & " FROM " & table & " WHERE GROUPNAME = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = groupname
        Try
            c = cmd.ExecuteReader
            While c.Read
                o = New Device
                readCursor(c, o)
                list.Add(o)
            End While
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Counts devices per group, restricted to the given group names. The result is a flat list
    ''' alternating name and count. A null or empty groups list returns an empty list before any
    ''' locking or query. Groups with no devices produce no entry, and a repeated name adds a
    ''' placeholder but still yields one row for that group.
    ''' </summary>
    Public Function countGroupsByStatus(ByVal groups As ArrayList) As ArrayList
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim list As New ArrayList

        If groups Is Nothing Then
            Return list
        End If

        If groups.Count = 0 Then
            Return list
        End If

        dbp.lock(600)
        cmd = dbp.CreateCommand
        cmd.CommandText = "SELECT GROUPNAME, COUNT(*) FROM " & table & " WHERE GROUPNAME = ?"
        ' The loop starts at 1 because the first condition is already in the base text. For
        ' example, three groups give "WHERE GROUPNAME = ? OR GROUPNAME = ? OR GROUPNAME = ? GROUP
        ' BY GROUPNAME".
        For i As Integer = 1 To groups.Count - 1
            cmd.CommandText &= " OR GROUPNAME = ?"
        Next
        cmd.CommandText &= " GROUP BY GROUPNAME"

        For i As Integer = 0 To groups.Count - 1
            ' Binds one value per placeholder, in list order. ToString lets non-string elements
            ' bind as text.
            cmd.Parameters.Add(String.Empty, OdbcInput).Value = groups(i).ToString
        Next
        Try
            c = cmd.ExecuteReader
            While c.Read
                ' Each result row adds two entries: the name at an even index and its count at the
                ' next index. For example, two groups with 4 and 2 devices give [A, 4, B, 2].
                list.Add(c.GetString(0))
                list.Add(c.GetInt32(1))
            End While
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Same flat name/count shape as countGroupsByStatus, but for every GROUPNAME present in the
    ''' table, with no filter.
    ''' </summary>
    Public Function countGroupByStatus() As ArrayList
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim list As New ArrayList

        dbp.lock(600)
        cmd = dbp.CreateCommand
        cmd.CommandText = "SELECT GROUPNAME, COUNT(*) FROM " & table & " GROUP BY GROUPNAME"
        Try
            c = cmd.ExecuteReader
            While c.Read
                list.Add(c.GetString(0))
                list.Add(c.GetInt32(1))
            End While
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Returns devices whose status is any of statuses and whose group is any of groups. If either
    ''' list is null or empty, the method returns an empty list without locking or querying.
    ''' </summary>
    Public Function getItemsByStatusAndGroup(ByVal statuses As ArrayList, ByVal groups As ArrayList) As ArrayList
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim list As New ArrayList
        Dim o As Device

        If statuses Is Nothing Or groups Is Nothing Then
            Return list
        End If

        If statuses.Count = 0 Or groups.Count = 0 Then
            Return list
        End If

        dbp.lock(600)
        cmd = dbp.CreateCommand
        ' This column list is spelled out rather than taken from fields. It must stay in the same
        ' order as the COL_ constants, or readCursor will read the wrong columns.
        cmd.CommandText = "SELECT ID, MAC, IP, GROUPNAME, STATUS, FORCE_UPDATE, HOSTNAME, VER_FW, MODEL, MAX_CURRENT, VOLTAGE, DEV_WARNING, DEV_CRITICAL, COMMUNITY, LOCATION, CONTACT, PREV_STATUS, TRAP_DEST, SYSLOG_DEST, TEMPERATURE, HUMIDITY, TEMP_LOW, TEMP_HIGH, HUMI_LOW, HUMI_HIGH, CURRENT, KWH_VOLTAGE, KWH_FREQUENCY, KWH_POWERFACTOR, KWH_ACTIVEPOWER, KWH_APPARENTPOWER, KWH_ENERGY, KWH_CURRENT, KWH_SUBTOTAL, KWH_ECER, KWH_ENERGY_INIT FROM " & table & " WHERE (STATUS = ?"
        For i As Integer = 1 To statuses.Count - 1
            cmd.CommandText &= " OR STATUS = ?"
        Next
        ' The parentheses keep each OR list together, so the AND joins the two lists. For example,
        ' two statuses and one group give "WHERE (STATUS = ? OR STATUS = ?) AND (GROUPNAME = ?)".
        cmd.CommandText &= ") AND (GROUPNAME = ?"
        For i As Integer = 1 To groups.Count - 1
            cmd.CommandText &= " OR GROUPNAME = ?"
        Next
        cmd.CommandText &= ")"

        ' Statuses are bound before groups because their placeholders come first, reading left to
        ' right.
        For i As Integer = 0 To statuses.Count - 1
            cmd.Parameters.Add(String.Empty, OdbcInput).Value = statuses(i).ToString
        Next
        For i As Integer = 0 To groups.Count - 1
            cmd.Parameters.Add(String.Empty, OdbcInput).Value = groups(i).ToString
        Next
        Try
            c = cmd.ExecuteReader
            While c.Read
                o = New Device
                readCursor(c, o)
                list.Add(o)
            End While
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Returns devices whose status matches any entry in statuses. The inline column list must
    ''' follow the COL_ order, as in getItemsByStatusAndGroup.
    ''' </summary>
    Public Function getItemsByStatus(ByVal statuses As ArrayList) As ArrayList
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim list As New ArrayList
        Dim o As Device

        dbp.lock(600)
        cmd = dbp.CreateCommand
        cmd.CommandText = "SELECT ID, MAC, IP, GROUPNAME, STATUS, FORCE_UPDATE, HOSTNAME, VER_FW, MODEL, MAX_CURRENT, VOLTAGE, DEV_WARNING, DEV_CRITICAL, COMMUNITY, LOCATION, CONTACT, PREV_STATUS, TRAP_DEST, SYSLOG_DEST, TEMPERATURE, HUMIDITY, TEMP_LOW, TEMP_HIGH, HUMI_LOW, HUMI_HIGH, CURRENT, KWH_VOLTAGE, KWH_FREQUENCY, KWH_POWERFACTOR, KWH_ACTIVEPOWER, KWH_APPARENTPOWER, KWH_ENERGY, KWH_CURRENT, KWH_SUBTOTAL, KWH_ECER, KWH_ENERGY_INIT FROM " & table & " WHERE STATUS = ?"
        ' As in the other OR builders, the first condition is already in the base text. For
        ' example, two statuses give "WHERE STATUS = ? OR STATUS = ?", bound in list order.
        For i As Integer = 1 To statuses.Count - 1
            cmd.CommandText &= " OR STATUS = ?"
        Next

        For i As Integer = 0 To statuses.Count - 1
            cmd.Parameters.Add(String.Empty, OdbcInput).Value = statuses(i).ToString
        Next
        Try
            c = cmd.ExecuteReader
            While c.Read
                o = New Device
                readCursor(c, o)
                list.Add(o)
            End While
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Like updateStatusForMac but matched on IP, so every row with that IP is changed.
    ''' </summary>
    Public Sub updateCurrentStatusForIp(ByVal ip As String, ByVal status As String, ByVal prev_status As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET STATUS = ?, PREV_STATUS = ? WHERE IP = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = status
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = prev_status
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ip
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Updates firmware, model, max current, the SNMP fields and the environment readings in one
    ''' statement. The ten parameters follow the SET order, with the MAC added last.
    ''' </summary>
    Public Sub updateNetcardInfoForMac(ByVal mac As String, ByVal ver_fw As String, ByVal model As String, ByVal max_current As Integer, _
                                       ByVal hostname As String, ByVal community As String, ByVal location As String, ByVal contact As String, _
                                       ByVal temp As Integer, ByVal humi As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET VER_FW = ?, MODEL = ?, MAX_CURRENT = ?, HOSTNAME = ?, COMMUNITY = ?, LOCATION = ?, CONTACT = ?, TEMPERATURE = ?, HUMIDITY = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = ver_fw
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = model
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = max_current
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = hostname
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = community
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = location
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = contact
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temp
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humi
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Writes only the current temperature and humidity readings; the limits are set by the methods
    ''' that follow.
    ''' </summary>
    Public Sub updateEnvInfoForMac(ByVal mac As String, ByVal temp As Integer, ByVal humi As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET TEMPERATURE = ?, HUMIDITY = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temp
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humi
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Maps temp_warning to TEMP_LOW, temp_critical to TEMP_HIGH, humi_warning to HUMI_LOW and
    ''' humi_critical to HUMI_HIGH. That is the same four columns that updateTempLimitForMac and
    ''' updateHumiLimitForMac write together.
    ''' </summary>
    Public Sub updateEnvLimitForMac(ByVal mac As String, ByVal temp_warning As Integer, ByVal temp_critical As Integer, ByVal humi_warning As Integer, ByVal humi_critical As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET TEMP_LOW = ?, TEMP_HIGH = ?, HUMI_LOW = ?, HUMI_HIGH = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temp_warning
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temp_critical
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humi_warning
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humi_critical
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub

    Public Sub updateTempLimitForMac(ByVal mac As String, ByVal temp_low As Integer, ByVal temp_high As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET TEMP_LOW = ?, TEMP_HIGH = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temp_low
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temp_high
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    Public Sub updateHumiLimitForMac(ByVal mac As String, ByVal humi_low As Integer, ByVal humi_high As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET HUMI_LOW = ?, HUMI_HIGH = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humi_low
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humi_high
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Writes the CURRENT column, which the two SumTotalCurrentByGroup overloads add up per group.
    ''' </summary>
    Public Sub updateTotalCurrentForMac(ByVal mac As String, ByVal current As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET CURRENT = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Writes nine KWH columns in SET order. KWH_ENERGY_INIT is not touched here;
    ''' updateKwhEnergyInitForMac sets it on its own.
    ''' </summary>
    Public Sub updateKwhInfoForMac(ByVal mac As String, ByVal volt As Integer, ByVal freq As Integer, ByVal powerfactor As Integer, ByVal act_power As Integer, ByVal app_power As Integer, ByVal energy As Integer, ByVal current As Integer, ByVal subtotal As Integer, ByVal ecer As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET KWH_VOLTAGE = ?, KWH_FREQUENCY = ?, KWH_POWERFACTOR = ?, KWH_ACTIVEPOWER = ?, KWH_APPARENTPOWER = ?, KWH_ENERGY = ?, KWH_CURRENT = ?, KWH_SUBTOTAL = ?, KWH_ECER = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = volt
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = freq
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = powerfactor
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = act_power
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = app_power
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = energy
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = subtotal
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = ecer
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    Public Sub updateKwhEnergyInitForMac(ByVal mac As String, ByVal energy_init As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "UPDATE " & table & " SET KWH_ENERGY_INIT = ? WHERE MAC = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = energy_init
        cmd.Parameters.Add(String.Empty, OdbcInput).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        dbp.unlock()
    End Sub
    ''' <summary>
    ''' Sums CURRENT for every group and returns a flat list alternating group name and sum, in the
    ''' same shape as countGroupByStatus.
    ''' </summary>
    Public Function SumTotalCurrentByGroup() As ArrayList
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim list As New ArrayList

        dbp.lock(600)
        cmd = dbp.CreateCommand
        cmd.CommandText = "SELECT GROUPNAME, SUM(CURRENT) FROM " & table & " GROUP BY GROUPNAME"
        ' Cleared before the Try, so the Catch can test it when ExecuteReader itself throws.
        c = Nothing
        Try
            c = cmd.ExecuteReader
            While c.Read
                list.Add(c.GetString(0))
                list.Add(c.GetInt32(1))
            End While
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return list
    End Function
    ''' <summary>
    ''' Returns the total CURRENT for one group. The result is 0 when no rows match and -1 when the
    ''' query fails.
    ''' </summary>
    Public Function SumTotalCurrentByGroup(ByVal groupname As String) As Integer
        Dim cmd As OdbcCommand
        Dim c As OdbcDataReader
        Dim ret As Integer = -1

        dbp.lock(600)
        cmd = dbp.CreateCommand
        ' A null or empty name is matched with the literal '' instead of a parameter. Both cases
        ' therefore select rows whose group is the empty string, while rows with a NULL GROUPNAME
        ' are not matched.
        If String.IsNullOrEmpty(groupname) Then
            cmd.CommandText = "SELECT SUM(CURRENT) FROM " & table & " WHERE GROUPNAME = ''"
        Else
            cmd.CommandText = "SELECT SUM(CURRENT) FROM " & table & " WHERE GROUPNAME = ?"
            cmd.Parameters.Add(String.Empty, OdbcInput).Value = groupname
        End If

        Try
            c = cmd.ExecuteReader
            If c.Read Then
                ' SUM over zero rows still returns one row, holding NULL; that case becomes 0.
                If c.IsDBNull(0) Then
                    ret = 0
                Else
                    ' Convert.ToInt32 accepts whichever numeric type the driver returns for SUM,
                    ' such as Int64 or Decimal. A total outside the Int32 range throws, and the
                    ' Catch leaves the result at -1.
                    ret = Convert.ToInt32(c.GetValue(0))
                End If
            End If
            c.Close()
        Catch ex As Exception
            If c IsNot Nothing Then c.Close()
        End Try
        dbp.unlock()
        Return ret
    End Function
End Class
