Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports NLog

Partial Friend Class JSysDriverCollection
  Inherits KeyedCollection(Of String, ISystemDriver)
  Implements IJSysDriverCollection

#Region "Private Member Variables"
  Private m_jSysDrivers As List(Of ISystemDriver)
  Private m_mullGenericID As String
  Private m_genericHasJSysDriverRecords As Boolean
  Private m_catalog As ICatalog
  Private m_subLines As MullSubLines
  Private m_logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region "Constructor"
  'This sub builds a collection of sub lines for a main line item in a mull.
  Public Sub New(catalog As ICatalog, mullSubLines As MullSubLines)
    m_catalog = catalog
    m_subLines = mullSubLines
    Refresh()
  End Sub
#End Region

  Public ReadOnly Property GenericHasJSysDriverRecords As Boolean Implements IJSysDriverCollection.GenericHasJSysDriverRecords
    Get
      Return m_genericHasJSysDriverRecords
    End Get
  End Property

  Public Function TryFindSysDrv(subLineItem As LineItem, ByRef sysdrv As ISystemDriver) As Boolean
    sysdrv = Nothing
    If subLineItem IsNot Nothing Then
      Dim attr As AttributeBase = Nothing
      Dim mullposition = String.Empty
      ' A non-empty MIDEVIOSysDrvMullPosition attribute takes precedence over MullPosition. If it is
      ' empty, MullPosition is used instead.
      If subLineItem.MIDEVIOAttributes.TryGetValue("MIDEVIOSysDrvMullPosition", attr) Then
        mullposition = attr.Value
      End If
      If String.IsNullOrEmpty(mullposition) Then
        mullposition = subLineItem.MullPosition
      End If
      ' The key lookup uses the collection's default string comparer, which is case-sensitive,
      ' unlike the case-insensitive comparison in MullSubLinesValid.
      If Me.Contains(mullposition) Then
        sysdrv = Me.Item(mullposition)
      End If
    End If
    Return sysdrv IsNot Nothing
  End Function

  Public Function GetDefaultResponseString(subLineItem As LineItem) As String
    Dim sysdrv As ISystemDriver = Nothing
    ' The result is ignored. When no record matches, sysdrv stays Nothing and String.Empty is
    ' returned.
    TryFindSysDrv(subLineItem, sysdrv)

    Dim responseString As String

    If sysdrv IsNot Nothing Then
      responseString = sysdrv.DefaultResponseString
      If Not String.IsNullOrEmpty(responseString) Then
        Dim mullLine As LineItem = m_subLines.MullMainlineLineItem
        Dim responseStringItems As ResponseStringItemCollection = ResponseStringFunctions.ParseResponseString(responseString)
        Dim builder As New System.Text.StringBuilder

        For Each responseStringItem As ResponseStringItem In responseStringItems.Values
          Dim responseStringValueText As String = String.Empty

          If responseStringItem.Value.StartsWith("$", StringComparison.Ordinal) Then
            ' Drops the first character ("$") and the last character. For example, "$Width$" (7
            ' characters) gives Mid(value, 2, 5) = "Width", which is looked up on the main line.
            Dim attributeName As String = (Mid(responseStringItem.Value, 2, Len(responseStringItem.Value) - 2)) ' remove '$' dot p text to get the attributeName name for the main line

            Dim mullAttribute As Interfaces.Attributer.IAttribute = DotPFunctions.GetAttribute(mullLine, attributeName, False)
            If mullAttribute IsNot Nothing Then
              responseStringValueText = mullAttribute.ResponseStringValue
            End If
          Else
            responseStringValueText = responseStringItem.Value
          End If

          ' An item whose value resolves empty, such as a main-line attribute that is missing,
          ' is left out entirely rather than written with a blank value.
          If Not String.IsNullOrEmpty(responseStringValueText) Then
            builder.Append(responseStringItem.Name)
            builder.Append(ConversionFunctions.GetOperatorText(responseStringItem.Operand))
            builder.Append(responseStringValueText)
            builder.Append(","c)
          End If
        Next

        ' Strips the trailing comma, so "A=1,B=2," becomes "A=1,B=2". When every item was
        ' skipped the builder is empty and String.Empty is returned.
        If builder.Length > 1 Then
          Return Left(builder.ToString, builder.Length - 1)
        End If
      End If
    End If

    Return String.Empty
  End Function

  Private Function ContainsKey(key As String) As Boolean Implements IJSysDriverCollection.ContainsKey
    Return Contains(key)
  End Function

  'This sub verifies whether one or more of the saved sublines within a given mull is invalid
  Public Function MullSubLinesValid() As Boolean Implements IJSysDriverCollection.MullSubLinesValid
    Try
      'If the user is creating a new mull, there is nothing to check
      If m_subLines Is Nothing Then
        Return True
      End If

      ' Re-reads the catalog only when the main line's generic changed. The keyed collection is
      ' always rebuilt.
      Refresh()

      'Verify that the JSysDriverCollection is Not empty
      If m_jSysDrivers.Count = 0 Then
        ' No catalog records for this generic means there is nothing to compare, so the mull
        ' counts as valid.
        Return True
      End If

      'NOTE: Catalog records, NOT the instantiated linitem, is the primary collection here
      'Loop thru the generic JSysDriverCollection and verify that the counts match
      Dim result As Boolean = Me.Count = m_subLines.Count
      If result Then
        'Loop thru the generic JSysDriverCollection and verify that each saved subline hasn't been tampered with
        For position As Integer = 0 To Me.Count - 1
          Dim subLine As LineItem = Nothing
          ' Records and saved sublines are paired by index, so both must be in the same order
          ' for the comparison to hold.
          Dim sysDrv As ISystemDriver = Me.Item(position)

          If position < m_subLines.Count Then
            subLine = m_subLines.Item(position)
          End If

          Dim subLineItemName As String = String.Empty
          Dim attr As AttributeBase = Nothing
          If subLine.MIDEVIOAttributes.TryGetValue("MIDEVIOSysDrvMullPosition", attr) Then
            subLineItemName = attr.Value
          End If
          If String.IsNullOrEmpty(subLineItemName) Then
            subLineItemName = subLine.MullPosition
          End If

          'Check for missing or extra sublines
          If subLine Is Nothing AndAlso sysDrv IsNot Nothing Then
            result = False
            Exit For
          End If
          If subLine IsNot Nothing AndAlso sysDrv Is Nothing Then
            result = False
            Exit For
          End If

          ' Both the sub generic and the mull location must match, ignoring case.
          If Not String.Equals(sysDrv.SubGenericName, subLine.GenericItemID, StringComparison.OrdinalIgnoreCase) OrElse
             Not String.Equals(sysDrv.MullLocation, subLineItemName, StringComparison.OrdinalIgnoreCase) Then
            result = False
            Exit For
          End If

          'Recursively verify that each saved mull subline is still valid (that they match the current configuration)
          If subLine.IsMull AndAlso Not subLine.MullSubLines.JSysDriverCollection.MullSubLinesValid Then
            'NOTE: this call begins the recursion
            result = False
            Exit For
          End If
        Next
      End If

      Return result
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred while determining if the mull sublines are valid.", ex)
      ' Rethrows the original exception after logging, so callers still see the failure.
      Throw
    End Try
  End Function

  'This sub retrieves the latest generic configuration for a given mull
  'Note: MULTIPLE passes through this configuration can occur if you have mull line item with multiple levels of mulls
  Private Sub RefreshJSysDriversCollection()
    m_mullGenericID = m_subLines.MullMainlineLineItem.GenericItemID
    m_jSysDrivers = m_catalog.GetJSysDriverList(m_mullGenericID)

    ' This reflects the raw catalog result before the validity filter, so it can be True while
    ' the collection is empty.
    If m_jSysDrivers.Count > 0 Then
      m_genericHasJSysDriverRecords = True
    Else
      m_genericHasJSysDriverRecords = False
    End If
  End Sub

  'This sub rebuilds a list of JSysDrivers to match a supplied list of mull sublines
  'Note: Var InItem must be set for each JSysDriver object to retain the MullLine's nshmp sys_driver value to compare against the line level
  'This entire process is not perfect since there is no way to identify whether a CoverGroup / option is a mull line item directly by looking at it
  'The original vbp can be changed in order remove this work around
  Private Sub RefreshSubLinesCollection()
    'Initialize
    Me.Clear()

    ' Only the first valid record for each MullLocation is kept. If an earlier record is not
    ' valid for the main line, a later record with the same location can still be added.
    ' Skipping duplicates also keeps Add from throwing on a repeated key.
    For Each jSysDriver As ISystemDriver In m_jSysDrivers
      'Only add unique items to this collection
      'Note: Uniqueness uses the Mull Location or in other words var InSubLineEntryNumber assigned to a subline
      If Not Me.Contains(jSysDriver.MullLocation) Then
        'For each mullsubline load the IsValid property
        'And attach the common mull attributes (that are displayed at the mainline) at the subline level
        'Doing this makes the UI much easier to use (so that users don't have to attach and remove the same attributes from multiple lines in the mull)
        If jSysDriver.IsValidForLineItem(m_subLines.MullMainlineLineItem) Then
          'Add validated parent/child version to the collection
          Me.Add(jSysDriver)
        End If
      End If
    Next

    'Ensure that the return object is NOT an incomplete mull
    '(total consistency here is difficult to ensure and this check is neccessary to avoid inadvertent coding errors)
    'This ensures that a collection of subgenerics are returned for a mull only if ALL required sub generic level lines are present
    If Me.Count > 0 AndAlso m_subLines.Count > 0 Then
      'Verify that any required subgeneric returned in this collection is present in the mull entered by the user
      For Each jSysDriver As ISystemDriver In m_jSysDrivers
        ' Any mandatory location that is absent empties the whole collection, so an incomplete
        ' mull yields no records. This check runs only when there are saved sublines.
        If jSysDriver.Mandatory Then
          If Not Me.Contains(jSysDriver.MullLocation) Then
            m_logger.Warn("Cannot build this mull configuration.  No subline defined for mull location:{0}, mull generic:{1}", jSysDriver.MullLocation, m_subLines.MullMainlineLineItem.GenericItemID)
            Me.Clear()
            Exit For
          End If
        End If
      Next
    End If
  End Sub

  Private Function GetDefaultResponseString(subLineItem As ILineItem) As String Implements IJSysDriverCollection.GetDefaultResponseString
    Try
      ' DirectCast throws if the object is not a LineItem. The exception is logged and rethrown.
      Return GetDefaultResponseString(DirectCast(subLineItem, LineItem))
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred while getting the default response string.", ex)
      Throw
    End Try
  End Function

  Private ReadOnly Property IJSysDriverCollection_Count As Integer Implements IJSysDriverCollection.Count
    Get
      Return Me.Count
    End Get
  End Property

