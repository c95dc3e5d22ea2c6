' Keeps catalog generics in insertion order, indexed by GenericItemID through a
' StringEqualityComparer built with OrdinalIgnoreCase, and exposes them through
' IGenericCollection. AddGeneric skips Nothing and sends any failure to the HuntERR31 handler.
' String lookups through Item try the ID first and then fall back to matching descriptions, while
' Contains checks IDs only.
Imports EltaVex.QuickQuote.ComparisonClasses
Imports EltaVex.QuickQuote.Interfaces

Friend Class GenericCollection
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric)
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection

    Sub New()
        MyBase.New(New StringEqualityComparer(StringComparison.OrdinalIgnoreCase))
    End Sub

    Protected Overrides Function GetKeyForItem(ByVal item As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric) As String
        ' The base class indexes each item under this value, so an item's GenericItemID must not
        ' change while the item is in the collection.
        Return item.GenericItemID
    End Function

#Region "Mirror The IGenericCollection Interface"
    Private Sub IGenericCollection_AddGeneric(ByVal irGeneric As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric) Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection.AddGeneric
        On Error GoTo ErrorHandler

        If irGeneric IsNot Nothing Then
            ' Adding a generic whose ID is already present makes the base Add throw, and control
            ' passes to the error handler below.
            Me.Add(irGeneric)
        End If
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise
        ' ErrorIn receives the method name and the argument.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("GenericCollection.IGenericCollection_AddGeneric(irGeneric)", irGeneric, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private ReadOnly Property ICount As Integer Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection.Count
        Get
            Return Count
        End Get
    End Property

    Shadows ReadOnly Property Item(ByVal key As String) As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection.Item
        Get
            Dim generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric

            ' Example: for an item with ID "G1" and description "Widget", both "g1" and "WIDGET"
            ' return it, with the description found by a linear scan in insertion order; an
            ' unknown key returns Nothing instead of throwing.
            If MyBase.Contains(key) Then
                'Get the Generic by key
                generic = MyBase.Item(key)
            Else
                generic = Nothing
                For Each currentGeneric As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric In Me
                    If String.Equals(key, currentGeneric.Description, StringComparison.OrdinalIgnoreCase) Then
                        generic = currentGeneric
                        Exit For
                    End If
                Next
            End If

            Return generic
        End Get
    End Property

    Shadows ReadOnly Property Item(index As Integer) As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Shadows Function Contains(key As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection.Contains
        ' Checks IDs only, so a key that Item resolves through a description still gives False
        ' here.
        Return MyBase.Contains(key)
    End Function

    Shadows Function Contains(generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric) As Boolean
        If generic Is Nothing Then
            Return False
        End If
        ' Any object with the same ID counts as contained, not only the same instance.
        Return MyBase.Contains(GetKeyForItem(generic))
    End Function

#End Region
End Class
