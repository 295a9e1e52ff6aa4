' Stores and queries rows of eight per-plug current readings, each row keyed by a mac string, a
' bank, a plug offset and a time stamp, over an ODBC connection wrapper. setDB must be called
' before any other method, because it supplies the connection and, in MS SQL mode, changes the
' ODBC type used for every mac parameter. Every other public method locks the wrapper with 600,
' builds a command with positional ? parameters, runs it, catches any exception from running it,
' then unlocks. addParams and readItem fix one column order that the insert, update and select
' texts rely on. Callers see failures only as -1, an empty or partial list, Nothing, or an id
' reset to -1.
Option Explicit On 
Option Strict On
Imports System
Imports BaseClasses
Imports System.Data.Odbc
Imports System.Collections
Imports UtilLib

Public Class DaoPlugCAHistory
   Private db As OdbcConnectionWrapper

   ''' <summary>
   ''' Protected so a subclass can aim every statement at another table; each statement concatenates
   ''' it into the SQL text.
   ''' </summary>
   Protected tablename As String = "plugs_history"

   ''' <summary>
   ''' Select list for every read; its order defines the reader ordinals held in the col fields
   ''' below, so the two must change together.
   ''' </summary>
   Private allColumns As String = "id, mac, bank, plug_offset, time_stamp, plug_1_ca, plug_2_ca, plug_3_ca, plug_4_ca, plug_5_ca, plug_6_ca, plug_7_ca, plug_8_ca"
   ''' <summary>
   ''' Holds the tail of the insert, including the closing parenthesis and the values list, because
   ''' persist supplies only "insert into table (". It has twelve columns and twelve placeholders;
   ''' id is left out, so this code never writes it on insert.
   ''' </summary>
   Private insertColumns As String = "mac, bank, plug_offset, time_stamp, plug_1_ca, plug_2_ca, plug_3_ca, plug_4_ca, plug_5_ca, plug_6_ca, plug_7_ca, plug_8_ca) values (?,?,?,?,?,?,?,?,?,?,?,?)"
   ''' <summary>
   ''' Same twelve columns in the same order as addParams; update appends "where id=?" and binds id
   ''' as a thirteenth parameter.
   ''' </summary>
   Private updateColumns As String = "mac = ?, bank = ?, plug_offset = ?, time_stamp = ?, plug_1_ca = ?, plug_2_ca = ?, plug_3_ca = ?, plug_4_ca = ?, plug_5_ca = ?, plug_6_ca = ?, plug_7_ca = ?, plug_8_ca = ?"

   ''' <summary>
   ''' Zero-based ordinals into allColumns; for example colPlug1 = 5 reads the sixth selected
   ''' column, plug_1_ca.
   ''' </summary>
   Private colId As Integer = 0
   Private colMac As Integer = 1
   Private colBank As Integer = 2
   Private colPlugOffset As Integer = 3
   Private colTimeStamp As Integer = 4
   Private colPlug1 As Integer = 5
   Private colPlug2 As Integer = 6
   Private colPlug3 As Integer = 7
   Private colPlug4 As Integer = 8
   Private colPlug5 As Integer = 9
   Private colPlug6 As Integer = 10
   Private colPlug7 As Integer = 11
   Private colPlug8 As Integer = 12

   Private msSqlMode As Boolean = False
   ''' <summary>
   ''' ODBC type for every mac parameter: Text by default, NVarChar once setDB is called with True.
   ''' </summary>
   Private stringType As OdbcType = OdbcType.Text

   ''' <summary>
   ''' Adds twelve unnamed parameters. ODBC binds ? markers by position, so this order must match
   ''' insertColumns and updateColumns exactly. id is not added here; callers that need it append it
   ''' afterwards.
   ''' </summary>
   Private Sub addParams(ByRef item As PlugCAHistory, ByRef parameters As OdbcParameterCollection)
      parameters.Add(String.Empty, stringType).Value = item.getMac
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getBank
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlugOffset
      parameters.Add(String.Empty, OdbcType.DateTime).Value = item.getTimeStamp
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug1Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug2Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug3Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug4Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug5Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug6Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug7Current
      parameters.Add(String.Empty, OdbcType.Int).Value = item.getPlug8Current
   End Sub
   ''' <summary>
   ''' Copies one row into item by ordinal. A NULL column makes the typed getter throw, which the
   ''' caller's catch absorbs, so list readers return only the rows read before that one.
   ''' </summary>
   Private Sub readItem(ByRef reader As OdbcDataReader, ByRef item As PlugCAHistory)
      item.setId(reader.GetInt32(colId))
      item.setMac(reader.GetString(colMac))
      item.setBank(reader.GetInt32(colBank))
      item.setPlugOffset(reader.GetInt32(colPlugOffset))
      item.setTimeStamp(reader.GetDateTime(colTimeStamp))
      item.setPlug1Current(reader.GetInt32(colPlug1))
      item.setPlug2Current(reader.GetInt32(colPlug2))
      item.setPlug3Current(reader.GetInt32(colPlug3))
      item.setPlug4Current(reader.GetInt32(colPlug4))
      item.setPlug5Current(reader.GetInt32(colPlug5))
      item.setPlug6Current(reader.GetInt32(colPlug6))
      item.setPlug7Current(reader.GetInt32(colPlug7))
      item.setPlug8Current(reader.GetInt32(colPlug8))
   End Sub

   ''' <summary>
   ''' Passing False leaves the current settings as they are, so True followed by False keeps
   ''' NVarChar.
   ''' </summary>
   Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
      Me.db = dbp
      If UseMSSQL Then
         Me.msSqlMode = UseMSSQL
         Me.stringType = OdbcType.NVarChar
      End If
   End Sub

   ''' <summary>
   ''' Returns the row count, or -1 when the query fails, which keeps a failure apart from an empty
   ''' table.
   ''' </summary>
   Public Function count() As Integer
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand

      cmd.CommandText = "Select count(*) from " & Me.tablename
      Dim n As Integer
      Try
         n = CInt(cmd.ExecuteScalar)
      Catch ee As Exception
         n = -1
      End Try
      Me.db.unlock()
      Return n
   End Function

   ''' <summary>
   ''' Returns 1 when the insert runs and -1 when it throws. The id of the new row is not read back,
   ''' so item keeps whatever id it had.
   ''' </summary>
   Public Function persist(ByRef item As PlugCAHistory) As Integer
      Dim n As Integer = -1
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "insert into " & Me.tablename & " (" & Me.insertColumns
      addParams(item, cmd.Parameters)
      Try
         cmd.ExecuteNonQuery()
         n = 1
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return n
   End Function
   ''' <summary>
   ''' Returns the id of the first row the database yields for the full four-part key, or -1 when
   ''' there is no match or the query fails.
   ''' </summary>
   Private Function findId(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer, ByVal stamp As DateTime) As Integer
      Dim results As New ArrayList
      Dim n As Integer = -1
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "select id from " & Me.tablename & " where mac=? and bank=? and plug_offset=? and time_stamp=?"
      cmd.Parameters.Add(String.Empty, stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
      cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
      Dim dr As OdbcDataReader
      Try
         dr = cmd.ExecuteReader()
         If (dr.Read()) Then
            n = dr.GetInt32(0)
         End If
         dr.Close()
      Catch ee As Exception
         If dr IsNot Nothing Then dr.Close()
      End Try
      Me.db.unlock()
      Return n
   End Function
   ''' <summary>
   ''' All rows ordered by mac; if reading fails partway, the rows read so far are returned.
   ''' </summary>
   Public Function items() As ArrayList
      Dim result As New ArrayList
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " order by mac"
      Try
         Using dr As OdbcDataReader = cmd.ExecuteReader()
         While (dr.Read())
            Dim entry As New PlugCAHistory
            readItem(dr, entry)
            result.Add(entry)
         End While
         dr.Close()
         End Using
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return result
   End Function
   ''' <summary>
   ''' Deletes at most the row with this id; a missing id or a failure is silent.
   ''' </summary>
   Public Sub removeAt(ByVal id As Integer)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where id=?"
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub
   ''' <summary>
   ''' Runs the same statement as DeleteAllForMac: every row for this mac, in any bank and at any
   ''' offset, is removed.
   ''' </summary>
   Public Sub removeItemByMac(ByVal mac As String)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where mac=?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub

   ''' <summary>
   ''' Returns Nothing both when no row has this id and when the query fails.
   ''' </summary>
   Public Function itemAt(ByVal id As Integer) As PlugCAHistory
      Dim entry As PlugCAHistory = Nothing
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where id=?"
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
      Try
         Using dr As OdbcDataReader = cmd.ExecuteReader()
         If (dr.Read()) Then
            entry = New PlugCAHistory
            readItem(dr, entry)
         End If
         dr.Close()
         End Using
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return entry
   End Function

   ''' <summary>
   ''' Rows for one mac ordered by plug_offset; rows that share an offset keep the order the
   ''' database gives them.
   ''' </summary>
   Public Function getItemsByMac(ByVal mac As String) As ArrayList
      Dim result As New ArrayList
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where mac=? order by plug_offset"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      Try
         Using dr As OdbcDataReader = cmd.ExecuteReader()
         While (dr.Read())
            Dim entry As New PlugCAHistory
            readItem(dr, entry)
            result.Add(entry)
         End While
         dr.Close()
         End Using
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return result
   End Function

   ''' <summary>
   ''' There is no order by, so the row order is whatever the database returns.
   ''' </summary>
   Public Function getItemsByMacBank(ByVal mac As String, ByVal bank As Integer) As ArrayList
      Dim result As New ArrayList
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where mac=? and bank=?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
      Try
         Using dr As OdbcDataReader = cmd.ExecuteReader()
         While (dr.Read())
            Dim entry As New PlugCAHistory
            readItem(dr, entry)
            result.Add(entry)
         End While
         dr.Close()
         End Using
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return result
   End Function

   ''' <summary>
   ''' Ordered by time_stamp, which gives the history of one plug group as a time series.
   ''' </summary>
   Public Function getItemsByMacBankOffset(ByVal mac As String, ByVal bank As Integer, ByVal offset As Integer) As ArrayList
      Dim result As New ArrayList
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where mac=? and bank=? and plug_offset=? order by time_stamp"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = offset
      Try
         Using dr As OdbcDataReader = cmd.ExecuteReader()
         While (dr.Read())
            Dim entry As New PlugCAHistory
            readItem(dr, entry)
            result.Add(entry)
         End While
         dr.Close()
         End Using
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return result
   End Function

   ''' <summary>
   ''' DateTime.MinValue marks a bound as unset. With both set, the query is BETWEEN after AND
   ''' before, so after is the lower bound; for example after = t1 and before = t2 with t1 &lt; t2
   ''' returns t1 &lt;= stamp &lt;= t2, and after &gt; before matches nothing. Only before set gives
   ''' stamp &lt; before and only after set gives stamp &gt; after, both strict. With neither set,
   ''' no query runs.
   ''' </summary>
   Public Function getItemsBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As DateTime, ByVal after As DateTime) As ArrayList
      Dim result As New ArrayList
      Dim early As DateTime = DateTime.MinValue
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      If (before > early And after > early) Then
         cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where mac=? and bank=? and time_stamp BETWEEN ? AND ?"
         cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
         cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
         cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
         cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
      ElseIf (before > early And after = early) Then
         cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where mac=? and bank=? and time_stamp < ?"
         cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
         cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
         cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
      ElseIf (after > early And before = early) Then
         cmd.CommandText = "select " & Me.allColumns & " from " & Me.tablename & " where mac=? and bank=? and time_stamp > ?"
         cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
         cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
         cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
      Else
         ' Unlock here as well, because this early return skips the unlock at the end.
         Me.db.unlock()
         Return result
      End If
      Try
         Using dr As OdbcDataReader = cmd.ExecuteReader()
         While (dr.Read())
            Dim entry As New PlugCAHistory
            readItem(dr, entry)
            result.Add(entry)
         End While
         dr.Close()
         End Using
      Catch ee As Exception
      End Try
      Me.db.unlock()
      Return result
   End Function

   ''' <summary>
   ''' Deletes every row for the mac across all banks; errors are discarded.
   ''' </summary>
   Public Sub DeleteAllForMac(ByVal mac As String)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where mac=?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub
   Public Sub DeleteAllForMacBank(ByVal mac As String, ByVal bank As Integer)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where mac=? and bank=?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub

   ''' <summary>
   ''' The comparison is strict, so a row stamped exactly at before is kept.
   ''' </summary>
   Public Sub DeleteBeforeDateForMac(ByVal mac As String, ByVal before As DateTime)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where mac=? and time_stamp < ?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = before
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub
   ''' <summary>
   ''' The comparison is strict, so a row stamped exactly at after is kept.
   ''' </summary>
   Public Sub DeleteAfterDateForMac(ByVal mac As String, ByVal after As DateTime)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where mac=? and time_stamp > ?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = after
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub
   ''' <summary>
   ''' BETWEEN includes both ends, and d_from is bound first as the lower bound; if d_from is later
   ''' than d_to, nothing is deleted.
   ''' </summary>
   Public Sub DeleteFromToDateForMac(ByVal mac As String, ByVal d_from As DateTime, ByVal d_to As DateTime)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "delete from " & Me.tablename & " where mac=? and time_stamp BETWEEN ? and ?"
      cmd.Parameters.Add(String.Empty, Me.stringType).Value = mac
      cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = d_from
      cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = d_to
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub

   ''' <summary>
   ''' Overwrites all twelve data columns of the row whose id is cah.getId. Only a thrown error sets
   ''' cah's id to -1; an id that matches no row updates nothing and leaves the id as it was.
   ''' </summary>
   Public Sub update(ByRef cah As PlugCAHistory)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "update " & tablename & " set " & Me.updateColumns & " where id=?"
      Me.addParams(cah, cmd.Parameters)
      ' Bound last because the "where id=?" placeholder comes after the twelve from addParams.
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = cah.getId
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
         cah.setId(-1)
      End Try
      Me.db.unlock()
   End Sub

   ''' <summary>
   ''' Changes only the eight currents and the time stamp; mac, bank and offset stay as stored.
   ''' Parameter order follows the placeholders, with id last, and failures are silent.
   ''' </summary>
   Public Sub updatePlugCurrentById(ByVal id As Integer, ByVal p1_curr As Integer, ByVal p2_curr As Integer, ByVal p3_curr As Integer, ByVal p4_curr As Integer, ByVal p5_curr As Integer, ByVal p6_curr As Integer, ByVal p7_curr As Integer, ByVal p8_curr As Integer, ByVal stamp As DateTime)
      Me.db.lock(600)
      Dim cmd As OdbcCommand = Me.db.CreateCommand
      cmd.CommandText = "update " & Me.tablename & " set plug_1_ca=?, plug_2_ca=?, plug_3_ca=?, plug_4_ca=?, plug_5_ca=?, plug_6_ca=?, plug_7_ca=?, plug_8_ca=?, time_stamp=? where id=?"
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p1_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p2_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p3_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p4_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p5_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p6_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p7_curr
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = p8_curr
      cmd.Parameters.Add(String.Empty, OdbcType.DateTime).Value = stamp
      cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
      Try
         cmd.ExecuteNonQuery()
      Catch ee As Exception
      End Try
      Me.db.unlock()
   End Sub

End Class
