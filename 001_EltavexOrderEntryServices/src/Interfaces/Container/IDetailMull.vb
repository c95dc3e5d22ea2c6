' Places a line in a mull by recording its parent's Guid and line number next to its own line
' number, location and pattern.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IDetailMull
        Property LineNumber() As Int32
        Property Location() As String
        Property ParentId() As Guid
        Property Pattern() As String
        Property ParentLineNumber() As Int32

        Function Clone() As IDetailMull
    End Interface
End Namespace
