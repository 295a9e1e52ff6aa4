' Maps rows of the h1_plug_current table to BaseClasses.PlugCurrent objects over ODBC. Each row
' holds a Mac, Bank and PlugOffset triple, a TimeStamp, and a current, status and config value for
' each of eight plugs. setDB must run first to supply the connection wrapper and pick the string
' parameter type. Every database method then takes db.lock, builds a command with positional ?
' markers, runs it and calls db.unlock. Reads pass through fillFromReader and inserts through
' fillParameters. Database errors are caught and dropped, so callers get -1, Nothing, an empty or
' partial list, or no change instead of an exception.
Imports System.Data.Odbc

Public Class DaoPlugCurrent
    ''' <summary>
    ''' Stays Nothing until setDB runs, so any query made earlier fails at db.lock.
    ''' </summary>
    Private db As OdbcConnectionWrapper

    'table name
    Private TABLE_NAME As String = "h1_plug_current"

    ''' <summary>
    ''' Column list for every SELECT. Its order defines the I_ ordinals, so adding or moving a
    ''' column here means renumbering those fields to match.
    ''' </summary>
    Private FLDS As String = "Id, Mac, Bank, PlugOffset, TimeStamp, Plug1Current, Plug1Status, Plug1Config, Plug2Current, Plug2Status, Plug2Config, Plug3Current, Plug3Status, Plug3Config, Plug4Current, Plug4Status, Plug4Config, Plug5Current, Plug5Status, Plug5Config, Plug6Current, Plug6Status, Plug6Config, Plug7Current, Plug7Status, Plug7Config, Plug8Current, Plug8Status, Plug8Config"

    ''' <summary>
    ''' Twenty-eight positional markers, one per column in persist's INSERT list (every FLDS column
    ''' except Id). The string ends with the ")" that closes the VALUES( clause persist opens.
    ''' </summary>
    Private PARAMS As String = "?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"

    'join fields
    Private JOIN_FLDS As String = "p.Id, m.Mac, b.Bank, p.PlugOffset, p.TimeStamp, p.Plug1Current, p.Plug1Status, p.Plug1Config, p.Plug2Current, p.Plug2Status, p.Plug2Config, p.Plug3Current, p.Plug3Status, p.Plug3Config, p.Plug4Current, p.Plug4Status, p.Plug4Config, p.Plug5Current, p.Plug5Status, p.Plug5Config, p.Plug6Current, p.Plug6Status, p.Plug6Config, p.Plug7Current, p.Plug7Status, p.Plug7Config, p.Plug8Current, p.Plug8Status, p.Plug8Config"

    ''' <summary>
    ''' Zero-based ordinals into a row read with FLDS: Id 0, Mac 1, Bank 2, PlugOffset 3 and
    ''' TimeStamp 4, then three per plug from 5 on. Plug n's current is at 2 + 3n, so plug 8's
    ''' current is at 26, with its status and config at 27 and 28.
    ''' </summary>
    Private I_ID As Integer = 0
    Private I_MAC As Integer = 1
    Private I_BANK As Integer = 2
    Private I_PLUGOFFSET As Integer = 3
    Private I_TIMESTAMP As Integer = 4
    Private I_PLUG1_CURRENT As Integer = 5
    Private I_PLUG1_STATUS As Integer = 6
    Private I_PLUG1_CONFIG As Integer = 7
    Private I_PLUG2_CURRENT As Integer = 8
    Private I_PLUG2_STATUS As Integer = 9
    Private I_PLUG2_CONFIG As Integer = 10
    Private I_PLUG3_CURRENT As Integer = 11
    Private I_PLUG3_STATUS As Integer = 12
    Private I_PLUG3_CONFIG As Integer = 13
    Private I_PLUG4_CURRENT As Integer = 14
    Private I_PLUG4_STATUS As Integer = 15
    Private I_PLUG4_CONFIG As Integer = 16
    Private I_PLUG5_CURRENT As Integer = 17
    Private I_PLUG5_STATUS As Integer = 18
    Private I_PLUG5_CONFIG As Integer = 19
    Private I_PLUG6_CURRENT As Integer = 20
    Private I_PLUG6_STATUS As Integer = 21
    Private I_PLUG6_CONFIG As Integer = 22
    Private I_PLUG7_CURRENT As Integer = 23
    Private I_PLUG7_STATUS As Integer = 24
    Private I_PLUG7_CONFIG As Integer = 25
    Private I_PLUG8_CURRENT As Integer = 26
    Private I_PLUG8_STATUS As Integer = 27
    Private I_PLUG8_CONFIG As Integer = 28

    Private UseMSSQL As Boolean = False
    ''' <summary>
    ''' ODBC type used for every string parameter (Mac, statuses, configs). It is Text by default
    ''' and becomes NVarChar when setDB's flag is True.
    ''' </summary>
    Private strType As OdbcType = OdbcType.Text

    ''' <summary>
    ''' Appends the 28 INSERT parameters in persist's column order: Mac, Bank, PlugOffset,
    ''' TimeStamp, then current, status and config for plugs 1 to 8. ODBC binds ? markers by
    ''' position, so the names stay empty and the order is the only link. Id is not added because
    ''' the insert leaves it out.
    ''' </summary>
    Private Sub fillParameters(ByRef i As BaseClasses.PlugCurrent, ByRef p As OdbcParameterCollection)
        p.Add(String.Empty, strType).Value = i.getMac()
        p.Add(String.Empty, OdbcType.Int).Value = i.getBank()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlugOffset()
        p.Add(String.Empty, OdbcType.DateTime).Value = i.getTimeStamp()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug1Current()
        p.Add(String.Empty, strType).Value = i.getPlug1Status()
        p.Add(String.Empty, strType).Value = i.getPlug1Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug2Current()
        p.Add(String.Empty, strType).Value = i.getPlug2Status()
        p.Add(String.Empty, strType).Value = i.getPlug2Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug3Current()
        p.Add(String.Empty, strType).Value = i.getPlug3Status()
        p.Add(String.Empty, strType).Value = i.getPlug3Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug4Current()
        p.Add(String.Empty, strType).Value = i.getPlug4Status()
        p.Add(String.Empty, strType).Value = i.getPlug4Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug5Current()
        p.Add(String.Empty, strType).Value = i.getPlug5Status()
        p.Add(String.Empty, strType).Value = i.getPlug5Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug6Current()
        p.Add(String.Empty, strType).Value = i.getPlug6Status()
        p.Add(String.Empty, strType).Value = i.getPlug6Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug7Current()
        p.Add(String.Empty, strType).Value = i.getPlug7Status()
        p.Add(String.Empty, strType).Value = i.getPlug7Config()
        p.Add(String.Empty, OdbcType.Int).Value = i.getPlug8Current()
        p.Add(String.Empty, strType).Value = i.getPlug8Status()
        p.Add(String.Empty, strType).Value = i.getPlug8Config()
    End Sub

#Region "get methods"

    ''' <summary>
    ''' Copies one row into i using the I_ ordinals, so the reader must come from a SELECT of FLDS.
    ''' GetInt32, GetString and GetDateTime throw on a NULL column, and the calling method's catch
    ''' absorbs that.
    ''' </summary>
    Private Sub fillFromReader(ByRef reader As OdbcDataReader, ByRef i As BaseClasses.PlugCurrent)
        i.setId(reader.GetInt32(I_ID))
        i.setMac(reader.GetString(I_MAC))
        i.setBank(reader.GetInt32(I_BANK))
        i.setPlugOffset(reader.GetInt32(I_PLUGOFFSET))
        i.setTimeStamp(reader.GetDateTime(I_TIMESTAMP))
        i.setPlug1Current(reader.GetInt32(I_PLUG1_CURRENT))
        i.setPlug1Status(reader.GetString(I_PLUG1_STATUS))
        i.setPlug1Config(reader.GetString(I_PLUG1_CONFIG))
        i.setPlug2Current(reader.GetInt32(I_PLUG2_CURRENT))
        i.setPlug2Status(reader.GetString(I_PLUG2_STATUS))
        i.setPlug2Config(reader.GetString(I_PLUG2_CONFIG))
        i.setPlug3Current(reader.GetInt32(I_PLUG3_CURRENT))
        i.setPlug3Status(reader.GetString(I_PLUG3_STATUS))
        i.setPlug3Config(reader.GetString(I_PLUG3_CONFIG))
        i.setPlug4Current(reader.GetInt32(I_PLUG4_CURRENT))
        i.setPlug4Status(reader.GetString(I_PLUG4_STATUS))
        i.setPlug4Config(reader.GetString(I_PLUG4_CONFIG))
        i.setPlug5Current(reader.GetInt32(I_PLUG5_CURRENT))
        i.setPlug5Status(reader.GetString(I_PLUG5_STATUS))
        i.setPlug5Config(reader.GetString(I_PLUG5_CONFIG))
        i.setPlug6Current(reader.GetInt32(I_PLUG6_CURRENT))
        i.setPlug6Status(reader.GetString(I_PLUG6_STATUS))
        i.setPlug6Config(reader.GetString(I_PLUG6_CONFIG))
        i.setPlug7Current(reader.GetInt32(I_PLUG7_CURRENT))
        i.setPlug7Status(reader.GetString(I_PLUG7_STATUS))
        i.setPlug7Config(reader.GetString(I_PLUG7_CONFIG))
        i.setPlug8Current(reader.GetInt32(I_PLUG8_CURRENT))
        i.setPlug8Status(reader.GetString(I_PLUG8_STATUS))
        i.setPlug8Config(reader.GetString(I_PLUG8_CONFIG))
    End Sub

#End Region

#Region "set methods"

    ''' <summary>
    ''' Stores the wrapper and, when UseMSSQL is True, switches strType to NVarChar. A later call
    ''' with False leaves whatever string type an earlier call set.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        db = dbp
        If UseMSSQL Then
            Me.UseMSSQL = UseMSSQL
            Me.strType = OdbcType.NVarChar
        End If
    End Sub


#End Region


    ''' <summary>
    ''' Returns the table's row count, or -1 when the query fails, so 0 means an empty table and not
    ''' an error.
    ''' </summary>
    Public Function count() As Integer
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT COUNT(*) FROM " + TABLE_NAME

        Dim total As Integer
        Try
            ' CInt turns whatever numeric type the driver returns for COUNT(*) into an Integer.
            total = CInt(cmd.ExecuteScalar())
        Catch e As Exception
            total = -1
        End Try
        db.unlock()
        Return total
    End Function


    ''' <summary>
    ''' Inserts i and returns the Id the new row received, or -1 if the insert or the lookup fails.
    ''' Id is not sent in the insert, so it is looked up afterwards by the row's Mac, Bank and
    ''' PlugOffset.
    ''' </summary>
    Public Function persist(ByRef i As BaseClasses.PlugCurrent) As Integer
        Dim result As Integer = -1

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        ' This column list must stay in step with fillParameters and with the number of markers in
        ' PARAMS, which also supplies the closing parenthesis.
        cmd.CommandText = "INSERT INTO " + TABLE_NAME + " (Mac, Bank, PlugOffset, TimeStamp, Plug1Current, Plug1Status, Plug1Config, Plug2Current, Plug2Status, Plug2Config, Plug3Current, Plug3Status, Plug3Config, Plug4Current, Plug4Status, Plug4Config, Plug5Current, Plug5Status, Plug5Config, Plug6Current, Plug6Status, Plug6Config, Plug7Current, Plug7Status, Plug7Config, Plug8Current, Plug8Status, Plug8Config) VALUES(" + PARAMS

        fillParameters(i, cmd.Parameters)
        Try
            cmd.ExecuteNonQuery()

            ' Reached only when ExecuteNonQuery did not throw. The lookup returns the first Id the
            ' database yields for the triple, so when several rows share it, the database decides
            ' which Id comes back.
            result = getIdForCombo(i.getMac(), i.getBank(), i.getPlugOffset())
        Catch e As Exception
        End Try

        db.unlock()

        Return result
    End Function

#Region "retrieval operations"

    ''' <summary>
    ''' Returns the Id of the first row matching mac, bank and offset, or -1 when none matches or
    ''' the query fails.
    ''' </summary>
    Private Function getIdForCombo(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer) As Integer
        db.lock(600)
        Dim i As New ArrayList()
        Dim result As Integer = -1

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT Id FROM " + TABLE_NAME + " WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            ' Only the first row is read; any further matches are ignored.
            If reader.Read() Then
                result = reader.GetInt32(0)
            End If
            reader.Close()
            End Using
        Catch e As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ''' <summary>
    ''' Reads every row of the table into a list of PlugCurrent, in whatever order the database
    ''' returns, since the SELECT has no ORDER BY.
    ''' </summary>
    Public Function items() As ArrayList
        Dim result As New ArrayList()
        Dim i As BaseClasses.PlugCurrent

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FLDS + " FROM " + TABLE_NAME
        Dim reader As OdbcDataReader = Nothing
        Try
            reader = cmd.ExecuteReader()
            Do While reader.Read() = True
                i = New BaseClasses.PlugCurrent()
                fillFromReader(reader, i)
                result.Add(i)
            Loop
            reader.Close()
        Catch e As Exception
            ' On a failure partway through, the reader is closed here. Rows built before the
            ' failure stay in result, so a partial list is returned, not an empty one.
            If reader IsNot Nothing Then reader.Close()
        End Try

        db.unlock()

        Return result
    End Function

    ''' <summary>
    ''' Deletes the row with this Id. A missing Id or a failed command changes nothing and reports
    ''' nothing.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + TABLE_NAME + " WHERE Id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Deletes every row for mac, across all of its banks and offsets.
    ''' </summary>
    Public Sub removeItemsByMac(ByVal mac As String)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + TABLE_NAME + " WHERE Mac = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Deletes the rows for mac on one bank and leaves that mac's other banks in place.
    ''' </summary>
    Public Sub removeItemByMacBank(ByVal mac As String, ByVal bank As Integer)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + TABLE_NAME + " WHERE Mac = ? AND Bank = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Returns the row with this Id, or Nothing when there is none or the query fails.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As BaseClasses.PlugCurrent
        Dim result As BaseClasses.PlugCurrent = Nothing
        Dim i As BaseClasses.PlugCurrent

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FLDS + " FROM " + TABLE_NAME + " WHERE Id = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            If reader.Read() = True Then
                i = New BaseClasses.PlugCurrent()
                fillFromReader(reader, i)
                result = i
            End If
            reader.Close()
            End Using
        Catch e As Exception
        End Try

        db.unlock()

        Return result
    End Function

    ''' <summary>
    ''' Returns all rows for mac, or an empty list when none match. As in items, rows read before an
    ''' error stay in the list.
    ''' </summary>
    Public Function getItemsByMac(ByVal mac As String) As ArrayList
        Dim result As New ArrayList()
        Dim i As BaseClasses.PlugCurrent

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FLDS + " FROM " + TABLE_NAME + " WHERE Mac = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            Do While reader.Read() = True
                i = New BaseClasses.PlugCurrent()
                fillFromReader(reader, i)
                result.Add(i)
            Loop
            reader.Close()
            End Using
        Catch e As Exception
        End Try

        db.unlock()

        Return result
    End Function

    ''' <summary>
    ''' Returns every row matching both mac and bank as a list, which is empty when nothing matches
    ''' or the query fails.
    ''' </summary>
    Public Function getItemByMacBank(ByVal mac As String, ByVal bank As Integer) As ArrayList
        Dim result As New ArrayList()
        Dim i As BaseClasses.PlugCurrent

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FLDS + " FROM " + TABLE_NAME + " WHERE Mac = ? AND Bank = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            Do While reader.Read() = True
                i = New BaseClasses.PlugCurrent()
                fillFromReader(reader, i)
                result.Add(i)
            Loop
            reader.Close()
            End Using
        Catch e As Exception
        End Try

        db.unlock()

        Return result
    End Function

    ''' <summary>
    ''' Returns a single row for the triple; if several match, only the first one read is returned.
    ''' Returns Nothing when none match or on error.
    ''' </summary>
    Public Function getItemByMacBankOffset(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer) As BaseClasses.PlugCurrent
        Dim result As BaseClasses.PlugCurrent = Nothing
        Dim i As BaseClasses.PlugCurrent

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FLDS + " FROM " + TABLE_NAME + " WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            If reader.Read() = True Then
                i = New BaseClasses.PlugCurrent()
                fillFromReader(reader, i)
                result = i
            End If
            reader.Close()
            End Using
        Catch e As Exception
        End Try

        db.unlock()

        Return result
    End Function

#End Region

#Region "update methods"

    ''' <summary>
    ''' Sets one plug's status. plug arrives as text and is parsed to choose the column.
    ''' </summary>
    Public Sub setStatusForMacBankOffsetPlug(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, ByVal plug As String, ByVal status As String)
        Dim plugNo As Integer
        ' Text that is not an integer returns here, before the lock is taken and without touching
        ' the database.
        If Not Integer.TryParse(plug, plugNo) Then Return
        ' Example: plug "3" gives "Plug3Status". A ? marker cannot stand for a column name, so the
        ' name is put into the SQL text, and only the parsed integer reaches it. A number outside
        ' 1 to 8 names a column absent from FLDS, so the update fails and the error is swallowed.
        Dim field As String = String.Format("Plug{0}Status", plugNo)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET " + field + " = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        ' Parameters follow the marker order: the new value first, then the three WHERE keys mac,
        ' bank and offset.
        cmd.Parameters.Add(String.Empty, strType).Value = status
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Same pattern as setStatusForMacBankOffsetPlug, but for config, and plug is already an
    ''' Integer, so there is no parse step. For example, plug 5 updates Plug5Config.
    ''' </summary>
    Public Sub setConfigForMacBankOffsetPlug(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, ByVal plug As Integer, ByVal config As String)
        Dim field As String = String.Format("Plug{0}Config", plug)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET " + field + " = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = config
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Writes all eight config columns for the triple in one UPDATE: configs(0) goes to plug 1,
    ''' through configs(7) to plug 8.
    ''' </summary>
    Public Sub setConfigForMacBankOffset(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, ByVal configs() As String)
        ' An array of any length other than eight is ignored and nothing is written. A Nothing
        ' array throws here, before the lock is taken.
        If configs.Length <> 8 Then Return
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET Plug1Config = ?, Plug2Config = ?, Plug3Config = ?, Plug4Config = ?, Plug5Config = ?, Plug6Config = ?, Plug7Config = ?, Plug8Config = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, strType).Value = configs(0)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(1)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(2)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(3)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(4)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(5)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(6)
        cmd.Parameters.Add(String.Empty, strType).Value = configs(7)
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub


    ''' <summary>
    ''' Updates one plug's current and also sets the row's TimeStamp. TimeStamp is one column shared
    ''' by all eight plugs, so updating one plug moves the whole row's time. Example: plug 2 gives
    ''' "SET Plug2Current = ?, TimeStamp = ?".
    ''' </summary>
    Public Sub setCurrentInfoForMacBankOffsetPlug(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, ByVal plug As Integer, ByVal current As Integer, ByVal stamp As Date)
        Dim field As String = String.Format("Plug{0}Current", plug)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET " + field + " = ?, TimeStamp = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Overwrites all eight currents and TimeStamp for the triple in one statement; current1
    ''' through current8 map to plugs 1 through 8 in order.
    ''' </summary>
    Public Sub setCurrentInfoForMacBankOffset(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, _
                ByVal current1 As Integer, ByVal current2 As Integer, ByVal current3 As Integer, ByVal current4 As Integer, _
                ByVal current5 As Integer, ByVal current6 As Integer, ByVal current7 As Integer, ByVal current8 As Integer, _
                ByVal stamp As Date)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Twelve markers, bound below in this order: eight currents, stamp, then mac, bank and
        ' offset.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET Plug1Current = ?, Plug2Current = ?, Plug3Current = ?, Plug4Current = ?, Plug5Current = ?, Plug6Current = ?, Plug7Current = ?, Plug8Current = ?, TimeStamp = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current1
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current2
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current3
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current4
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current5
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current6
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current7
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current8
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Writes all eight status columns for the triple. The Integer arguments are bound with
    ''' strType, the same type the other status setters use for their string values.
    ''' </summary>
    Public Sub setStatusForMacBankOffset(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, _
            ByVal stat1 As Integer, ByVal stat2 As Integer, ByVal stat3 As Integer, ByVal stat4 As Integer, _
            ByVal stat5 As Integer, ByVal stat6 As Integer, ByVal stat7 As Integer, ByVal stat8 As Integer)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET Plug1Status = ?, Plug2Status = ?, Plug3Status = ?, Plug4Status = ?, Plug5Status = ?, Plug6Status = ?, Plug7Status = ?, Plug8Status = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        ' stat1 through stat8 fill Plug1Status through Plug8Status in order, ahead of the three
        ' WHERE keys.
        cmd.Parameters.Add(String.Empty, strType).Value = stat1
        cmd.Parameters.Add(String.Empty, strType).Value = stat2
        cmd.Parameters.Add(String.Empty, strType).Value = stat3
        cmd.Parameters.Add(String.Empty, strType).Value = stat4
        cmd.Parameters.Add(String.Empty, strType).Value = stat5
        cmd.Parameters.Add(String.Empty, strType).Value = stat6
        cmd.Parameters.Add(String.Empty, strType).Value = stat7
        cmd.Parameters.Add(String.Empty, strType).Value = stat8
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

    ''' <summary>
    ''' Combined update of eight currents, eight statuses and TimeStamp for the triple, with twenty
    ''' parameters in total.
    ''' </summary>
    Public Sub setCurrentAndStatusForMacBankOffset(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, _
            ByVal current1 As Integer, ByVal current2 As Integer, ByVal current3 As Integer, ByVal current4 As Integer, _
            ByVal current5 As Integer, ByVal current6 As Integer, ByVal current7 As Integer, ByVal current8 As Integer, _
            ByVal stat1 As String, ByVal stat2 As String, ByVal stat3 As String, ByVal stat4 As String, _
            ByVal stat5 As String, ByVal stat6 As String, ByVal stat7 As String, ByVal stat8 As String, ByVal stamp As Date)
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Marker order is currents, then statuses, then TimeStamp, then the WHERE keys; the Add
        ' calls below must follow exactly this sequence.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET Plug1Current = ?, Plug2Current = ?, Plug3Current = ?, Plug4Current = ?, Plug5Current = ?, Plug6Current = ?, Plug7Current = ?, Plug8Current = ?, Plug1Status = ?, Plug2Status = ?, Plug3Status = ?, Plug4Status = ?, Plug5Status = ?, Plug6Status = ?, Plug7Status = ?, Plug8Status = ?, TimeStamp = ? WHERE Mac = ? AND Bank = ? AND PlugOffset = ?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current1
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current2
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current3
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current4
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current5
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current6
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current7
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current8
        cmd.Parameters.Add(String.Empty, strType).Value = stat1
        cmd.Parameters.Add(String.Empty, strType).Value = stat2
        cmd.Parameters.Add(String.Empty, strType).Value = stat3
        cmd.Parameters.Add(String.Empty, strType).Value = stat4
        cmd.Parameters.Add(String.Empty, strType).Value = stat5
        cmd.Parameters.Add(String.Empty, strType).Value = stat6
        cmd.Parameters.Add(String.Empty, strType).Value = stat7
        cmd.Parameters.Add(String.Empty, strType).Value = stat8
        ' stamp is added after the eight statuses because it fills the seventeenth marker, just
        ' before mac, bank and offset.
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, strType).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        db.unlock()
    End Sub

#End Region

End Class
