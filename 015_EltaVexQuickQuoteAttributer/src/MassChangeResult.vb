' Carries the outcome of a mass change for one line item: the item, a success flag and a results
' text. Code in the assembly fills it through the public read-write properties. Consumers of
' IMassChangeResult see only read-only views over the same fields, so whatever was last set is
' what the interface returns. Until set, the values are False, an empty string and Nothing.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.Tools
Imports EltaVex.QuickQuote.HuntERR31
Friend Class MassChangeResult
   Implements Interfaces.Attributer.IMassChangeResult
   ' ============================================================================================================================================================
   ' CONSTANTS
   Private Const kmsModuleName = "MassChangeResult."
   ' ============================================================================================================================================================
   ' VARIABLES
   Private m_changedOK As Boolean = False
   ''' <summary>
   ''' Starts empty rather than Nothing, so readers get an empty string before any result is
   ''' recorded.
   ''' </summary>
   Private m_changedResults As String = String.Empty
   Private m_lineitem As LineItem = Nothing

   Public Property LineItem As LineItem
      Get
         Return m_lineitem
      End Get
      Set
         m_lineitem = Value
      End Set
   End Property

   Public Property LineItemChangedOK As Boolean
      Get
         Return m_changedOK
      End Get
      Set
         m_changedOK = Value
      End Set
   End Property

   Public Property LineItemChangedResults As String
      Get
         Return m_changedResults
      End Get
      Set
         m_changedResults = Value
      End Set
   End Property

   ''' <summary>
   ''' Returns the same field as the public LineItem property, typed as the interface.
   ''' </summary>
   Private ReadOnly Property IMassChangeResult_LineItem As Interfaces.Attributer.ILineItem Implements Interfaces.Attributer.IMassChangeResult.LineItem
      Get
         Return m_lineitem
      End Get
   End Property

   Private ReadOnly Property IMassChangeResult_LineItemChangedOK As Boolean Implements Interfaces.Attributer.IMassChangeResult.LineItemChangedOK
      Get
         Return m_changedOK
      End Get
   End Property

   Private ReadOnly Property IMassChangeResult_LineItemChangedResults As String Implements Interfaces.Attributer.IMassChangeResult.LineItemChangedResults
      Get
         Return m_changedResults
      End Get
   End Property
End Class
