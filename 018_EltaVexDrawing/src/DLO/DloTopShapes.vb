Namespace DLO
''' <summary>
''' Flat is 0, so an unset field means a flat top.
''' </summary>
Public Enum DloTopShapes
    ''' <summary>
    ''' Gets or sets a value indicating that the lights will have a flat top.
    ''' </summary>
    Flat
    ''' <summary>
    ''' Gets or sets a value indicating that the lights will have a arched top.
    ''' </summary>
    Arc
    None = Flat
End Enum
End Namespace
