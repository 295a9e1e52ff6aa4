''' <summary>
''' Adds nothing to PlugCAHistory; every field and accessor is inherited unchanged.
''' </summary>
Public Class PlugCAHistoryLog
    Inherits PlugCAHistory
End Class
