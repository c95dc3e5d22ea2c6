''' <summary>
''' The attributes that the measurement devices fill; the code takes their names with NameOf.
''' </summary>
Public Enum MIDEVIOAttributeNames
    MIDEVIOWide
    MIDEVIOTall
    MIDEVIONarrow
    MIDEVIOShort
    MIDEVIOPerfectFit
End Enum
