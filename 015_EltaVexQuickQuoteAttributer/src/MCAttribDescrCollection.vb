' Holds mass-change attribute descriptions keyed by their AttributeDescription text, with keys
' compared ordinally and without regard to case. Items are exposed through the interface by index
' and by key. The interface key lookup returns Nothing for a missing key, while the public
' Item(key) throws.
Imports JP = EltaVex.QuickQuote.Interfaces.Attributer

Friend Class MCAttribDescrCollection
    Inherits ObjectModel.KeyedCollection(Of String, MCAttribDescr)
    Implements JP.IMassChangeAttributeDescriptionCollection


    Public Sub New()
        ' Because case is ignored, "Sales" and "SALES" are one key, so adding both raises a
        ' duplicate-key error from KeyedCollection.
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    ReadOnly Property Count As Integer Implements JP.IMassChangeAttributeDescriptionCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    Private Function GetEnumerator() As Collections.Generic.IEnumerator(Of Interfaces.Attributer.IMassChangeAttributeDescription) Implements Collections.Generic.IEnumerable(Of Interfaces.Attributer.IMassChangeAttributeDescription).GetEnumerator
        Return MyBase.GetEnumerator()
    End Function


    Private ReadOnly Property ItemByIndex(ByVal index As Integer) As JP.IMassChangeAttributeDescription Implements JP.IMassChangeAttributeDescriptionCollection.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Private ReadOnly Property ItemByKey(ByVal key As String) As JP.IMassChangeAttributeDescription Implements JP.IMassChangeAttributeDescriptionCollection.Item
        Get
            ' Checking first turns a missing key into Nothing instead of the KeyNotFoundException
            ' that the base indexer throws.
            If Me.ContainsKey(key) Then Return MyBase.Item(key)
            Return Nothing
        End Get
    End Property

    Protected Overrides Function GetKeyForItem(ByVal item As MCAttribDescr) As String
        ' AttributeDescription is read-only, so an item's key cannot change after it is added.
        Return item.AttributeDescription
    End Function

    Public Overloads Function ContainsKey(ByVal key As String) As Boolean Implements JP.IMassChangeAttributeDescriptionCollection.ContainsKey
        Return MyBase.Contains(key)
    End Function

    ''' <summary>
    ''' Shadows the base indexer and, unlike ItemByKey, throws for a missing key.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal key As String) As MCAttribDescr
        Get
            Return MyBase.Item(key)
        End Get
    End Property

End Class
