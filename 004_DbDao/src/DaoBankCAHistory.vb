Imports System.Data.Odbc

Imports BaseClasses

' /// <summary>
' /// DaoBankCAHistory : Data access class to encapsulate all data access functions for <see cref="BankCAHistory"/> object
' /// </summary>
''' <summary>
''' Data access for the bank_ca_history table through a shared OdbcConnectionWrapper. Every public
''' method holds the wrapper's lock for the whole call. Database errors are swallowed and show only
''' through the return value: -1, Nothing, 0, or a list holding whatever was read before the
''' failure. Date filters treat an unset DateTime as no bound on that side.
''' </summary>
Public Class DaoBankCAHistory

    Dim db As OdbcConnectionWrapper
    Protected tablename As String = "bank_ca_history"
    ''' <summary>
    ''' The order of fieldnames_select fixes the reader indices used in setObjectFields. fieldnames
    ''' and fieldnames_update fix the parameter order in setObjectParametersVars. The three strings
    ''' must stay in step.
    ''' </summary>
    Dim fieldnames_select As String = "id, mac, bank, timestamp, bank_current, temperature, humidity, kwh_energy, kwh_ece, kwh_voltage"
    Dim fieldnames As String = "mac, bank, timestamp, bank_current, temperature, humidity, kwh_energy, kwh_ece, kwh_voltage"
    Dim fieldnames_update As String = "mac=?, bank=?, timestamp=?, bank_current=?, temperature=?, humidity=?, kwh_energy=?, kwh_ece=?, kwh_voltage=?"

    ' /// <summary>
    ' /// setDB : Setter to set OdbcConnectionWrapper object
    ' /// </summary>
    ' /// <param name="dbp">An OdbcConnectionWrapper object for DB connection</param>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        ' setDB must run before any other member, because every method starts with db.lock and a
        ' DAO without a connection throws on first use. UseMSSQL = True switches every mac
        ' parameter from Text to NVarChar. Calling again with False does not switch it back,
        ' because nothing here resets the two fields.
        db = dbp
        If UseMSSQL = True Then
            shAsNVarChar = True
            datatype_str = OdbcType.NVarChar
        End If
    End Sub


    ''' <summary>
    ''' These are the defaults for mac parameters; setDB changes them only when UseMSSQL is True.
    ''' </summary>
    Private shAsNVarChar As Boolean = False
    Private datatype_str As OdbcType = OdbcType.Text
    ''' <summary>
    ''' Adds the nine values in the column order of fieldnames and fieldnames_update. ODBC
    ''' placeholders are positional, so reordering either string or these Adds writes values into
    ''' the wrong columns. The mac parameter uses datatype_str, so it follows whatever setDB chose.
    ''' </summary>
    Private Sub setObjectParametersVars(ByRef r As BankCAHistory, ByRef prms As System.Data.Odbc.OdbcParameterCollection)
        prms.Add(String.Empty, datatype_str).Value = r.getMac()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getBank()
        prms.Add(String.Empty, OdbcType.DateTime).Value = r.getTimeStamp()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getBankCurrent()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getTemperature()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getHumidity()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getKwhEnergy()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getKwhEce()
        prms.Add(String.Empty, OdbcType.Int).Value = r.getKwhVoltage()
    End Sub

    ' /// <summary>
    ' /// setObjectFields: Sets the variables of <see cref="BankCAHistory"/> object from data read from database
    ' /// </summary>
    ' /// <param name="r">The OdbcDataReader with data read from database</param>
    ' /// <param name="c">The <see cref="BankCAHistory"/> object to set variables</param>
    Private fid As Integer = 0, _
            fmac As Integer = 1, _
            fbank As Integer = 2, _
            ftimestamp As Integer = 3, _
            fbank_current As Integer = 4, _
            ftemperature As Integer = 5, _
            fhumidity As Integer = 6, _
            fkwh_energy As Integer = 7, _
            fkwh_ece As Integer = 8, _
            fkwh_voltage As Integer = 9
    ''' <summary>
    ''' The index constants above must follow the column order of fieldnames_select, with id at 0
    ''' and kwh_voltage at 9. Adding or moving a column in that string means moving these too. Every
    ''' column is read with a typed getter, so a NULL in any selected column throws here and the
    ''' caller's catch ends its read at that row.
    ''' </summary>
    Private Sub setObjectFields(ByRef r As OdbcDataReader, ByRef c As BankCAHistory)
        c.setId(r.GetInt32(fid))
        c.setMac(r.GetString(fmac))
        c.setBank(r.GetInt32(fbank))
        c.setTimeStamp(r.GetDateTime(ftimestamp))
        c.setBankCurrent(r.GetInt32(fbank_current))
        c.setTemperature(r.GetInt32(ftemperature))
        c.setHumidity(r.GetInt32(fhumidity))
        c.setKwhEnergy(r.GetInt32(fkwh_energy))
        c.setKwhEce(r.GetInt32(fkwh_ece))
        c.setKwhVoltage(r.GetInt32(fkwh_voltage))
    End Sub

    ' /// <summary>
    ' /// count : Gets the total number of objects of <see cref="BankCAHistory"/>
    ' /// </summary>
    ' /// <returns>The total number of <see cref="BankCAHistory"/> objects in database, -1 if error.</returns>
    Public Function count() As Integer
        Dim ret As Integer = 0
        ' lock(600) and unlock() bracket every command on the shared connection. Every exit after
        ' the lock calls unlock first, including the early returns for missing dates, and any new
        ' early return must do the same.
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT COUNT(id) FROM " + tablename
        Try
            ' CInt accepts whatever numeric type the driver returns for COUNT. A count beyond
            ' Integer range throws OverflowException, which becomes -1.
            ret = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            ' -1 separates a failed query from an empty table, which returns 0.
            ret = -1
        End Try
        db.unlock()
        Return ret
    End Function

    ' /// <summary>
    ' /// persist : Saves the current variables to a new database record
    ' /// </summary>
    ' /// <param name="item">The <see cref="BankCAHistory"/> object to save</param>
    ' /// <returns>1 if item is successfully saved to database, -1 otherwise.</returns>
    Public Function persist(ByRef item As BankCAHistory) As Integer
        ' Stays -1 if the insert throws. The new row's id is not read back, so item keeps whatever
        ' id it already had.
        Dim result As Integer = -1
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Nine placeholders, one per name in fieldnames. id is not listed, so the database assigns
        ' it.
        cmd.CommandText = "INSERT INTO " + tablename + " (" + fieldnames + ") VALUES (?,?,?,?,?,?,?,?,?)"
        setObjectParametersVars(item, cmd.Parameters)
        Try
            cmd.ExecuteNonQuery()
            result = 1
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ''' <summary>
    ''' Returns the id of the first row matching mac, bank and the exact timestamp. It returns -1
    ''' when no row matches or the query fails. There is no ORDER BY, so when several rows match,
    ''' the database decides which comes first.
    ''' </summary>
    Private Function getItemIdByMacTimestamp(ByVal mac As String, ByVal bank As Integer, ByVal stamp As DateTime) As Integer
        Dim result As Integer = -1
        Dim foundresults As New ArrayList
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT id FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp=?"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                result = dr.GetInt32(0)
            End If
            ' The reader is closed before unlock, so the next holder of the lock does not find an
            ' open reader on the connection.
            dr.Close()
            End Using
        Catch ex As Exception

        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// items : Gets all possible <see cref="BankCAHistory"/> objects
    ' /// </summary>
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database table. Empty if none available. </returns>
    Public Function items() As ArrayList
        Dim result As New ArrayList
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename
        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim p As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                ' Each row gets a fresh object, so every list entry is a separate BankCAHistory.
                ' If a row fails to convert, the exception ends the loop and the rows added before
                ' it are still returned.
                p = New BankCAHistory()
                setObjectFields(dr, p)
                result.Add(p)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception

        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// removeAt : Remove a <see cref="BankCAHistory"/> object, given its id
    ' /// </summary>
    ' /// <param name="id">The id of the <see cref="BankCAHistory"/> object to be deleted</param>
    Public Sub removeAt(ByVal id As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE id=?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ''' <summary>
    ''' Issues the same statement as DeleteAllForMac and removes the rows of every bank for this
    ''' mac. Failures are swallowed, so a caller cannot tell a failed delete from one that matched
    ''' nothing.
    ''' </summary>
    Public Sub removeItemByMac(ByVal mac As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE mac=?"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub


    ' /// <summary>
    ' /// itemAt : Gets a <see cref="BankCAHistory"/> object, given its id
    ' /// </summary>
    ' /// <param name="id">The id of the <see cref="BankCAHistory"/> object</param>
    ' /// <returns>The <see cref="BankCAHistory"/> object with the corresponding id. Nothing if not available.</returns>
    Public Function itemAt(ByVal id As Integer) As BankCAHistory
        Dim result As BankCAHistory = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE id=?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' Only the first row is used. Nothing comes back both when no row has this id and when
            ' the query fails, so the two cases cannot be told apart.
            If dr.Read() Then
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result = c
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// getItemsByMac : Gets an arraylist of all <see cref="BankCAHistory"/> by given Mac address of MP
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database by given Mac address of MP. Empty if none available.</returns>
    Public Function getItemsByMac(ByVal mac As String) As ArrayList
        Dim result As New ArrayList
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Sorted by bank only, so rows within one bank come back in no set order.
        cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? ORDER BY bank"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getItemsByMacBank : Gets an arraylist of all <see cref="BankCAHistory"/> by given Mac address and bank number
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database by given Mac address of MP.</returns>
    Public Function getItemsByMacBank(ByVal mac As String, ByVal bank As Integer) As ArrayList
        Dim result As New ArrayList
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Sorted by timestamp, ascending, within the one bank.
        cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? ORDER BY timestamp"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getItemsBetweenDatesForMacBank : Gets an arraylist of all <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getItemsBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            ' There is no ORDER BY, so rows come back in whatever order the database returns them.
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            ' ODBC binds parameters by position, not by name, so the Add order must follow the ?
            ' placeholders. after is bound first because BETWEEN takes the lower bound first. For
            ' example, after = 1 Jan and before = 31 Jan gives timestamp BETWEEN 1 Jan AND 31 Jan,
            ' and rows stamped on either end are included.
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getItemsBetweenDatesForMacBank : Gets an arraylist of all <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <param name="start">The record offset to start retrieving data from the database</param>
    ' /// <param name="limit">The maximum number of records to be retrieved per query</param>    
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getItemsBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime, ByVal start As Integer, ByVal limit As Integer, ByVal descend As Boolean) As ArrayList
        Select Case UtilLib.UtilClass.getDbType(db.Connection)
            ' MSSQL and Access share the TOP query, which receives only limit; start is not
            ' passed. On these databases a call therefore returns the first limit matching rows
            ' whatever start is. Any other database type gets an empty list without a query.
            Case UtilLib.UtilClass.DB_TYPE.MSSQL, UtilLib.UtilClass.DB_TYPE.ACCESS
                Return getItemsBetweenDatesForMacBank_Access(mac, bank, before, after, limit, descend)
            Case UtilLib.UtilClass.DB_TYPE.MYSQL
                Return getItemsBetweenDatesForMacBank_MySQL(mac, bank, before, after, start, limit, descend)
            Case Else
                Return New ArrayList
        End Select

    End Function
    ''' <summary>
    ''' Date rules and parameter order match the unpaged overload, with start and limit always bound
    ''' last.
    ''' </summary>
    Public Function getItemsBetweenDatesForMacBank_MySQL(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime, ByVal start As Integer, ByVal limit As Integer, ByVal descend As Boolean) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing

        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " ORDER BY timestamp DESC"
            End If
            ' MySQL LIMIT takes the offset and then the row count, so start is bound before limit.
            ' For example, start = 20 and limit = 10 returns the 21st to 30th matching rows.
            ' Without descend no ORDER BY is added, so which rows fall on a given page is left to
            ' the server.
            cmd.CommandText = cmd.CommandText + " LIMIT ?, ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " ORDER BY timestamp DESC"
            End If
            cmd.CommandText = cmd.CommandText + " LIMIT ?, ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " ORDER BY timestamp DESC"
            End If
            cmd.CommandText = cmd.CommandText + " LIMIT ?, ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ''' <summary>
    ''' Date rules match the unpaged overload. Only limit is used, through TOP, and descend adds the
    ''' only ORDER BY.
    ''' </summary>
    Public Function getItemsBetweenDatesForMacBank_Access(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime, ByVal limit As Integer, ByVal descend As Boolean) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing
        ' descend_str stays empty for an ascending request, which adds no ORDER BY at all. TOP
        ' then takes whichever matching rows the database returns first.
        Dim descend_str As String = String.Empty
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        If descend = True Then
            descend_str = " ORDER BY timestamp DESC"
        End If
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            ' The row count for TOP is written into the text instead of bound as a ? placeholder.
            ' limit is an Integer, so formatting yields only digits; for example, limit = 50 gives
            ' "SELECT TOP 50 id, mac, ...". descend_str fills {1}, after the WHERE clause.
            cmd.CommandText = String.Format("SELECT TOP {0} " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?{1}", limit, descend_str)
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = String.Format("SELECT TOP {0} " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?{1}", limit, descend_str)
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = String.Format("SELECT TOP {0} " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?{1}", limit, descend_str)
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// DeleteAllForMac : Delete all <see cref="BankCAHistory"/> by given MP Mac address
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    Public Sub DeleteAllForMac(ByVal mac As String)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE mac=?"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub
    ' /// <summary>
    ' /// DeleteAllForMacBank : Delete all <see cref="BankCAHistory"/> by given MP Mac address and bank
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    Public Sub DeleteAllForMacBank(ByVal mac As String, ByVal bank As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Removes only one bank's rows; other banks of the same mac are kept.
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE mac=? AND bank=?"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub
    ''' <summary>
    ''' The bound is inclusive, so a row stamped exactly at before is also deleted. The delete
    ''' covers every bank of the mac.
    ''' </summary>
    Public Sub DeleteBeforeDateForMac(ByVal mac As String, ByVal before As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub
    ''' <summary>
    ''' The bound is inclusive, so a row stamped exactly at after is also deleted. The delete covers
    ''' every bank of the mac.
    ''' </summary>
    Public Sub DeleteAfterDateForMac(ByVal mac As String, ByVal after As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub
    ''' <summary>
    ''' d_from is bound as the first BETWEEN bound and d_to as the second, and both ends are
    ''' inclusive. The delete covers every bank of the mac.
    ''' </summary>
    Public Sub DeleteFromToDateForMac(ByVal mac As String, ByVal d_from As DateTime, ByVal d_to As DateTime)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "DELETE FROM " + tablename + " WHERE mac=? AND (timestamp BETWEEN ? AND ?)"
        cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = d_from
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = d_to
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub

    ' /// <summary>
    ' /// update: Saves the current variables to an existing database record
    ' /// </summary>
    ' /// <param name="cah">The <see cref="BankCAHistory"/> object to update</param>
    Public Sub update(ByRef cah As BankCAHistory)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' fieldnames_update has nine placeholders, filled by setObjectParametersVars. The id for
        ' the WHERE clause must be added after them, as the tenth parameter.
        cmd.CommandText = "UPDATE " + tablename + " SET " + fieldnames_update + " WHERE id=?"
        setObjectParametersVars(cah, cmd.Parameters)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = cah.getId()
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed update is reported by setting the object's id to -1, which also detaches it
            ' from its row, so a caller can test getId afterwards. An update that matches no row
            ' does not throw and leaves the id unchanged.
            cah.setId(-1)
        End Try
        db.unlock()
    End Sub
    ''' <summary>
    ''' Changes only the current, timestamp, temperature and humidity columns; mac, bank and the kWh
    ''' columns keep their stored values. A missing id and a failed statement both return silently.
    ''' </summary>
    Public Sub updateBankCurrentById(ByVal id As Integer, ByVal current As Integer, ByVal stamp As DateTime, ByVal temperature As Integer, ByVal humidity As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + tablename + " SET bank_current=?, timestamp=?, temperature=?, humidity=? WHERE id=?"
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = current
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = temperature
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = humidity
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub
    ''' <summary>
    ''' Changes only timestamp and the three kWh columns. A missing id and a failed statement both
    ''' return silently.
    ''' </summary>
    Public Sub updateBankKwhById(ByVal id As Integer, ByVal stamp As DateTime, ByVal kwh_energy As Integer, ByVal kwh_ece As Integer, ByVal kwh_voltage As Integer)
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        cmd.CommandText = "UPDATE " + tablename + " SET timestamp=?, kwh_energy=?, kwh_ece=?, kwh_voltage=? WHERE id=?"
        cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_energy
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_ece
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = kwh_voltage
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            If cmd.ExecuteNonQuery() <> 1 Then
            End If
        Catch ex As Exception
        End Try
        db.unlock()
    End Sub
    ' /// <summary>
    ' /// getItemsBetweenDatesForMac : Gets an arraylist of all <see cref="BankCAHistory"/> by given Mac address of MP and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database by given Mac address of MP and date range.</returns>
    Public Function getItemsBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            ' Returns rows for every bank of the mac, sorted by bank and then time, so each bank's
            ' readings form one consecutive, time-ordered run.
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ? ORDER BY bank, timestamp"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp <= ? ORDER BY bank, timestamp"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp >= ? ORDER BY bank, timestamp"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getItemsBetweenDatesForMac : Gets an arraylist of all <see cref="BankCAHistory"/> by given Mac address of MP and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <param name="start">The record offset to start retrieving data from the database</param>
    ' /// <param name="limit">The maximum number of records to be retrieved per query</param>
    ' /// <returns>An ArrayList contains all <see cref="BankCAHistory"/> objects in database by given Mac address of MP and date range.</returns>
    Public Function getItemsBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime, ByVal start As Integer, ByVal limit As Integer, ByVal descend As Boolean) As ArrayList
        ' Same dispatch as the per-bank overload: start reaches only the MySQL query, and unknown
        ' database types get an empty list.
        Select Case UtilLib.UtilClass.getDbType(db.Connection)
            Case UtilLib.UtilClass.DB_TYPE.MSSQL, UtilLib.UtilClass.DB_TYPE.ACCESS
                Return getItemsBetweenDatesForMac_Access(mac, before, after, limit, descend)
            Case UtilLib.UtilClass.DB_TYPE.MYSQL
                Return getItemsBetweenDatesForMac_MySQL(mac, before, after, start, limit, descend)
            Case Else
                Return New ArrayList
        End Select

    End Function
    ''' <summary>
    ''' start is the LIMIT offset and limit the row count, bound in that order after the date
    ''' values. Without descend, page order is left to the server.
    ''' </summary>
    Public Function getItemsBetweenDatesForMac_MySQL(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime, ByVal start As Integer, ByVal limit As Integer, ByVal descend As Boolean) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?"
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " ORDER BY timestamp DESC"
            End If
            cmd.CommandText = cmd.CommandText + " LIMIT ?, ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " ORDER BY timestamp DESC"
            End If
            cmd.CommandText = cmd.CommandText + " LIMIT ?, ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " ORDER BY timestamp DESC"
            End If
            cmd.CommandText = cmd.CommandText + " LIMIT ?, ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = start
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = limit
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ''' <summary>
    ''' recnum is the row count written into TOP, and no offset is applied. With descend the newest
    ''' rows in range come first.
    ''' </summary>
    Public Function getItemsBetweenDatesForMac_Access(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime, ByVal recnum As Integer, ByVal descend As Boolean) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing
        Dim descend_str As String = String.Empty
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        If descend = True Then
            descend_str = " ORDER BY timestamp DESC"
        End If
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = String.Format("SELECT TOP {0} " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?{1}", recnum, descend_str)
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = String.Format("SELECT TOP {0} " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp <= ?{1}", recnum, descend_str)
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = String.Format("SELECT TOP {0} " + fieldnames_select + " FROM " + tablename + " WHERE mac=? AND timestamp >= ?{1}", recnum, descend_str)
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim c As BankCAHistory
            ' read the data into it and add it to the ArrayList
            Do While dr.Read()
                c = New BankCAHistory()
                setObjectFields(dr, c)
                result.Add(c)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getItemCountBetweenDatesForMacBank : Gets the total number of <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>    
    ' /// <returns>The total number of <see cref="BankCAHistory"/> objects in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getItemCountBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As Integer
        Dim result As Integer = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT COUNT(id) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT COUNT(id) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT COUNT(id) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            ' Neither bound is set, so 0 is returned without a query.
            Return 0
        End If

        Try
            ' COUNT returns one row even when nothing matches, so an empty range yields 0. A
            ' failed query also leaves 0 here, unlike count(), which returns -1.
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                result = dr.GetInt32(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getItemCountBetweenDatesForMac : Gets the total number of <see cref="BankCAHistory"/> by given Mac address of MP, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>The total number of <see cref="BankCAHistory"/> objects in database by given Mac address of MP and date range.</returns>
    Public Function getItemCountBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As Integer
        Dim result As Integer = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT COUNT(id) FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT COUNT(id) FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT COUNT(id) FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0
        End If

        Try
            ' As in the per-bank count, both an empty range and a failed query give 0.
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                result = dr.GetInt32(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// getAccuCurrentBetweenDatesForMacBank : Gets the accumulative current in <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>The accumulative current of records in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getAccuCurrentBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT SUM(bank_current) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT SUM(bank_current) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT SUM(bank_current) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' SUM over no matching rows yields NULL, and GetFloat throws on it. The catch
                ' swallows that and 0 is returned, the same value as a real total of 0.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getAccuCurrentBetweenDatesForMac : Gets the accumulative current in <see cref="BankCAHistory"/> by given Mac address of MP and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>The accumulative current of records in database by given Mac address of MP, and date range.</returns>
    Public Function getAccuCurrentBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As Single
        ' The sum is read with GetInt32 into an Integer and only widened to Single on return. This
        ' result therefore never carries a fractional part, unlike the per-bank version, which
        ' reads with GetFloat.
        Dim result As Integer = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT SUM(bank_current) FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT SUM(bank_current) FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT SUM(bank_current) FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                result = dr.GetInt32(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// getAvgCurrentBetweenDatesForMacBank : Gets the average current in <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>    
    ' /// <returns>The average current of records in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getAvgCurrentBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT AVG(bank_current) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(bank_current) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(bank_current) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' AVG over no matching rows yields NULL, so GetFloat throws and 0 is returned. A 0
                ' here can also mean there were no readings in the range.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getAvgCurrentBetweenDatesForMac : Gets the average current in <see cref="BankCAHistory"/> by given Mac address of MP and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>The average current of records in database by given Mac address of MP and date range.</returns>
    Public Function getAvgCurrentBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT AVG(bank_current) FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(bank_current) FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(bank_current) FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' Same as the per-bank average: no rows in range gives NULL, which is returned as
                ' 0.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// getAvgTemperatureBetweenDatesForMacBank : Gets the average temperature in <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>    
    ' /// <returns>The average temperature of records in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getAvgTemperatureBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT AVG(temperature) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(temperature) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(temperature) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' No temperature readings in range gives NULL from AVG; GetFloat throws and the
                ' method returns 0.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// getAvgTemperatureBetweenDatesForMac : Gets the average temperature in <see cref="BankCAHistory"/> by given Mac address of MP and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>The average temperature of records in database by given Mac address of MP and date range.</returns>
    Public Function getAvgTemperatureBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT AVG(temperature) FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(temperature) FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(temperature) FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' No rows in range leaves AVG NULL, which is returned as 0.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

    ' /// <summary>
    ' /// getAvgHumidityBetweenDatesForMacBank : Gets the average humidity in <see cref="BankCAHistory"/> by given Mac address of MP, bank number, and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="bank">Bank number</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>    
    ' /// <returns>The average humidity of records in database by given Mac address of MP, bank number, and date range.</returns>
    Public Function getAvgHumidityBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT AVG(humidity) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(humidity) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(humidity) FROM " + tablename + " WHERE mac=? AND bank=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' An empty range gives a NULL average, which is returned as 0.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
    ' /// <summary>
    ' /// getAvgHumidityBetweenDatesForMac : Gets the average humidity in <see cref="BankCAHistory"/> by given Mac address of MP and date range
    ' /// </summary>
    ' /// <param name="mac">Mac address of MP</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <returns>The average humidity of records in database by given Mac address of MP and date range.</returns>
    Public Function getAvgHumidityBetweenDatesForMac(ByVal mac As String, ByVal before As DateTime, ByVal after As DateTime) As Single
        Dim result As Single = 0
        Dim defaultDate As DateTime = Nothing
        ' first we assume that we aren't connected to the database
        ' we will try to get a connection
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            cmd.CommandText = "SELECT AVG(humidity) FROM " + tablename + " WHERE mac=? AND timestamp BETWEEN ? AND ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(humidity) FROM " + tablename + " WHERE mac=? AND timestamp <= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before

            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT AVG(humidity) FROM " + tablename + " WHERE mac=? AND timestamp >= ?"
            cmd.Parameters.Add(String.Empty, datatype_str).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return 0.0
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                ' An empty range gives a NULL average, which is returned as 0.
                result = dr.GetFloat(0)
            End If
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function

#Region "get Report getReportItemsBetweenDates"
    ' /// <summary>
    ' /// enum ReportType : The type of Report to be generated
    ' /// </summary>
    Public Enum ReportType
        ' /// <summary> The report of High Accumulative Power </summary>
        HighAccuPower
        ' /// <summary> The report of Low Accumulative Power </summary>
        LowAccuPower
        ' /// <summary> The report of High Average Current </summary>
        HighAvgCurrent
        ' /// <summary> The report of Low Average Current </summary>
        LowAvgCurrent
        ' /// <summary> The report of High Average Temperature </summary>
        HighAvgTemperature
        ' /// <summary> The report of Low Average Temperature </summary>
        LowAvgTemperature
        ' /// <summary> The report of High Average Humidity </summary>
        HighAvgHumidity
        ' /// <summary> The report of Low Average Humidity </summary>
        LowAvgHumidity
    End Enum
    ' /// <summary>
    ' /// struct ReportValue : The MP Mac address and the value of result of a report
    ' /// </summary>
    Public Structure ReportValue
        ' /// <summary> The Mac address of MP </summary>
        Public mac As String
        ' /// <summary> The integer value of result (high/low accumulative power report) </summary>
        Public valInt As Integer
        ' /// <summary> The floating point value of result (high/low average current/temperature/humidity report) </summary>
        Public valFloat As Single
    End Structure
    ' /// <summary>
    ' /// getReportItemsBetweenDates : Gets a arraylist of <see cref="ReportValue"/> for given Report, by date range
    ' /// </summary>
    ' /// <param name="report">The type of report to be generated</param>
    ' /// <param name="before">The date before which the data would be retrieved</param>
    ' /// <param name="after">The date after which the data would be retrieved</param>
    ' /// <remark>High/Low Power reports will return an arraylist of <see cref="ReportValue"/> with .mac and .valInt set only</remark>
    ' /// <remark>High/Low Current/Temperature/Humidity reports will return an arraylist of <see cref="ReportValue"/> with .mac and .valFloat set only</remark>
    ' /// <returns>An ArrayList contains the <see cref="ReportValue"/> of the given report in database by given date range.</returns>
    Public Function getReportItemsBetweenDates(ByVal report As ReportType, ByVal before As DateTime, ByVal after As DateTime) As ArrayList
        Dim result As New ArrayList
        Dim defaultDate As DateTime = Nothing
        Dim descend As Boolean = False
        Dim statSel As String = String.Empty
        Dim statField As String = String.Empty
        db.lock(600)
        Dim cmd As OdbcCommand = db.CreateCommand()
        ' Each report picks an aggregate and the column it reads. High variants set descend; Low
        ' variants keep ascending order so the smallest values come first. Both power reports sum
        ' bank_current.
        Select Case report
            Case ReportType.HighAccuPower
                statSel = "SUM(bank_current) "
                descend = True
                statField = "bank_current"
            Case ReportType.LowAccuPower
                statSel = "SUM(bank_current) "
                statField = "bank_current"
            Case ReportType.HighAvgCurrent
                statSel = "AVG(bank_current) "
                descend = True
                statField = "bank_current"
            Case ReportType.LowAvgCurrent
                statSel = "AVG(bank_current) "
                statField = "bank_current"
            Case ReportType.HighAvgTemperature
                statSel = "AVG(temperature) "
                descend = True
                statField = "temperature"
            Case ReportType.LowAvgTemperature
                statSel = "AVG(temperature) "
                statField = "temperature"
            Case ReportType.HighAvgHumidity
                statSel = "AVG(humidity) "
                descend = True
                statField = "humidity"
            Case ReportType.LowAvgHumidity
                statSel = "AVG(humidity) "
                statField = "humidity"
            Case Else
        End Select

        ' A report value outside the enum leaves statSel empty, so the method returns an empty
        ' list without a query.
        If String.IsNullOrEmpty(statSel) Then
            db.unlock()
            Return New ArrayList
        End If
        ' if before date and after date are given
        If System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) > 0 Then
            ' statSel ends with a space so that "FROM" follows it correctly. statField IS NOT NULL
            ' drops null readings before grouping, and GROUP BY mac gives one row per mac. For
            ' example, three macs with readings in range give three ReportValue entries.
            cmd.CommandText = "SELECT mac, " + statSel + "FROM " + tablename + " WHERE timestamp BETWEEN ? AND ? AND " + statField + " IS NOT NULL GROUP BY mac ORDER BY " + statSel
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " DESC"
            End If
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if before date is given but after date is default (not given)
        ElseIf System.DateTime.Compare(before, defaultDate) > 0 And System.DateTime.Compare(after, defaultDate) = 0 Then
            cmd.CommandText = "SELECT mac, " + statSel + "FROM " + tablename + " WHERE timestamp <= ? AND " + statField + " IS NOT NULL GROUP BY mac ORDER BY " + statSel
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " DESC"
            End If
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
            ' if after date is given but before date is default (not given)
        ElseIf System.DateTime.Compare(after, defaultDate) > 0 And System.DateTime.Compare(before, defaultDate) = 0 Then
            cmd.CommandText = "SELECT mac, " + statSel + "FROM " + tablename + " WHERE timestamp >= ? AND " + statField + " IS NOT NULL GROUP BY mac ORDER BY " + statSel
            If descend = True Then
                cmd.CommandText = cmd.CommandText + " DESC"
            End If
            cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
        Else
            ' invalid before date and after date
            db.unlock()
            Return result
        End If

        Try
            Using dr As OdbcDataReader = cmd.ExecuteReader()
            ' create casting holding variable
            Dim ind As ReportValue
            Do While dr.Read()
                ind = New ReportValue
                ind.mac = dr.GetString(0)
                ' Power reports fill valInt and leave valFloat at 0; the other reports fill
                ' valFloat and leave valInt at 0. A read failure ends the loop, and the entries
                ' already collected are returned.
                If report = ReportType.HighAccuPower Or report = ReportType.LowAccuPower Then
                    ind.valInt = dr.GetInt32(1)
                Else
                    ind.valFloat = dr.GetFloat(1)
                End If
                result.Add(ind)
            Loop
            dr.Close()
            End Using
        Catch ex As Exception
        End Try
        db.unlock()
        Return result
    End Function
#End Region
End Class
