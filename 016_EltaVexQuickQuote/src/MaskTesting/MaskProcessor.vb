' Turns paired, comma-separated type and mask strings into parsed mask objects and tests them in
' order against a line item or a response string. It stops at the first mask that matches and
' reports that mask's type and text. Both kinds of input are wrapped in a
' MaskProcessorBaseStrategy, so masks evaluate the same way on either. Parsed masks are cached by
' type and then by text, and boolean tokens by text, all under SyncLock, so one instance can be
' shared and a repeated mask is parsed only once. Entries that fail to parse are logged and left
' out of the list.
Namespace MaskTesting
    Public NotInheritable Class MaskProcessor

        ''' <summary>
        ''' The outer key is the type letter, compared without regard to case. Each inner dictionary
        ''' uses the default comparer, so mask text is case-sensitive there.
        ''' </summary>
        Private m_maskCache As Collections.Generic.Dictionary(Of String, Collections.Generic.Dictionary(Of String, MaskBase))
        ''' <summary>
        ''' Keyed without regard to case, so tokens that differ only in letter case share one cached
        ''' token, built from whichever spelling arrived first.
        ''' </summary>
        Private m_maskTokenCache As Collections.Generic.Dictionary(Of String, BooleanMaskTokenBase)
        Private m_logger As NLog.Logger

        Public Sub New()
            m_maskCache = New Collections.Generic.Dictionary(Of String, System.Collections.Generic.Dictionary(Of String, MaskBase))(StringComparer.OrdinalIgnoreCase)
            m_maskTokenCache = New Collections.Generic.Dictionary(Of String, BooleanMaskTokenBase)(StringComparer.OrdinalIgnoreCase)
            m_logger = NLog.LogManager.GetCurrentClassLogger()
        End Sub

        ''' <summary>
        ''' E and F are boolean masks and M and N are pattern masks. Any other letter is Unknown,
        ''' and GetMaskList creates nothing for it.
        ''' </summary>
        Protected Shared Function GetMaskType(ByVal maskType As String) As MaskTypes
            Select Case True
                Case String.Equals("E", maskType, StringComparison.OrdinalIgnoreCase) _
                        OrElse String.Equals("F", maskType, StringComparison.OrdinalIgnoreCase)
                    Return MaskTypes.Boolean
                Case String.Equals("M", maskType, StringComparison.OrdinalIgnoreCase) _
                        OrElse String.Equals("N", maskType, StringComparison.OrdinalIgnoreCase)
                    Return MaskTypes.Pattern
                Case Else
                    Return MaskTypes.Unknown
            End Select
        End Function

        ''' <summary>
        ''' A mask is either one token or several tokens joined by single spaces around AND.
        ''' Example: "X AND Y" splits into three pieces, piece 1 is AND, and pieces 0 and 2 are
        ''' parsed. An even count, such as one caused by a doubled space, or any joiner other than
        ''' AND makes the result False, and GetMaskList then creates no mask.
        ''' </summary>
        Private Function TryParseBooleanMask(ByVal maskText As String, ByRef tokenList As List(Of BooleanMaskTokenBase)) As Boolean
            Dim tokensAreValid As Boolean = True
            tokenList = New List(Of BooleanMaskTokenBase)
            If maskText.IndexOf(" "c) < 0 Then
                Dim t1 As BooleanMaskTokenBase = Nothing
                If TryParseBooleanMaskToken(maskText, t1) Then
                    tokenList.Add(t1)
                    ' A token is added even when it is invalid, so the mask is kept but evaluates
                    ' to False.
                    If Not t1.IsValid Then
                        m_logger.Warn("Mask '{0}' is invalid.  The mask will evaluate to False.", maskText)
                    End If
                End If
            Else
                Dim rawTokens As String() = maskText.Split(" "c)
                Dim tokenCount As Integer = rawTokens.Length
                Dim rawToken As String
                If (0 = tokenCount Mod 2) Then
                    rawToken = "Unbalanced mask entries: " & maskText
                    m_logger.Warn(rawToken)
                    tokensAreValid = False
                Else
                    ' Every odd position must hold the joiner, compared without regard to case.
                    For i As Integer = 1 To (tokenCount - 1) Step 2
                        If Not String.Equals(rawTokens(i), "AND", StringComparison.OrdinalIgnoreCase) Then
                            tokensAreValid = False
                            Exit For
                        End If
                    Next i
                End If
                If tokensAreValid Then
                    For i As Integer = 0 To (tokenCount - 1) Step 2
                        rawToken = rawTokens(i)
                        Dim t As BooleanMaskTokenBase = Nothing
                        If TryParseBooleanMaskToken(rawToken, t) Then
                            tokenList.Add(t)
                            If Not t.IsValid Then
                                m_logger.Warn("Token '{0}' of mask '{1}' is invalid.  The mask will evaluate to false.", rawToken, maskText)
                            End If
                        End If
                    Next i
                End If
            End If
            Return tokensAreValid
        End Function

        ''' <summary>
        ''' Lookup and creation run under one lock, so two threads cannot add the same key. A token
        ''' that fails to parse is not cached, so it is parsed and logged again on every later call.
        ''' </summary>
        Private Function TryParseBooleanMaskToken(ByVal tokenText As String, ByRef token As BooleanMaskTokenBase) As Boolean
            token = Nothing
            SyncLock m_maskTokenCache
                If m_maskTokenCache.TryGetValue(tokenText, token) Then
                    Return True
                End If
                ' "*" and "!*" must match exactly, while "otherwise" matches in any case.
                If String.Equals("*", tokenText) OrElse String.Equals("otherwise", tokenText, StringComparison.OrdinalIgnoreCase) Then
                    'add as always true
                    token = New BooleanMaskTokenConstant(tokenText, True)
                ElseIf String.Equals("!*", tokenText) Then
                    'add as always false
                    token = New BooleanMaskTokenConstant(tokenText, False)
                Else
                    Dim name As String = String.Empty
                    Dim oper As String = String.Empty
                    Dim value As String = String.Empty
                    If Not ResponseStringFunctions.AttrPrs(tokenText, name, oper, value) Then
                        Dim msg As String = "The mask token could not be parsed: " & tokenText
                        m_logger.Warn(msg)
                    ElseIf String.IsNullOrEmpty(name) Then
                        Dim msg As String = "No attribute name specified in the mask token: " & tokenText
                        m_logger.Warn(msg)
                    ElseIf String.IsNullOrEmpty(oper) Then
                        Dim msg As String = "No operator specified in the mask token: " & tokenText
                        m_logger.Warn(msg)
                    Else
                        Dim operType As ComparisonFunctions.OperTypes = ComparisonFunctions.GetOperType(oper)
                        ' A TODAY name builds a date token parsed with the project's standard
                        ' culture; any other name builds a string token.
                        If String.Equals(name, "TODAY", StringComparison.OrdinalIgnoreCase) Then
                            Dim parsedDate As DateTime
                            If DateTime.TryParse(value, ConversionFunctions.StandardCultureInfo, System.Globalization.DateTimeStyles.None, parsedDate) Then
                                token = New BooleanMaskTokenDate(tokenText, operType, parsedDate)
                            Else
                                Dim msg As String = "The date in the mask token could not be parsed: " & tokenText
                                m_logger.Warn(msg)
                            End If
                        Else
                            token = New BooleanMaskTokenString(tokenText, name, operType, value)
                        End If
                    End If
                End If
                If token IsNot Nothing Then
                    m_maskTokenCache.Add(tokenText, token)
                    Return True
                End If
                Return False
            End SyncLock
        End Function

        ''' <summary>
        ''' Returns Nothing rather than an empty list when either string is null or empty; the
        ''' matching methods treat that as no match.
        ''' </summary>
        Public Function GetMaskList(ByVal types As String, ByVal masks As String) As List(Of MaskBase)
            If String.IsNullOrEmpty(types) Then
                Return Nothing
            End If
            If String.IsNullOrEmpty(masks) Then
                Return Nothing
            End If
            ' Commas always separate entries, so a mask text cannot itself contain a comma.
            Dim maskTexts As String() = masks.Split(CChar(","))
            Dim maskTypeTexts As String() = types.Split(CChar(","))
            Dim maskCount As Integer = maskTexts.Length
            ' Pairs are made by position, and on a count mismatch only the shorter number of pairs
            ' is used. Example: types "E,F,E" with masks "a,b" give two pairs.
            If maskTexts.Length <> maskTypeTexts.Length Then
                m_logger.Warn("The number of masks and the number of mask types don't match.  types={0}, masks={1}", types, masks)
                If maskCount > maskTypeTexts.Length Then
                    maskCount = maskTypeTexts.Length
                End If
            End If
            Dim result As New List(Of MaskBase)
            For i As Integer = 0 To maskCount - 1
                Dim maskText As String = Trim(maskTexts(i))
                Dim maskType As String = Trim(maskTypeTexts(i))
                ' Blank masks and masks without a type are skipped. The remaining entries keep
                ' their order, which decides which mask is reported as matched.
                If Not String.IsNullOrEmpty(maskText) Then
                    If String.IsNullOrEmpty(maskType) Then
                        Continue For
                    End If
                    Dim maskTextList As Collections.Generic.Dictionary(Of String, MaskBase) = Nothing
                    Dim mask As MaskBase = Nothing
                    ' Cache lookup and creation share one lock. Masks that fail to parse or have
                    ' an Unknown type are not cached, so they are tried again on each call.
                    SyncLock m_maskCache
                        If Not m_maskCache.TryGetValue(maskType, maskTextList) Then
                            maskTextList = New Collections.Generic.Dictionary(Of String, MaskBase)(5)
                            m_maskCache.Add(maskType, maskTextList)
                        End If
                        ' On a cache hit the cached mask is reused and nothing is parsed.
                        If maskTextList.TryGetValue(maskText, mask) Then
                        Else
                            Select Case GetMaskType(maskType)
                                Case MaskTypes.Boolean
                                    Dim tokens As List(Of BooleanMaskTokenBase) = Nothing
                                    If TryParseBooleanMask(maskText, tokens) Then
                                        mask = New BooleanMask(maskType, maskText, tokens)
                                    End If
                                Case MaskTypes.Pattern
                                    mask = New PatternMask(maskType, maskText)
                            End Select
                            If mask IsNot Nothing Then
                                maskTextList.Add(maskText, mask)
                            End If
                        End If

                    End SyncLock
                    If mask IsNot Nothing Then
                        result.Add(mask)
                    End If
                End If
            Next i
            Return result
        End Function

        Public Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskType As String, _
                ByVal maskText As String, ByRef matchedType As String, ByRef matchedMask As String, _
                ByVal defaultToMainLine As Boolean) As Boolean
            ' Parses the strings, or takes the masks from the cache, and then evaluates them
            ' against the line item.
            Dim maskList As List(Of MaskBase) = GetMaskList(maskType, maskText)
            Return MaskMatches(lineitem, maskList, matchedType, matchedMask, defaultToMainLine)
        End Function

        Public Function MaskMatches(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal maskList As List(Of MaskBase), ByRef matchedType As String, ByRef matchedMask As String, ByVal defaultToMainLine As Boolean) As Boolean
            ' The strategy keeps defaultToMainLine and reads attributes from the parent line when
            ' one exists.
            Dim ls As MaskProcessorBaseStrategy = New MaskProcessorLineItemStrategy(lineitem, defaultToMainLine)
            Return MaskMatches(ls, maskList, matchedType, matchedMask)
        End Function

        ''' <summary>
        ''' Masks are tried in list order and the first match wins. matchedType and matchedMask are
        ''' written only at that point, so on False they keep their incoming values. Nothing or an
        ''' empty list gives False.
        ''' </summary>
        Friend Function MaskMatches(ByVal lineitem As MaskProcessorBaseStrategy, ByVal maskList As List(Of MaskBase), ByRef matchedType As String, ByRef matchedMask As String) As Boolean
            If maskList IsNot Nothing AndAlso maskList.Count > 0 Then
                For Each mask As MaskBase In maskList
                    If mask.Matches(lineitem) Then
                        Select Case mask.Type
                            Case MaskTypes.Boolean
                                With DirectCast(mask, BooleanMask)
                                    matchedType = .OriginalType
                                    matchedMask = .OriginalMask
                                End With
                            Case MaskTypes.Pattern
                                With DirectCast(mask, PatternMask)
                                    matchedType = .OriginalType
                                    matchedMask = .OriginalMask
                                End With
                            ' Reached only for a mask whose type is neither Boolean nor Pattern.
                            Case Else
                                matchedType = "?"
                                matchedMask = "?"
                        End Select
                        Return True
                    End If
                Next mask
            End If
            Return False
        End Function


        Public Function MaskMatches(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal responseString As String, _
                ByVal maskType As String, ByVal maskText As String, ByRef matchedType As String, ByRef matchedMask As String) As Boolean
            Dim masks As List(Of MaskBase) = GetMaskList(maskType, maskText)
            Return MaskMatches(dataManager, responseString, masks, matchedType, matchedMask)
        End Function

        Public Function MaskMatches(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, _
                                    ByVal responseString As String, ByVal maskList As List(Of MaskBase), _
                                    ByRef matchedType As String, ByRef matchedMask As String) As Boolean
            ' Wraps the data manager and response string, so the same masks evaluate against a
            ' response string.
            Dim ls As MaskProcessorBaseStrategy = New MaskProcessorResponseStringStrategy(dataManager, responseString)
            Return MaskMatches(ls, maskList, matchedType, matchedMask)
        End Function

    End Class
End Namespace
