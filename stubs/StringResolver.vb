' Stand-in for the hidden-string module StringResolver: the real module holds text that the program
' hides from a reader. This stand-in never gives that text; it returns the number itself.
Public Module StringResolver

    Public Function ResolveString(ByVal id As Integer) As String
        Return CStr(id)
    End Function

End Module
