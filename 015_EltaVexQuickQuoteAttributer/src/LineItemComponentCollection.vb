' A list of line item components that callers reach through ILineItemComponentCollection. Add
' builds a component, initializes it, appends it and returns it. The interface's Count, Item and
' enumerator map onto the underlying List, and Item returns Nothing instead of throwing when the
' index is out of range.
Option Compare Text
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31
Friend Class LineItemComponentCollection
   Inherits List(Of LineItemComponent)
   Implements ILineItemComponentCollection
   ' ========================================================================================
   Friend Sub New()
      MyBase.New()
   End Sub

   Private ReadOnly Property ILineItemComponentCollection_Count() As Integer Implements ILineItemComponentCollection.Count
      Get
         Return Count
      End Get
   End Property

   Public Function Add(ByVal ComponentDescription As String, ByVal ComponentPrice As Double) As ILineItemComponent Implements ILineItemComponentCollection.Add
      On Error GoTo ErrHandler
      Dim loObj As LineItemComponent = Nothing
      loObj = New LineItemComponent
      loObj.InitializeObject(ComponentDescription, ComponentPrice)
      MyBase.Add(loObj)
      Return loObj
ErrHandler:
      ' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
      ' otherwise ErrorIn receives the method name and both arguments.
      If HuntERR31.ErrMustStop() Then Resume
      Call HuntERR31.ErrorIn("LineItemComponentCollection.Add(ComponentDescription,ComponentPrice)", {ComponentDescription, ComponentPrice}, HuntERR31.EA_DEFAULT)
   End Function

   Private ReadOnly Property ILineItemComponentCollection_Item(ByVal index As Integer) As ILineItemComponent Implements ILineItemComponentCollection.Item
      Get
         ' With three items, an index of 3 or -1 yields Nothing, while 0 to 2 return the stored
         ' component.
         If (index >= Count) OrElse (index < 0) Then
            Return Nothing
         End If
         Return MyBase.Item(index)
      End Get
   End Property

   Private Function GetEnumerator() As IEnumerator(Of ILineItemComponent) Implements IEnumerable(Of Interfaces.ProductCatalogs.ILineItemComponent).GetEnumerator
      Return MyBase.GetEnumerator
   End Function
End Class
