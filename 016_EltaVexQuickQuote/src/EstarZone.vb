''' <summary>
''' Immutable record linking a postal code to a zone code and an integer elevation. Unlike most
''' model classes here it implements no interface. Its getters name the fields with different letter
''' case, which Visual Basic treats as the same identifiers.
''' </summary>
Public Class EstarZone
   Private m_postalCode As String
   Private m_zoneCode As String
   Private m_elevation As Integer

   Public Sub New(ByVal postalCode As String, ByVal zoneCode As String, ByVal elevation As Integer)
      m_postalCode = postalCode
      m_zoneCode = zoneCode
      m_elevation = elevation
   End Sub

   Public ReadOnly Property PostalCode As String
      Get
         Return m_PostalCode
      End Get
   End Property

   Public ReadOnly Property ZoneCode As String
      Get
         Return m_ZoneCode
      End Get
   End Property

   Public ReadOnly Property Elevation As Integer
      Get
         Return m_Elevation
      End Get
   End Property

End Class
