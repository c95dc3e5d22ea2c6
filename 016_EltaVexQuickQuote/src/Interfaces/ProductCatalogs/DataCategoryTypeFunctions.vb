Imports System.Reflection
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Namespace Interfaces.ProductCatalogs
Public NotInheritable Class DataCategoryTypeFunctions

#Region "Fields"
    ''' <summary>
    ''' Keyed by JoaTableName, not TitanTableName, with the default case-sensitive comparer, so
    ''' lookups must match case exactly. The 5 is only the initial capacity.
    ''' </summary>
    Private Shared m_nameToValueMap As New Dictionary(Of String, DataCategoryTypes)(5)
#End Region '>>ends region "Fields"

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Static Constructor - static constructor is called before the first access to any static methods or fields directly.
    ''' Creates static lookup tables based on values in the DataCategoryTypes type.
    ''' </summary>
    Shared Sub New()
        Dim typ As Type = GetType(DataCategoryTypes)
        ' GetFields on an enum also returns its value__ instance field. That field has no
        ' TitanTableDescription, so it is skipped.
        Dim myFields() As FieldInfo = typ.GetFields
        Dim tableDesc As TitanTableDescription
        Dim myCategory As DataCategoryTypes

        For Each myField As FieldInfo In myFields
            tableDesc = CType(System.Attribute.GetCustomAttribute(myField, GetType(TitanTableDescription)), TitanTableDescription)

            If Not tableDesc Is Nothing Then
                myCategory = CType(myField.GetValue(Nothing), DataCategoryTypes)
                ' Add throws on a duplicate JoaTableName. That would make this type initializer
                ' fail, and every later use of the class would then throw
                ' TypeInitializationException.
                m_nameToValueMap.Add(tableDesc.JoaTableName, myCategory)
            End If
        Next
    End Sub
#End Region '>>ends regioin "Constructors"

#Region "Methods"
    ''' <summary>Given a tableName, attempts to return a file type for the table. 
    ''' If the table is known, category is set and method returns True.
    ''' If the table is not known by this method, the category is set to NotSet and the method returns false.</summary>
    ''' <returns>If true then the return is the DataCategoryType value and the tableName is a valid TitanTable Name.</returns>
    ''' <remarks>This only handles active tables at the single category file type. It does not handle lines. Routings.</remarks>
    Public Shared Function TryGetCategoryFromTableName(ByVal tableName As String, ByRef category As DataCategoryTypes) As Boolean

        ' A Nothing tableName makes TryGetValue throw ArgumentNullException instead of returning
        ' False.
        If m_nameToValueMap.TryGetValue(tableName, category) Then
            Return True
        Else
            category = DataCategoryTypes.NotSet
            Return False
        End If

    End Function
#End Region '>>ends region "Methods"
End Class
End Namespace
