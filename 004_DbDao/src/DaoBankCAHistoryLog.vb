''' <summary>
''' Subclass of DaoBankCAHistory whose constructor only replaces the inherited tablename value.
''' </summary>
Public Class DaoBankCAHistoryLog
       Inherits DaoBankCAHistory

       Sub New()
           ' Overwrites tablename with the value that CallerGuard.at returns.
           tablename = CallerGuard.at(-994609369)

       End Sub

   End Class
