' Resolves attribute names of the form "LOCATION:NAME" to an IAttribute on a line item or on one
' of its located sibling sub-lines, then reads that attribute's value (GetChar, GetDec and the "2"
' variants) or writes it (SetAsk, SetAss, SetChar, SetDec, SetDec3, SetDef, SetFld). Every path
' starts with GetAttribute, which calls SplitAttrLocationAndName and then GetLineItem. Setters ask
' GetAttribute to create a missing attribute; getters never do. The setters differ mainly in the
' operator and MIDEVIOValueSetBy tag they pass to IAttribute.SetValue. Multi-pick attributes are
' written as one "NAME-VALUE" child per value set to "YES", and the SetMull* wrappers only build
' the "location:name" string. A separate pair of overloads reads values straight from a response
' string instead of a line item.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Attributer

''' <summary>
''' Holds only Shared members, so nothing here keeps state between calls apart from the logger.
''' </summary>
Public NotInheritable Class DotPFunctions

#Region "private shared defs"

    ''' <summary>
    ''' One logger shared by every method; each Catch block logs the call's arguments with the
    ''' exception before it rethrows or swallows it.
    ''' </summary>
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

#End Region

#Region "constructors"

    ''' <summary>
    ''' A Protected constructor on a NotInheritable class means no code outside the class can create
    ''' an instance; callers use the Shared methods directly.
    ''' </summary>
    Protected Sub New()

    End Sub

#End Region

#Region "GetAttribute by name"

    ''' <summary>
    ''' When the attribute has to be created, it is created as a ResponseStringOnlyAttribute unless
    ''' the multi-pick child rule in the full overload applies.
    ''' </summary>
    Public Shared Function GetAttribute(ByVal lineitem As ILineItem, ByVal attrName As String, ByVal createAttributeIfNotFound As Boolean) As IAttribute
        Return GetAttribute(lineitem, attrName, createAttributeIfNotFound, AttributeTypeValues.ResponseStringOnlyAttribute)
    End Function

    ''' <summary>
    ''' Returns the existing attribute, a newly created one when createAttributeIfNotFound is True,
    ''' or Nothing when the name is empty, the location does not resolve, or creation is off and the
    ''' name is absent. Exceptions are logged and rethrown.
    ''' </summary>
    Public Shared Function GetAttribute(ByVal lineitem As ILineItem, ByVal attrName As String, ByVal createAttributeIfNotFound As Boolean, ByVal newAttrType As AttributeTypeValues) As IAttribute
        Try
            Dim attr As IAttribute = Nothing
            Dim locationName As String = Nothing
            Dim name As String = Nothing

            ' An empty or Nothing name returns Nothing before any split or lookup, so the setters
            ' then log their "wasn't found" warning.
            If String.IsNullOrEmpty(attrName) Then
                Return Nothing
            End If

            ' Example: "L1:WIDTH" gives locationName "L1" and name "WIDTH". "L1:" leaves name
            ' empty and returns Nothing below.
            SplitAttrLocationAndName(attrName, locationName, name)
            If String.IsNullOrEmpty(name) Then
                Return Nothing
            End If

            ' An empty location returns lineitem itself. A location that matches no sub-line
            ' returns Nothing, so nothing is read or created.
            Dim attrLineItem As ILineItem = GetLineItem(lineitem, locationName)
            If (attrLineItem IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(name)) Then
                With attrLineItem.MIDEVIOAttributes
                    If Not .TryGetValue(name, attr) Then
                        If createAttributeIfNotFound Then
                            Dim attrTypeToUse As AttributeTypeValues = newAttrType
                            '   The original approach creates child attributes as ResponseStringOnly so they 
                            '   won't cause any problems.  We don't like that.  This piece of code will
                            '   create a child attribute with the correct type.
                            '   NOTE: We have no way of knowing at this time whether the attribute is single
                            '   or multi-pick.
                            If name.IndexOf("-"c) > 0 Then
                                ' Only a dash after the first character gets here. Example:
                                ' "COLOR-RED" splits into "COLOR" and "RED", while "A-B-C" gives
                                ' three parts and keeps newAttrType.
                                Dim parts() As String = name.Split("-"c)
                                Dim parentAttr As IAttribute = Nothing
                                ' Every condition must hold: exactly two non-empty parts, a parent
                                ' with the first part's name on the same line item, a parent of
                                ' type MultiPickAttribute, and an option on that parent keyed by
                                ' the second part. If any one fails, the caller's type is used.
                                If (parts.Length = 2) AndAlso (Not String.IsNullOrEmpty(parts(0))) AndAlso (Not String.IsNullOrEmpty(parts(1))) AndAlso (attrLineItem.MIDEVIOAttributes.TryGetValue(parts(0), parentAttr)) AndAlso (Attributer.AttributeTypeValues.MultiPickAttribute = parentAttr.AttributeTypeValue) AndAlso (parentAttr.MIDEVIOOptions.ContainsKey(parts(1))) Then
                                    attrTypeToUse = Attributer.AttributeTypeValues.MultiPickChildAttribute
                                End If
                            End If
                            ' The new attribute is added through the line item's own attribute
                            ' collection. Its single-value flag comes from
                            ' AttributeFunctions.IsSingleValueAttribute for the bare name.
                            attr = .CreateNonStandardAttribute(name, attrTypeToUse, AttributeFunctions.IsSingleValueAttribute(name))
                        End If
                    End If
                End With
            End If
            Return attr
        Catch ex As Exception
            ' Only the two arguments that describe the request are logged; the exception is
            ' rethrown unchanged.
            m_logger.ErrorException(String.Format("attrName={0}, createAttributeIfNotFound={1}", attrName, createAttributeIfNotFound), ex)
            Throw
        End Try
    End Function


#End Region

#Region "GetChar"

    ''' <summary>
    ''' Reads the formatted string and parses it with NumberStyles.Any and the standard culture.
    ''' Example: "12.5" gives 12.5, and "" or "abc" gives 0.
    ''' </summary>
    Public Shared Sub GetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Double)
        Dim tempAttributeValue As String = String.Empty
        GetChar(lineitem, attributeName, tempAttributeValue)
        attributeValue = 0 'Default to an invalid value
        ' TryParse's Boolean result is ignored, so an unparsable text and a real zero both come
        ' back as 0.
        Double.TryParse(tempAttributeValue, Globalization.NumberStyles.Any, ConversionFunctions.StandardCultureInfo, attributeValue)
    End Sub

    ''' <summary>
    ''' NumberStyles.Any allows a decimal point, but Integer.TryParse still fails on non-zero
    ''' fractional digits. "12.0" gives 12, while "12.5" fails and leaves 0.
    ''' </summary>
    Public Shared Sub GetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Integer)
        Dim tempAttributeValue As String = String.Empty
        GetChar(lineitem, attributeName, tempAttributeValue)
        attributeValue = 0 ' Default
        Integer.TryParse(tempAttributeValue, Globalization.NumberStyles.Any, ConversionFunctions.StandardCultureInfo, attributeValue)
    End Sub

    ''' <summary>
    ''' Looks up without creating the attribute. A missing attribute gives String.Empty, otherwise
    ''' its FormattedValue. Errors are logged and rethrown.
    ''' </summary>
    Public Shared Sub GetChar(ByVal lineItem As ILineItem, ByVal attributeName As String, ByRef attributeValue As String)
        Try
            Dim attr As IAttribute = GetAttribute(lineItem, attributeName, False)
            If attr Is Nothing Then
                attributeValue = String.Empty
            Else
                attributeValue = attr.FormattedValue
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}", attributeName, attributeValue), ex)
            Throw
        End Try
    End Sub
