''' <summary>
''' Represents attribute names (used instead of magic strings in API classes). 
''' </summary>
Public NotInheritable Class AttributeNames
  ''' <summary>
  ''' Supplemental System Driver Wall Finished System Driver (Used for MIDEVIO Sys Drv Mull On Overall Unit Height)
  ''' </summary>
  Public Const MidevioSysDrvMullPosition = "MIDEVIOSysDrvMullPosition"

  ''' <summary>
  ''' Attribute names are matched by their exact text, and this one is lowercase and hyphenated.
  ''' </summary>
  Public Const ChargeCust As String = "charge-cust"

  ''' <summary>
  ''' The private constructor stops instantiation.
  ''' </summary>
  Private Sub New()
  End Sub
End Class
