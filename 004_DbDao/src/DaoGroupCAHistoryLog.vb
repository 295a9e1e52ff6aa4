''' <summary>
''' Inherits DaoGroupCAHistory and only sets the inherited tablename to group_ca_history_log at
''' construction.
''' </summary>
Public Class DaoGroupCAHistoryLog
	Inherits DaoGroupCAHistory

	Public Sub New()

		tablename = "group_ca_history_log"
	End Sub

End Class
