' Stand-in for the hidden-string module CallerGuard: the real module holds text that the program
' hides from a reader. This stand-in never gives that text; it returns the number itself.
Public Module CallerGuard

    Public Function at(ByVal id As Integer) As String
        Return CStr(id)
    End Function

End Module
