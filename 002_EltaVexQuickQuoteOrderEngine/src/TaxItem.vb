''' <summary>
''' Holds one tax description and rate behind the ITaxRate interface; Clone returns a copy carrying
''' all three values, Index included.
''' </summary>
Class TaxItem
  Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate, ICloneable

  Private Property Description As String Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate.Description
  Private Property Rate As Double Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate.Rate
  ''' <summary>
  ''' The constructor leaves Index unset, so it stays 0 until Friend code assigns it.
  ''' </summary>
  Friend Property Index As Integer Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate.Index
  Public Sub New(description As String, rate As Double)
    Me.Description = description
    Me.Rate = rate
  End Sub

#Region "ICloneable"

  Public Shadows Function Clone() As TaxItem
    ' A shallow copy is enough because the fields are a String and a Double.
    Return MemberwiseClone()
  End Function

  ''' <summary>
  ''' The untyped ICloneable form defers to the typed Clone.
  ''' </summary>
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

#End Region

End Class
