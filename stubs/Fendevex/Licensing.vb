' Stand-in for the maker's licence check (Common_Functions, not to be had here): it always
' answers the lowest level, 0 (Viewer).
Public Module Common_Functions
    Public Function LicenseLevel(ByRef bAllExtensionsAvailable As Boolean) As Integer
        bAllExtensionsAvailable = False
        Return 0
    End Function
End Module