#Region "Base Class Overrides"
  ''' <summary>
  ''' KeyedCollection throws on a duplicate key, so MullLocation must be unique within the
  ''' collection.
  ''' </summary>
  Protected Overrides Function GetKeyForItem(item As ISystemDriver) As String
    'NOTE: This name MUST BE UNIQUE
    Return item.MullLocation
  End Function

  Private ReadOnly Property IJSysDriverCollection_Item(index As Integer) As ISystemDriver Implements IJSysDriverCollection.Item
    Get
      Return Me.Item(index)
    End Get
  End Property

  Private ReadOnly Property IJSysDriverCollection_Item(MullLocation As String) As ISystemDriver Implements IJSysDriverCollection.Item
    Get
      Return Me.Item(MullLocation)
    End Get
  End Property
#End Region

  Public Sub Refresh()
    ' A new mull has no sublines, so the collection stays empty.
    If m_subLines Is Nothing Then Return
    ' m_mullGenericID caches which generic m_jSysDrivers was loaded for.
    If (String.IsNullOrEmpty(m_mullGenericID)) OrElse
       (Not String.Equals(m_mullGenericID, m_subLines.MullMainlineLineItem.GenericItemID, StringComparison.OrdinalIgnoreCase)) Then
      RefreshJSysDriversCollection()
    End If
    RefreshSubLinesCollection()
  End Sub

End Class
