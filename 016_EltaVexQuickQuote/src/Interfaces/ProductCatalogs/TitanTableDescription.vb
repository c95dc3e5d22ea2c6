' Field attribute pairing a Titan table name with a Joa table name; DataCategoryTypeFunctions
' reads it from each DataCategoryTypes field and maps JoaTableName to that category.
Namespace Interfaces.ProductCatalogs
<AttributeUsage(AttributeTargets.Field)>
Public Class TitanTableDescription
    Inherits System.Attribute

#Region "Fields"
    Private m_titanTableName As String
    Private m_joaTableName As String
#End Region '>>ends region "Fields"

#Region "Constructors"
    ''' <summary>
    ''' One-name form: New("X") sets both TitanTableName and JoaTableName to "X".
    ''' </summary>
    Public Sub New(ByVal tableName As String)
        Me.New(tableName, tableName)

    End Sub

    Public Sub New(ByVal titanTableName As String, ByVal joaTableName As String)
        MyBase.New()
        m_titanTableName = titanTableName
        m_joaTableName = joaTableName
    End Sub
#End Region '>>ends region "Constructors"

#Region "Properties"
    Public ReadOnly Property TitanTableName() As String
        Get
            Return m_titanTableName
        End Get
    End Property

    Public ReadOnly Property JoaTableName() As String
        Get
            Return m_joaTableName
        End Get
    End Property
#End Region '>>ends region "Properties"

End Class
End Namespace
