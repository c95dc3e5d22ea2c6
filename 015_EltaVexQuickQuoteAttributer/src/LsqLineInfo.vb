''' <summary>
''' Record of an LsqCode, its line description and an add-on amount, filled entirely by the
''' constructor and exposed read-only through ILsqLineInfo. No member writes the fields after
''' construction, and the constructor checks nothing, so null strings and any Double value pass
''' through as given.
''' </summary>
Public Class LsqLineInfo
   Implements Interfaces.Attributer.ILsqLineInfo

#Region "Member Variables"

   Private m_lsqCode As String
   Private m_lineDescription As String
   Private m_addOn As Double

#End Region

#Region "ILsqLineInfo Properties"

   Public ReadOnly Property AddOn As Double Implements Interfaces.Attributer.ILsqLineInfo.AddOn
      Get
         Return m_addOn
      End Get
   End Property

   Public ReadOnly Property LsqCode As String Implements Interfaces.Attributer.ILsqLineInfo.LsqCode
      Get
         Return m_lsqCode
      End Get
   End Property

   Public ReadOnly Property LineDescription As String Implements Interfaces.Attributer.ILsqLineInfo.LineDescription
      Get
         Return m_lineDescription
      End Get
   End Property

#End Region

   Public Sub New(lsqCode As String, lineDescription As String, addOn As Double)
      m_lsqCode = lsqCode
      m_lineDescription = lineDescription
      m_addOn = addOn
   End Sub

End Class
