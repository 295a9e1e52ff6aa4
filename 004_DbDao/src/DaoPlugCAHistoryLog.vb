' Runs every query of DaoPlugCAHistory against plugs_history_log instead of plugs_history.
Option Explicit On 
Option Strict On
Imports BaseClasses
Imports System.Data.Odbc
Imports UtilLib

Public Class DaoPlugCAHistoryLog
   Inherits DaoPlugCAHistory
   Public Sub New()
      MyBase.New()
      Me.tablename = "plugs_history_log"
   End Sub
End Class
