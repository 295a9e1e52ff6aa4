' Reads and updates the stored database schema version through an ODBC connection wrapper, and
' compares the newest stored version with a fixed expected string. setDB must run before any
' query, since every method uses the connection it stores. Each query calls the wrapper's lock
' with 600 and unlocks on both the success and error paths. Rows are mapped into DbInfo objects by
' column position.
Imports BaseClasses
Imports Utils

Public Class DaoDatabaseInfo
	Private db As OdbcConnectionWrapper
	''' <summary>
	''' checkDbVersioin returns True only when the stored version equals this string exactly.
	''' </summary>
	Private Shared CURRENT_DB_VERSION As String = "1.5.65"

	Private tbl As String = "DatabaseInfo"
	Private col_id As String = "id"
	Private col_current_dbVersion As String = "dbVersion"
	''' <summary>
	''' These column positions must match the column order in the select lists of items and itemAt.
	''' </summary>
	Private id_index As Integer = 0
	Private dbVersion_index As Integer = 1

	Private _UseMSSQL As Boolean = False
    ''' <summary>
    ''' Defaults to Text and becomes NVarChar only when setDB is given True; it types the string
    ''' parameters in addValues and updateDbVersionForId.
    ''' </summary>
    Private m_type As Odbc.OdbcType = Odbc.OdbcType.Text

	Private Sub addValues(ByRef db_info As DbInfo, ByRef cmd As Odbc.OdbcParameterCollection)
		cmd.Add("", m_type).Value = db_info.getDbVersion
	End Sub

	Private Sub updateValues(ByRef reader As Odbc.OdbcDataReader, ByRef db_info As DbInfo)
		db_info.setId(reader.GetInt32(id_index))
        db_info.setDbVersion(reader.GetString(dbVersion_index))
	End Sub


	Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
        db = dbp
        If UseMSSQL Then
            _UseMSSQL = UseMSSQL
            m_type = Odbc.OdbcType.NVarChar
        End If
    End Sub


    Public Function count() As Integer
        Dim cnt As Integer
        db.lock(600)
        Dim cmd As Odbc.OdbcCommand = db.CreateCommand
        cmd.CommandText = "select count( *) from " & tbl
        Try
            cnt = CType(cmd.ExecuteScalar, Integer)
        Catch ex As Exception
            ' A failed query yields -1 instead of an exception.
            cnt = -1
        End Try
        db.unlock()
        Return cnt
    End Function

    Public Function items() As System.Collections.ArrayList
        Dim lst As New System.Collections.ArrayList
        Dim _reader As Odbc.OdbcDataReader = Nothing
        db.lock(600)
        Dim cmd As Odbc.OdbcCommand = db.CreateCommand
        ' Descending id order puts the row with the highest id first, and getCurrentDbVersion
        ' reads only that row.
        cmd.CommandText = "Select " & col_id & ",dbVersion FROM " & tbl & " order by id desc"
        Dim db_info As DbInfo
        Try
            _reader = cmd.ExecuteReader()
            Do While _reader.Read
                db_info = New DbInfo
                updateValues(_reader, db_info)
                lst.Add(db_info)
            Loop
            _reader.Close()
        Catch ex As Exception
            If _reader IsNot Nothing Then _reader.Close()
        End Try
        db.unlock()
        Return lst
    End Function

    Public Function itemAt(ByVal id As Integer) As DbInfo
        Dim cmd As Odbc.OdbcCommand
        Dim _reader As Odbc.OdbcDataReader = Nothing
        Dim db_info As DbInfo = Nothing
        db.lock(600)
        cmd = db.CreateCommand()
        cmd.CommandText = "Select " & col_id & ",dbVersion FROM " & tbl & " where id=?"
        cmd.Parameters.Add("", Odbc.OdbcType.Int).Value = id
        Try
            _reader = cmd.ExecuteReader()
            If _reader.Read Then
                db_info = New DbInfo
                Me.updateValues(_reader, db_info)
            End If
            _reader.Close()
        Catch ex As Exception
            ' The lock is released before rethrowing. When no row matches, the method returns
            ' Nothing.
            If _reader IsNot Nothing Then _reader.Close()
            db.unlock()
            Throw
        End Try
        db.unlock()
        Return db_info
    End Function

	Public Sub updateDbVersionForId(ByVal ver As String, ByVal id As Integer)
        db.lock(600)
		Dim cmd As Odbc.OdbcCommand = db.CreateCommand
        cmd.CommandText = "update " & tbl & " set dbVersion=? where id=?"
        cmd.Parameters.Add("", m_type).Value = ver
        cmd.Parameters.Add("", Odbc.OdbcType.Int).Value = id
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			db.unlock()
			Throw
		End Try
		db.unlock()
	End Sub


	Public Function getCurrentDbVersion() As String
        ' This default is used when items returns no rows, for example an empty table. It then
        ' fails checkDbVersioin against "1.5.65".
        Dim default_result As String = "1.0.0"
        Dim item As DbInfo

        Dim lst As ArrayList = items()
		If lst.Count > 0 Then
			item = lst(0)
			If Not item Is Nothing Then
				default_result = item.getDbVersion()
			End If
		End If
		Return default_result
	End Function

	Public Function checkDbVersioin() As Boolean
		If CURRENT_DB_VERSION = getCurrentDbVersion() Then
			Return True
		Else
			Return False
		End If
	End Function


End Class
