' Declares a single check that reports whether a given core version is acceptable.
Namespace Interfaces
    Public Interface IVersionCheck

        Function CheckCoreVersion(ByVal coreVersion As Version) As Boolean

    End Interface
End Namespace
