' Stand-in for the hidden-string module ModuleStartup: the real module holds text that the program
' hides from a reader. This stand-in never gives that text; it returns the number itself.
Public Module ModuleStartup

    Public Function ap(ByVal id As Integer) As String
        Return CStr(id)
    End Function

End Module
