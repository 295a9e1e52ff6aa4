' Stores and loads AtsInfo records in the atsinfo table through ODBC, using the connection wrapper
' passed to setDB, which must be called before anything else. Each query method takes the
' wrapper's lock, builds a command with positional ? parameters, runs it inside a Try that
' swallows errors, and then unlocks. PopulateObjectColumns maps a row to an object using the fixed
' column indexes, and PopulateObjectParameters maps an object to insert parameters in
' insert-column order. Records can be reached by numeric id or by mac, and persist finds the new
' id by looking up the mac again.
Imports System.Data.Odbc
Imports BaseClasses

''' <summary>
''' This class is used to retrieve and persist instances of AtsInfo
''' objects.
''' </summary>
Public Class DaoAtsInfo

    '@@@ START INIT SQL
    Dim tableName As String = "atsinfo"
    ''' <summary>
    ''' Used by items so the list comes back sorted by id.
    ''' </summary>
    Dim orderByColumns As String = "id"
    ''' <summary>
    ''' The order of this select list fixes the column positions that the c_ index fields below rely
    ''' on.
    ''' </summary>
    Dim tableColumns As String = "id, mac, status, primary_input, input_a_id, input_b_id, threshold_1, threshold_2, model_name, model_number"
    ''' <summary>
    ''' Completes the insert statement begun in persist, including its closing parenthesis; id is
    ''' left out so the database assigns it, and the nine ? marks must match the nine parameters
    ''' added by PopulateObjectParameters.
    ''' </summary>
    Dim insertColumns As String = "mac, status, primary_input, input_a_id, input_b_id, threshold_1, threshold_2, model_name, model_number) values (?,?,?,?,?,?,?,?,?)"
    '@@@ END INIT SQL


    Dim dbp As OdbcConnectionWrapper

    ''' <summary>
    ''' Zero-based reader ordinals that follow tableColumns, e.g. c_model_name = 8 reads the ninth
    ''' listed column, model_name; reordering tableColumns without updating these would send values
    ''' to the wrong setters.
    ''' </summary>
    Dim c_id As Integer = 0
    Dim c_mac As Integer = 1
    Dim c_status As Integer = 2
    Dim c_primary_input As Integer = 3
    Dim c_input_a_id As Integer = 4
    Dim c_input_b_id As Integer = 5
    Dim c_threshold_1 As Integer = 6
    Dim c_threshold_2 As Integer = 7
    Dim c_model_name As Integer = 8
    Dim c_model_number As Integer = 9

    ''' <summary>
    ''' Set only by setDB, and this class never resets it to False.
    ''' </summary>
    Dim UsingMSSQL As Boolean = False
    ''' <summary>
    ''' ODBC type used for every string parameter: Text by default, switched to NVarChar when setDB
    ''' receives UseMSSQL as True.
    ''' </summary>
    Dim kType As OdbcType = OdbcType.Text


    ''' <summary>
    ''' Adds the insert parameters by position, because the names are empty and ODBC binds ? marks
    ''' in order; this order must follow insertColumns exactly. Integer fields use OdbcType.Int and
    ''' strings use kType.
    ''' </summary>
    Private Sub PopulateObjectParameters(ByRef object_ As AtsInfo, ByRef cmd_params As OdbcParameterCollection)

        '@@@ START SET PARAMETERS
        cmd_params.Add(System.String.Empty, kType).Value = object_.getMac
        cmd_params.Add(System.String.Empty, kType).Value = object_.getStatus
        cmd_params.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = object_.getPrimaryInput
        cmd_params.Add(System.String.Empty, kType).Value = object_.getInputAId
        cmd_params.Add(System.String.Empty, kType).Value = object_.getInputBId
        cmd_params.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = object_.getThreshold1
        cmd_params.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = object_.getThreshold2
        cmd_params.Add(System.String.Empty, kType).Value = object_.getModelName
        cmd_params.Add(System.String.Empty, kType).Value = object_.getModelNumber
        '@@@ END SET PARAMETERS

    End Sub


    ''' <summary>
    ''' Copies one reader row into the object by ordinal; the typed getters expect a non-null value
    ''' of the matching type, and any exception thrown here is caught by the calling method.
    ''' </summary>
    Private Sub PopulateObjectColumns(ByRef rdr As OdbcDataReader, ByRef object_ As AtsInfo)

        '@@@ START SET COLUMNS
        object_.setId(rdr.GetInt32(c_id))
        object_.setMac(rdr.GetString(c_mac))
        object_.setStatus(rdr.GetString(c_status))
        object_.setPrimaryInput(rdr.GetInt32(c_primary_input))
        object_.setInputAId(rdr.GetString(c_input_a_id))
        object_.setInputBId(rdr.GetString(c_input_b_id))
        object_.setThreshold1(rdr.GetInt32(c_threshold_1))
        object_.setThreshold2(rdr.GetInt32(c_threshold_2))
        object_.setModelName(rdr.GetString(c_model_name))
        object_.setModelNumber(rdr.GetString(c_model_number))
        '@@@ END SET COLUMNS

    End Sub

    ''' <summary>
    ''' Must run before any other method, since every query goes through dbp. Passing False leaves
    ''' kType and UsingMSSQL as they were, so an earlier True call is not undone.
    ''' </summary>
    Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        Me.dbp = dbp
        If UseMSSQL Then
            Me.UsingMSSQL = UseMSSQL
            Me.kType = OdbcType.NVarChar
        End If
    End Sub

    ''' <summary>
    ''' Returns the row count, or -1 if the query fails; the object from ExecuteScalar is converted
    ''' implicitly to Integer.
    ''' </summary>
    Public Function count() As Integer

        ' Every query method wraps its work in dbp.lock and dbp.unlock; unlock sits after the Try,
        ' so a swallowed database error still releases the lock.
        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "select count(*) from " & tableName

        Dim cnt As Integer

        Try
            cnt = cmd.ExecuteScalar
        Catch e As Exception
            cnt = -1
        End Try

        dbp.unlock()

        Return cnt

    End Function


    ''' <summary>
    ''' Returns id of new record
    ''' </summary>
    Public Function persist(ByRef ats As AtsInfo) As Integer
        ' Stays -1 if the insert or the id lookup fails.
        Dim retval As Integer = -1

        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "insert into " & tableName & " (" & insertColumns

        PopulateObjectParameters(ats, cmd.Parameters)

        Try
            cmd.ExecuteNonQuery()

            ' The new id is found by selecting on the mac just inserted, so it only identifies the
            ' new row when that mac is unique; getNewRecordId calls dbp.lock again while this
            ' method's lock is still held.
            retval = getNewRecordId(ats.getMac)


        Catch e As Exception
        End Try

        dbp.unlock()

        Return retval

    End Function


    ''' <summary>
    ''' Returns the id of the first row whose mac matches, or -1 when no row matches or the query
    ''' fails; with no order by, the database decides which of several matching rows comes first.
    ''' </summary>
    Private Function getNewRecordId(ByVal mac As String) As Integer
        Dim retval As Integer = -1
        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "select id from " & tableName & " where mac=?"

        cmd.Parameters.Add(System.String.Empty, kType).Value = mac

        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader

            If rdr.Read() Then
                retval = rdr.GetInt32(0)
            End If

            rdr.Close()

            End Using
        Catch e As Exception
        End Try

        dbp.unlock()

        Return retval
    End Function


    ''' <summary>
    ''' Returns every row as an AtsInfo in id order; an empty table gives an empty list, and if
    ''' reading fails part way the objects already added are still returned.
    ''' </summary>
    Public Function items() As ArrayList
        Dim retval As New ArrayList

        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "select " & tableColumns & " from " & tableName & " order by " & orderByColumns

        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()

            While rdr.Read()
                Dim object_ As New AtsInfo()

                PopulateObjectColumns(rdr, object_)

                retval.Add(object_)
            End While

            rdr.Close()
            End Using
        Catch e As Exception
        End Try

        dbp.unlock()

        Return retval
    End Function

    ''' <summary>
    ''' Deletes by id; an unknown id or a failure leaves the table unchanged and is not reported.
    ''' </summary>
    Public Sub removeAt(ByVal id As Integer)
        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "delete from " & tableName & " where id=?"

        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = id

        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        dbp.unlock()
    End Sub

    ''' <summary>
    ''' Deletes every row with this mac, with errors swallowed as in removeAt.
    ''' </summary>
    Public Sub removeItemByMac(ByVal mac As String)
        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "delete from " & tableName & " where mac=?"

        cmd.Parameters.Add(System.String.Empty, kType).Value = mac

        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        dbp.unlock()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row has this id or the query fails.
    ''' </summary>
    Public Function itemAt(ByVal id As Integer) As AtsInfo
        Dim ats As AtsInfo = Nothing

        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "select " & tableColumns & " from " & tableName & " where id=?"

        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = id

        Try
            Using rdr As OdbcDataReader = cmd.ExecuteReader()

            If rdr.Read() Then
                ats = New AtsInfo()
                PopulateObjectColumns(rdr, ats)
            End If

            rdr.Close()
            End Using

        Catch e As Exception
        End Try

        dbp.unlock()

        Return ats
    End Function

    Public Function getItemByMac(ByVal mac As String) As AtsInfo
        ' Runs in two steps that each take the lock separately: the mac lookup finds an id, then
        ' itemAt loads the full row.
        Dim id As Integer = getNewRecordId(mac)

        If id = -1 Then
            Return Nothing
        Else
            Return itemAt(id)
        End If
    End Function


    ''' <summary>
    ''' Overwrites every field except id and mac on all rows with this mac; threshold_a and
    ''' threshold_b go to threshold_1 and threshold_2. A mac with no row changes nothing.
    ''' </summary>
    Public Sub updateAtsInfoForMac(ByVal mac As String, ByVal status As String, ByVal primary_input As Integer, ByVal input_a_id As String, ByVal input_b_id As String, ByVal threshold_a As Integer, ByVal threshold_b As Integer, ByVal model_name As String, ByVal model_number As String)
        dbp.lock(600)

        Dim cmd As OdbcCommand = dbp.CreateCommand

        cmd.CommandText = "update " & tableName & " set status=?, primary_input=?, input_a_id=?, input_b_id=?, threshold_1=?, threshold_2=?, model_name=?, model_number=? where mac=?"

        ' Parameters are added in the order of the ? marks in the set clause, with mac last for
        ' the where clause.
        cmd.Parameters.Add(System.String.Empty, kType).Value = status
        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = primary_input
        cmd.Parameters.Add(System.String.Empty, kType).Value = input_a_id
        cmd.Parameters.Add(System.String.Empty, kType).Value = input_b_id
        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = threshold_a
        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = threshold_b
        cmd.Parameters.Add(System.String.Empty, kType).Value = model_name
        cmd.Parameters.Add(System.String.Empty, kType).Value = model_number
        cmd.Parameters.Add(System.String.Empty, kType).Value = mac

        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try

        dbp.unlock()
    End Sub


    ''' <summary>
    ''' This and the updaters below change only the named columns on rows matching mac, binding the
    ''' new values first and mac last to match the placeholders; errors are swallowed.
    ''' </summary>
    Public Sub updateStatusForMac(ByVal mac As String, ByVal status As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "update " & tableName & " set status=? where mac=?"
        cmd.Parameters.Add(System.String.Empty, kType).Value = status
        cmd.Parameters.Add(System.String.Empty, kType).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try
        dbp.unlock()
    End Sub

    Public Sub updateInputIdsForMac(ByVal mac As String, ByVal input_a_id As String, ByVal input_b_id As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "update " & tableName & " set input_a_id=?, input_b_id=? where mac=?"
        cmd.Parameters.Add(System.String.Empty, kType).Value = input_a_id
        cmd.Parameters.Add(System.String.Empty, kType).Value = input_b_id
        cmd.Parameters.Add(System.String.Empty, kType).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try
        dbp.unlock()
    End Sub

    Public Sub updateThresholdsForMac(ByVal mac As String, ByVal threshold_1 As Integer, ByVal threshold_2 As Integer)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "update " & tableName & " set threshold_1=?, threshold_2=? where mac=?"
        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = threshold_1
        cmd.Parameters.Add(System.String.Empty, System.Data.Odbc.OdbcType.Int).Value = threshold_2
        cmd.Parameters.Add(System.String.Empty, kType).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try
        dbp.unlock()
    End Sub

    Public Sub updateModelsForMac(ByVal mac As String, ByVal model_name As String, ByVal model_number As String)
        dbp.lock(600)
        Dim cmd As OdbcCommand = dbp.CreateCommand
        cmd.CommandText = "update " & tableName & " set model_name=?, model_number=? where mac=?"
        cmd.Parameters.Add(System.String.Empty, kType).Value = model_name
        cmd.Parameters.Add(System.String.Empty, kType).Value = model_number
        cmd.Parameters.Add(System.String.Empty, kType).Value = mac
        Try
            cmd.ExecuteNonQuery()
        Catch e As Exception
        End Try
        dbp.unlock()
    End Sub

End Class
