' Declares IMatchReference, a read-only record holding an attribute name and a new name,
' inherit-from and inherit-to types, an inherited value and a new value, and an enumerable
' collection of those records indexed by position or string key, with ContainsKey.
Imports System.Collections.Generic

Namespace Interfaces.CatalogManager

    Public Interface IMatchReference

        ReadOnly Property AttribName As String
        ReadOnly Property NewAttribName As String
        ReadOnly Property InheritFromType As String
        ReadOnly Property InheritToType As String
        ReadOnly Property InheritValue As String
        ReadOnly Property NewValue As String

    End Interface

    Public Interface IMatchReferenceCollection
        Inherits IEnumerable(Of IMatchReference)

#Region "Properties"
        Default ReadOnly Property Item(ByVal index As Integer) As IMatchReference
        Default ReadOnly Property Item(ByVal key As String) As IMatchReference
        ReadOnly Property Count() As Integer

#End Region

#Region "Methods"
        Function ContainsKey(ByVal key As String) As Boolean

#End Region

    End Interface

End Namespace
