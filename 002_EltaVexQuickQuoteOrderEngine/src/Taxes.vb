' Keeps an ordered list of tax rates that can be added by description and rate, removed, cleared
' and deep-copied. The interface members are private, so callers reach them through
' ITaxRateCollection.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports MyErrHandler = EltaVex.QuickQuote.HuntERR31.HuntERR31

Class Taxes
  Inherits List(Of EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate)
  Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRateCollection, ICloneable

  Public Overloads Function Add(Description As String, Rate As Double) As EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRateCollection.Add
    On Error GoTo PROC_ERR

    Dim Tax As TaxItem = New TaxItem(Trim(Description), Rate)
    ' Index is 1-based and taken from the count before insertion, so the third rate added gets 3;
    ' Remove does not renumber the others.
    Tax.Index = Count + 1
    MyBase.Add(Tax)
    Return Tax

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("Taxes.ITaxRateCollection_Add(Description,Rate)", New Object() {Description, Rate})
  End Function

  Private Sub Remove(index As Integer) Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRateCollection.Remove
    On Error GoTo PROC_ERR

    ' RemoveAt takes a 0-based position, unlike the 1-based Index stored on each item.
    RemoveAt(index)

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If MyErrHandler.ErrMustStop() Then Resume

    MyErrHandler.ErrorIn("Taxes.ITaxRateCollection_Remove(index)", index)
  End Sub

  Private Shadows Sub Clear() Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRateCollection.Clear
    MyBase.Clear()
  End Sub

  Private Shadows ReadOnly Property Item(index As Integer) As EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRateCollection.Item
    Get
      On Error GoTo PROC_ERR

      Return MyBase.Item(index)

PROC_ERR:
      If MyErrHandler.ErrMustStop() Then Resume

      MyErrHandler.ErrorIn("Taxes.ITaxRateCollection_Item(Index)", index)
    End Get
  End Property

  Private Shadows ReadOnly Property Count As Integer Implements EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRateCollection.Count
    Get
      Return MyBase.Count
    End Get
  End Property

#Region "ICloneable"

  Public Shadows Function Clone() As Taxes
    Dim CloneTaxes As New Taxes
    ' Each element is cast to TaxItem and copied through its own Clone, keeping the original
    ' order.
    For Each TaxItem As TaxItem In Me
      CloneTaxes.Add(TaxItem.Clone)
    Next
    Return CloneTaxes
  End Function

  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

#End Region

End Class
