' Runs named rules against a line item and writes the values they produce onto the line's
' attributes. The public overloads turn comma-separated text or an array into a call to one
' worker. That worker maps the rule source to a label and a precedence, runs each rule through
' RULES_DotP.Run on the source line, and hands each returned value to ApplyValue for the
' destination line. ApplyValue picks how to set the attribute from the value's operator: as a
' suggestion, as a direct value, or as a narrowing of the possible values.
Imports EltaVex.QuickQuote.RulesProcessing

''' <summary>
''' Common functionality for setting attribute values from rules
''' </summary>
Friend NotInheritable Class RuleFunctions

    ''' <summary>
    ''' All members are Shared, and the private constructor keeps the class from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

#Region "Enums"
    Public Enum RuleSourceTypes
        j_sysdrv_rule_code
        j_genprod_rule_code
        j_attr_rule_code
        j_genprod_end_rule_code
    End Enum
#End Region

    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    Public Shared Sub SetAttrFromRules(ByVal line As LineItem, ByVal ruleCode As String, ByVal ruleSource As RuleSourceTypes)
        ' A Nothing or empty rule string means there are no rules, so nothing is run.
        If String.IsNullOrEmpty(ruleCode) Then Return

        ' The split does not trim, so "R1, R2" yields "R1" and " R2", and the second is run with
        ' its leading space.
        Dim rules() As String = ruleCode.Split(",")

        ' The same line is both the rule context and the destination.
        SetAttrFromRules(line, line, rules, ruleSource)
    End Sub

    Public Shared Sub SetAttrFromRules(ByVal line As LineItem, ByVal ruleCodes() As String, ByVal ruleSource As RuleSourceTypes)
        SetAttrFromRules(line, line, ruleCodes, ruleSource)
    End Sub

    ''' <summary>
    ''' Process rules stored in an attribute, price driver, etc
    ''' </summary>
    ''' <param name="sourceLineItem">The line that the rule context will use</param>
    ''' <param name="destLineItem">The line item to set the value on</param>
    ''' <param name="ruleCodes">The rule codes to use to get values</param>
    ''' <param name="ruleSource">The source of the rule code (ie. the table)</param>
    ''' <remarks>Source and dest LineItem differ when this data is being inherited, otherwise they are the same thing</remarks>
    Public Shared Sub SetAttrFromRules(ByVal sourceLineItem As LineItem, ByVal destLineItem As LineItem, ByVal ruleCodes() As String, ByVal ruleSource As RuleSourceTypes)
        If ruleCodes Is Nothing Then Return
        If ruleCodes.Length = 0 Then Return

        Dim ruleSourceText As String = String.Empty
        Dim precedence As PrecedenceTypes
        ' Price driver rules get PriceDriver precedence, and the other three named sources get
        ' RuleReference. The label only appears in value descriptions in production and
        ' administration modes.
        Select Case ruleSource
            Case RuleSourceTypes.j_attr_rule_code
                ruleSourceText = "j-attr"
                precedence = PrecedenceTypes.RuleReference
            Case RuleSourceTypes.j_genprod_rule_code
                ruleSourceText = "j-genprod"
                precedence = PrecedenceTypes.RuleReference

            Case RuleSourceTypes.j_sysdrv_rule_code
                ruleSourceText = "j-sysdrv"
                precedence = PrecedenceTypes.PriceDriver

            Case RuleSourceTypes.j_genprod_end_rule_code
                ruleSourceText = "j-genprod.end-rule-code"
                precedence = PrecedenceTypes.RuleReference

            Case Else
                ruleSourceText = "N/A"
                precedence = PrecedenceTypes.Unknown

        End Select

        ' Rules run in array order, and each rule's values are applied before the next rule runs.
        For Each rule As String In ruleCodes

            ' A fresh list for each rule keeps one rule's values from being applied again for the
            ' next rule.
            Dim values As New List(Of RuleValueData)
            RULES_DotP.Run(
                sourceLineItem,
                "attributer",
                rule, String.Empty, String.Empty, String.Empty,
                String.Empty, False, False, values)

            'Apply the values found
            For Each currentValue As RuleValueData In values
                ApplyValue(destLineItem, ruleSourceText, precedence, currentValue)
            Next

        Next
    End Sub

    Private Shared Sub ApplyValue(ByVal line As LineItem, ByVal ruleSource As String, ByVal precedence As PrecedenceTypes, ByVal valueData As RuleValueData)
        ' Values with an empty final value are skipped, so a rule cannot clear an attribute
        ' through this path.
        If String.IsNullOrEmpty(valueData.FinalValue) Then Return

        ' The value's Prefix names the target attribute on the destination line.
        Dim attrName As String = valueData.RuleValue.Prefix
        Dim standardValue As String = valueData.FinalValue
        Dim parentAttr As AttributeBase = DotPFunctions.GetAttribute(line, attrName, True)

        Dim varDescr As String
        ' Outside production and administration, the description shows the rule header's Key1 and
        ' the matched condition, as in "KEY [cond]". In those two modes it shows the label, rule
        ' id and value id, as in "j-attr, Rule 12, Value 3".
        If line.Settings.OperatingMode <> OperatingModes.Production AndAlso line.Settings.OperatingMode <> OperatingModes.Administration Then
            Dim ruleHeader As Interfaces.Model.IRuleHeader = line.ProductCatalog.DataManager.GetRuleHeader(valueData.RuleValue.RuleId)
            varDescr = String.Format("{0} [{1}]", ruleHeader.Key1, valueData.RuleDetail.Condition)
        Else
            varDescr = String.Format("{0}, Rule {1}, Value {2}", ruleSource, valueData.RuleValue.RuleId, valueData.RuleValue.ValueId)
        End If

        Select Case valueData.OperatorType
            Case OperatorTypes.Does
                ' Does only suggests a value, and no precedence is passed.
                parentAttr.SetSuggestedValue(standardValue, MIDEVIOValueSetBy.Rule, varDescr)
            Case OperatorTypes.Equals
                parentAttr.SetValue(standardValue,
                    valueData.OperatorType,
                    MIDEVIOValueSetBy.Rule,
                    precedence,
                    varDescr)

                Dim sourceAttribute As Interfaces.Attributer.IAttribute = valueData.SourceAttribute
                ' When a string attribute takes its value from a pick attribute, the pick's
                ' formatted text is copied as well if it is not empty. The cast requires every
                ' string-type attribute reaching here to be a ResponseStringOnlyAttribute.
                If parentAttr.AttributeTypeValue = AttributeTypeValues.attr_type_string AndAlso sourceAttribute IsNot Nothing AndAlso sourceAttribute.AttributeTypeValue = AttributeTypeValues.attr_type_pick Then
                    Dim pickFormattedValue As String = sourceAttribute.FormattedValue
                    If Not String.IsNullOrEmpty(pickFormattedValue) Then
                        DirectCast(parentAttr, ResponseStringOnlyAttribute).SetFormattedValue(pickFormattedValue)
                    End If
                End If

            ' Contains and StartsWith restrict the possible values instead of setting the value,
            ' and any other operator type is ignored.
            Case OperatorTypes.Contains, OperatorTypes.StartsWith
                parentAttr.PossibleValues.SetValue(
                    standardValue,
                    valueData.OperatorType,
                    MIDEVIOValueSetBy.Rule,
                    precedence,
                    varDescr)
        End Select
    End Sub

End Class
