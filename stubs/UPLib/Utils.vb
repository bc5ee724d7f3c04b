' A replacement of the UPLib library, written for YTexBrowser from its callers.
Public Class Utils
    ' Names in a package compare without case.
    Public Shared Function NameEq(a As String, b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
