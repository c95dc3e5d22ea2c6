''' <summary>
''' Holds one bom_ref record behind IBomRef. The constructor copies its eight arguments into private
''' fields and the read-only properties hand them back unchanged, so an instance does not change
''' after construction.
''' </summary>
Public Class BomRef
    Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef

#Region "Class-level field data"
    ''' <summary>
    ''' These String.Empty and zero initializers run before the constructor body, which then assigns
    ''' every field, so they never survive construction; a Nothing argument is stored and later
    ''' returned as Nothing, not as an empty string.
    ''' </summary>
    Private m_codeName As String = String.Empty
    Private m_concatField As String = String.Empty
    Private m_config As String = String.Empty
    Private m_deduction As Double = 0
    Private m_description As String = String.Empty
    Private m_entity As String = String.Empty
    Private m_seriesName As String = String.Empty
    Private m_stkGls As String = String.Empty
#End Region

#Region "New"
    ''' <summary>
    ''' Arguments come in the same order as the fields and are stored without any check, so empty,
    ''' duplicate or out-of-range values pass straight through.
    ''' </summary>
    Public Sub New(ByVal codeName As String, ByVal concatField As String, ByVal config As String, ByVal deduction As Double, ByVal description As String, ByVal entity As String, ByVal seriesName As String, ByVal stkGls As String)
        m_codeName = codeName
        m_concatField = concatField
        m_config = config
        m_deduction = deduction
        m_description = description
        m_entity = entity
        m_seriesName = seriesName
        m_stkGls = stkGls
    End Sub
#End Region

#Region "Properties - read only"
    ''' <summary>Returns the bom_ref code_name field </summary>
    Public ReadOnly Property CodeName() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.CodeName
        Get
            Return m_codeName
        End Get
    End Property

    ''' <summary>Returns the bom_ref concat_field field</summary>
    Public ReadOnly Property ConcatField() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.ConcatField
        Get
            Return m_concatField
        End Get
    End Property

    ''' <summary>Returns the bom_ref config </summary>
    Public ReadOnly Property Config() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.Config
        Get
            Return m_config
        End Get
    End Property

    ''' <summary>Returns the bom_ref deduction field</summary>
    Public ReadOnly Property Deduction() As Double Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.Deduction
        Get
            ' Returned exactly as given; a zero or negative deduction is neither rejected nor
            ' adjusted here.
            Return m_deduction
        End Get
    End Property

    ''' <summary>Returns the bom_ref description field </summary>
    Public ReadOnly Property Description() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.Description
        Get
            Return m_description
        End Get
    End Property

    ''' <summary>Returns the bom_ref entity field</summary>
    Public ReadOnly Property Entity() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.Entity
        Get
            Return m_entity
        End Get
    End Property

    ''' <summary>Returns the bom_ref series_name field </summary>
    Public ReadOnly Property SeriesName() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.SeriesName
        Get
            Return m_seriesName
        End Get
    End Property

    ''' <summary>Returns the bom_ref stk_gls field</summary>
    Public ReadOnly Property StkGls() As String Implements EltaVex.QuickQuote.Interfaces.Model.IBomRef.StkGls
        Get
            Return m_stkGls
        End Get
    End Property
#End Region

End Class
