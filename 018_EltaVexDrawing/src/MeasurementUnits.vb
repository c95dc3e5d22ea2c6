''' <summary>
''' Inch is 0, so an unset field means inches.
''' </summary>
Public Enum MeasurementUnits
    ''' <summary>
    ''' Unit of measure is U.S. inches.
    ''' </summary>
    Inch
    ''' <summary>
    ''' Unit of measure is millimeters.
    ''' </summary>
    Millimeter
    Inches = Inch
    Millimeters = Millimeter
End Enum
