' Keeps per-catalog settings: a catalog id fixed at construction and a flag that defaults to True.
' The class exposes the flag as writable, but ICatalogSettings sees it read-only. Clone returns a
' shallow copy with the same id and flag.
Namespace Global.Eltavex.OrderEntry.Services.Models
  Public Class CatalogSettings
    Implements Interfaces.Container.ICatalogSettings, ICloneable
    Public Sub New(ByVal catalogId As Guid)
      m_catalogId = catalogId
    End Sub
    ''' <summary>
    ''' The initializer runs before the constructor body, so the id passed to New always replaces
    ''' Guid.Empty; no property exposes it.
    ''' </summary>
    Private m_catalogId As Guid = Guid.Empty
#Region " Fields "
    Private m_saveLineItemCommentsWithConvertToOrder As Boolean = True
#End Region

#Region " Properties "
    Property SaveLineItemCommentsWithConvertToOrder() As Boolean
      Get
        Return m_saveLineItemCommentsWithConvertToOrder
      End Get
      Set(Value As Boolean)
        m_saveLineItemCommentsWithConvertToOrder = Value
      End Set
    End Property
#End Region

#Region " ICatalogSettings "
#Region " Properties "
    ''' <summary>
    ''' Holders of the interface can read but not change the flag; only code with the concrete type
    ''' can set it.
    ''' </summary>
    Private ReadOnly Property ICatalogSettings_SaveLineItemCommentsWithConvertToOrder() As Boolean Implements Eltavex.OrderEntry.Services.Interfaces.Container.ICatalogSettings.SaveLineItemCommentsWithConvertToOrder
      Get
        Return m_saveLineItemCommentsWithConvertToOrder
      End Get
    End Property
#End Region

#Region " Methods "
    Public Function Clone() As Interfaces.Container.ICatalogSettings Implements Eltavex.OrderEntry.Services.Interfaces.Container.ICatalogSettings.Clone
      ' Both fields are value types, so the copy shares no state with the original.
      Return CType(Me.MemberwiseClone(), Interfaces.Container.ICatalogSettings)
    End Function
#End Region

#End Region


#Region " ICloneable "
#Region " Methods "
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      ' Routes the untyped ICloneable call to the typed Clone, so both give the same copy.
      Return Me.Clone()
    End Function
#End Region
#End Region


  End Class
End Namespace
