Public NotInheritable Class GlobalCopyRightInfo
  Public Const EndYear As String = "2015"

  ''' <summary>
  ''' The private constructor stops instantiation, since the class holds only constants.
  ''' </summary>
  Private Sub New()
  End Sub
End Class