#End Region

#Region "GetChar2"

    ''' <summary>
    ''' Same parsing as the GetChar Double overload, but it reads through GetChar2, so the
    ''' hard-assigned fallback applies before parsing.
    ''' </summary>
    Public Shared Sub GetChar2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Double)
        Dim tempAttributeValue As String = String.Empty
        GetChar2(lineitem, attributeName, tempAttributeValue)
        attributeValue = 0 'Default to an invalid value
        Double.TryParse(tempAttributeValue, Globalization.NumberStyles.Any, ConversionFunctions.StandardCultureInfo, attributeValue)
    End Sub

    ''' <summary>
    ''' Integer parsing follows the same rules as the Integer GetChar overload: fractional digits
    ''' must be zero or the result is 0.
    ''' </summary>
    Public Shared Sub GetChar2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Integer)
        Dim tempAttributeValue As String = String.Empty
        GetChar2(lineitem, attributeName, tempAttributeValue)
        attributeValue = 0 ' Default
        Integer.TryParse(tempAttributeValue, Globalization.NumberStyles.Any, ConversionFunctions.StandardCultureInfo, attributeValue)
    End Sub

    ''' <summary>
    ''' Unlike GetChar, this logs and swallows exceptions. attributeValue keeps whatever was
    ''' assigned before the failure.
    ''' </summary>
    Public Shared Sub GetChar2(ByVal lineItem As ILineItem, ByVal attributeName As String, ByRef attributeValue As String)
        Try
            Dim attr As IAttribute = GetAttribute(lineItem, attributeName, False)
            If attr Is Nothing Then
                attributeValue = String.Empty
            Else
                ' GetChar repeats the lookup by name, so the attribute is resolved twice for the
                ' same location and name.
                GetChar(lineItem, attributeName, attributeValue)
                If String.IsNullOrEmpty(attributeValue) Then
                    ' An empty formatted value falls back to the first possible value found for
                    ' OperatorTypes.HardAssign, if any. If there is none, the empty string stays.
                    If attr.PossibleValues.Count > 0 Then
                        Dim attrValue As IAttributeValue = attr.PossibleValues.Find(OperatorTypes.HardAssign)
                        If attrValue IsNot Nothing Then attributeValue = attrValue.Value
                    End If
                End If
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}", attributeName, attributeValue), ex)
            'Do not rethrow the exception, I am unloading the Form
        End Try
    End Sub
