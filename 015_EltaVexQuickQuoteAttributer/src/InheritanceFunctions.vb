Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Friend NotInheritable Class InheritanceFunctions

    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Copies values onto each eligible attribute of lineItemToInheritTo. A null or empty list
    ''' leaves the line untouched. The first exception is logged and rethrown, so the attributes
    ''' after it are not processed.
    ''' </summary>
    Public Shared Sub InheritAttributes(ByVal itemsToInheritFrom As List(Of LineItem), ByVal lineItemToInheritTo As LineItem)
        If itemsToInheritFrom IsNot Nothing AndAlso 0 < itemsToInheritFrom.Count Then
            For Each attr As AttributeBase In lineItemToInheritTo.MIDEVIOAttributes
                Try
                    attr.CheckAttribute()
                    If Not attr.IsEnabled Then Continue For
                    ' Keep these cases in step with TryInheritThisAttributeValue. A type let
                    ' through here but not there returns False, and the value is left unchanged.
                    Select Case attr.AttributeTypeValue
                        Case AttributeTypeValues.Combo, AttributeTypeValues.Static ' OK
                        Case AttributeTypeValues.ComboAllowOtherValues ' OK
                        Case AttributeTypeValues.DynamicMultiPick, AttributeTypeValues.OptionProvider, AttributeTypeValues.Dynamic ' do not inherit from these types
                            Continue For
                        Case AttributeTypeValues.MultiPick ' OK
                        Case AttributeTypeValues.Numeric ' OK
                        Case AttributeTypeValues.TextNumeric, AttributeTypeValues.UserText
                            Continue For
                        Case Else
                            ' Continue if attribute data type is not supported for inheritance.
                            Continue For
                    End Select
                    ' First verify inheritance is possible
                    ' OK, next test if inheritance is permissible per product specific rules respecting Permit Attribute Inheritance option.
                    If attr.PermitInheritance AndAlso
                        attr.ProductCatalog.SpecialRules.PermitAttributeInheritance(attr) Then
                        ' Reset for each attribute, because the search only fills it in and never
                        ' clears it.
                        Dim attrFrom As AttributeBase = Nothing
                        ' 1) find attr Default to inherit from.
                        If TryFindAttributeToInheritFrom(itemsToInheritFrom, attr, attrFrom) Then
                            ' 2) inherit from attrFrom if permissible.
                            If TryInheritThisAttributeValue(attrFrom, attr) Then
                                ' Verify inherited attr.
                                attr.CheckAttribute()
                            End If
                        End If
                    End If
                Catch ex As Exception
                    m_logger.ErrorException(String.Format("Generic='{0}', To attribute='{1}'", lineItemToInheritTo.GenericItemID, attr.Name), ex)
                    Throw
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Looks on lineFrom by attrTo's name first. For a mull, it then searches the sub-lines
    ''' recursively: same generic item, then same group, then any. lineTo itself is skipped among
    ''' the sub-lines.
    ''' </summary>
    Private Shared Function TryFindAttributeToInheritFrom(ByVal attrTo As AttributeBase, ByVal lineFrom As LineItem, ByRef attrFrom As AttributeBase) As Boolean

        Dim lineTo As LineItem = attrTo.ParentLineItem

        'first check line where missing attribute gets data from.  Closest relationship.
        If TryGetAttributeToInheritFrom(attrTo, lineFrom, attrTo.Name, attrFrom) Then
            Return True
        End If

        ' A Numeric source sets attrFrom without giving True above, so the sub-lines are still
        ' searched and may replace it. attrFrom is shared ByRef through the recursion. Once it is
        ' set, every later call returns True, so the first sub-line that passes its filter ends
        ' the search.
        If lineFrom.IsMull Then

            ' then check mull sub-lines for all attributes, including generic item id, group id, and any.
            For Each lItem As LineItem In lineFrom.MullSubLines

                If lItem IsNot lineTo AndAlso
                    String.Equals(lItem.GenericItemID, lineTo.GenericItemID, StringComparison.OrdinalIgnoreCase) AndAlso
                    TryFindAttributeToInheritFrom(attrTo, lItem, attrFrom) Then
                    Return True
                End If

            Next

            ' then check those also in the same group (even if different generic item id!)
            For Each lItem As LineItem In lineFrom.MullSubLines

                If lItem IsNot lineTo AndAlso
                    String.Equals(lItem.GenericGroupID, lineTo.GenericGroupID, StringComparison.OrdinalIgnoreCase) AndAlso
                    TryFindAttributeToInheritFrom(attrTo, lItem, attrFrom) Then
                    Return True
                End If

            Next

            ' finally, check every other sub-line.
            For Each lItem As LineItem In lineFrom.MullSubLines

                If lItem IsNot lineTo AndAlso
                    TryFindAttributeToInheritFrom(attrTo, lItem, attrFrom) Then
                    Return True
                End If

            Next

        End If

        'found only if an attribute to inherit from has been set.
        Return attrFrom IsNot Nothing

    End Function

    ''' <summary>
    ''' Order: the parent and grandparent when lineTo is a mull sub-line. Then lines of lineTo's
    ''' catalog: default generic, same generic item, same group, any. Then an alias name from the
    ''' catalog's match references. The first hit wins.
    ''' </summary>
    Private Shared Function TryFindAttributeToInheritFrom(ByVal itemsToInheritFrom As List(Of LineItem), ByVal attrTo As AttributeBase, ByRef attrFrom As AttributeBase) As Boolean

        Try

            Dim lineTo As LineItem = attrTo.ParentLineItem
            Dim genericItemId As String = lineTo.GenericItemID
            Dim genericGroupId As String = lineTo.GenericGroupID


            '1) if lineTo has a parent and is a mullsubline then check its parent.
            If lineTo.IsMullSublineItem Then
                Dim parentLine As LineItem = lineTo.ParentLineItem
                If TryFindAttributeToInheritFrom(attrTo, parentLine, attrFrom) Then Return True
                If parentLine.IsMullSublineItem Then
                    Dim grandParentLine As LineItem = parentLine.ParentLineItem
                    If TryFindAttributeToInheritFrom(attrTo, grandParentLine, attrFrom) Then Return True
                End If
            End If


            'not going to find a match.  Create temp list of lines of same catalog as lineTo
            Dim catalogId As Guid = lineTo.ProductCatalog.CatalogConfig.CatalogID
            ' Only lines whose catalog ID equals lineTo's are kept, so every later step stays
            ' inside that catalog. Nothing entries are skipped. The backward loop reverses the
            ' order: for input A, B, C the steps try C, then B, then A.
            Dim tempItemsFrom As New List(Of LineItem)
            For idx As Integer = itemsToInheritFrom.Count - 1 To 0 Step -1
                Dim lineFrom As LineItem = itemsToInheritFrom(idx)
                If lineFrom IsNot Nothing Then
                    Dim fromCatalog As ICatalog = lineFrom.ProductCatalog
                    If catalogId = fromCatalog.CatalogConfig.CatalogID Then
                        tempItemsFrom.Add(lineFrom)
                    End If
                End If
            Next

            ' 2) now let check our default item to inherit from
            For Each lineFrom As LineItem In tempItemsFrom
                Dim fromCatalog As ICatalog = lineFrom.ProductCatalog
                Dim fromDefaultGeneric As IGeneric = fromCatalog.DefaultGeneric
                If fromDefaultGeneric IsNot Nothing AndAlso
                        String.Equals(lineFrom.GenericItemID, fromDefaultGeneric.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                    If TryFindAttributeToInheritFrom(attrTo, lineFrom, attrFrom) Then Return True
                End If

            Next

            ' 3) now if not found, check the same generic item ID (e.g. DOOR) in any catalog
            For Each lineFrom As LineItem In tempItemsFrom
                If String.Equals(lineFrom.GenericItemID, genericItemId, StringComparison.OrdinalIgnoreCase) AndAlso
                    TryFindAttributeToInheritFrom(attrTo, lineFrom, attrFrom) Then Return True
            Next

            ' 4) now if not found, look for same generic Group in any catalog
            For Each lineFrom As LineItem In tempItemsFrom
                If String.Equals(lineFrom.GenericGroupID, genericGroupId, StringComparison.OrdinalIgnoreCase) AndAlso
                    TryFindAttributeToInheritFrom(attrTo, lineFrom, attrFrom) Then Return True
            Next

            ' 5) at this point, just check any generic item in same product catalog
            For Each lineFrom As LineItem In tempItemsFrom

                If TryFindAttributeToInheritFrom(attrTo, lineFrom, attrFrom) Then Return True

            Next

            Dim idToLookFrom As String = String.Empty
            ' Only the first match reference whose AttribName equals attrTo's name is used. Its
            ' NewAttribName is looked up directly on each line, without searching sub-lines.
            For Each mref As IMatchReference In attrTo.ProductCatalog.MatchReferences
                If String.Equals(mref.AttribName, attrTo.Name, StringComparison.OrdinalIgnoreCase) Then
                    idToLookFrom = mref.NewAttribName
                    Exit For
                End If
            Next
            If Not String.IsNullOrEmpty(idToLookFrom) Then
                For Each lineFrom As LineItem In tempItemsFrom
                    If TryGetAttributeToInheritFrom(attrTo, lineFrom, idToLookFrom, attrFrom) Then
                        Return True
                    End If
                Next
            End If

            'not found
            Return False

        Catch ex As Exception
            m_logger.ErrorException(String.Format("To attribute: '{0}', From attribute: '{1}'", attrTo.Name, If(attrFrom IsNot Nothing, attrFrom.Name, String.Empty)), ex)
            Throw
        End Try

    End Function

    Private Shared Function TryInheritThisAttributeValue(ByVal attrFrom As AttributeBase, ByVal attrTo As AttributeBase) As Boolean
        Dim ovt As OperatorTypes = OperatorTypes.Add
        Try
            Select Case attrTo.AttributeTypeValue
                Case AttributeTypeValues.Combo, AttributeTypeValues.Static ' verify for a valid match.
                    ' The code (not a pick's display text) is copied as is, with no mapping.
                    ' InheritAttributes runs CheckAttribute on it afterwards.
                    attrTo.SetValue(attrFrom.ResponseStringValue, ovt, MIDEVIOValueSetBy.User, PrecedenceTypes.IncomingData, "InheritThisAttributeValue")
                    Return True
                Case AttributeTypeValues.MultiPick,
                   AttributeTypeValues.Numeric,
                   AttributeTypeValues.ComboAllowOtherValues '<-- not restrictive, can be freely inherited.
                    Dim attrFromGroup As String = attrFrom.ParentLineItem.GenericGroupID
                    Dim attrToGroup As String = attrTo.ParentLineItem.GenericGroupID
                    Dim attrToValue As String = attrFrom.ResponseStringValue
                    Dim attrFromName As String = attrFrom.Name
                    Dim attrToName As String = attrTo.Name

                    Dim newValue As String = String.Empty
                    ' The key joins both groups, both names and the source value with no
                    ' separator. Example: groups WIN and DOOR, names COLOR and FINISH, value WHITE
                    ' give WINDOORCOLORFINISHWHITE. Mappings come from the source attribute's
                    ' catalog.
                    Dim lookup As String = String.Format("{0}{1}{2}{3}{4}", attrFromGroup, attrToGroup, attrFromName, attrToName, attrToValue)
                    Dim mref As IMatchReference = attrFrom.ProductCatalog.MatchReferences(lookup)
                    If mref IsNot Nothing Then
                        newValue = mref.NewValue
                    Else
                        ' Lets start everything with a ** and then match everything.
                        lookup = String.Format("**{0}{1}{2}", attrFromName, attrToName, attrToValue)
                        mref = attrFrom.ProductCatalog.MatchReferences(lookup)
                        If mref IsNot Nothing Then
                            newValue = mref.NewValue
                        End If
                    End If

                    ' No mapping, or a mapping with an empty NewValue, falls back to the source
                    ' value.
                    If String.IsNullOrEmpty(newValue) Then
                        newValue = attrFrom.ResponseStringValue
                    End If

                    attrTo.SetValue(newValue, ovt, MIDEVIOValueSetBy.User, PrecedenceTypes.IncomingData, "InheritThisAttributeValue")
                    Return True
                Case Else '<-- not inheritable: AttributeTypeValues.DynamicMultiPick, AttributeTypeValues.OptionProvider, AttributeTypeValues.Dynamic, AttributeTypeValues.UserText, AttributeTypeValues.TextNumeric
                    Return False
            End Select
        Catch ex As Exception
            m_logger.ErrorException(String.Format("To attribute: '{0}', From attribute: '{1}'", attrTo.Name, attrFrom.Name), ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The attribute qualifies only if it is active, not excluded, and allowed by the target
    ''' catalog's PermitInheritanceFromThisAttribute. attrFrom is written only on a match and is
    ''' otherwise left as it was.
    ''' </summary>
    Private Shared Function TryGetAttributeToInheritFrom(ByVal attrTo As AttributeBase, ByVal lineFrom As LineItem, ByVal attrFromName As String, ByRef attrFrom As AttributeBase) As Boolean

        Dim aFrom As AttributeBase = Nothing

        If lineFrom.MIDEVIOAttributes.TryGetValue(attrFromName, aFrom) AndAlso
           aFrom.IsActive AndAlso Not aFrom.IsExcluded Then
            If attrTo.ProductCatalog.SpecialRules.PermitInheritanceFromThisAttribute(attrTo, aFrom) Then
                'the first section verifies the type of attribute to inherit from.  If attrTo needs display caption values
                'then aFrom needs to return display caption values.  OR if attrTo does not need any values then any aFrom
                'attribute will do.
                Dim attrFromType As AttributeTypeValues = aFrom.AttributeTypeValue
                ' A Numeric source is stored even when it has no value, but the result stays
                ' False. Callers that test attrFrom IsNot Nothing still see it.
                If attrFromType = AttributeTypeValues.Numeric Then
                    'Not valid for any types to inherit VALUES from.  Tricky because the Width attribute inherits a VALUE 
                    'from a Line attribute—and masquerades as a DisplayCaption-based item, which it can't inherit under
                    'the normal rules.  Therefore all INHERITANCE from Numeric type attributes must be handled specially—
                    'and manually.
                    attrFrom = aFrom
                Else
                    If aFrom.CurrentValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(aFrom.CurrentValue.Value) Then
                        'we only inherit from an attribute that has a value
                        attrFrom = aFrom
                        Return True
                    End If
                End If
            End If
        End If

        Return False

    End Function

End Class
