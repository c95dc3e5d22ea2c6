' These are the single conditions that make up an E or F mask; a BooleanMask holds a list of them
' and matches only when every token's Matches returns True. Each token evaluates against a
' MaskProcessorBaseStrategy, so the same token works for line items and for response strings. The
' processor caches tokens by their text and shares one instance among all masks that use it, so
' all parsing happens in the constructors and Matches only reads fields. Constant tokens return a
' fixed result, the date token compares today's date, the string token compares an attribute value
' numerically or as text, and the unparsable token never matches.
Namespace MaskTesting
    Friend MustInherit Class BooleanMaskTokenBase
        Private m_token As String

        Friend MustOverride Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean

        Protected Sub New(ByVal token As String)
            m_token = token
        End Sub

        Public ReadOnly Property Token() As String
            Get
                Return m_token
            End Get
        End Property

        ''' <summary>
        ''' The processor logs a warning for any token whose IsValid is False; here only the
        ''' unparsable token overrides it.
        ''' </summary>
        Public Overridable ReadOnly Property IsValid() As Boolean
            Get
                Return True
            End Get
        End Property

    End Class

    'Used for constant strings "*", "otherwise" and "!*" as tokens, which have no attribute name or operator.
    Friend Class BooleanMaskTokenConstant
        Inherits BooleanMaskTokenBase

        Private m_defaultReturnValue As Boolean

        Public Sub New(ByVal token As String, ByVal defaultReturnValue As Boolean)
            MyBase.New(token)
            m_defaultReturnValue = defaultReturnValue
        End Sub

        ''' <summary>
        ''' Ignores the data entirely; the processor builds this with True for "*" and "otherwise"
        ''' and with False for "!*".
        ''' </summary>
        Friend Overrides Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean
            Return m_defaultReturnValue
        End Function

    End Class

    'Used for tokens having the "@[TODAY]" name.
    Friend Class BooleanMaskTokenDate
        Inherits BooleanMaskTokenBase

        Private m_oper As ComparisonFunctions.OperTypes
        Private m_value As DateTime

        Public Sub New(ByVal token As String, ByVal oper As ComparisonFunctions.OperTypes, ByVal value As DateTime)
            MyBase.New(token)
            m_oper = oper
            m_value = value
        End Sub

        ''' <summary>
        ''' Today's date is read on every call, so a cached token still follows the current day.
        ''' Today is the left operand of CompareItems and the mask date is the right one.
        ''' </summary>
        Friend Overrides Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean
            Dim d As DateTime = DateAndTime.Today.Date
            Return ComparisonFunctions.CompareItems(d, m_oper, m_value)
        End Function

    End Class

    'Used for tokens having the "@location:attribute-name" or "@attribute-name" name format.
    Friend Class BooleanMaskTokenString
        Inherits BooleanMaskTokenBase

        Private m_location As String = String.Empty
        Private m_name As String = String.Empty
        Private m_oper As ComparisonFunctions.OperTypes
        Private m_value As String
        ''' <summary>
        ''' Numeric alternatives from the value, and the non-numeric ones, which Matches later reads
        ''' as names of other attributes in its numeric path.
        ''' </summary>
        Private m_numValues As List(Of Double) = Nothing
        Private m_strValues As List(Of String) = Nothing
        ''' <summary>
        ''' True when the value is empty or has an empty alternative, such as a leading or trailing
        ''' colon or "::"; such a token can also match a blank or zero attribute.
        ''' </summary>
        Private m_valueContainsEmptySpace As Boolean = False
        Private m_valueContainsMultipleValues As Boolean = False
        Private m_trimLeadingZeros As Boolean = False

        Public Sub New(ByVal token As String, ByVal name As String, ByVal oper As ComparisonFunctions.OperTypes, ByVal value As String)
            MyBase.New(token)
            ' Separates a possible location prefix from the attribute name; m_location stays empty
            ' when the name has no prefix.
            DotPFunctions.SplitAttrLocationAndName(name, m_location, m_name)
            m_oper = oper
            ' Customer-number attributes are compared without leading zeros on both sides. The
            ' mask alternatives are trimmed here, and the attribute value is trimmed when it is
            ' read.
            If String.Equals(m_name, "cust-no", StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(m_name, "charge-cust", StringComparison.OrdinalIgnoreCase) Then
                m_trimLeadingZeros = True
            End If
            m_numValues = New List(Of Double)
            m_strValues = New List(Of String)
            ' An empty value means the attribute should be blank: there are no alternatives, but
            ' the empty-space flag lets the string path match an empty attribute.
            If String.IsNullOrEmpty(value) Then
                m_value = String.Empty
                m_valueContainsEmptySpace = True
                m_valueContainsMultipleValues = False
            Else
                ' Alternatives are separated by colons. Example: "007: abc" for cust-no becomes
                ' "7" and "abc"; "7" goes to m_numValues if it converts, "abc" goes to
                ' m_strValues, and m_value is rebuilt as "7:abc".
                Dim values As String() = Split(value, ":")
                Dim i As Integer
                For i = 0 To values.Length - 1
                    Dim cleanValue As String = values(i).Trim()
                    values(i) = cleanValue
                    If Not String.IsNullOrEmpty(cleanValue) Then
                        If m_trimLeadingZeros Then
                            'This is to specifically handle mask checks on attributes where leading zeros are being added.
                            cleanValue = cleanValue.TrimStart("0"c)
                        End If
                        Dim d As Double = 0
                        If ConversionFunctions.TryConvertValueToDecimalValue(cleanValue, d) Then
                            m_numValues.Add(d)
                        ElseIf Not String.IsNullOrEmpty(cleanValue) Then
                            m_strValues.Add(cleanValue)
                        End If
                        ' Only non-empty entries are rewritten. Empty ones stay in place, so Join
                        ' keeps their colons and the empty-space check below can still see them.
                        values(i) = cleanValue
                    End If
                Next i
                m_value = Join(values, ":")
                ' Detects an empty alternative. Example: "1::3" joins back to "1::3", where "::"
                ' sits at index 1, so the flag is set and there are three alternatives. A "::" at
                ' index 0 is already caught by StartsWith.
                Select Case True
                    Case m_value.StartsWith(":", StringComparison.Ordinal)
                        m_valueContainsEmptySpace = True
                    Case m_value.EndsWith(":", StringComparison.Ordinal)
                        m_valueContainsEmptySpace = True
                    Case Else
                        m_valueContainsEmptySpace = (m_value.IndexOf("::") > 0)
                End Select
                m_valueContainsMultipleValues = (values.Length > 1)
            End If
        End Sub

        ''' <summary>
        ''' Uses the parent line when defaultToMainLine is set and a parent exists. Given a
        ''' location, it resolves a Mull line to its subline at that location, or moves a subline at
        ''' another position to the sibling at that location. It then reads the attribute by name,
        ''' and returns Nothing when the line item or its attribute collection is Nothing.
        ''' </summary>
        Protected Function FindAttribute(ByVal lineitem As Interfaces.Attributer.ILineItem, _
                                         ByVal defaultToMainLine As Boolean, ByVal attrLocation As String, _
                                         ByVal attrName As String) As Interfaces.Attributer.IAttribute
            If lineitem Is Nothing Then
                Return Nothing
            End If
            Dim tmpAttr As Interfaces.Attributer.IAttribute = Nothing
            Dim tmpLineItem As Interfaces.Attributer.ILineItem = Nothing

            If defaultToMainLine AndAlso lineitem.ParentLineItem IsNot Nothing Then
                tmpLineItem = lineitem.ParentLineItem
            Else
                tmpLineItem = lineitem
            End If
            If Not String.IsNullOrEmpty(attrLocation) Then
                If tmpLineItem.IsMull Then
                    tmpLineItem = DotPFunctions.GetLineItem(tmpLineItem, attrLocation)
                ElseIf tmpLineItem.IsMullSublineItem Then
                    If Not String.Equals(tmpLineItem.MullPosition, attrLocation, StringComparison.OrdinalIgnoreCase) Then
                        tmpLineItem = DotPFunctions.GetLineItem(tmpLineItem.ParentLineItem, attrLocation)
                    End If
                End If
            End If
            If tmpLineItem IsNot Nothing AndAlso tmpLineItem.MIDEVIOAttributes IsNot Nothing Then
                tmpAttr = tmpLineItem.MIDEVIOAttributes.Item(attrName)
            End If
            Return tmpAttr
        End Function

        Friend Overrides Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean
            Dim result As Boolean = False
            Dim askExists As Boolean = False

            'If the attribute is marked as an ask attribute, or the operator is neither equal nor not equal and the value holds exactly one number,
            'go to the token's number comparison logic, else go to the token's string comparison logic.
            If lineitem.IsAskForAttribute(m_name) Then
                ' An ask attribute always takes the numeric comparison path, whatever the operator
                ' is.
                askExists = True
            Else
                ' For a non-ask attribute, Equal and NotEqual always use the string path, and so
                ' does any operator with other than exactly one numeric alternative. Example: a
                ' greater-than token with the single value 10 compares numbers. The same token
                ' with "10:20" goes to the string path, which handles only Equal and NotEqual, so
                ' it yields False.
                Select Case True
                    Case m_oper = ComparisonFunctions.OperTypes.Equal
                    Case m_oper = ComparisonFunctions.OperTypes.NotEqual
                    Case m_numValues.Count <> 1
                    Case Else
                        askExists = True
                End Select
            End If
            If askExists Then
                Dim tokenValue As Double = Nothing
                ' The return value is ignored; the line item strategy sets 0 for a missing
                ' attribute, so a missing attribute and a zero look the same here.
                lineitem.TryGetDecimalValue(m_location, m_name, tokenValue)
                If m_valueContainsEmptySpace AndAlso m_numValues.Count = 0 Then
                    'easy case: a blank entry; will only be true if the value exist and is zero
                    result = ComparisonFunctions.CompareItems(tokenValue, m_oper, 0)
                ElseIf m_valueContainsEmptySpace AndAlso tokenValue = 0 Then
                    ' A blank alternative next to numbers counts as zero. So a zero value matches
                    ' only for equal, less-or-equal and greater-or-equal, and every other operator
                    ' gives False without checking the numbers.
                    result = (m_oper = ComparisonFunctions.OperTypes.GreaterThanOrEqualTo _
                           OrElse m_oper = ComparisonFunctions.OperTypes.LessThanOrEqualTo _
                           OrElse m_oper = ComparisonFunctions.OperTypes.Equal)
                ElseIf m_numValues.Count > 0 OrElse m_strValues.Count > 0 Then
                    Dim checkAgainst As List(Of Double) = m_numValues
                    If m_strValues.Count > 0 Then
                        ' Copies the list so that one evaluation's lookups never extend the cached
                        ' token's own m_numValues.
                        checkAgainst = New List(Of Double)(m_numValues)
                        For Each item As String In m_strValues
                            Dim currentValue As Double = 0
                            ' Each string alternative is read as another attribute's name, and its
                            ' numeric value joins the candidates; duplicate values are skipped.
                            If lineitem.TryGetDecimalValue(item, currentValue) Then
                                If Not checkAgainst.Contains(currentValue) Then
                                    checkAgainst.Add(currentValue)
                                End If
                            End If
                        Next item
                    End If
                    ' NotEqual must differ from every candidate, while other operators need only
                    ' one candidate to satisfy them. Example: less-than with candidates 10 and 20
                    ' and a value of 15 fails on 10, succeeds on 20, and so gives True.
                    If m_oper = ComparisonFunctions.OperTypes.NotEqual Then
                        result = True
                        For Each checkItem As Double In checkAgainst
                            If ComparisonFunctions.CompareItems(tokenValue, ComparisonFunctions.OperTypes.Equal, checkItem) Then
                                result = False
                                Exit For
                            End If
                        Next
                    Else
                        For Each checkItem As Double In checkAgainst
                            If ComparisonFunctions.CompareItems(tokenValue, m_oper, checkItem) Then
                                result = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Else
                'if we get here the attribute is not an ask and the token has a string to evaluate
                Select Case m_oper
                    ' Any other operator on this path leaves the result False.
                    Case ComparisonFunctions.OperTypes.Equal, ComparisonFunctions.OperTypes.NotEqual
                        'handle cases where string comparison with a string value and or possible empty space
                        Dim tokenValue As String = String.Empty
                        ' Leading zeros are trimmed from the attribute value under the same rule
                        ' as the mask alternatives.
                        lineitem.TryGetCharacterValue(m_location, m_name, tokenValue, m_trimLeadingZeros)
                        If String.IsNullOrEmpty(tokenValue) Then
                            ' A blank attribute matches only a mask with an empty alternative. For
                            ' NotEqual this is then negated, so a blank attribute against NotEqual
                            ' with an empty value gives False.
                            result = m_valueContainsEmptySpace
                        Else
                            If m_valueContainsMultipleValues Then
                                ' Tests the attribute value against the colon-separated
                                ' alternatives held in m_value.
                                result = ComparisonFunctions.ListContainsValue(m_value, ":"c, tokenValue, False)
                            Else
                                ' A single alternative is compared without regard to case against
                                ' the trimmed attribute value.
                                result = String.Equals(m_value, tokenValue.Trim(), StringComparison.OrdinalIgnoreCase)
                            End If
                        End If
                        If m_oper = ComparisonFunctions.OperTypes.NotEqual Then
                            result = Not result
                        End If
                End Select
            End If
            Return result
        End Function

    End Class

    'Used for any token that can't be parsed.
    Friend Class BooleanMaskTokenUnparsable
        Inherits BooleanMaskTokenBase

        Private m_errorText As String

        Public Sub New(ByVal token As String, ByVal errorText As String)
            MyBase.New(token)
            m_errorText = errorText
        End Sub

        Public ReadOnly Property ErrorText() As String
            Get
                Return m_errorText
            End Get
        End Property

        ''' <summary>
        ''' An unparsable token reports itself as invalid and never matches, so any mask that
        ''' contains it evaluates to False.
        ''' </summary>
        Public Overrides ReadOnly Property IsValid() As Boolean
            Get
                Return False
            End Get
        End Property

        Friend Overrides Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean
            Return False
        End Function

    End Class

End Namespace
