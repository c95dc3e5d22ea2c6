' Stand-in for the OLE Automation type library stdole: the picture type that the program passes on.
Namespace stdole

    Public Interface StdPicture
        ReadOnly Property Handle As Integer
    End Interface

End Namespace
