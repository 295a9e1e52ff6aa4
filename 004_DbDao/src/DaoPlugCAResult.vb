' Stores and queries per-day plug degree rows in the tPlugCaResults table over an ODBC connection
' held by an OdbcConnectionWrapper. setDB must run before any other call, because the methods use
' the wrapper it stores. Most methods follow the same path: they take the wrapper's lock, build a
' command with positional '?' parameters, and run it inside a Try that swallows errors before they
' unlock. Failures show up only as -1, Nothing, or an empty or partial list. Rows map to
' PlugCAResult by column position, and SQL compares days as year*10000+month*100+day. addWPS2Host
' combines obtainId, persist and UpdatePlugsById into an insert-or-update keyed on mac, ip, bank,
' offset and day.
Imports System.Data.Odbc
Imports BaseClasses

Public Class DaoPlugCAResult


    ''' <summary>
    ''' Set only by setDB and used by every query method for locking and command creation.
    ''' </summary>
    Private dbp As OdbcConnectionWrapper
    ''' <summary>
    ''' count, insert, update, delete and obtainId statements use this name bare; items, itemAt,
    ''' getItemsByMac and getItemsBetweenDatesForMacBank prefix it with bd.
    ''' </summary>
    Private TableName As String = "tPlugCaResults"
    ' The current database: the statements below name the table as bd.TableName.
    Private ReadOnly Property bd As String
        Get
            Return dbp.Connection.Database
        End Get
    End Property

    Private Const dbInsert As String = "insert into "
    ''' <summary>
    ''' The mapping in CopyFromPointParameters and the id read at position 0 in obtainId both depend
    ''' on select * returning every column in table order.
    ''' </summary>
    Private Const dbSelect As String = "select *  from "
    ''' <summary>
    ''' The column order here must equal the order in which CopyToPointParameters adds its values,
    ''' because ODBC binds '?' markers by position, not by name. The id column is left out, which is
    ''' why persist looks the id up after inserting.
    ''' </summary>
    Private Const fieldsList As String = "(mac,ip,bank,plug_offset,year,month,day,plug1_cxdegree,plug2_cxdegree,plug3_cxdegree,plug4_cxdegree,plug5_cxdegree,plug6_cxdegree,plug7_cxdegree,plug8_cxdegree) "
    ''' <summary>
    ''' Holds fifteen markers, one per column in fieldsList, so adding a column means adding both a
    ''' marker here and a parameter in CopyToPointParameters.
    ''' </summary>
    Private fields As String = "values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?) "
    Private selectList As String = "(mac,bank,plug_offset) "
    ''' <summary>
    ''' UpdatePlugs and UpdatePlugsById bind these eight markers first, before the WHERE markers
    ''' that follow them in the same statement.
    ''' </summary>
    Private Const setPlugs As String = "set plug1_cxdegree=?,plug2_cxdegree=?,plug3_cxdegree=?,plug4_cxdegree=?,plug5_cxdegree=?,plug6_cxdegree=?,plug7_cxdegree=?,plug8_cxdegree=?"
    Private Const WHERE As String = "where mac=? and bank=? and plug_offset=?"
    Private Const WHEREMac As String = "where mac=?"
    Private Const WHEREMacBank As String = "where mac=? and bank=?"
    Private Const WHEREplugcx As String = "where plugcx_id=?"
    Private Const WHEREBynameBankPlug As String = "where mac=? and ip=? and bank=? and plug_offset=? and year=? and month=? and day=?"
    ''' <summary>
    ''' Packs a row's day into one integer, so a single comparison can match or order days.
    ''' Month*100+day stays at or below 1231, so month 12, day 31 adds 1231 to year*10000, and a
    ''' later day always gives a larger number.
    ''' </summary>
    Private Const WHEREMacIpBankPlugDay As String = "where mac=? and ip=? and bank=? and plug_offset=? and year*10000+month*100+day=?"
    ''' <summary>
    ''' The upper bound comes first here, unlike WHERE_between_For_mac_bank where the lower bound
    ''' comes first, so callers must bind in the matching order.
    ''' </summary>
    Private Const WHEREAfterBeforeMac As String = "where mac=? and year*10000+month*100+day <=? and year*10000+month*100+day >=?"
    Private Const WHERE_between_For_mac_bank As String = "where mac=? and bank=? and year*10000+month*100+day >=? and year*10000+month*100+day <=?"
    Private Const WHERE_all_before_For_mac_bank As String = "where mac=? and bank=? and year*10000+month*100+day <=?"
    Private Const WHERE_all_after_For_mac_bank As String = "where mac=? and bank=? and year*10000+month*100+day >=?"
    Private Const WHERE_all_before_For_mac As String = "where mac=? and year*10000+month*100+day <=?"
    Private Const WHERE_all_after_For_mac As String = "where mac=? and year*10000+month*100+day >=?"

    ''' <summary>
    ''' These are zero-based positions in a select * row, assuming the table holds the id first and
    ''' then the fieldsList columns in that order. CopyFromPointParameters reads by these positions.
    ''' </summary>
    Private idIndex As Integer = 0
    Private macIndex As Integer = 1
    Private ipIndex As Integer = 2
    Private bankIndex As Integer = 3
    Private plug_offsetIndex As Integer = 4
    Private yearIndex As Integer = 5
    Private monthIndex As Integer = 6
    Private dayIndex As Integer = 7
    Private plug1_cxdegreeIndex As Integer = 8
    Private plug2_cxdegreeIndex As Integer = 9
    Private plug3_cxdegreeIndex As Integer = 10
    Private plug4_cxdegreeIndex As Integer = 11
    Private plug5_cxdegreeIndex As Integer = 12
    Private plug6_cxdegreeIndex As Integer = 13
    Private plug7_cxdegreeIndex As Integer = 14
    Private plug8_cxdegreeIndex As Integer = 15

    Private UseMSSQL As Boolean = False
    ''' <summary>
    ''' Every string parameter (mac, ip) is bound with this type: Text by default, or NVarChar once
    ''' setDB is called with UseMSSQL True.
    ''' </summary>
    Private MSSQLtype As System.Data.Odbc.OdbcType = OdbcType.Text

    ''' <summary>
    ''' Adds fifteen values in fieldsList order: mac and ip as MSSQLtype; bank, offset, year, month
    ''' and day as Int; and the eight degrees as BigInt.
    ''' </summary>
    Private Sub CopyToPointParameters(ByRef d As PlugCAResult, ByRef pp As System.Data.Odbc.OdbcParameterCollection)

        pp.Add(String.Empty, MSSQLtype).Value = d.getMac

        pp.Add(String.Empty, MSSQLtype).Value = d.getIp

        pp.Add(String.Empty, OdbcType.Int).Value = d.getBank
        pp.Add(String.Empty, OdbcType.Int).Value = d.getPlugOffset
        pp.Add(String.Empty, OdbcType.Int).Value = d.getYear
        pp.Add(String.Empty, OdbcType.Int).Value = d.getMonth
        pp.Add(String.Empty, OdbcType.Int).Value = d.getDay
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug1Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug2Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug3Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug4Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug5Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug6Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug7Cxdegree
        pp.Add(String.Empty, OdbcType.BigInt).Value = d.getPlug8Cxdegree

    End Sub

    ''' <summary>
    ''' Degrees are read with GetInt64 and written bound as BigInt. A NULL in any read column throws,
    ''' and the caller's Catch swallows it.
    ''' </summary>
    Private Sub CopyFromPointParameters(ByRef d As OdbcDataReader, ByRef m As PlugCAResult)

        ' A reordered table would shift every value read here, as would a select that lists other
        ' columns.
        m.setId(d.GetInt32(idIndex))
        m.setMac(d.GetString(macIndex))
        m.setIp(d.GetString(ipIndex))
        m.setBank(d.GetInt32(bankIndex))
        m.setPlugOffset(d.GetInt32(plug_offsetIndex))
        m.setYear(d.GetInt32(yearIndex))
        m.setMonth(d.GetInt32(monthIndex))
        m.setDay(d.GetInt32(dayIndex))
        m.setPlug1Cxdegree(d.GetInt64(plug1_cxdegreeIndex))
        m.setPlug2Cxdegree(d.GetInt64(plug2_cxdegreeIndex))
        m.setPlug3Cxdegree(d.GetInt64(plug3_cxdegreeIndex))
        m.setPlug4Cxdegree(d.GetInt64(plug4_cxdegreeIndex))
        m.setPlug5Cxdegree(d.GetInt64(plug5_cxdegreeIndex))
        m.setPlug6Cxdegree(d.GetInt64(plug6_cxdegreeIndex))
        m.setPlug7Cxdegree(d.GetInt64(plug7_cxdegreeIndex))
        m.setPlug8Cxdegree(d.GetInt64(plug8_cxdegreeIndex))


    End Sub

    ''' <summary>
    ''' Must run before any other method. Passing False leaves the string type as it was, so a later
    ''' call with False does not switch back from NVarChar to Text.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, UseMSSQL As Boolean)

        Me.dbp = dbp
        If UseMSSQL = True Then
            Me.UseMSSQL = UseMSSQL
            Me.MSSQLtype = OdbcType.NVarChar
        End If


    End Sub

    Public Function count() As Integer

        ' Each lock in this class is matched by an unlock before the method returns. The Try
        ' blocks catch errors from running the command, so the unlock is still reached.
        dbp.lock(600)

        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "select count(*)  from " + TableName

        Dim n As Integer
        Try
            ' ExecuteScalar returns an Object that is converted to Integer on assignment. Any
            ' error inside the Try, including a failed conversion, yields -1.
            n = cmd.ExecuteScalar()
        Catch ex As Exception
            n = -1
        End Try

        dbp.unlock()

        count = n

    End Function

    ''' <summary>
    ''' Inserts one row. Returns -1 if the insert throws. Otherwise it returns the id that obtainId
    ''' finds for the item's mac, ip, bank, offset and day, which is also -1 when no row is found.
    ''' </summary>
    Public Function persist(ByRef item As PlugCAResult) As Integer

        ' Stays -1 unless the insert succeeds and the lookup then finds the row.
        Dim id As Integer = -1
        Dim inserted As Integer = 0

        dbp.lock(600)

        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = dbInsert + TableName + fieldsList + fields
        CopyToPointParameters(item, cmd.Parameters)

        Try
            cmd.ExecuteNonQuery()
            inserted = 1
        Catch ex As Exception

        End Try

        ' The lock is released before obtainId, which takes the lock again for its own select.
        dbp.unlock()

        If inserted > 0 Then

            ' Looks the row up by mac, ip, bank, offset, and separate year, month and day columns.
            ' If several rows share those values, the first row the reader returns supplies the
            ' id.
            id = obtainId(item.getMac, item.getIp, item.getBank, item.getPlugOffset, item.getYear, item.getMonth, item.getDay)

        End If

        persist = id

    End Function

    ''' <summary>
    ''' Returns the id from column 0 of the first row matching mac, bank and plug offset. It returns
    ''' -1 when no row matches or the select fails.
    ''' </summary>
    Private Function obtainId(ByVal mac As String, ByVal bank As Integer, ByVal plug_offset As Integer) As Integer

        Dim d As Integer = -1

        Dim mylist As System.Collections.ArrayList = New ArrayList
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = dbSelect + TableName + " " + WHERE
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = plug_offset

        Dim rs As OdbcDataReader
        Try
            rs = cmd.ExecuteReader()
            If rs.Read() Then
                d = rs.GetInt32(0)
            End If
            rs.Close()

        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()


        End Try
        dbp.unlock()

        obtainId = d

    End Function


    ''' <summary>
    ''' Returns every row, naming the table with the current database as a prefix. On a read or
    ''' mapping error, the reader is closed and the rows read so far are still returned.
    ''' </summary>
    Public Function items() As System.Collections.ArrayList

        Dim mylist As System.Collections.ArrayList = New ArrayList
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = "select * from " + bd + "." + TableName + ""
        Dim item As PlugCAResult

        Dim rs As OdbcDataReader
        Try
            rs = cmd.ExecuteReader()
            While rs.Read
                item = New PlugCAResult

                CopyFromPointParameters(rs, item)

                mylist.Add(item)
            End While
            rs.Close()

        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()


        End Try
        dbp.unlock()

        items = mylist

    End Function

    ''' <summary>
    ''' Deletes the row with this plugcx_id. Neither an error nor a missing id is reported to the
    ''' caller.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)

        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = "delete from " + TableName + " where plugcx_id=?"

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        dbp.unlock()


    End Sub

    ''' <summary>
    ''' Removes every row for the mac with the same statement that DeleteAllForMac builds from
    ''' WHEREMac.
    ''' </summary>
    Public Sub removeItemByMac(ByVal mac As String)

        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = "delete from " + TableName + " where mac=?"

        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        dbp.unlock()


    End Sub

    ''' <summary>
    ''' Returns Nothing when no row has this id or when the select or mapping fails.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As PlugCAResult

        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = "select * from " + bd + "." + TableName + " " + WHEREplugcx

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = id

        Dim item As PlugCAResult = Nothing

        Dim rs As OdbcDataReader
        Try
            rs = cmd.ExecuteReader()
            If rs.Read() Then


                item = New PlugCAResult
                CopyFromPointParameters(rs, item)
            End If
            rs.Close()

        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()


        End Try
        dbp.unlock()

        itemAt = item

    End Function

    ''' <summary>
    ''' Returns all rows for one mac in the order the database returns them. On error, the list
    ''' holds only the rows read before the failure, as in items.
    ''' </summary>
    Public Function getItemsByMac(ByVal mac As String) As System.Collections.ArrayList

        Dim mylist As System.Collections.ArrayList = New ArrayList
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = "select * from " + bd + "." + TableName + " " + WHEREMac
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac

        Dim rs As OdbcDataReader
        Try
            rs = cmd.ExecuteReader()
            Dim item As PlugCAResult
            While rs.Read

                item = New PlugCAResult

                CopyFromPointParameters(rs, item)

                mylist.Add(item)
            End While
            rs.Close()

        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()


        End Try
        dbp.unlock()

        getItemsByMac = mylist

    End Function

    ''' <summary>
    ''' before is the upper bound and after the lower bound. Both are inclusive and compared by day
    ''' only, so the time part is ignored. A Date left at its default value counts as not given, and
    ''' which bounds are given decides the statement.
    ''' </summary>
    Public Function getItemsBetweenDatesForMacBank(ByVal mac As String, ByVal bank As Integer, ByVal before As Date, ByVal after As Date) As System.Collections.ArrayList
        Dim mylist As System.Collections.ArrayList = New ArrayList
        Dim cmd As System.Data.Odbc.OdbcCommand
        Dim d_zero = New Date
        dbp.lock(600)
        cmd = dbp.CreateCommand()
        ' When both bounds are given, after is bound first to match WHERE_between_For_mac_bank.
        ' For example, after on day 3 and before on day 10 of the same month and year give
        ' y*10000+m*100+3 and y*10000+m*100+10, so rows on days 3 through 10 match. If after is
        ' later than before, no row matches.
        If (before > d_zero And after > d_zero) Then

            cmd.CommandText = "select * from " + bd + "." + TableName + " " + WHERE_between_For_mac_bank
            cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (after.Year() * 10000 + after.Month() * 100 + after.Day())
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (before.Year() * 10000 + before.Month() * 100 + before.Day())

        ElseIf (before > d_zero And after = d_zero) Then
            ' Only before given: this matches all days up to and including it.
            cmd.CommandText = "select * from " + bd + "." + TableName + " " + WHERE_all_before_For_mac_bank
            cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = before.Year() * 10000 + before.Month() * 100 + before.Day()
        ElseIf (after > d_zero And before = d_zero) Then
            ' Only after given: this matches all days from it onward.
            cmd.CommandText = "select * from " + bd + "." + TableName + " " + WHERE_all_after_For_mac_bank
            cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
            cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (after.Year() * 10000 + after.Month() * 100 + after.Day())
        Else
            ' With neither bound given, the method returns an empty list without querying. It
            ' unlocks here because the shared unlock below is skipped.
            dbp.unlock()
            getItemsBetweenDatesForMacBank = mylist
            Exit Function
        End If

        Dim rs As OdbcDataReader
        Try
            rs = cmd.ExecuteReader()
            Dim item As PlugCAResult

            While rs.Read
                item = New PlugCAResult

                CopyFromPointParameters(rs, item)

                mylist.Add(item)
            End While
            rs.Close()

        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()


        End Try
        dbp.unlock()

        getItemsBetweenDatesForMacBank = mylist
    End Function

    ''' <summary>
    ''' Removes every row for the mac across all banks and days.
    ''' </summary>
    Public Sub DeleteAllForMac(ByVal mac As String)

        dbp.lock(600)

        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "delete from " + TableName + " " + WHEREMac

        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbp.unlock()

    End Sub

    ''' <summary>
    ''' Like DeleteAllForMac, but limited to one bank.
    ''' </summary>
    Public Sub DeleteAllForMacBank(ByVal mac As String, ByVal bank As Integer)

        dbp.lock(600)

        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "delete from " + TableName + " " + WHEREMacBank

        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbp.unlock()

    End Sub

    ''' <summary>
    ''' Deletes rows for the mac on or before the given day.
    ''' </summary>
    Public Sub DeleteBeforeDateForMac(ByVal mac As String, ByVal before As Date)
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "delete from " + TableName + " " + WHERE_all_before_For_mac

        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac

        ' Packs the date into the same integer form as the SQL expression, so the comparison works
        ' by day.
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (before.Year() * 10000 + before.Month() * 100 + before.Day())

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbp.unlock()
    End Sub

    ''' <summary>
    ''' Deletes rows for the mac on or after the given day.
    ''' </summary>
    Public Sub DeleteAfterDateForMac(ByVal mac As String, ByVal after As Date)
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "delete from " + TableName + " " + WHERE_all_after_For_mac

        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac

        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (after.Year() * 10000 + after.Month() * 100 + after.Day())

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbp.unlock()
    End Sub

    Public Sub DeleteFromToDateForMac(ByVal mac As String, ByVal d_from As Date, ByVal d_to As Date)
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        ' WHEREAfterBeforeMac takes the upper bound ("<=") first, so d_to is bound ahead of d_from;
        ' days with d_from <= day <= d_to are deleted.
        cmd.CommandText = "delete from " + TableName + " " + WHEREAfterBeforeMac

        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (d_to.Year() * 10000 + d_to.Month() * 100 + d_to.Day())
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (d_from.Year() * 10000 + d_from.Month() * 100 + d_from.Day())

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        dbp.unlock()
    End Sub

    ''' <summary>
    ''' Overwrites the eight degrees on rows that match all of mac, ip, bank, offset, year, month
    ''' and day. Parameters go in statement order, the eight setPlugs markers and then the seven
    ''' WHEREBynameBankPlug markers, because ODBC binds by position.
    ''' </summary>
    Private Sub UpdatePlugs(ByVal p1 As Int64, ByVal p2 As Int64, ByVal p3 As Int64, ByVal p4 As Int64, ByVal p5 As Int64, ByVal p6 As Int64, ByVal p7 As Int64, ByVal p8 As Int64, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal plug_offset As Integer, ByVal y As Integer, ByVal m As Integer, ByVal d As Integer)

        dbp.lock(600)

        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "update " + TableName + " " + setPlugs + " " + WHEREBynameBankPlug

        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p1
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p2
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p3
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p4
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p5
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p6
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p7
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p8
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = plug_offset
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = y
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = m
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = d

        Try

            cmd.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        dbp.unlock()

    End Sub

    ''' <summary>
    ''' Overwrites the eight degrees on the row whose plugcx_id is d. d is bound last because its
    ''' marker follows setPlugs.
    ''' </summary>
    Private Sub UpdatePlugsById(ByVal d As Integer, ByVal p1 As Int64, ByVal p2 As Int64, ByVal p3 As Int64, ByVal p4 As Int64, ByVal p5 As Int64, ByVal p6 As Int64, ByVal p7 As Int64, ByVal p8 As Int64)

        dbp.lock(600)

        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()

        cmd.CommandText = "update " + TableName + " " + setPlugs + " " + WHEREplugcx

        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p1
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p2
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p3
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p4
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p5
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p6
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p7
        cmd.Parameters.Add(String.Empty, OdbcType.BigInt).Value = p8
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = d
        Try

            cmd.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        dbp.unlock()

    End Sub

    ''' <summary>
    ''' Inserts or updates one row for a mac, ip, bank, offset and day. The lookup and the write
    ''' each take and release the lock on their own.
    ''' </summary>
    Public Sub addWPS2Host(ByVal wps1 As Int64, ByVal wps2 As Int64, ByVal wps3 As Int64, ByVal wps4 As Int64, ByVal wps5 As Int64, ByVal wps6 As Int64, ByVal wps7 As Int64, ByVal wps8 As Int64, ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal offset As Integer, ByVal y As Integer, ByVal m As Integer, ByVal d As Integer)

        ' A failed lookup also returns -1, so it leads to an insert attempt rather than an update.
        Dim id As Integer = obtainId(mac, ip, bank, offset, y, m, d)
        If (id = -1) Then
            Dim cx_entry As PlugCAResult = New PlugCAResult
            cx_entry.setMac(mac)
            cx_entry.setIp(ip)
            cx_entry.setBank(bank)
            cx_entry.setPlugOffset(offset)
            cx_entry.setYear(y)
            cx_entry.setMonth(m)
            cx_entry.setDay(d)
            cx_entry.setPlugCxdegree(1, wps1)
            cx_entry.setPlugCxdegree(2, wps2)
            cx_entry.setPlugCxdegree(3, wps3)
            cx_entry.setPlugCxdegree(4, wps4)
            cx_entry.setPlugCxdegree(5, wps5)
            cx_entry.setPlugCxdegree(6, wps6)
            cx_entry.setPlugCxdegree(7, wps7)
            cx_entry.setPlugCxdegree(8, wps8)
            Me.persist(cx_entry)
        Else
            UpdatePlugsById(id, wps1, wps2, wps3, wps4, wps5, wps6, wps7, wps8)
        End If

    End Sub

    ''' <summary>
    ''' Does the same lookup as the seven-argument overload, but takes the day already packed as
    ''' year*10000+month*100+day and matches it against the same expression in SQL. It returns -1
    ''' when no row matches or the select fails.
    ''' </summary>
    Private Function obtainId(ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal plug_offset As Integer, ByVal ymd As Integer) As Integer

        Dim mylist As System.Collections.ArrayList = New ArrayList
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = dbSelect + TableName + " " + WHEREMacIpBankPlugDay
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = plug_offset
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = ymd

        Dim rs As OdbcDataReader
        Dim id As Integer
        Try
            rs = cmd.ExecuteReader()
            If rs.Read() Then
                id = rs.GetInt32(0)
            Else
                id = -1
            End If
            rs.Close()
        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()
            id = -1

        End Try
        dbp.unlock()

        obtainId = id

    End Function

    ''' <summary>
    ''' Matches year, month and day as separate columns and returns only the first matching row's
    ''' id. persist and addWPS2Host use this overload.
    ''' </summary>
    Private Function obtainId(ByVal mac As String, ByVal ip As String, ByVal bank As Integer, ByVal plug_offset As Integer, ByVal y As Integer, ByVal m As Integer, ByVal d As Integer) As Integer

        Dim mylist As System.Collections.ArrayList = New ArrayList
        Dim id As Integer = -1
        dbp.lock(600)
        Dim cmd As System.Data.Odbc.OdbcCommand
        cmd = dbp.CreateCommand()
        cmd.CommandText = dbSelect + TableName + " " + WHEREBynameBankPlug
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = mac
        cmd.Parameters.Add(String.Empty, MSSQLtype).Value = ip
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = bank
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = plug_offset
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (y)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (m)
        cmd.Parameters.Add(String.Empty, OdbcType.Int).Value = (d)

        Dim rs As OdbcDataReader
        Try
            rs = cmd.ExecuteReader()
            If rs.Read() Then
                id = rs.GetInt32(0)
            End If
            rs.Close()
        Catch ex As Exception
            If rs IsNot Nothing Then rs.Close()

        End Try
        dbp.unlock()

        obtainId = id

    End Function

End Class
