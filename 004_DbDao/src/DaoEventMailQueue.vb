' Stores and reads queued mails in the eventmailqueue table through a shared
' OdbcConnectionWrapper, converting rows to and from BaseClasses EventMail objects. setDB must run
' first to bind the connection and, for MSSQL, to switch string parameters to NVarChar. Each
' public method locks the wrapper, runs one command with positional ? parameters inside a Try and
' unlocks before returning, so errors show up only as -1, Nothing or an empty list. persist
' inserts a row and then finds its id by eid and recipient.
Imports System.Data.Odbc

Imports BaseClasses

Public Class DaoEventMailQueue

  ' -- connection binding
  Private cDBP As OdbcConnectionWrapper

  ' -- table names
  Private eventmailqueueTable As String = "eventmailqueue"
  ''' <summary>
  ''' This is the select column list; its order sets the FID..FCONTENT indexes used by populateItem.
  ''' </summary>
  Private eventmenqueueView As String = "id, eid, recipient, subject, content"
  ''' <summary>
  ''' Holds the insert column list and four positional placeholders, which populateItemParams fills
  ''' in the same order.
  ''' </summary>
  Private eventmailqueueView As String = "(eid, recipient, subject, content) VALUES (?,?,?,?)"

  ' -- field positions
  Private FID As Integer = 0
  Private FEID As Integer = 1
  Private FRECIPIENT As Integer = 2
  Private FSUBJECT As Integer = 3
  Private FCONTENT As Integer = 4

  ' -- MSSQL string type change definitions
  Private UseMSSQL As Boolean = False
  Private stringType As System.Data.Odbc.OdbcType = System.Data.Odbc.OdbcType.Text

  ' help function to help with the Insert parameter collection
  Private Sub populateItemParams(ByRef dm As EventMail, ByRef p As OdbcParameterCollection)
    ' Adds eid, recipient, subject and content in the order of eventmailqueueView; names are empty
    ' because ODBC binds by position.
    p.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = dm.getEid
    p.Add(String.Empty, Me.stringType).Value = dm.getRecipient
    p.Add(String.Empty, Me.stringType).Value = dm.getSubject
    p.Add(String.Empty, Me.stringType).Value = dm.getContent
  End Sub

  ''' <summary>
  ''' Reads columns by index from a row shaped by eventmenqueueView. A NULL column throws, and the
  ''' caller's Try ends the read.
  ''' </summary>
  Private Sub populateItem(ByRef dr As OdbcDataReader, ByRef dm As EventMail)
    dm.setId(dr.GetInt32(FID))
    dm.setEid(dr.GetInt32(FEID))
    dm.setRecipient(dr.GetString(FRECIPIENT))
    dm.setSubject(dr.GetString(FSUBJECT))
    dm.setContent(dr.GetString(FCONTENT))
  End Sub

  ''' <summary>
  ''' This is required before any other call; passing False keeps the current string type.
  ''' </summary>
  Public Sub setDB(ByRef dbp As OdbcConnectionWrapper, ByVal UseMSSQL As Boolean)
    cDBP = dbp
    If UseMSSQL Then
      Me.UseMSSQL = UseMSSQL
      Me.stringType = System.Data.Odbc.OdbcType.NVarChar
    End If
  End Sub

  Public Function count() As Integer
    Dim ret As Integer
    cDBP.lock(600)
    Dim ocmd As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand

    ocmd.CommandText = "SELECT COUNT(*) FROM " & Me.eventmailqueueTable

    Try
      ' ExecuteScalar's Object result is converted implicitly to Integer; -1 marks a failed query.
      ret = ocmd.ExecuteScalar
    Catch ex As Exception
      ret = -1
    End Try
    cDBP.unlock()
    Return ret
  End Function

  Public Function persist(ByRef item As EventMail) As Integer
    Dim ret As Integer = -1
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand

    dc.CommandText = "INSERT INTO " & eventmailqueueTable & " " & eventmailqueueView
    populateItemParams(item, dc.Parameters)
    Try
      dc.ExecuteNonQuery()
      ' The id is found by eid and recipient together; if that pair already exists, the first row
      ' the reader returns supplies the id.
      ret = qGetIidByMac(item.getEid, item.getRecipient)
    Catch ex As Exception
    End Try
    cDBP.unlock()
    Return ret
  End Function

  ''' <summary>
  ''' Returns the first matching id, or -1 when none matches or the query fails. It takes the lock
  ''' again while persist holds it.
  ''' </summary>
  Private Function qGetIidByMac(ByVal eid As Integer, ByVal recipient As String) As Integer
    Dim res As Integer = -1
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand

    dc.CommandText = "SELECT id FROM " & eventmailqueueTable & " WHERE eid=? AND recipient=?"
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = eid
    dc.Parameters.Add(String.Empty, Me.stringType).Value = recipient

    Dim dr As OdbcDataReader
    Try
      dr = dc.ExecuteReader
      If dr.Read Then
        res = dr.GetInt32(0)
      End If
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return res
  End Function

  Public Function items() As ArrayList
    Dim ret As ArrayList = New ArrayList
    cDBP.lock(600)

    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand()
    dc.CommandText = "SELECT " & eventmenqueueView & _
                      " FROM " & eventmailqueueTable

    Dim dr As OdbcDataReader
    Dim em As BaseClasses.EventMail
    Try
      dr = dc.ExecuteReader
      Do While dr.Read
        em = New EventMail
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

  Public Sub removeAt(ByVal id As Integer)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventmailqueueTable & " WHERE id=?"
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = id
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' eid arrives as a String but is bound as an Int, so it is expected to hold integer text. Every
  ''' row with that eid is deleted.
  ''' </summary>
  Public Sub removeItemByEid(ByVal eid As String)
    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    dc.CommandText = "DELETE FROM " & eventmailqueueTable & " WHERE eid=?"
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = eid
    Try
      dc.ExecuteNonQuery()
    Catch ex As Exception
    End Try
    cDBP.unlock()
  End Sub

  ''' <summary>
  ''' Returns the mail with that id, or Nothing when it is absent or the query fails.
  ''' </summary>
  Public Function itemAt(ByVal id As Integer) As BaseClasses.EventMail
    Dim ret As EventMail = Nothing

    cDBP.lock(600)
    Dim dc As System.Data.Odbc.OdbcCommand = cDBP.CreateCommand
    Dim dr As OdbcDataReader
    dc.CommandText = "SELECT " & eventmenqueueView & _
                      " FROM " & eventmailqueueTable & _
                      " WHERE id=?"
    dc.Parameters.Add(String.Empty, System.Data.Odbc.OdbcType.Int).Value = id

    Try
      dr = dc.ExecuteReader
      If (dr.Read) Then
        ret = New EventMail
        populateItem(dr, ret)
      End If
      dr.Close()
    Catch ex As Exception
      If dr IsNot Nothing Then dr.Close()
    End Try
    cDBP.unlock()
    Return ret
  End Function
End Class
