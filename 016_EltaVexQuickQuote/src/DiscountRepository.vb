' Holds discounts per catalog in two in-memory maps: customer discounts keyed by catalog and then
' by product-line string, and one manufacturer discount per catalog. The Add and Update methods
' store the caller's objects by reference. The Copy methods instead build new dictionaries and
' fill fresh Core.Discount instances through CopyObject. The copy constructor and CopyRepository
' both go through the Copy methods, so a duplicated repository gets its own dictionaries. On a
' lookup, a missing catalog yields a new empty object rather than Nothing, and that object is not
' stored.
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Utilities


#Region "Discount Class"
Public Class DiscountRepository
    Implements IDiscountRepository

#Region "Member Variables"
    '-------------------------------------------------------------
    Private m_customerDiscounts As New Dictionary(Of Guid, Dictionary(Of String, IDiscount))
    ''' <summary>
    ''' One discount per catalog GUID; its own DiscountDictionary holds the keyed values.
    ''' </summary>
    Private m_manufacturerDiscounts As New Dictionary(Of Guid, IDiscount)

#End Region


#Region "Constructors"
    Public Sub New()
        MyBase.new()
    End Sub
    ''' <summary>
    ''' Each source catalog passes through CopyCustomerDiscounts or CopyManufacturerDiscounts, so
    ''' this instance gets new dictionaries and new Core.Discount objects instead of the source's.
    ''' </summary>
    Public Sub New(incomingDiscounts As DiscountRepository)

        For Each Key As Guid In incomingDiscounts.GetCustomerCatalogKeys
            Me.CopyCustomerDiscounts(Key, incomingDiscounts.GetCustomerDiscounts(Key))
        Next

        'Copy the manufacturer discounts
        For Each key As Guid In incomingDiscounts.GetManufacturerCatalogKeys
            Me.CopyManufacturerDiscounts(key, incomingDiscounts.GetManufacturerDiscount(key))
        Next
    End Sub
#End Region


#Region "Public Functions and Methods"


    Public Sub AddManufacturerDiscount(catalogID As Guid, discounts As IDiscount) Implements IDiscountRepository.AddManufacturerDiscount
        ' Removing first makes this a replace, since Dictionary.Add throws ArgumentException on a
        ' duplicate key.
        If m_manufacturerDiscounts.ContainsKey(catalogID) Then m_manufacturerDiscounts.Remove(catalogID)

        If Not discounts.DiscountDictionary.ContainsKey("Std") Then

        End If

        ' The caller's object is stored as is, so later changes to it show up in the repository.
        m_manufacturerDiscounts.Add(catalogID, discounts)

    End Sub
    Public Sub AddCustomerDiscounts(catalogID As Guid, discounts As Dictionary(Of String, IDiscount)) Implements IDiscountRepository.AddCustomerDiscounts
        ' Same replace-then-add pattern; the caller's dictionary instance becomes the stored one.
        If m_customerDiscounts.ContainsKey(catalogID) Then m_customerDiscounts.Remove(catalogID)

        m_customerDiscounts.Add(catalogID, discounts)
    End Sub

    Public Function GetManufacturerDiscount(catalogID As Guid) As IDiscount Implements IDiscountRepository.GetManufacturerDiscount
        Dim value As IDiscount = Nothing
        ' On a miss a blank Core.Discount is returned but not added, so edits to it stay out of
        ' the repository unless it is passed back in.
        If m_manufacturerDiscounts.TryGetValue(catalogID, value) = False Then
            value = New Core.Discount
        End If

        Return value
    End Function

    Public Function GetCustomerDiscounts(catalogID As Guid) As Dictionary(Of String, IDiscount) Implements IDiscountRepository.GetCustomerDiscounts
        Dim value As Dictionary(Of String, IDiscount) = Nothing
        ' On a hit the stored dictionary itself is returned, so editing it edits the repository; a
        ' miss gives an unstored empty dictionary.
        If m_customerDiscounts.TryGetValue(catalogID, value) = False Then
            value = New Dictionary(Of String, IDiscount)
        End If

        Return value
    End Function


    ''' <summary>
    ''' Returns True only when the catalog already had a discount and UpdateValue was applied.
    ''' Example: the first call for a new catalog with key "Std" and 0.3 creates a Discount holding
    ''' that one entry and returns False; a second call for the same catalog updates it and returns
    ''' True.
    ''' </summary>
    Public Function UpdateManufacturerDiscount(catalogID As Guid, key As String, value As Double) As Boolean Implements IDiscountRepository.UpdateManufacturerDiscount
        Dim returnValue As Boolean = False
        Dim discount As IDiscount = Nothing
        If m_manufacturerDiscounts.TryGetValue(catalogID, discount) Then
            discount.UpdateValue(key, value)
            returnValue = True
        Else
            discount = New Core.Discount
            discount.Add(key, value)
            m_manufacturerDiscounts.Add(catalogID, discount)
        End If

        Return returnValue
    End Function
    ''' <summary>
    ''' Creates the catalog's inner dictionary on demand, then sets the product line through the
    ''' indexer, which adds or overwrites; the result is always True.
    ''' </summary>
    Public Function UpdateCustomerProductLineDiscounts(catalogID As Guid, productLineID As String, discounts As IDiscount) As Boolean Implements IDiscountRepository.UpdateCustomerProductLineDiscounts
        Dim returnValue As Boolean = True
        Dim disountPerProductLine As Dictionary(Of String, IDiscount) = Nothing
        If Not m_customerDiscounts.TryGetValue(catalogID, disountPerProductLine) Then
            disountPerProductLine = New Dictionary(Of String, IDiscount)
            m_customerDiscounts(catalogID) = disountPerProductLine
        End If
        disountPerProductLine(productLineID) = discounts

        Return returnValue
    End Function

    ''' <summary>
    ''' Rebuilds the catalog from scratch: each product line gets a new Core.Discount filled by
    ''' CopyObject, and the new dictionary replaces any existing one.
    ''' </summary>
    Public Sub CopyCustomerDiscounts(catalogID As Guid, discounts As Dictionary(Of String, IDiscount)) Implements IDiscountRepository.CopyCustomerDiscounts

        If Me.m_customerDiscounts.ContainsKey(catalogID) Then
            Me.m_customerDiscounts.Remove(catalogID)
        End If

        Dim newCatalogDictionary As New Dictionary(Of String, IDiscount)
        Dim productDiscounts As IDiscount
        For Each newProductLineKey As KeyValuePair(Of String, IDiscount) In discounts
            productDiscounts = New Core.Discount
            productDiscounts.CopyObject(newProductLineKey.Value)
            newCatalogDictionary.Add(newProductLineKey.Key, productDiscounts)
        Next

        Me.m_customerDiscounts.Add(catalogID, newCatalogDictionary)
    End Sub

    ''' <summary>
    ''' Replaces the catalog's entry with a new Core.Discount filled from the argument through
    ''' CopyObject.
    ''' </summary>
    Public Sub CopyManufacturerDiscounts(catalogID As Guid, discounts As IDiscount) Implements IDiscountRepository.CopyManufacturerDiscounts
        If Me.m_manufacturerDiscounts.ContainsKey(catalogID) Then
            Me.m_manufacturerDiscounts.Remove(catalogID)
        End If
        Dim newDiscount As New Core.Discount
        newDiscount.CopyObject(discounts)
        Me.m_manufacturerDiscounts.Add(catalogID, newDiscount)

    End Sub
    ''' <summary>
    ''' Compares only the keys already stored for the product line, so the incoming
    ''' DiscountDictionary must hold each of them or the indexer throws KeyNotFoundException.
    ''' Example: stored {Std:10, A:5} and incoming {Std:10, A:7} give True at key A. A missing
    ''' catalog or product line gives False.
    ''' </summary>
    Public Function AreCustomerDiscountsUpdated(catalogID As Guid, productLineID As String, discounts As IDiscount) As Boolean Implements IDiscountRepository.AreCustomerDiscountsUpdated
        Dim returnValue As Boolean = False

        ' The argument must be a Core.Discount, or CType throws InvalidCastException.
        Dim disount As Core.Discount = CType(discounts, Core.Discount)
        Dim disountPerProductLine As Dictionary(Of String, IDiscount) = Nothing

        Dim productLineDiscount As IDiscount = Nothing
        If m_customerDiscounts.TryGetValue(catalogID, disountPerProductLine) Then
            If disountPerProductLine.TryGetValue(productLineID, productLineDiscount) Then
                ' First determine if the discounts dictionaries are equal
                For Each discountItem As KeyValuePair(Of String, Double) In productLineDiscount.DiscountDictionary
                    If disount.DiscountDictionary(discountItem.Key) <> discountItem.Value Then
                        returnValue = True
                        Exit For
                    End If
                Next
            End If
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Only replaces a catalog that already exists, storing the caller's dictionary by reference.
    ''' An unknown catalog is not added, and the result is False.
    ''' </summary>
    Public Function UpdateCustomerCatalogDiscounts(catalogID As Guid, discounts As Dictionary(Of String, IDiscount)) As Boolean Implements IDiscountRepository.UpdateCustomerCatalogDiscounts

        Dim returnValue As Boolean = False
        If m_customerDiscounts.ContainsKey(catalogID) Then
            m_customerDiscounts(catalogID) = discounts
            returnValue = True
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Checks customer discounts only, so a catalog that has only a manufacturer discount reports
    ''' False.
    ''' </summary>
    Public Function ContainsCatalog(catalogID As Guid) As Boolean Implements IDiscountRepository.ContainsCatalog
        Return m_customerDiscounts.ContainsKey(catalogID)
    End Function

    ''' <summary>
    ''' Returns the live key collection, so adding or removing catalogs while a caller enumerates it
    ''' throws InvalidOperationException.
    ''' </summary>
    Public Function GetCustomerCatalogKeys() As Dictionary(Of Guid, Dictionary(Of String, IDiscount)).KeyCollection Implements IDiscountRepository.GetCustomerCatalogKeys
        Return m_customerDiscounts.Keys
    End Function
    Public Function GetManufacturerCatalogKeys() As Dictionary(Of Guid, IDiscount).KeyCollection Implements IDiscountRepository.GetManufacturerCatalogKeys
        Return m_manufacturerDiscounts.Keys
    End Function
    Public Sub DumpRepository() Implements IDiscountRepository.DumpRepository
        Dim productLines As Dictionary(Of String, Double) = Nothing

        For Each catalogKey As KeyValuePair(Of Guid, Dictionary(Of String, IDiscount)) In m_customerDiscounts
            For Each discountItem In catalogKey.Value
                productLines = (CType(discountItem.Value, Core.Discount)).DiscountDictionary
                For Each productLineEntry As KeyValuePair(Of String, Double) In productLines

                Next
            Next

        Next

        For Each manufacturerKey As KeyValuePair(Of Guid, IDiscount) In m_manufacturerDiscounts
            productLines = (CType(manufacturerKey.Value, Core.Discount)).DiscountDictionary
            For Each productLineEntry As KeyValuePair(Of String, Double) In productLines

            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns True at the first product-line discount whose ContainsDiscounts is set; empty maps
    ''' give False. Each stored value must be a Core.Discount to fit the typed loop variable.
    ''' </summary>
    Public Function HasCustomerDiscounts() As Boolean Implements IDiscountRepository.HasCustomerDiscounts
        For Each discount As Dictionary(Of String, IDiscount) In m_customerDiscounts.Values
            For Each discount2 As Core.Discount In discount.Values
                If discount2.ContainsDiscounts Then Return True
            Next
        Next

        Return False
    End Function

    ''' <summary>
    ''' Same check over the single discount held for each catalog.
    ''' </summary>
    Public Function HasManufacturerDiscounts() As Boolean Implements IDiscountRepository.HasManufacturerDiscounts
        For Each discount As Core.Discount In m_manufacturerDiscounts.Values
            If discount.ContainsDiscounts Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Fills the new repository through the Copy methods, so the result holds its own dictionaries.
    ''' </summary>
    Public Function CopyRepository() As IDiscountRepository Implements IDiscountRepository.CopyRepository
        Dim duplicatedIDiscountRepository As New DiscountRepository

        For Each catalogDiscount As KeyValuePair(Of Guid, Dictionary(Of String, IDiscount)) In Me.m_customerDiscounts
            duplicatedIDiscountRepository.CopyCustomerDiscounts(catalogDiscount.Key, catalogDiscount.Value)
        Next

        'Add Manufacturer Discounts
        For Each manufacturerDiscount As KeyValuePair(Of Guid, IDiscount) In Me.m_manufacturerDiscounts
            duplicatedIDiscountRepository.CopyManufacturerDiscounts(manufacturerDiscount.Key, manufacturerDiscount.Value)
        Next


        Return duplicatedIDiscountRepository
    End Function
#End Region

End Class

#End Region