#End Region

#Region "GetDec"

    ''' <summary>
    ''' Reads without rounding, then converts with CType. CType rounds to the nearest even integer,
    ''' so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Shared Sub GetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Integer)
        Dim tempAttributeValue As Double
        GetDec(lineitem, attributeName, tempAttributeValue, -1)
        ' CType raises an OverflowException for values outside the Integer range. The Double
        ' overload it calls does not catch that here.
        attributeValue = CType(tempAttributeValue, Integer)
    End Sub

    Public Shared Sub GetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Integer, ByVal digits As Integer)
        Dim tempAttributeValue As Double
        GetDec(lineitem, attributeName, tempAttributeValue, digits)
        attributeValue = CType(tempAttributeValue, Integer)
    End Sub

    ''' <summary>
    ''' The Double result is turned into text by the language's implicit Double-to-String
    ''' conversion, not by the StandardCultureInfo formatting the setters use.
    ''' </summary>
    Public Shared Sub GetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As String)
        Dim tempAttributeValue As Double
        GetDec(lineitem, attributeName, tempAttributeValue, -1)
        ' Example: a converted value of 0 gives "0", and a missing attribute also gives "0".
        attributeValue = tempAttributeValue
    End Sub

    Public Shared Sub GetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As String, ByVal digits As Integer)
        Dim tempAttributeValue As Double
        GetDec(lineitem, attributeName, tempAttributeValue, digits)
        attributeValue = tempAttributeValue
    End Sub

    ''' <summary>
    ''' A missing attribute gives 0 through the IAttribute overload. Any exception is logged and
    ''' turns the result into 0 instead of being rethrown.
    ''' </summary>
    Public Shared Sub GetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Double)
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, False)
            GetDec(attr, attributeValue, -1)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}", attributeName, attributeValue), ex)
            ' This runs after the log call, so the logged attributeValue is whatever was held at
            ' the moment of failure.
            attributeValue = 0
            'Do not rethrow the exception, I am unloading the Form
        End Try
    End Sub

    ''' <summary>
    ''' Same as the overload above, but it rounds to digits when digits is zero or more, and it also
    ''' logs digits.
    ''' </summary>
    Public Shared Sub GetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Double, ByVal digits As Integer)
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, False)
            GetDec(attr, attributeValue, digits)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, digits={2}", attributeName, attributeValue, digits), ex)
            attributeValue = 0
            'Do not rethrow the exception, I am unloading the Form
        End Try
    End Sub

    ''' <summary>
    ''' Passing -1 turns rounding off, so the attribute's converted value is returned as is.
    ''' </summary>
    Public Shared Sub GetDec(ByVal attr As IAttribute, ByRef value As Double)
        GetDec(attr, value, -1)
    End Sub

    ''' <summary>
    ''' Works on an attribute that has already been resolved, for callers that hold one. Nothing
    ''' gives 0.
    ''' </summary>
    Public Shared Sub GetDec(ByVal attr As IAttribute, ByRef value As Double, ByVal digits As Integer)
        If attr Is Nothing Then
            value = 0
        Else
            'Convert the value for use in the UI 
            value = attr.ConvertedValue

            'Round the value if necessary 
            If digits >= 0 Then
                ' Uses banker's rounding. Example: 0.125 with digits 2 gives 0.12, because the
                ' exact midpoint goes to the even digit.
                value = Math.Round(value, digits, MidpointRounding.ToEven)
            End If
        End If
    End Sub

#End Region

