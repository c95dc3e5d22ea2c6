' Keeps line item components in a list and exposes them through ILineItemComponentCollection: the
' interface Add builds, initializes and appends a new component, Count and Item read the list, and
' enumeration yields the same objects typed as the interface.
Option Strict On
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31

Friend Class LineItemComponentCollection
    Inherits List(Of LineItemComponent)
    Implements ILineItemComponentCollection

    Private Function AddComponent(ComponentDescription As String, ComponentPrice As Double) As ILineItemComponent Implements ILineItemComponentCollection.Add
        On Error GoTo ProcError

        Dim lcLC As New LineItemComponent
        lcLC.InitializeObject(ComponentDescription, ComponentPrice)
        Add(lcLC)
        Return lcLC

    ' Reached only on failure; after ErrorIn records the call and its arguments, the function
    ' returns Nothing unless ErrMustStop halts and Resume retries the failing line.
    ProcError:
        ErrorIn("LineItemComponentCollection.IMidevioLineItemComponentCollection_Add(ComponentDescription,ComponentPrice)", New Object() {ComponentDescription, ComponentPrice})
        If ErrMustStop() Then Stop : Resume
    End Function

    Private ReadOnly Property IMidevioLineItemComponentCollection_Count() As Integer Implements ILineItemComponentCollection.Count
        Get
            Return Count
        End Get
    End Property

    Private ReadOnly Property IMidevioLineItemComponentCollection_Item(ByVal index As Integer) As ILineItemComponent Implements ILineItemComponentCollection.Item
        Get
            ' Out-of-range indexes, for example -1 or Count, give Nothing rather than an
            ' exception.
            If index < 0 OrElse index >= Count Then
                Return Nothing
            End If
            Return Item(index)
        End Get
    End Property

    Private Function colEnumerator() As IEnumerator(Of ILineItemComponent) Implements IEnumerable(Of ILineItemComponent).GetEnumerator
        ' The list enumerator converts to IEnumerator(Of ILineItemComponent) through the
        ' interface's covariance, so no copy of the items is made.
        Return (MyBase.GetEnumerator)
    End Function
    Public Sub New()
    End Sub
End Class
