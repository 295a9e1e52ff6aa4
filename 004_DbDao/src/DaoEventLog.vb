' Reads and writes rows of the eventlog table through a shared OdbcConnectionWrapper, mapping each
' row to and from a BaseClasses EventLog object. setDB must run first to bind the connection and,
' for MSSQL, to switch string parameters to NVarChar. Every public method takes the wrapper's
' lock, builds one command with positional ? parameters, runs it inside a Try and unlocks before
' returning. Reads go through populateItem, which depends on the column order in eventlogView, and
' inserts go through populateItemParams, which depends on the column order in eventlogInsertView.
' Database errors are caught and dropped, so callers see -1, Nothing or an empty list instead of
' an exception.
Imports System.Data.Odbc

Imports BaseClasses

Public Class DaoEventLog

  ' -- connection binding
  Private cDBP As OdbcConnectionWrapper

  ' -- table names
  Private eventlogTable As String = "eventlog"
  ''' <summary>
  ''' The column order here sets the reader indexes FID..FEVENT below, so adding or moving a column
  ''' means renumbering those fields.
  ''' </summary>
  Private eventlogView As String = "id, mac, ip, hostname, bank, plug, timestamp, description, current, event"
  ''' <summary>
  ''' The nine placeholders are bound by position, not by name, so their order must match the Add
  ''' calls in populateItemParams.
  ''' </summary>
  Private eventlogInsertView As String = "(mac, ip, hostname, bank, plug, timestamp, description, current, event) VALUES (?,?,?,?,?,?,?,?,?)"

  ' -- field positions
  Private FID As Integer = 0
  ''' <summary>
  ''' These are indexes into a reader row laid out by eventlogView; FID 0 is the id column, which
  ''' the insert column list leaves out.
  ''' </summary>
  Private FMAC As Integer = 1
  Private FIP As Integer = 2
  Private FHOSTNAME As Integer = 3
  Private FBANK As Integer = 4
  Private FPLUG As Integer = 5
  Private FTIMESTAMP As Integer = 6
  Private FDESCRIPTION As Integer = 7
  Private FCURRENT As Integer = 8
  Private FEVENT As Integer = 9

  ' -- MSSQL string type change definitions
  Private UseMSSQL As Boolean = False
  ''' <summary>
  ''' String parameters default to Text, and setDB swaps this to NVarChar for MSSQL; every string
  ''' parameter in the class uses this field.
  ''' </summary>
  Private stringType As System.Data.Odbc.OdbcType = System.Data.Odbc.OdbcType.Text

  ''' <summary>
  ''' Copies one reader row into dm by column index. A NULL in any column makes the typed Get call
  ''' throw, and the caller's Try then ends the read.
  ''' </summary>
  Private Sub populateItem(ByRef dr As OdbcDataReader, ByRef dm As EventLog)
    dm.setId(dr.GetInt32(FID))
    dm.setMac(dr.GetString(FMAC))
    dm.setIp(dr.GetString(FIP))
    dm.setHostname(dr.GetString(FHOSTNAME))
    dm.setBank(dr.GetInt32(FBANK))
    dm.setPlug(dr.GetInt32(FPLUG))
    dm.setTimeStamp(dr.GetDateTime(FTIMESTAMP))
    dm.setDescription(dr.GetString(FDESCRIPTION))
    dm.setCurrent(dr.GetInt32(FCURRENT))
    dm.setEventType(dr.GetInt32(FEVENT))
  End Sub

  ' help function to help with the Insert parameter collection
  Private Sub populateItemParams(ByRef dm As EventLog, ByRef p As OdbcParameterCollection)
    ' Parameter names are empty because ODBC binds by position; the nine Adds follow the column
    ' order of eventlogInsertView, and no id is sent.
    p.Add(String.Empty, stringType).Value = dm.getMac
    p.Add(String.Empty, stringType).Value = dm.getIp
    p.Add(String.Empty, stringType).Value = dm.getHostname
    p.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = dm.getBank
    p.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = dm.getPlug
    p.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = dm.getTimeStamp
    p.Add(String.Empty, stringType).Value = dm.getDescription
    p.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = dm.getCurrent
    p.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = dm.getEventType
  End Sub

  ''' <summary>
  ''' This must be called before any other method, because cDBP is Nothing until then. Passing False
  ''' keeps whatever string type is already set rather than resetting it to Text.
  ''' </summary>
  Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
    cDBP = dbp
    If UseMSSQL Then
      Me.UseMSSQL = UseMSSQL
      Me.stringType = System.Data.Odbc.OdbcType.NVarChar
    End If
  End Sub

  ''' <summary>
  ''' Returns the row count from SELECT COUNT(*), or -1 if the query throws.
  ''' </summary>
  Public Function count() As Integer
    Dim res As Integer = -1
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "SELECT COUNT(*) FROM " & eventlogTable
    Try
      ' ExecuteScalar returns an Object, which is converted implicitly to Integer here.
      res = dc.ExecuteScalar
    Catch ex As Exception
    End Try
    cDBP.unlock()
    Return res
  End Function

  ''' <summary>
  ''' Inserts item and returns its id as found by qGetIidByMac, or -1 if the insert or the lookup
  ''' throws.
  ''' </summary>
  Public Function persist(ByRef item As EventLog) As Integer
    Dim res As Integer = -1
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand

    dc.CommandText = "INSERT INTO " & eventlogTable & " " & eventlogInsertView
    populateItemParams(item, dc.Parameters)
    Try
      dc.ExecuteNonQuery()
      ' The id is looked up by mac alone, so when that mac already has rows, the value comes from
      ' the first row the reader returns for it.
      res = qGetIidByMac(item.getMac)
    Catch ex As Exception
    End Try
    cDBP.unlock()
    Return res
  End Function

  ''' <summary>
  ''' Returns the id from the first row matching mac, or -1 when none matches or the query fails. It
  ''' is called while persist already holds the lock, and it takes the lock again.
  ''' </summary>
  Private Function qGetIidByMac(ByVal mac As String) As Integer
    Dim res As Integer = -1
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand

    dc.CommandText = "SELECT id FROM " & eventlogTable & " WHERE mac=?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac

    Dim rs As OdbcDataReader
    Try
      rs = dc.ExecuteReader
      If rs.Read Then
        res = rs.GetInt32(0)
      End If
      rs.Close()
    Catch ex As Exception
      If rs IsNot Nothing Then rs.Close()
    End Try
    cDBP.unlock()
    Return res
  End Function

  ''' <summary>
  ''' Returns every row as an EventLog object, in whatever order the database yields, since there is
  ''' no ORDER BY. After an error the list holds only the rows read before it.
  ''' </summary>
  Public Function items() As ArrayList

    Dim ret As ArrayList = New ArrayList
    cDBP.lock(600)

    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand()
    dc.CommandText = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable

    Dim dr As OdbcDataReader
    Dim em As BaseClasses.EventLog
    Try
      dr = dc.ExecuteReader
      Do While dr.Read()
        em = New EventLog
        populateItem(dr, em)
        ret.Add(em)
      Loop
      dr.Close()
    Catch ex As Exception
      ' dr is still Nothing if ExecuteReader itself threw, hence the check before Close.
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function

  ''' <summary>
  ''' Deletes the row with the given id; a missing id and a failed query both end without any signal
  ''' to the caller.
  ''' </summary>
  Public Sub removeAt(ByVal id As Integer)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE id=?"
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = id
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' Runs the same statement as DeleteAllForMac, removing every row for mac.
  ''' </summary>
  Public Sub removeItemByMac(ByVal mac As String)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE mac=?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' Returns the row with that id, or Nothing when no row matches or the query fails.
  ''' </summary>
  Public Function itemAt(ByVal id As Integer) As BaseClasses.EventLog
    Dim ret As EventLog = Nothing

    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE id=?"
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = id
    Dim dr As OdbcDataReader
    Try
      dr = dc.ExecuteReader
      If dr.Read Then
        ret = New EventLog
        populateItem(dr, ret)
      End If
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function

  ''' <summary>
  ''' Returns all rows for mac; the list is empty when none match or on error.
  ''' </summary>
  Public Function getItemsByMac(ByVal mac As String) As ArrayList
    Dim ret As ArrayList = New ArrayList
    cDBP.lock(600)

    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand()
    dc.CommandText = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac

    Dim dr As OdbcDataReader
    Dim em As BaseClasses.EventLog
    Try
      dr = dc.ExecuteReader
      Do While dr.Read()
        em = New EventLog
        populateItem(dr, em)
        ret.Add(em)
      Loop
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function

  ''' <summary>
  ''' Both conditions must hold, so mac "x" with bank 2 leaves out that mac's rows in bank 1.
  ''' </summary>
  Public Function getItemsByMacBank(ByVal mac As String, ByVal bank As Integer) As ArrayList
    Dim ret As ArrayList = New ArrayList
    cDBP.lock(600)

    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand()
    dc.CommandText = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND bank=?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = bank

    Dim dr As OdbcDataReader
    Dim em As BaseClasses.EventLog
    Try
      dr = dc.ExecuteReader
      Do While dr.Read()
        em = New EventLog
        populateItem(dr, em)
        ret.Add(em)
      Loop
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function

  Public Sub DeleteAllForMac(ByVal mac As String)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE mac=?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  Public Sub DeleteAllForMacBank(ByVal mac As String, ByVal bank As Integer)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE mac=? AND bank=?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = bank
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' Matches rows strictly earlier than before, so a row stamped exactly at before is kept.
  ''' </summary>
  Public Sub DeleteBeforeDateForMac(ByVal mac As String, ByVal before As Date)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE mac=? AND timestamp<?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = before
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' Matches rows strictly later than after, so a row stamped exactly at after is kept.
  ''' </summary>
  Public Sub DeleteAfterDateForMac(ByVal mac As String, ByVal after As Date)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE mac=? AND timestamp>?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = after
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' BETWEEN includes both ends, so rows stamped exactly at d_from or d_to are deleted. If d_from
  ''' is later than d_to, no row matches.
  ''' </summary>
  Public Sub DeleteFromToDateForMac(ByVal mac As String, ByVal d_from As Date, ByVal d_to As Date)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventlogTable & " WHERE mac=? AND timestamp BETWEEN ? AND ?"
    dc.Parameters.Add(String.Empty, stringType).Value = mac
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = d_from
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = d_to
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' A Date equal to its default value counts as not given, and which of before and after are set
  ''' decides which query runs.
  ''' </summary>
  Public Function getItemsBetweenDatesForMac(ByVal mac As String, ByVal before As Date, ByVal after As Date) As ArrayList
    Dim ret As ArrayList = New ArrayList
    ' CDate(Nothing) yields the default Date, the smallest possible value. So CompareTo(nill) > 0
    ' means the date is set, and = 0 means it is unset.
    Dim nill As Date = CDate(Nothing)
    cDBP.lock(600)

    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand()
    ' Both dates set: after is bound as the lower bound and before as the upper, both inclusive.
    ' With after = start and before = end, the query returns rows from start through end.
    If (before.CompareTo(nill) > 0 And after.CompareTo(nill) > 0) Then
      Dim strSQL As String
      strSQL = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND timestamp BETWEEN ? AND ?"
      dc.CommandText = strSQL
      dc.Parameters.Add(String.Empty, stringType).Value = mac
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = after
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = before
    ElseIf (before.CompareTo(nill) > 0 And after.CompareTo(nill) = 0) Then
      Dim strSQL As String
      strSQL = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND timestamp <= ?"
      dc.CommandText = strSQL
      dc.Parameters.Add(String.Empty, stringType).Value = mac
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = before
    ElseIf (after.CompareTo(nill) > 0 And before.CompareTo(nill) = 0) Then
      Dim strSQL As String
      strSQL = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND timestamp >= ?"
      dc.CommandText = strSQL
      dc.Parameters.Add(String.Empty, stringType).Value = mac
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = after
    Else
      ' Neither date set: no query runs, the lock taken above is released, and an empty list is
      ' returned.
      cDBP.unlock()
      Return ret
    End If

    Dim dr As OdbcDataReader
    Dim em As BaseClasses.EventLog
    Try
      dr = dc.ExecuteReader
      Do While dr.Read()
        em = New EventLog
        populateItem(dr, em)
        ret.Add(em)
      Loop
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function

  ''' <summary>
  ''' Applies the same date rules as getItemsBetweenDatesForMac, plus a bank filter. Parameters are
  ''' bound in the order mac, bank, then the dates.
  ''' </summary>
  Public Function getItemsBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As Date, ByVal after As Date) As ArrayList
    Dim ret As ArrayList = New ArrayList
    Dim nill As Date = CDate(Nothing)
    cDBP.lock(600)

    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand()
    If (before.CompareTo(nill) > 0 And after.CompareTo(nill) > 0) Then
      Dim strSQL As String
      strSQL = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND bank=? AND timestamp BETWEEN ? AND ?"
      dc.CommandText = strSQL
      dc.Parameters.Add(String.Empty, stringType).Value = mac
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = bank
      ' The lower bound is after and the upper is before, matching the placeholder order in the
      ' BETWEEN clause.
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = after
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = before
    ElseIf (before.CompareTo(nill) > 0 And after.CompareTo(nill) = 0) Then
      Dim strSQL As String
      strSQL = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND bank=? AND timestamp <= ?"
      dc.CommandText = strSQL
      dc.Parameters.Add(String.Empty, stringType).Value = mac
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = bank
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = before
    ElseIf (after.CompareTo(nill) > 0 And before.CompareTo(nill) = 0) Then
      Dim strSQL As String
      strSQL = "SELECT " & eventlogView & _
                      " FROM " & eventlogTable & _
                      " WHERE mac=? AND bank=? AND timestamp >= ?"
      dc.CommandText = strSQL
      dc.Parameters.Add(String.Empty, stringType).Value = mac
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = bank
      dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.DateTime).Value = after
    Else
      cDBP.unlock()
      Return ret
    End If

    Dim dr As OdbcDataReader
    Dim em As BaseClasses.EventLog
    Try
      dr = dc.ExecuteReader
      Do While dr.Read()
        em = New EventLog
        populateItem(dr, em)
        ret.Add(em)
      Loop
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function


End Class
