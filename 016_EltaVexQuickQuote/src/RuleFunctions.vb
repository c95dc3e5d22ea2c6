' Wraps rule evaluation done by RulesProcessing for callers of this class. The obsolete entry
' points forward to RulesProcessing.RULESFUNCT_DotP.Run or RULES_DotP.Run, then copy each
' RulesProcessing.RuleValueData into the flat local RuleValueData, with the operator turned into
' text. GetStructuralData_DotP can first apply a comma-separated response string to a clone of the
' line item, then runs the "StructuralData" rules on it. The three Run...Rules functions build a
' text key from generic, attribute, entity and sometimes customer data, and use it both as the
' rule input and as the key of a shared, case-insensitive cache. Each cache is guarded by
' SyncLock, and empty results are cached too.
Imports NLog

Public NotInheritable Class RuleFunctions
    ''' <summary>
    ''' Flat copy of one rule result, built by the conversion loops below. ValueOp holds operator
    ''' text from ConversionFunctions.GetOperatorText, not an operator type, and RuleID and
    ''' Condition come from the rule detail rather than the rule value.
    ''' </summary>
    Public NotInheritable Class RuleValueData
        Public Sub New()

        End Sub
        ''' <summary>
        ''' The argument order matches the conversion loops: rule id, final value, type, prefix,
        ''' operator text, value id, condition.
        ''' </summary>
        Public Sub New(ruleId As Double, finalValue As String, valueType As String, valuePrefix As String, valueOp As String, valueId As String, condition As String)
            m_ruleID = ruleId
            m_finalValue = finalValue
            m_valueType = valueType
            m_valuePrefix = valuePrefix
            m_valueOp = valueOp
            m_valueId = valueId
            m_condition = condition
        End Sub
        Private m_ruleID As Double
        Public Property RuleID() As Double
            Get
                Return m_ruleID
            End Get
            Set(value As Double)
                m_ruleID = value
            End Set
        End Property
        Private m_finalValue As String
        Public Property FinalValue() As String
            Get
                Return m_finalValue
            End Get
            Set(value As String)
                m_finalValue = value
            End Set
        End Property
        Private m_valueType As String
        Public Property ValueType() As String
            Get
                Return m_valueType
            End Get
            Set(value As String)
                m_valueType = value
            End Set
        End Property
        Private m_valuePrefix As String
        Public Property ValuePrefix() As String
            Get
                Return m_valuePrefix
            End Get
            Set(value As String)
                m_valuePrefix = value
            End Set
        End Property
        Private m_valueOp As String
        Public Property ValueOp() As String
            Get
                Return m_valueOp
            End Get
            Set(value As String)
                m_valueOp = value
            End Set
        End Property
        Private m_valueId As String
        Public Property ValueID() As String
            Get
                Return m_valueId
            End Get
            Set(value As String)
                m_valueId = value
            End Set
        End Property
        Private m_condition As String
        Public Property Condition() As String
            Get
                Return m_condition
            End Get
            Set(value As String)
                m_condition = value
            End Set
        End Property
    End Class
    Public Sub New()

    End Sub

    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger


    <Obsolete("Use RulesProcessing.RULESFUNC_DotP.Run() instead.")>
    Public Shared Sub RULESFUNCT_DotP(ByVal lineItem As Interfaces.Attributer.ILineItem, ByVal dataManager As DataManagerBase, ByVal resStr As String, ByVal ruleCode As String, ByRef ruleResult As Integer)

        ' The three overloads differ only in the type of ruleResult. Each passes it ByRef into
        ' Run, so whatever Run writes reaches the caller; dataManager is not part of the Run call.
        RulesProcessing.RULESFUNCT_DotP.Run(lineItem, resStr, ruleCode, ruleResult)

    End Sub
    <Obsolete("Use RulesProcessing.RULESFUNC_DotP.Run() instead.")>
    Public Shared Sub RULESFUNCT_DotP(ByVal lineItem As Interfaces.Attributer.ILineItem, ByVal dataManager As DataManagerBase, ByVal resStr As String, ByVal ruleCode As String, ByRef ruleResult As Double)

        RulesProcessing.RULESFUNCT_DotP.Run(lineItem, resStr, ruleCode, ruleResult)

    End Sub
    <Obsolete("Use RulesProcessing.RULESFUNC_DotP.Run() instead.")>
    Public Shared Sub RULESFUNCT_DotP(ByVal lineItem As Interfaces.Attributer.ILineItem, ByVal dataManager As DataManagerBase, ByVal resStr As String, ByVal ruleCode As String, ByRef ruleResult As String)

        RulesProcessing.RULESFUNCT_DotP.Run(lineItem, resStr, ruleCode, ruleResult)

    End Sub

    <Obsolete("Use RulesProcessing.RULES_DotP.Run() instead.")>
    Public Shared Function RULES_DotP(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal dataManager As DataManagerBase, ByVal ipcRuleCat As String, ByVal ipcKey1 As String, ByVal ipcKey2 As String, ByVal ipcKey3 As String,
                                      ByVal ipcKey4 As String, ByVal ipcKey5 As String, ByVal ipcOneMatch As Boolean, ByVal ipcLowestValue As Boolean, ByRef valueList As List(Of RuleValueData)) As String
        ' The caller's list is replaced rather than appended to, so any entries it held before the
        ' call are dropped.
        valueList = New List(Of RuleValueData)

        Dim ruleReturn As String
        Dim ruleValueList As List(Of RulesProcessing.RuleValueData) = New List(Of RulesProcessing.RuleValueData)
        ruleReturn = String.Empty
        ruleReturn = RulesProcessing.RULES_DotP.Run(lineitem, ipcRuleCat, ipcKey1, ipcKey2, ipcKey3, ipcKey4, ipcKey5, ipcOneMatch, ipcLowestValue, ruleValueList)

        'convert the values from RulesProcessing.RuleValueData to RuleFunctions.RuleValueData
        For Each item In ruleValueList
            ' One local entry is added per RulesProcessing entry, in the same order, so an index
            ' into valueList matches an index into ruleValueList.
            valueList.Add(New RuleFunctions.RuleValueData(item.RuleDetail.RuleId, item.FinalValue, item.RuleValue.Type, item.RuleValue.Prefix, ConversionFunctions.GetOperatorText(item.OperatorType), item.RuleValue.ValueId, item.RuleDetail.Condition))
        Next

        Return ruleReturn

    End Function

    <Obsolete("Use the newer version of this function that also takes the temporary response string.  Left for backwards compatibility.")>
    Public Shared Function GetStructuralData_DotP(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal ruleCodes As String, ByRef valueList As List(Of RulesProcessing.RuleValueData)) As String
        ' Passing Nothing as resstr makes the IsNullOrWhiteSpace test fail, so the rules run on
        ' the caller's own line item with no attributes applied.
        Return GetStructuralData_DotP(lineitem, Nothing, ruleCodes, valueList)
    End Function
    Public Shared Function GetStructuralData_DotP(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal resstr As String, ByVal ruleCodes As String, ByRef valueList As List(Of RulesProcessing.RuleValueData)) As String
        valueList = New List(Of RulesProcessing.RuleValueData)

        ' rule_li starts as the caller's object and is swapped for a clone only when a response
        ' string is given, so the attribute settings below change the clone and not the caller's
        ' line item.
        Dim rule_li = lineitem

        ' A response string made only of spaces counts as absent, and no clone is made.
        If Not String.IsNullOrWhiteSpace(resstr) Then
            'need to clone the line item 
            rule_li = lineitem.Clone()
            Dim attrName As String = String.Empty
            Dim operator_assign As String = String.Empty
            Dim attrval As String = String.Empty

            Dim attrObj As Interfaces.Attributer.IAttribute = Nothing

            ' The AttrPrs function will clear the values that are set when the function is called so we need to define the variables here.
            Dim arrResstr() As String
            ' For example, "A=1,,B=2" splits into "A=1", an empty entry and "B=2"; the empty entry
            ' is skipped by the next check.
            arrResstr = resstr.Split(","c)
            For Each str As String In arrResstr
                If (Not String.IsNullOrEmpty(str)) Then
                    ' Entries that AttrPrs rejects are skipped without any error, so a malformed
                    ' pair has no effect on the rule input.
                    If (ResponseStringFunctions.AttrPrs(str, attrName, operator_assign, attrval)) Then
                        ' Entries are applied in the order they appear, each marked as set by a
                        ' rule at rule precedence and tagged with this function's name.
                        rule_li.SetAttribute(attrName, attrval, ConversionFunctions.GetOperatorType(operator_assign), Attributer.MIDEVIOValueSetBy.Rule, Attributer.PrecedenceTypes.Rules, "GetStructuralData_DotP")
                    End If
                End If
            Next
        End If

        ' The rule category is "StructuralData" and ruleCodes is the first key. The other four
        ' keys are empty, and both the one-match and lowest-value flags are False, so the rule
        ' engine is not asked to limit the results.
        Return RulesProcessing.RULES_DotP.Run(rule_li, "StructuralData", ruleCodes, String.Empty, String.Empty, String.Empty, String.Empty, False, False, valueList)
    End Function
    <Obsolete("Use the newer version of this function.  Left for backwards compatibility.")>
    Public Shared Function GetStructuralData_DotP(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal dataManager As DataManagerBase, ByVal ruleCodes As String, ByRef valueList As List(Of RuleFunctions.RuleValueData)) As String
        valueList = New List(Of RuleFunctions.RuleValueData)

        Dim ruleReturn As String
        Dim ruleValueList As List(Of RulesProcessing.RuleValueData) = New List(Of RulesProcessing.RuleValueData)

        ' These arguments resolve to the three-parameter overload, so no response string is
        ' applied and dataManager is not used for the lookup.
        ruleReturn = GetStructuralData_DotP(lineitem, ruleCodes, ruleValueList)

        'convert the values from RulesProcessing.RuleValueData to RuleFunctions.RuleValueData
        For Each item In ruleValueList
            valueList.Add(New RuleFunctions.RuleValueData(item.RuleDetail.RuleId, item.FinalValue, item.RuleValue.Type, item.RuleValue.Prefix, ConversionFunctions.GetOperatorText(item.OperatorType), item.RuleValue.ValueId, item.RuleDetail.Condition))
        Next

        Return ruleReturn

    End Function

    ''' <summary>
    ''' The rule category and rule codes used by the Run...Rules functions and
    ''' HasMidevioVisibleRule. When attrName is empty, the generic code is used; otherwise the
    ''' attribute code is used.
    ''' </summary>
    Private Const ATTRIBUTER_RULE_CATEGORY As String = "attributer"
    Private Const ATTR_VISIBLE_RULE_CODE As String = "Epcvisible-attr"
    Private Const GEN_VISIBLE_RULE_CODE As String = "epcvisible-generic"
    Private Const SETCODE_VISIBLE_RULE_CODE As String = "epcvisible-setcode"
    Private Const ATTR_DESC_RULE_CODE As String = "attr-desc"
    Private Const GEN_DESC_RULE_CODE As String = "generic-desc"
    Private Const SETCODE_DESC_RULE_CODE As String = "setcode-desc"
    Private Const ATTR_PRINT_RULE_CODE As String = "MIDEVIOPrintAttr"


    ''' <summary>
    ''' Maps the full rule input key to the visible value found for it. An empty string is cached
    ''' when no rule gives a value, so a later call with the same key returns False without running
    ''' the rules again.
    ''' </summary>
    Private Shared m_cacheMidevioVisibleRuleValues As Dictionary(Of String, String) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Shared Function RunMidevioVisibleRules(ByVal dataManager As DataManagerBase, ByVal generic As String, ByVal attrName As String, ByVal entity As String, ByVal custNo As String, ByRef display As String) As Boolean
        display = String.Empty
        ' For example, generic "G1", attribute "W", entity "E" and customer "C9" give
        ' "Generic=G1,Attribute=W,Entity=E,Cust-No=C9". The same string is the cache key and is
        ' also passed to the rules as their input.
        Dim ruleInputKey As String = String.Format("Generic={0},Attribute={1},Entity={2},Cust-No={3}", generic, attrName, entity, custNo)

        'Need to add customer's resstr information to the ruleInputKey.  This will correctly key the cache for customer specific results, in case different
        'customers have a different visible/invisible setting for an attribute on the same generic.
        'Find out what customer's charge to customer is for the given customer number.
        If (Not String.IsNullOrEmpty(custNo)) Then
            ' The data manager lookups run before the lock is taken, so they do not hold up other
            ' threads using the cache.
            Dim billToCust As String = dataManager.GetChargeCustForCustNo(custNo, entity)

            'Next get the customer's attributes and values.
            Dim custResstrAttrs As Dictionary(Of String, String) = dataManager.GetCustomerResstrAttributesAndValues(custNo, billToCust)
            ' If the customer itself has no attributes, those of its charge-to customer are used
            ' instead.
            If (custResstrAttrs.Count = 0) Then custResstrAttrs = dataManager.GetCustomerResstrAttributesAndValues(billToCust, billToCust)

            'Add customer's specifications to the rule key (this will differentiate results in the cache for different customers).
            Dim sb As New System.Text.StringBuilder
            For Each kvp As KeyValuePair(Of String, String) In custResstrAttrs
                ' Each pair adds text such as ",COLOR=RED" to the key. The pairs come in the
                ' dictionary's enumeration order, so two calls produce the same key only if that
                ' order is the same both times.
                sb.Append(","c).Append(kvp.Key).Append("="c).Append(kvp.Value)
            Next
            ruleInputKey = ruleInputKey + sb.ToString()
        End If

        'Check the cache first
        SyncLock (m_cacheMidevioVisibleRuleValues)
            ' On a hit, TryGetValue writes the cached value into display, and a cached empty value
            ' yields False.
            If (m_cacheMidevioVisibleRuleValues.TryGetValue(ruleInputKey, display)) Then
                Return Not String.IsNullOrEmpty(display)
            End If

            Dim specifyCode As String = String.Empty

            If (String.IsNullOrEmpty(attrName)) Then
                specifyCode = GEN_VISIBLE_RULE_CODE
            Else
                specifyCode = ATTR_VISIBLE_RULE_CODE
            End If

            Dim ruleValueList As New List(Of RulesProcessing.RuleValueData)
            ' The key built above goes in as the rule input, so customer attributes can take part
            ' in matching as well as in cache keying.
            RulesProcessing.RULES_DotP.Run(dataManager, generic, entity, ruleInputKey, ATTRIBUTER_RULE_CATEGORY, specifyCode, Nothing, Nothing, Nothing, Nothing, False, False, ruleValueList)

            'always this will be one value, but in case it changes later, lets go ahead and do it the way we set all the other rules up.
            If (Not ruleValueList Is Nothing) Then
                ' The lookup, rule run and cache insert all happen inside one lock, so no other
                ' thread can add the same key between the miss and the Add.
                For Each item In ruleValueList
                    ' Only items with a non-empty value and the prefix "visible" are used, in any
                    ' letter case. If several match, the last one wins.
                    If ((Not String.IsNullOrEmpty(item.FinalValue)) AndAlso
                        (String.Equals(item.RuleValue.Prefix, "visible", StringComparison.OrdinalIgnoreCase))) Then
                        display = item.FinalValue
                    End If
                Next
            End If

            'add to the cache
            m_cacheMidevioVisibleRuleValues.Add(ruleInputKey, display)
        End SyncLock

        ' True means a non-empty visible value was found, either in the cache or from the rules.
        If (String.IsNullOrEmpty(display)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Caches the line number and sequence number found for each generic/attribute/entity key,
    ''' including pairs where both are empty.
    ''' </summary>
    Private Shared m_cacheMidevioPrintRuleValues As Dictionary(Of String, MidevioPrintRuleValue) = New Dictionary(Of String, MidevioPrintRuleValue)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Immutable pair stored in the print cache; its constructor takes the line number first, then
    ''' the sequence number.
    ''' </summary>
    Private Class MidevioPrintRuleValue
        Public Sub New(ByVal lineNo As String, ByVal seqNo As String)
            m_lineNo = lineNo
            m_seqNo = seqNo
        End Sub
        Private m_lineNo As String = String.Empty
        Public ReadOnly Property LineNo() As String
            Get
                Return m_lineNo
            End Get
        End Property
        Private m_seqNo As String = String.Empty
        Public ReadOnly Property SeqNo() As String
            Get
                Return m_seqNo
            End Get
        End Property
    End Class
    Public Shared Function RunMidevioPrintRules(ByVal dataManager As DataManagerBase, ByVal genericName As String, ByVal attrName As String, ByVal entityId As String, ByRef printLineNo As String, ByRef printSeqNo As String) As Boolean
        ' Unlike the visible key, this key has no customer part, so one cached result serves every
        ' customer.
        Dim ruleInputKey As String = String.Format("Generic={0},Attribute={1},Entity={2}", genericName, attrName, entityId)
        'Check the cache first
        Dim ruleValues As MidevioPrintRuleValue = Nothing
        SyncLock (m_cacheMidevioPrintRuleValues)
            If (m_cacheMidevioPrintRuleValues.TryGetValue(ruleInputKey, ruleValues)) Then
                printLineNo = ruleValues.LineNo
                printSeqNo = ruleValues.SeqNo
                ' The result is True if either number is non-empty; both have to be empty for
                ' False.
                Return Not (String.IsNullOrEmpty(printLineNo) AndAlso String.IsNullOrEmpty(printSeqNo))
            End If

            ' Neither output is cleared before the rules run. If no item supplies a prefix, that
            ' output keeps whatever the caller passed in, and that value is the one written to the
            ' cache.
            Dim ruleValueList As New List(Of RulesProcessing.RuleValueData)
            RulesProcessing.RULES_DotP.Run(dataManager, genericName, entityId, ruleInputKey, ATTRIBUTER_RULE_CATEGORY, ATTR_PRINT_RULE_CODE, Nothing, Nothing, Nothing, Nothing, False, False, ruleValueList)

            'always this will be one value, but in case it changes later, lets go ahead and do it the way we set all the other rules up.
            If (Not ruleValueList Is Nothing) Then
                For Each itm In ruleValueList
                    If (Not String.IsNullOrEmpty(itm.FinalValue)) Then
                        ' The prefix decides which output gets the value: "printlineno" or
                        ' "printseqno", in any letter case. Other prefixes are ignored, and for
                        ' each prefix the last matching item wins.
                        If (String.Equals(itm.RuleValue.Prefix, "printlineno", System.StringComparison.OrdinalIgnoreCase)) Then
                            printLineNo = itm.FinalValue
                        ElseIf (String.Equals(itm.RuleValue.Prefix, "printseqno", System.StringComparison.OrdinalIgnoreCase)) Then
                            printSeqNo = itm.FinalValue
                        End If
                    End If
                Next
            End If

            'add to the cache
            m_cacheMidevioPrintRuleValues.Add(ruleInputKey, New MidevioPrintRuleValue(printLineNo, printSeqNo))
        End SyncLock

        ' This mirrors the cache-hit test: False only when both numbers are empty.
        If (String.IsNullOrEmpty(printLineNo) AndAlso String.IsNullOrEmpty(printSeqNo)) Then
            Return False
        End If

        Return True
    End Function

    Public Shared Function HasMidevioVisibleRule(ByVal dataManager As DataManagerBase) As Boolean
        ' Only the attribute-level visible rule header is checked. The generic-level visible code
        ' does not affect this result.
        Dim ruleHeader As Interfaces.Model.IRuleHeader = dataManager.GetRuleHeader(ATTRIBUTER_RULE_CATEGORY, ATTR_VISIBLE_RULE_CODE)
        Return (Not ruleHeader Is Nothing)
    End Function

    ''' <summary>
    ''' Maps each alternate-description input key to the description found for it, with an empty
    ''' string cached when there is none.
    ''' </summary>
    Private Shared m_cacheAlternateDescriptionValues As Dictionary(Of String, String) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Shared Function RunAlternateDescriptionRules(ByVal dataManager As DataManagerBase, ByVal genericName As String, ByVal attrName As String, ByVal entityId As String, ByVal customerNumber As String, ByRef display As String) As Boolean
        ' The customer number is part of the key, but unlike RunMidevioVisibleRules, the
        ' customer's attribute values are not added.
        Dim ruleInputKey As String = String.Format("Generic={0},Attribute={1},Entity={2},Cust-No={3}", genericName, attrName, entityId, customerNumber)

        'Check the cache first
        SyncLock (m_cacheAlternateDescriptionValues)
            ' A cache hit returns the stored description through display without running the
            ' rules.
            If (m_cacheAlternateDescriptionValues.TryGetValue(ruleInputKey, display)) Then
                Return Not String.IsNullOrEmpty(display)
            End If

            Dim specifyCode As String = String.Empty

            If (String.IsNullOrEmpty(attrName)) Then
                specifyCode = GEN_DESC_RULE_CODE
            Else
                specifyCode = ATTR_DESC_RULE_CODE
            End If

            Dim ruleValueList As New List(Of RulesProcessing.RuleValueData)
            RulesProcessing.RULES_DotP.Run(dataManager, genericName, entityId, ruleInputKey, ATTRIBUTER_RULE_CATEGORY, specifyCode, Nothing, Nothing, Nothing, Nothing, False, False, ruleValueList)

            'always this will be one value, but in case it changes later, lets go ahead and do it the way we set all the other rules up.
            If (Not ruleValueList Is Nothing) Then
                For Each item In ruleValueList
                    ' Any non-empty value is taken, whatever its prefix. If several items have
                    ' one, the last wins.
                    If (Not String.IsNullOrEmpty(item.FinalValue)) Then
                        display = item.FinalValue
                    End If
                Next
            End If

            'add to the cache
            m_cacheAlternateDescriptionValues.Add(ruleInputKey, display)
        End SyncLock

        ' True only when a non-empty description was found.
        If (String.IsNullOrEmpty(display)) Then
            Return False
        End If

        Return True
    End Function

End Class
