''' <summary>
''' Represents tax constants.
''' </summary>
Public NotInheritable Class TaxConstants
  Public Const TaxTotalDescriptor As String = "TOTAL"

  ''' <summary>
  ''' The private constructor stops instantiation.
  ''' </summary>
  Private Sub New()
  End Sub
End Class