#Region "GetDec2"

    ''' <summary>
    ''' Like the Integer GetDec, but reads through GetDec2, so a zero converted value can be
    ''' replaced by the hard-assigned possible value before CType rounds to an integer.
    ''' </summary>
    Public Shared Sub GetDec2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Integer)
        Dim tempAttributeValue As Double
        GetDec2(lineitem, attributeName, tempAttributeValue, -1)
        attributeValue = CType(tempAttributeValue, Integer)
    End Sub

    Public Shared Sub GetDec2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Integer, ByVal digits As Integer)
        Dim tempAttributeValue As Double
        GetDec2(lineitem, attributeName, tempAttributeValue, digits)
        attributeValue = CType(tempAttributeValue, Integer)
    End Sub

    Public Shared Sub GetDec2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As String)
        Dim tempAttributeValue As Double
        GetDec2(lineitem, attributeName, tempAttributeValue, -1)
        attributeValue = tempAttributeValue
    End Sub

    Public Shared Sub GetDec2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As String, ByVal digits As Integer)
        Dim tempAttributeValue As Double
        GetDec2(lineitem, attributeName, tempAttributeValue, digits)
        attributeValue = tempAttributeValue
    End Sub

    ''' <summary>
    ''' Has no Try block of its own; exception handling happens in the digits overload it forwards
    ''' to.
    ''' </summary>
    Public Shared Sub GetDec2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Double)
        GetDec2(lineitem, attributeName, attributeValue, -1)
    End Sub

    ''' <summary>
    ''' Resolves without creating the attribute. Exceptions are logged and give 0 instead of being
    ''' rethrown.
    ''' </summary>
    Public Shared Sub GetDec2(ByVal lineitem As ILineItem, ByVal attributeName As String, ByRef attributeValue As Double, ByVal digits As Integer)
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, False)
            GetDec2(attr, attributeValue, digits)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}", attributeName, attributeValue), ex)
            attributeValue = 0
            'Do not rethrow the exception, I am unloading the Form
        End Try
    End Sub

    ''' <summary>
    ''' First reads ConvertedValue without rounding. Only a result of exactly 0 triggers the
    ''' hard-assigned fallback, so a genuine zero value is also replaced when a HardAssign possible
    ''' value exists.
    ''' </summary>
    Public Shared Sub GetDec2(ByVal attr As IAttribute, ByRef value As Double, ByVal digits As Integer)
        If attr Is Nothing Then
            value = 0
        Else
            ' The two-argument GetDec passes -1, so rounding happens only once, at the end of this
            ' method.
            GetDec(attr, value)
            If value = 0 Then
                If attr.PossibleValues.Count > 0 Then
                    Dim attrValue As IAttributeValue = attr.PossibleValues.Find(OperatorTypes.HardAssign)
                    If attrValue IsNot Nothing Then
                        ' The raw possible value is converted by ConversionFunctions. It is not
                        ' scaled the way ConvertedValue is, so it is divided by the factor next.
                        value = ConversionFunctions.ConvertValueToDecimalValue(attrValue.Value)
                        If attr.Factor <> 0 Then
                            ' A factor of 0 skips the division. Example: a hard-assigned value
                            ' "250" with factor 100 gives 2.5, and with factor 0 it stays 250.
                            value /= attr.Factor
                        End If
                    End If
                End If
            End If
            'Round the value if necessary
            If digits >= 0 Then
                value = Math.Round(value, digits, MidpointRounding.ToEven)
            End If
        End If
    End Sub

#End Region

#Region "GetLineItem and Location"

    ''' <summary>
    ''' Resolves a location against the line item's sub-lines by MullPosition, ignoring case. An
    ''' empty location returns the input line item, and a Nothing lineitem with a non-empty location
    ''' throws. The exception is logged and rethrown.
    ''' </summary>
    Public Shared Function GetLineItem(ByVal lineitem As ILineItem, ByVal location As String) As ILineItem
        Try
            If String.IsNullOrEmpty(location) Then Return lineitem
            ' When sub-lines exist, only they are searched. A miss returns Nothing and does not go
            ' on to the parent.
            If lineitem.MullSubLines IsNot Nothing Then
                For Each li As ILineItem In lineitem.MullSubLines
                    If String.Equals(location, li.MullPosition, StringComparison.OrdinalIgnoreCase) Then Return li
                Next
            ElseIf lineitem.ParentLineItem IsNot Nothing Then
                ' A line item without a sub-line list goes up one level and searches the parent's
                ' sub-lines. Example: from one sub-line, location "L2" finds its sibling "L2".
                Return GetLineItem(lineitem.ParentLineItem, location)
            End If
            ' Reached when no sub-line matches, or when the line item has neither a sub-line list
            ' nor a parent.
            Return Nothing
        Catch ex As Exception
            m_logger.ErrorException(String.Format("location={0}", location), ex)
            Throw
        End Try
    End Function

#End Region

