' Holds one description and price pair behind ILineItemComponent. Both values are set once through
' InitializeObject, which the collection's Add calls right after construction, and are read-only
' afterwards.
Option Compare Text
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31
Friend Class LineItemComponent
   Implements ILineItemComponent
   ' ========================================================================================
   Private msDescription As String
   Private mnPrice As Double

   ''' <summary>
   ''' Must run before the properties are read; until then Description is Nothing and Price is zero.
   ''' </summary>
   Friend Sub InitializeObject(ByVal isDescription As String, ByVal inPrice As Double)
      Me.msDescription = isDescription
      Me.mnPrice = inPrice
   End Sub

   Public ReadOnly Property Description() As String Implements ILineItemComponent.Description
      Get
         Return Me.msDescription
      End Get
   End Property

   Public ReadOnly Property Price() As Double Implements ILineItemComponent.Price
      Get
         Return Me.mnPrice
      End Get
   End Property

End Class
