Imports System.Data.Odbc
Imports BaseClasses


''' <summary>
''' Data access for the BankCurrents table. Each public method takes db.lock(600), runs one
''' statement and releases the lock. Database errors are swallowed, and callers see a default
''' result: -1, Nothing, an empty or partial list, or no change.
''' </summary>
Public Class DaoBankCurrent

    ''' <summary>
    ''' Assigned only in setDB, so setDB must run before any other member is used.
    ''' </summary>
    Private db As OdbcConnectionWrapper
    ' this are the table fields

    Private TABLE_NAME As String = "BankCurrents"

    ''' <summary>
    ''' fillObject reads columns by position from this list, so the Field* indexes below must match
    ''' its order.
    ''' </summary>
    Private FIELDS As String = "id, mac, bank, stamp, bankcurrent, bankwarning, bankcritical, bankvoltage, bankmodelname, bankmodelno, bankidentify, banknumber, bankstatus" 'field names separated by commas


    ''' <summary>
    ''' The order of these markers fixes the order in which fillPersistStatementFields adds
    ''' parameters. id is left out because rows are looked up by mac and bank.
    ''' </summary>
    Private PERSIST_FIELDS As String = "mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
    Private ID_FIELD As String = "id"

    ' this are the indexes of table fields in result set. If you modifiy field list,
    ' make sure the indexes reflect the change
    Dim FieldId As Integer = 0
    ''' <summary>
    ''' Each index is the column position within FIELDS. Adding, removing or reordering a name in
    ''' FIELDS shifts every later index.
    ''' </summary>
    Dim FieldMac As Integer = 1
    Dim FieldBank As Integer = 2
    Dim FieldStamp As Integer = 3
    Dim FieldBankCurrent As Integer = 4
    Dim FieldBankWarning As Integer = 5
    Dim FieldBankCritical As Integer = 6
    Dim FieldBankVoltage As Integer = 7
    Dim FieldBankModelName As Integer = 8
    Dim FieldBankModelNo As Integer = 9
    Dim FieldBankIdentify As Integer = 10
    Dim FieldBankNumber As Integer = 11
    Dim FieldBankStatus As Integer = 12


    Private bUseMSSQL As Boolean = False ' use MSSQL?
    ''' <summary>
    ''' Stays Text unless setDB is called with UseMSSQL True, which switches every string parameter
    ''' to NVarChar.
    ''' </summary>
    Private dtype As OdbcType = OdbcType.Text ' data type to use for atring fields. Adjusted in setDB()

    'private method to fill an odbc command prepared statement parms
    Private Sub fillPersistStatementFields(ByRef item As BankCurrent, ByRef cmdParms As OdbcParameterCollection)
        ' These twelve parameters must stay in the same order as PERSIST_FIELDS, because ODBC
        ' binds ? markers by position and the names are empty. Text columns use dtype so they
        ' follow the setDB choice.
        cmdParms.Add(String.Empty, dtype).Value = item.getMac '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.Int).Value = item.getBank '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.DateTime).Value = item.getTimeStamp '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.Int).Value = item.getBankCurrent '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.Int).Value = item.getBankWarning '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.Int).Value = item.getBankCritical '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.Int).Value = item.getBankVoltage '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, dtype).Value = item.getBankModelName '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, dtype).Value = item.getBankModelNo '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, dtype).Value = item.getBankIdentify '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, OdbcType.Int).Value = item.getBankNumber '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
        cmdParms.Add(String.Empty, dtype).Value = item.getBankStatus '"mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?" 'field for insert
    End Sub

    ''' <summary>
    ''' Every column is read with a typed getter. A NULL in any column throws, and the calling
    ''' method's Catch then ends the read.
    ''' </summary>
    Private Sub fillObject(ByRef reader As OdbcDataReader, ByRef item As BankCurrent)
        item.setId(reader.GetInt32(FieldId))
        item.setMac(reader.GetString(FieldMac))
        item.setBank(reader.GetInt32(FieldBank))
        item.setTimeStamp(reader.GetDateTime(FieldStamp))
        item.setBankCurrent(reader.GetInt32(FieldBankCurrent))
        item.setBankWarning(reader.GetInt32(FieldBankWarning))
        item.setBankCritical(reader.GetInt32(FieldBankCritical))
        item.setBankVoltage(reader.GetInt32(FieldBankVoltage))
        item.setBankModelName(reader.GetString(FieldBankModelName))
        item.setBankModelNo(reader.GetString(FieldBankModelNo))
        item.setBankIdentify(reader.GetString(FieldBankIdentify))
        item.setBankNumber(reader.GetInt32(FieldBankNumber))
        item.setBankStatus(reader.GetString(FieldBankStatus))
    End Sub

    ' set the database to use
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, UseMSSQL As Boolean)
        db = dbp

        ' Only True changes anything here. Passing False leaves bUseMSSQL and dtype as they
        ' already are.
        If UseMSSQL = True Then
            bUseMSSQL = UseMSSQL
            dtype = OdbcType.NVarChar
        End If
    End Sub

    ' return the number of records in this table
    Public Function count() As Integer
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT count(*) FROM " + TABLE_NAME
        Dim val As Integer

        Try
            val = CInt(cmd.ExecuteScalar())
        Catch Exc As Exception
            ' -1 distinguishes a failed query from an empty table, which returns 0.
            val = -1
        End Try

        db.unlock()
        Return val
    End Function

    ' persist the item object - update or insert
    Public Function persist(ByRef item As BankCurrent) As Integer
        Dim retval As Integer = -1

        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        ' The parameters are positional, so fillPersistStatementFields must add them in exactly
        ' the order of the ? marks in PERSIST_FIELDS.
        cmd.CommandText = "REPLACE INTO " + TABLE_NAME + " SET " + PERSIST_FIELDS
        fillPersistStatementFields(item, cmd.Parameters)

        ' do the insert or update
        Try
            ' Any exception is swallowed so that db.unlock below is always reached.
            cmd.ExecuteNonQuery()
            ' baseMacBank takes db.lock itself, so this call nests a second lock inside the one
            ' persist already holds. The result is the id of the row matching the item's mac and
            ' bank, or -1 if the REPLACE throws or no such row exists.
            retval = baseMacBank(item.getMac, item.getBank)
        Catch Exc As Exception
        End Try

        db.unlock()

        Return retval
    End Function


    ' gets the ID index of the current entry. Used by persist()
    Private Function baseMacBank(ByVal mac As String, ByVal bank As Integer) As Integer
        Dim retval As Integer = -1
        Dim cmd As OdbcCommand
        Dim rdr As OdbcDataReader
        Dim par As New ArrayList
        db.lock(600)

        cmd = db.CreateCommand()
        ' If more than one row matches mac and bank, only the first id read is used.
        cmd.CommandText = "SELECT id FROM " + TABLE_NAME + " WHERE mac=? AND bank=?"

        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            rdr = cmd.ExecuteReader()
            If rdr.Read() Then
                retval = rdr.GetInt32(0)
            End If
            rdr.Close()
        Catch Exc As Exception
            If rdr IsNot Nothing Then rdr.Close()
        End Try

        db.unlock()
        Return retval
    End Function

    ' get all items
    Public Function items() As ArrayList
        Dim retval As New ArrayList
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FIELDS + " FROM " + TABLE_NAME + " ORDER BY mac, bank ASC"
        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            ' A read error stops the loop, and rows already added are still returned.
            Do While reader.Read()
                Dim e As New BankCurrent
                fillObject(reader, e)
                retval.Add(e)
            Loop
            reader.Close()
            End Using
        Catch Exc As Exception
        End Try

        db.unlock()
        Return retval
    End Function

    ' remove item by id
    Public Sub removeAt(ByVal id As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + TABLE_NAME + " WHERE id=?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    ' remove items by mac
    Public Sub removeItemsByMac(ByVal mac As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Removes every bank row of the unit.
        cmd.CommandText = "DELETE FROM " + TABLE_NAME + " WHERE mac=?"
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    ' remove item by mac and bank
    Public Sub removeItemByMacBank(ByVal mac As String, ByVal bank As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + TABLE_NAME + " WHERE mac=? AND bank=?"
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    ' get the item by id
    Public Function itemAt(ByVal id As Integer) As BankCurrent
        Dim retval As BankCurrent = Nothing
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()


        cmd.CommandText = "SELECT " + FIELDS + " FROM " + TABLE_NAME + " WHERE id=?"

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id

        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            ' Returns Nothing when no row has this id or the query fails.
            If reader.Read() Then ' if more than 1 rec would be returned, we just read the first one
                retval = New BankCurrent
                fillObject(reader, retval)
            End If
            reader.Close()
            End Using
        Catch Exc As Exception
        End Try

        db.unlock()
        Return retval
    End Function

    ' get items by mac
    Public Function getItemsByMac(ByVal mac As String) As ArrayList
        Dim retval As New ArrayList
        db.lock(600)

        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + FIELDS + " FROM " + TABLE_NAME + " WHERE " + "mac=?" + " ORDER BY bank ASC"
        cmd.Parameters.Add(String.Empty, dtype).Value = mac

        Try
            Using reader As OdbcDataReader = cmd.ExecuteReader()
            Do While reader.Read()
                Dim e As New BankCurrent
                fillObject(reader, e)
                retval.Add(e)
            Loop
            reader.Close()
            End Using
        Catch Exc As Exception
        End Try

        db.unlock()
        Return retval
    End Function

    ' get item by mac and bank
    Public Function getItemByMacBank(ByVal mac As String, ByVal bank As Integer) As BankCurrent
        Dim cmd As OdbcCommand
        Dim reader As OdbcDataReader
        Dim val As New ArrayList
        Dim retval As BankCurrent = Nothing

        db.lock(600)

        cmd = db.CreateCommand()
        cmd.CommandText = "SELECT " + FIELDS + " FROM " + TABLE_NAME + " WHERE mac=? AND bank=?"

        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            reader = cmd.ExecuteReader()
            ' Returns Nothing when the unit has no row for this bank or the query fails.
            If reader.Read() Then ' if more than 1 rec would be returned, we just read the first one
                retval = New BankCurrent
                fillObject(reader, retval)
            End If
            reader.Close()
        Catch Exc As Exception
            If reader IsNot Nothing Then reader.Close()
        End Try

        db.unlock()

        Return retval
    End Function

    ' get the number of banks for this unit
    Public Function getBankCountByMac(ByVal mac As String) As Integer
        Dim cmd As OdbcCommand
        Dim reader As OdbcDataReader
        Dim val As New ArrayList
        Dim retval As BankCurrent = Nothing
        Dim ret As Integer = 0

        db.lock(600)

        cmd = db.CreateCommand()
        cmd.CommandText = "SELECT count(*) FROM " + TABLE_NAME + " WHERE " + "mac=?"

        cmd.Parameters.Add(String.Empty, dtype).Value = mac

        Try
            reader = cmd.ExecuteReader()
            ' 0 is returned when the query fails.
            If reader.Read() Then ' select count(*) always returns 1 value
                ret = reader.GetInt32(0)
            End If
            reader.Close()
        Catch Exc As Exception
            If reader IsNot Nothing Then reader.Close()
        End Try

        db.unlock()

        Return ret
    End Function

    ' get the total current for all banks for this unit
    Public Function getTotalCurrentByMac(ByVal mac As String) As Int64
        Dim cmd As OdbcCommand
        Dim reader As OdbcDataReader
        Dim val As New ArrayList
        Dim retval As BankCurrent = Nothing
        Dim ret As Int64 = -1
        Dim NumBanks As Integer
        Dim avgbc As Double
        Dim DataTypeName As String

        ' first check if we have any data
        NumBanks = getBankCountByMac(mac)
        ' avg() over no rows gives NULL, so an empty unit is answered here with -1 before the
        ' query. A count of 0 is also what getBankCountByMac returns on a read error.
        If NumBanks <= 0 Then
            Return -1
        End If

        db.lock(600)

        cmd = db.CreateCommand()
        ' The value returned is the average of bankcurrent over the unit's banks, not their sum.
        ' With banks reading 10, 12 and 15 the average is 12.33, which is returned as 12.
        cmd.CommandText = "SELECT avg(bankcurrent) FROM " + TABLE_NAME + " WHERE " + "mac=?" ' get the avg from all banks

        cmd.Parameters.Add(String.Empty, dtype).Value = mac

        Try
            reader = cmd.ExecuteReader()
            If reader.Read() Then ' select avg(bankcurrent) always returns 1 value
                ' The provider may hand back avg() as either Double or Decimal. Any other type
                ' leaves ret at -1, as does a parse or read error.
                DataTypeName = reader.Item(0).GetType.ToString()
                If DataTypeName = "System.Double" Then
                    avgbc = reader.GetDouble(0)
                    ' The custom format "0" rounds the average to a whole number before
                    ' parsing, so an average of 12.6 becomes "13" and 0.3 becomes "0".
                    ret = Int64.Parse(avgbc.ToString("0"))
                ElseIf DataTypeName = "System.Decimal" Then
                    ret = Int64.Parse(reader.GetDecimal(0).ToString("0"))
                End If
            End If
            reader.Close()
        Catch Exc As Exception
            If reader IsNot Nothing Then reader.Close()
        End Try

        db.unlock()

        Return ret
    End Function

    ' get the max timestamp of all entries of this unit
    Public Function getMaxTimeStampByMac(ByVal mac As String) As DateTime
        Dim cmd As OdbcCommand
        Dim reader As OdbcDataReader
        Dim val As New ArrayList
        Dim retval As BankCurrent = Nothing
        Dim ret As DateTime = DateTime.MinValue
        Dim dtestamp As DateTime

        db.lock(600)

        cmd = db.CreateCommand()
        cmd.CommandText = "SELECT max(stamp) FROM " + TABLE_NAME + " WHERE mac=?"

        cmd.Parameters.Add(String.Empty, dtype).Value = mac

        Try
            reader = cmd.ExecuteReader()
            If reader.Read() Then ' select max(stamp) always returns 1 value
                ' max() over a unit with no rows gives NULL, which arrives as DBNull rather than
                ' DateTime. In that case, and on any error, DateTime.MinValue is returned.
                If reader.Item(0).GetType.ToString() = "System.DateTime" Then
                    dtestamp = reader.GetDateTime(0)
                    ret = dtestamp
                End If
            End If
            reader.Close()
        Catch Exc As Exception
            If reader IsNot Nothing Then reader.Close()
        End Try

        db.unlock()

        Return ret
    End Function

    ' "id=?, mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?"
    Public Sub setCurrentLimitForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal warning As Integer, ByVal critical As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Parameters follow the ? order: warning, critical, then mac and bank from the WHERE
        ' clause.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankwarning=?, bankcritical=? WHERE mac=? AND bank=? "

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = warning
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = critical
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    ' "id=?, mac=?, bank=?, stamp=?, bankcurrent=?, bankwarning=?, bankcritical=?, bankvoltage=?, bankmodelname=?, bankmodelno=?, bankidentify=?, banknumber=?, bankstatus=?"
    Public Sub setCurrentInfoForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal current As Integer, ByVal stamp As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankcurrent=?, stamp=? WHERE mac=? AND bank=? "
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setCurrentInfoForMac(ByVal mac As String, ByVal current As Integer, ByVal stamp As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Without a bank condition, every bank row of the unit gets the same current and stamp.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankcurrent=?, stamp=? WHERE mac=? "

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, dtype).Value = mac

        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setCurrentStatusForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal current As Integer, ByVal status As String, ByVal stamp As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Parameters follow the ? order: current, status, stamp, then mac and bank.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankcurrent=?, bankstatus=?, stamp=? WHERE mac=? AND bank=? "

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, dtype).Value = status
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setCurrentAndStatusForMac(ByVal mac As String, ByVal current As Integer, ByVal status As String, ByVal stamp As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Applies to all bank rows of the unit.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankcurrent=?, bankstatus=?, stamp=? WHERE mac=?"

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, dtype).Value = status
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, dtype).Value = mac

        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setModelInfoForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal modelname As String, ByVal modelno As String, ByVal identify As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()

        ' Parameters follow the ? order: the three model strings, then mac and bank.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankmodelname=?, bankmodelno=?, bankidentify=? WHERE mac=? AND bank=? "

        cmd.Parameters.Add(String.Empty, dtype).Value = modelname
        cmd.Parameters.Add(String.Empty, dtype).Value = modelno
        cmd.Parameters.Add(String.Empty, dtype).Value = identify
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setModelInfoForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal modelname As String, ByVal modelno As String, ByVal identify As String, ByVal voltage As Integer, ByVal warning As Integer, ByVal critical As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' update bank voltage only if we have it
        If voltage <> -1 Then
            cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankmodelname=?, bankmodelno=?, bankidentify=?, bankvoltage=?, bankwarning=?, bankcritical=? WHERE mac=? AND bank=? "
        Else
            cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankmodelname=?, bankmodelno=?, bankidentify=?, bankwarning=?, bankcritical=? WHERE mac=? AND bank=? "
        End If
        cmd.Parameters.Add(String.Empty, dtype).Value = modelname
        cmd.Parameters.Add(String.Empty, dtype).Value = modelno
        cmd.Parameters.Add(String.Empty, dtype).Value = identify
        ' This must test the same condition as the statement choice above, or the parameter count
        ' will not match the ? markers.
        If voltage <> -1 Then
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = voltage
        End If
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = warning
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = critical
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setVoltageForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal voltage As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()

        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankvoltage=? WHERE mac=? AND bank=? "

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = voltage
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setNumberForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal num As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()

        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET banknumber=? WHERE mac=? AND bank=? "

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = num
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setStatusForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal status As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankstatus=? WHERE mac=? AND bank=? "

        cmd.Parameters.Add(String.Empty, dtype).Value = status
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Sub setStatusForMac(ByVal mac As String, ByVal status As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Applies to all bank rows of the unit.
        cmd.CommandText = "UPDATE " + TABLE_NAME + " SET bankstatus=? WHERE mac=? "

        cmd.Parameters.Add(String.Empty, dtype).Value = status
        cmd.Parameters.Add(String.Empty, dtype).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch Exc As Exception
        End Try
        db.unlock()
    End Sub

    Public Enum ReportType As Integer
        HighAvgCurrent = 0
        LowAvgCurrent = 1
    End Enum

    Public Structure ReportValue
        Public mac As String
        ''' <summary>
        ''' Holds the summed bank current for mac.
        ''' </summary>
        Public valFloat As Single
    End Structure

    ' return a list of items sorted by avg currents
    Public Function getReportItems(report As ReportType) As ArrayList
        Dim retval As New ArrayList
        Dim cmd As OdbcCommand
        Dim reader As OdbcDataReader
        Dim sortdesc As Boolean = False

        ' Any value other than HighAvgCurrent sorts ascending.
        If report = ReportType.HighAvgCurrent Then
            sortdesc = True
        End If


        db.lock(600)

        cmd = db.CreateCommand()
        ' Units are ranked by the sum of their banks' currents, ascending unless HighAvgCurrent is
        ' asked for. For example, unit A with banks 10 and 20 (sum 30) comes before unit B with 40
        ' when the order is descending.
        cmd.CommandText = "SELECT mac, sum(bankcurrent) as sumbankcurrent FROM " + TABLE_NAME + " GROUP BY mac ORDER BY sumbankcurrent"
        If sortdesc Then
            cmd.CommandText += " DESC "
        End If

        Try
            reader = cmd.ExecuteReader()
            Do While reader.Read()
                Dim ritem As New ReportValue
                ritem.mac = reader.GetString(0)
                ' The sum is read as Int32 and stored in a Single, which holds whole numbers
                ' exactly only up to 16,777,216.
                ritem.valFloat = reader.GetInt32(1)

                retval.Add(ritem)
            Loop

            reader.Close()
        Catch Exc As Exception
            If reader IsNot Nothing Then reader.Close()
        End Try

        db.unlock()
        Return retval
    End Function
End Class