#Region "SetAsk"

    ''' <summary>
    ''' NaN and infinities become 0 before formatting, so the stored text is always a finite number
    ''' in the standard culture.
    ''' </summary>
    Public Shared Sub SetAsk(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotpName As String = Nothing)
        ' Example: Double.NaN is stored as "0", and 1.5 is stored as "1.5" whatever the thread's
        ' culture is.
        If Double.IsNaN(attributeValue) OrElse Double.IsInfinity(attributeValue) Then attributeValue = 0
        SetAsk(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    Public Shared Sub SetAsk(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotpName As String = Nothing)
        SetAsk(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    Public Shared Sub SetAsk(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Single, Optional ByVal dotpName As String = Nothing)
        If Single.IsNaN(attributeValue) OrElse Single.IsInfinity(attributeValue) Then attributeValue = 0
        SetAsk(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    ''' <summary>
    ''' Creates the attribute if it is missing, then sets it with OperatorTypes.Equals, tagged
    ''' SetAsk at DotP precedence. It also records dotPName for the caller that set it.
    ''' </summary>
    Public Shared Sub SetAsk(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        Try
            ' With True, a Nothing result can only come from an empty name or a location that does
            ' not resolve, so the warning covers those cases.
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            attr.SetValue(attributeValue, OperatorTypes.Equals, MIDEVIOValueSetBy.SetAsk, PrecedenceTypes.DotP, dotPName)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "SetAss"

    ''' <summary>
    ''' Formats the number in the standard culture and forwards it to the String overload.
    ''' Multi-pick expansion in that overload then applies to this text as well.
    ''' </summary>
    Public Shared Sub SetAss(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotpName As String = Nothing)
        SetAss(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    Public Shared Sub SetAss(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotpName As String = Nothing)
        SetAss(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    ''' <summary>
    ''' Booleans are stored as the literal strings "YES" and "NO".
    ''' </summary>
    Public Shared Sub SetAss(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Boolean, Optional ByVal dotpName As String = Nothing)
        If attributeValue Then
            SetAss(lineitem, attributeName, "YES", dotpName)
        Else
            SetAss(lineitem, attributeName, "NO", dotpName)
        End If
    End Sub

    ''' <summary>
    ''' For a multi-pick attribute, each value becomes a child named "[location:]NAME-VALUE" that is
    ''' hard-assigned "YES". Any other attribute is hard-assigned the given string. Errors are
    ''' logged and rethrown.
    ''' </summary>
    Public Shared Sub SetAss(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            Dim attrType As AttributeTypeValues = attr.AttributeTypeValue

            ' The type comes from the attribute that was found or created. A multi-pick is never
            ' written directly; only its children are.
            If attrType = AttributeTypeValues.MultiPickAttribute Then
                ' First, create a list of values. This could be either simple values or comma-separated values
                Dim actualList As New List(Of String)
                If attributeValue.IndexOf(","c) <> -1 Then
                    ' Do not treat comma separated values as a list
                    actualList.Add(attributeValue)
                Else
                    actualList.AddRange(attributeValue.Split(","c))
                End If

                ' Now Iterate over each item and call both SetAss code for each item
                Dim value As String
                ' Each entry is trimmed, and an empty entry is skipped, so an empty attributeValue
                ' sets no child.
                For Each splitValue As String In actualList
                    value = Trim(splitValue)
                    If String.IsNullOrEmpty(value) Then Continue For

                    Dim fullName As String = GetLocationPrefix(attributeName) & attr.Name & "-" & value ' Can be [attrName]-[value]
                    ' The recursive call resolves "NAME-VALUE" on the located line item and ends
                    ' after one level. The child is not multi-pick, so it falls through to the
                    ' plain assignment branch.
                    SetAss(lineitem, fullName, "YES", dotPName) ' Piggy back on the next block of code by calling recursively
                Next

                Return
            Else
                ' OperatorTypes.HardAssign is what GetChar2 and GetDec2 later look for among the
                ' possible values when the formatted or converted value is empty or zero.
                attr.SetValue(attributeValue, OperatorTypes.HardAssign, MIDEVIOValueSetBy.SetAss, PrecedenceTypes.DotP, dotPName)
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "SetChar"

    ''' <summary>
    ''' Booleans become "YES" or "NO", so they follow the same multi-pick and plain paths as the
    ''' String overload.
    ''' </summary>
    Public Shared Sub SetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Boolean, Optional ByVal dotpName As String = Nothing)
        If attributeValue Then
            SetChar(lineitem, attributeName, "YES", dotpName)
        Else
            SetChar(lineitem, attributeName, "NO", dotpName)
        End If
    End Sub

    Public Shared Sub SetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotpName As String = Nothing)
        SetChar(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    Public Shared Sub SetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotpName As String = Nothing)
        SetChar(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotpName)
    End Sub

    ''' <summary>
    ''' Works like SetAss, but with OperatorTypes.Equals and the SetChar tag. It also skips a
    ''' multi-pick child name that is already taken by an attribute that is not a multi-pick child.
    ''' </summary>
    Public Shared Sub SetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            Dim attrType As AttributeTypeValues = attr.AttributeTypeValue

            ' For a multi-pick, the string is expanded into "NAME-VALUE" children. Each child is
            ' checked below before the recursive call sets it to "YES".
            If attrType = AttributeTypeValues.MultiPickAttribute Then
                ' First, create a list of values. This could be either simple values or comma-separated values
                Dim actualList As New List(Of String)
                If attributeValue.IndexOf(","c) <> -1 Then
                    ' Do not treat comma separated values as a list
                    actualList.Add(attributeValue)
                Else
                    actualList.AddRange(attributeValue.Split(","c))
                End If

                ' Now Iterate over each item and call both SetChar code for each item
                Dim value As String
                For Each splitValue As String In actualList
                    value = Trim(splitValue)
                    If String.IsNullOrEmpty(value) Then Continue For

                    Dim fullName As String = GetLocationPrefix(attributeName) & attr.Name & "-" & value ' Can be [attrName]-[value]

                    'Make sure our full name doesn't match an existing attribute
                    '   If it does, we will skip this one
                    Dim mayRun As Boolean = True
                    Dim tempAttr As IAttribute = GetAttribute(lineitem, fullName, False)
                    ' This check only looks at the line item the location resolves to. An existing attribute
                    ' with the full name that is not a multi-pick child is left untouched and
                    ' only a warning is logged. SetAss and SetDef expand multi-picks without
                    ' this check.
                    If tempAttr IsNot Nothing Then
                        If Not tempAttr.AttributeTypeValue = AttributeTypeValues.MultiPickChildAttribute Then
                            mayRun = False
                            m_logger.Warn("Could not set the value because there is an attribute with the same name that is not a multi-pick child attribute.  name={0}, attr-no={1}", tempAttr.Name, tempAttr.AttributeID)
                        End If
                    End If

                    If mayRun Then
                        SetChar(lineitem, fullName, "YES", dotPName) ' Piggy back on the next block of code by calling recursively
                    End If
                Next

                Return
            Else
                ' The plain path uses OperatorTypes.Equals, which is the same operator SetAsk
                ' uses, but the value is tagged MIDEVIOValueSetBy.SetChar.
                attr.SetValue(attributeValue, OperatorTypes.Equals, MIDEVIOValueSetBy.SetChar, PrecedenceTypes.DotP, dotPName)
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' ibFindOptionBySetCode is accepted only so older call sites still compile; the call forwards
    ''' without it.
    ''' </summary>
    <Obsolete("Required only to support catalogs built before 2012-08-04. Don't use in new code. BugzID:217610")>
    Public Shared Sub SetChar(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, ByVal dotPName As String, ByVal ibFindOptionBySetCode As Boolean)
        SetChar(lineitem, attributeName, attributeValue, dotPName)
    End Sub

#End Region

#Region "SetDec"

    ''' <summary>
    ''' Text that does not parse gives 0, which is then stored as a numeric value rather than as
    ''' text.
    ''' </summary>
    Public Shared Sub SetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal isAttributeValue As String, Optional ByVal dotpName As String = Nothing)
        Dim val As Double = 0
        Double.TryParse(isAttributeValue, Globalization.NumberStyles.Any, ConversionFunctions.StandardCultureInfo, val)
        SetDec(lineitem, attributeName, val, dotpName)
    End Sub

    ''' <summary>
    ''' Non-finite values become 0. The Double itself is passed to SetValue's numeric overload with
    ''' OperatorTypes.Equals and the SetDec tag.
    ''' </summary>
    Public Shared Sub SetDec(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotPName As String = Nothing)
        Try
            If Double.IsInfinity(attributeValue) OrElse Double.IsNaN(attributeValue) Then attributeValue = 0
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            ' Unlike SetDec3, the value is not turned into text here; how it is stored depends on
            ' that SetValue overload.
            attr.SetValue(attributeValue, OperatorTypes.Equals, MIDEVIOValueSetBy.SetDec, PrecedenceTypes.DotP, dotPName)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "SetDec3"

    ''' <summary>
    ''' Parses with NumberStyles.Any and the standard culture, defaulting to 0. Example: "1,250.5"
    ''' gives 1250.5.
    ''' </summary>
    Public Shared Sub SetDec3(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        Dim val As Double = 0
        Double.TryParse(attributeValue, Globalization.NumberStyles.Any, ConversionFunctions.StandardCultureInfo, val)
        SetDec3(lineitem, attributeName, val, dotPName)
    End Sub

    Public Shared Sub SetDec3(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotPName As String = Nothing)
        Try
            If Double.IsInfinity(attributeValue) OrElse Double.IsNaN(attributeValue) Then attributeValue = 0
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            ' Here the number goes to SetValue as standard-culture text tagged SetDec3, unlike
            ' SetDec, which passes the Double.
            attr.SetValue(attributeValue.ToString(ConversionFunctions.StandardCultureInfo), OperatorTypes.Equals, MIDEVIOValueSetBy.SetDec3, PrecedenceTypes.DotP, dotPName)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "SetDef"

    ''' <summary>
    ''' dotPName is required in these overloads, unlike most other setters; the SetMullDef wrappers
    ''' still pass Nothing by default.
    ''' </summary>
    Public Shared Sub SetDef(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Integer, ByVal dotPName As String)
        SetDef(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotPName)
    End Sub

    Public Shared Sub SetDef(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, ByVal dotPName As String)
        SetDef(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotPName)
    End Sub

    Public Shared Sub SetDef(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Boolean, ByVal dotPName As String)
        SetDef(lineitem, attributeName, If(attributeValue, "YES", "NO"), dotPName)
    End Sub

    ''' <summary>
    ''' Works like SetAss, but uses OperatorTypes.SoftAssign and the SetDef tag. Multi-pick values
    ''' expand into "NAME-VALUE" children set to "YES" without SetChar's check for an existing
    ''' attribute.
    ''' </summary>
    Public Shared Sub SetDef(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, ByVal dotPName As String)
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            Dim attrType As AttributeTypeValues = attr.AttributeTypeValue

            If attrType = AttributeTypeValues.MultiPickAttribute Then
                ' First, create a list of values. This could be either simple values or comma-separated values
                Dim actualList As New List(Of String)
                If attributeValue.IndexOf(","c) <> -1 Then
                    ' Do not treat comma separated values as a list
                    actualList.Add(attributeValue)
                Else
                    actualList.AddRange(attributeValue.Split(","c))
                End If

                ' Now Iterate over each item and call both SetDef code for each item
                Dim value As String
                For Each splitValue As String In actualList
                    value = Trim(splitValue)
                    If String.IsNullOrEmpty(value) Then Continue For

                    Dim fullName As String = GetLocationPrefix(attributeName) & attr.Name & "-" & value ' Can be [attrName]-[value]
                    SetDef(lineitem, fullName, "YES", dotPName) ' Piggy back on the next block of code by calling recursively
                Next

                Return
            Else
                ' SoftAssign is the only operator used by SetDef, which separates defaults from
                ' the hard assignments that SetAss makes.
                attr.SetValue(attributeValue, OperatorTypes.SoftAssign, MIDEVIOValueSetBy.SetDef, PrecedenceTypes.DotP, dotPName)
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "SetFld"

    ''' <summary>
    ''' Numbers are formatted in the standard culture before the String overload stores them as a
    ''' field value.
    ''' </summary>
    Public Shared Sub SetFld(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotPName As String = Nothing)
        SetFld(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotPName)
    End Sub

    Public Shared Sub SetFld(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotPName As String = Nothing)
        SetFld(lineitem, attributeName, attributeValue.ToString(ConversionFunctions.StandardCultureInfo), dotPName)
    End Sub

    Public Shared Sub SetFld(ByVal lineitem As ILineItem, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        Try
            ' A missing attribute is created as a FieldAttribute, not as the
            ' ResponseStringOnlyAttribute default the other setters get.
            Dim attr As IAttribute = GetAttribute(lineitem, attributeName, True, AttributeTypeValues.FieldAttribute)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attributeName)
                Return
            End If
            ' Convert.ToString of a String returns the same string, so the value goes to SetValue
            ' unchanged with OperatorTypes.FieldEquals.
            attr.SetValue(Convert.ToString(attributeValue, ConversionFunctions.StandardCultureInfo), OperatorTypes.FieldEquals, MIDEVIOValueSetBy.SetFld, PrecedenceTypes.DotP, dotPName)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("attributeName={0}, attributeValue={1}, dotpName={2}", attributeName, attributeValue, dotPName), ex)
            Throw
        End Try
    End Sub

    '   This was the original special version for bldr due to the caching needs of bldr
    '       we still need it in some way here since it was exposed in the public 
    '       functionality as 'SetValue'
    <Obsolete("Required only to support catalogs built before 2012-08-04. Don't use in new code. BugzID:217610")>
    Public Shared Sub SetValue(ByVal lineitem As ILineItem, ByVal attrName As String, ByVal attrValue As String, ByVal dotpName As String)
        ' Uses the two-argument SetValue, so no operator, set-by tag or precedence is passed from
        ' here.
        Try
            Dim attr As IAttribute = GetAttribute(lineitem, attrName, True)
            If attr Is Nothing Then
                m_logger.Warn("Attribute '{0}' wasn't found.", attrName)
                Return
            End If
            attr.SetValue(attrValue, dotpName)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("attrName={0}, attrValue={1}, dotpName={2}", attrName, attrValue, dotpName), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "SplitAttrLocationAndName"

    ''' <summary>
    ''' Splits at the first colon only, after trimming the whole input; the two parts are not
    ''' trimmed again. "A:B:C" gives location "A" and name "B:C", and "WIDTH" gives an empty
    ''' location.
    ''' </summary>
    Public Shared Sub SplitAttrLocationAndName(ByVal locationAndName As String, ByRef location As String, ByRef attrName As String)
        Try
            location = String.Empty
            attrName = Trim(locationAndName)
            ' A colon at position 0, as in ":WIDTH", gives an empty location, which GetLineItem
            ' treats as the line item itself.
            Dim index As Integer = attrName.IndexOf(":"c)
            If index >= 0 Then
                location = attrName.Substring(0, index)
                index += 1
                ' Example: for "L1:", the index moves from 2 to 3 and the length is 3, so
                ' Substring(3) gives an empty name.
                If index <= attrName.Length Then
                    attrName = attrName.Substring(index)
                Else
                    attrName = String.Empty
                End If
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("locationAndName={0}, location={1}, attrName={2}", locationAndName, location, attrName), ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds "LOCATION:" from a full name, so multi-pick child names are resolved on the same
    ''' located line item as their parent.
    ''' </summary>
    Private Shared Function GetLocationPrefix(ByVal locationAndName As String) As String
        Dim location As String = Nothing
        Dim name As String = Nothing
        SplitAttrLocationAndName(locationAndName, location, name)
        If String.IsNullOrEmpty(location) Then Return String.Empty
        Return location & ":"
    End Function

#End Region

#Region "ResponseString based"

#Region "GetChar RS"

    ''' <summary>
    ''' Reads a named value out of a response string through ResponseStringFunctions, without
    ''' touching any line item.
    ''' </summary>
    Public Shared Sub GetChar(ByVal responseString As String, ByVal name As String, ByRef value As String)
        value = ResponseStringFunctions.GetResponseStringValue(responseString, name)
    End Sub


#End Region

#Region "GetDec RS"
    ''' <summary>
    ''' Forwards with digits -1, so the value is scaled by the factor but not rounded.
    ''' </summary>
    Public Shared Sub GetDec(ByVal responseString As String, ByVal dataManager As IDataManager, ByVal generic As String, ByVal name As String, ByRef value As Double)
        GetDec(responseString, dataManager, generic, name, value, -1)
    End Sub

    ''' <summary>
    ''' Gets a specific value from a response string by the ask name
    ''' </summary>
    ''' <param name="responseString">The response string to parse</param>
    ''' <param name="dataManager">The datamanager that contains the lookup info</param>
    ''' <param name="genericName">The generic attribute (product line) for which this lookup is valid</param>
    ''' <param name="attributeName">The ask name to find the value of IN the response string</param>
    ''' <param name="value">Value if found; otherwise, 0</param>
    ''' <param name="digits">If non-negative, the value is rounded to this number of digits</param>
    ''' <remarks>WARNING! Only query more recent catalog (Dec 2012 and beyond)</remarks>
    Public Shared Sub GetDec(ByVal responseString As String, ByVal dataManager As IDataManager, ByVal genericName As String, ByVal attributeName As String, ByRef value As Double, ByVal digits As Integer)
        ' Starting at 0 means a missing, empty or unconvertible response value comes back as 0.
        value = 0
        Dim rsValue As String = ResponseStringFunctions.GetResponseStringValue(responseString, attributeName)
        If Not String.IsNullOrEmpty(rsValue) Then
            '   Determine the factor; if not available, then generic is probably bogus so use '*'
            Dim factor As Integer = 0

            ' The factor is looked up first for the given generic. If that fails, the master
            ' generic is tried, then the wildcard "*", and finally 1.
            If Not dataManager.TryGetAskAttributeFormatInfo(genericName, attributeName, Nothing, factor) Then
                '   See if there is a master generic and use its lookup info:
                Dim gen As Interfaces.Model.IGeneric = dataManager.GetGenericByName(genericName)
                ' A generic that is not found, or one without a master generic, short-circuits
                ' straight to the "*" lookup.
                If (gen Is Nothing) OrElse String.IsNullOrEmpty(gen.MasterGenericName) OrElse
                    (Not dataManager.TryGetAskAttributeFormatInfo(gen.MasterGenericName, attributeName, Nothing, factor)) Then
                    ' The default of 1 applies only when the "*" lookup also fails, so the value
                    ' is then used unscaled.
                    If Not dataManager.TryGetAskAttributeFormatInfo("*", attributeName, Nothing, factor) Then _
                        factor = 1
                End If
            End If

            Dim newValue As Double = 0
            ' Example: a response value "250" with factor 100 gives 2.5. If conversion fails, the
            ' earlier 0 remains.
            If ConversionFunctions.TryConvertValueToDecimalValue(rsValue, newValue) Then value = CType((newValue / factor), Double)

            'Round the value if necessary 
            If digits >= 0 Then value = Math.Round(value, digits, MidpointRounding.ToEven)
        End If
    End Sub

#End Region

#End Region

#Region "SetMullChar"

    ''' <summary>
    ''' Joins location and name with a colon and lets SetChar split them again. An empty location
    ''' gives ":NAME", which resolves to lineitem itself.
    ''' </summary>
    Public Shared Sub SetMullChar(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        SetChar(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullChar(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Boolean, Optional ByVal dotPName As String = Nothing)
        SetChar(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullChar(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotPName As String = Nothing)
        SetChar(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullChar(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotPName As String = Nothing)
        SetChar(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

#End Region

#Region "SetMullDef"

    ''' <summary>
    ''' Same joining as SetMullChar, but the result goes to SetDef, so the value is soft-assigned on
    ''' the located line item.
    ''' </summary>
    Public Shared Sub SetMullDef(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        SetDef(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullDef(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Boolean, Optional ByVal dotPName As String = Nothing)
        SetDef(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullDef(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotPName As String = Nothing)
        SetDef(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullDef(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotPName As String = Nothing)
        SetDef(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

#End Region

#Region "SetMullAss"

    ''' <summary>
    ''' Same joining as SetMullChar, but the result goes to SetAss, so the value is hard-assigned
    ''' and multi-pick values expand on the located line item.
    ''' </summary>
    Public Shared Sub SetMullAss(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As String, Optional ByVal dotPName As String = Nothing)
        SetAss(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullAss(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Boolean, Optional ByVal dotPName As String = Nothing)
        SetAss(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullAss(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Double, Optional ByVal dotPName As String = Nothing)
        SetAss(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

    Public Shared Sub SetMullAss(ByVal lineitem As ILineItem, ByVal location As String, ByVal attributeName As String, ByVal attributeValue As Integer, Optional ByVal dotPName As String = Nothing)
        SetAss(lineitem, location & ":" & attributeName, attributeValue, dotPName)
    End Sub

#End Region

End Class
