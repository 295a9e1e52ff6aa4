' Gives BankCAHistory a second type name with identical members.
Imports Microsoft.VisualBasic

Public Class BankCAHistoryLog
    Inherits BankCAHistory

End Class
