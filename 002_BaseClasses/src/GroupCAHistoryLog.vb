''' <summary>
''' Adds nothing to GroupCAHistory; every field and accessor is inherited unchanged.
''' </summary>
Public Class GroupCAHistoryLog
    Inherits GroupCAHistory
End Class
