''' <summary>
''' Shared helpers for comma-separated "Name&lt;operator&gt;Value" strings. The private
''' constructor keeps the class from being instantiated.
''' </summary>
Public NotInheritable Class ResponseStringFunctions

    Private Sub New()
        'Prevent us from creating an instance of this class.
    End Sub

#Region " Original code from AttirbuteParsing.AttrPrs - processes attributes "

    ' The following two variables are used to process attribute code
    Private Shared ReadOnly ATTRPRS_OPER_LIST() As String = {"==", "?=", "|=", ">=", "<=", "<>", ":=", "=", ">", "<", ":-"}

    ''' <summary>
    ''' Splits around the first operator of ATTRPRS_OPER_LIST that occurs anywhere in the
    ''' string. List order, not position, decides which operator wins. "Qty&gt;=5" gives "Qty",
    ''' "&gt;=", "5". With no operator found it returns False and leaves the outputs unchanged.
    ''' </summary>
    Public Shared Function AttrPrs(ByVal isInpStr As String, ByRef osPcs1 As String, ByRef osPcs2 As String, ByRef osPcs3 As String) As Boolean

        ' 03-24-00  To comply with PG03 file standards
        ' 10-04-20  added :- as an operator. But it got ugly, see comments in ReadERD

        ' Initialize
        Dim bRetVal As Boolean = False

        ' Loop thru potential operators
        For Each Oper As String In ATTRPRS_OPER_LIST

            ' Search for operator
            Dim iPos As Integer = InStr(1, isInpStr, Oper, vbBinaryCompare)

            If 0 < iPos Then
                ' Found it!
                ' Assign all pieces to output parameters
                osPcs1 = Left(isInpStr, iPos - 1)
                ' Positions are 1-based, as with InStr and Mid. Mid without a length takes the
                ' rest of the string, so the value may contain further operators.
                osPcs2 = Mid(isInpStr, iPos, Oper.Length)
                osPcs3 = Mid(isInpStr, iPos + Oper.Length)
                bRetVal = True
                Exit For
            End If
        Next

        Return bRetVal
    End Function

#End Region

#Region " New code to collect responsestring values "

    ' 5/19/09  added ?= operator so PackageView is properly populated 
    '               && code's ResponseString may have a ?= in it.
    '               Also, added method to remove an attribute for the ResponseString
    '               (used to remove input attributes from the quote ResponseString)
    '               Current thinking is put a message in AlertMsgs explaining why we are removing it
    '               Being removed - load value into dictionary, remove attribute from response string

    Private Shared ReadOnly m_operatorList() As String =
        {
        ":=",
        ":-",
        "|=",
        "?=",
        "="
        }

    ''' <summary>
    ''' Finds the first entry named attributeName at or after startPos. Case is ignored, and a
    ''' match counts only at the start of the string or right after a comma. A name followed by
    ''' |, ? or : before "=" still matches, so "Qty|=5" is found for "Qty".
    ''' </summary>
    Private Shared Function TryFindAttribute(
         ByVal responseString As String,
         ByVal attributeName As String,
         ByVal startPos As Integer,
         ByRef nameStartPos As Integer,
         ByRef valueStartPos As Integer,
         ByRef valueEndPos As Integer) As Boolean
        ' Begin Declarations
        On Error GoTo ErrorHandler

        Const OPERATOR_CHARACTERS As String = "|?:"

        '  End Declarations
        ' Begin Code
        If String.IsNullOrEmpty(attributeName) OrElse String.IsNullOrEmpty(responseString) Then Return False
        ' The outputs are reset only after the null checks, so an early False leaves the
        ' caller's values untouched.
        nameStartPos = -1
        valueStartPos = -1
        valueEndPos = -1

        ' Any value other than -1 works here; it only makes sure the loop is entered.
        Dim sI As Integer = Integer.MaxValue

        While sI <> -1

            ' startPos moves one past each hit, so every pass advances, and the loop ends when
            ' IndexOf returns -1.
            sI = responseString.IndexOf(attributeName, startPos, StringComparison.OrdinalIgnoreCase)

            If sI = -1 Then Exit While
            'finding the index of the attributeName.  We specified a start position  
            startPos = sI + 1 ' our starting point for the next IndexOf call

            'We found a match for the string we are looking for, now lets make sure that
            'the previous character is a comma (or that we are at the start)

            If sI <> 0 AndAlso responseString.Chars(sI - 1) <> ","c Then
                Continue While
            End If

            'checking to make sure we find an equals sign.
            Dim equalIndex As Integer = responseString.IndexOf("="c, sI)
            ' If no "=" follows this point, no later entry has one either, so giving up here
            ' gives the same result as searching on.
            If equalIndex = -1 Then
                'We expect there to be an equals here. 
                Return False
            End If

            'Lets grab the string between the start of the name and the equals sign.
            Dim foundAttributeName As String = responseString.Substring(sI, equalIndex - sI)

            'the previous command can give us something like this "ProdNo|" so we will need to trim the characters from this string
            foundAttributeName = foundAttributeName.TrimEnd(OPERATOR_CHARACTERS.ToCharArray)

            'lets now test this string to see if it equals the attributeName.
            If Not String.Equals(foundAttributeName, attributeName, StringComparison.OrdinalIgnoreCase) Then
                ' Prefix hits land here, such as "ProdNo" when looking for "Prod". The trimmed
                ' name must equal attributeName exactly, ignoring case.
                Continue While
            End If
            'Next we need to find where the value ends, it can then end because there is another attribute, or because the responsestring runs out.


            Dim commaBeforeNextValue As Integer = responseString.IndexOf(","c, equalIndex)

            If commaBeforeNextValue = -1 Then 'we reached the end of the response string
                commaBeforeNextValue = responseString.Length
            End If


            nameStartPos = sI
            ' valueStartPos is the index of "=", not of the value's first character.
            ' valueEndPos is the comma after the value or the string length. For "A=1,Qty=5"
            ' and "Qty" this gives name 4, "=" 7, end 9.
            valueStartPos = equalIndex
            valueEndPos = commaBeforeNextValue

            Return True

        End While

        Return False
        '  End Code
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ResponseStringFunctions.TryFindAttribute(responseString,attributeName,startPos,nameStartPos,valueStartPos,valueEndPos)", New Object() {responseString, attributeName, startPos, nameStartPos, valueStartPos, valueEndPos}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ' 10/2/09 there is already phasing code in calulateprice
    ' this code can be removed when CP is tweaked to no longer produce the bad responsestring
    ' quick fix to add it here in time for release
    Public Shared Function RemoveAttribute(ByVal responseString As String, ByVal attributeName As String) As String
        ' Begin Declarations
        Dim valuePosition As AttributePosition
        ' End Declarations
        ' Begin Code
        On Error GoTo ErrorHandler
        ' An empty input gives String.Empty rather than Nothing.
        If String.IsNullOrEmpty(responseString) Then Return String.Empty
        If String.IsNullOrEmpty(attributeName) Then Return responseString

        Dim replaceString As String = responseString
        Dim lastPos As Integer = 0
        ' The structure starts at zero, so the first pass always runs. The loop ends through
        ' Exit While once no match is left, so every occurrence is removed.
        While valuePosition.NameStartPos <> -1
            If Not TryFindAttribute(replaceString, attributeName, lastPos, valuePosition.NameStartPos, valuePosition.ValueStartPos, valuePosition.ValueEndPos) Then Exit While
            ' to remove the attribute just get rid of the name and value
            ' except for the first attribute
            If valuePosition.NameStartPos = 0 Then
                ' just remove the first attributeValue
                If valuePosition.ValueEndPos >= replaceString.Length Then
                    replaceString = String.Empty
                Else
                    ' Drops the leading entry together with its trailing comma, so "A=1,B=2"
                    ' becomes "B=2".
                    replaceString = replaceString.Substring(valuePosition.ValueEndPos + 1)
                End If
            Else
                ' Cuts from the comma before the name up to, but not including, the comma
                ' after the value. Removing B from "A=1,B=2,C=3" (name at 4, end at 7) gives
                ' "A=1" & ",C=3". For the last entry the second piece is empty.
                replaceString = replaceString.Substring(0, valuePosition.NameStartPos - 1) & replaceString.Substring(valuePosition.ValueEndPos)
            End If

            ' Removal shifts the rest of the string back to where the match started, so the
            ' next search resumes there. The clamp keeps the start index within the string,
            ' since IndexOf throws when it passes the length.
            lastPos = Math.Min(valuePosition.NameStartPos, replaceString.Length)
        End While
        Return replaceString
        ' clean up if needed
        '  End Code 
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ResponseStringFunctions.RemoveAttribute(responseString,attributeName)", New Object() {responseString, attributeName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ' 1/26/17 added this more explicit function to make it easier to remember what we are getting 
    '         of course we only get value  from responsestring.
    '         renamed the responsString getvalue function appropriately
    Public Shared Function GetResponseStringValue(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal attributeName As String) As String
        ' Begin Declarations
        Dim strAttributeValue As String = String.Empty
        ' End Declarations
        ' Begin Code
        If lineitem IsNot Nothing AndAlso Not String.IsNullOrEmpty(attributeName) Then
            ' remember to check if ResponseStringValue is equal to Value or
            ' could it be stored in the attribute as well.

            Dim attr As Interfaces.Attributer.IAttribute = Nothing
            ' Reads the stored ResponseStringValue from MIDEVIOAttributes rather than parsing a
            ' string. A missing attribute gives an empty string.
            If lineitem.MIDEVIOAttributes.TryGetValue(attributeName, attr) Then
                strAttributeValue = attr.ResponseStringValue
            End If
        End If
        Return strAttributeValue

        ' clean up if needed
        '  End Code 
    End Function

    ''' <summary>
    ''' Also yields "0" when the attribute is missing, not only when its value is empty.
    ''' </summary>
    Public Shared Function GetResponseStringValue(ByVal responseString As String, ByVal attributeName As String, ByVal returnZeroIfBlank As Boolean) As String
        ' Begin Declarations
        Dim strAttributeValue As String = GetResponseStringValue(responseString, attributeName)
        ' End Declarations
        ' Begin Code
        If returnZeroIfBlank AndAlso String.IsNullOrEmpty(strAttributeValue) Then strAttributeValue = "0"
        Return strAttributeValue

        ' clean up if needed
        '  End Code 
    End Function

    Public Shared Function GetResponseStringValue(ByVal responseString As String, ByVal attributeName As String) As String
        ' Begin Declarations
        Dim result As String = String.Empty
        Dim valueLength As Integer
        Dim valuePosition As AttributePosition
        ' End Declarations
        ' Begin Code
        If String.IsNullOrEmpty(attributeName) OrElse String.IsNullOrEmpty(responseString) Then Return String.Empty

        If Not TryFindAttribute(responseString, attributeName, 0, valuePosition.NameStartPos, valuePosition.ValueStartPos, valuePosition.ValueEndPos) Then
            Return result
        End If

        ' "Qty=5" has "=" at 3 and its end at 5, giving length 1. An empty value such as
        ' "Qty=," gives 0 and an empty result. Because valueStartPos is the "=", "Qty|=5"
        ' still returns "5".
        valueLength = (valuePosition.ValueEndPos) - (valuePosition.ValueStartPos) - 1

        If 0 < valueLength AndAlso 0 < valuePosition.ValueStartPos AndAlso 0 < valuePosition.ValueEndPos Then
            result = responseString.Substring(valuePosition.ValueStartPos + 1, valueLength)
        End If

        Return result

        ' clean up if needed
        '  End Code 
    End Function

    ''' <summary>
    ''' Only the first matching entry is replaced, and its name and operator are kept, so
    ''' "Qty|=5" set to 7 becomes "Qty|=7". A new entry is appended with plain "=".
    ''' </summary>
    Public Shared Function SetResponseStringValue(ByVal responseString As String, ByVal attributeName As String, ByVal attributeValue As String) As String
        'Begin Declarations
        If String.IsNullOrEmpty(responseString) Then Return attributeName & "=" & attributeValue
        If String.IsNullOrEmpty(attributeName) Then Return responseString

        Dim result As String = responseString
        Dim nameStartPos As Integer
        Dim valueStartPos As Integer
        Dim valueEndPos As Integer
        'End Declarations
        'Begin Code
        If TryFindAttribute(responseString, attributeName, 0, nameStartPos, valueStartPos, valueEndPos) Then
            ' Replace all between valuePos.ValueStartPos and valuePos.ValueEndPos 
            ' with attributeValue
            result = _
                result.Substring(0, valueStartPos + 1) & _
                attributeValue & _
                result.Substring(valueEndPos)
        Else
            ' add the attribute value 
            result = responseString & "," & attributeName & "=" & attributeValue
        End If

        ' Removes commas from both ends of the result, including any that were already in the
        ' input.
        Return result.Trim(","c)
        'clean up if needed
        'End Code 
    End Function

    ''' <summary>
    ''' The two-character operators in m_operatorList come before "=". This makes "Color|=Red"
    ''' split as "Color", "|=", "Red" rather than "Color|", "=", "Red". On failure all three
    ''' outputs are cleared.
    ''' </summary>
    Private Shared Function TryParseResponseStringFragment(ByVal fragment As String, ByRef name As String, ByRef operand As String, ByRef value As String) As Boolean
        On Error GoTo ErrorHandler
        Dim position As Integer
        For Each oper As String In m_operatorList
            position = InStr(1, fragment, oper, vbBinaryCompare)
            If 0 < position Then
                ' Assign all pieces to output parameters
                name = Left(fragment, position - 1)
                operand = Mid(fragment, position, oper.Length)
                value = Mid(fragment, position + oper.Length)
                Return True
            End If
        Next
        name = String.Empty
        operand = String.Empty
        value = String.Empty
        Return False
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ResponseStringFunctions.TryParseResponseStringFragment(fragment,name,operand,value)", New Object() {fragment, name, operand, value}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Function ParseResponseString(ByVal responseString As String) As ResponseStringItemCollection
        ' Entries with an empty value are left out of the collection.
        Return ParseResponseString(responseString, False)
    End Function

    Public Shared Function ParseResponseString(
         ByVal responseString As String,
         ByVal allowZeroLengthValue As Boolean) As ResponseStringItemCollection
        ' Begin Declarations
        Const VALUE_SET_BY_IN_RESPONSE_STRING As String = "ValueSetBy"
        Dim intPart As Integer = 0
        ' End Declarations
        ' Begin Code
        On Error GoTo ErrorHandler
        ' An empty string returns Nothing, not an empty collection.
        If String.IsNullOrEmpty(responseString) Then Return Nothing
        ' Note: This function is shared by additional code which will handle
        '       situations where the packages have different approaches to 
        '       setting flags in the responks string
        Dim result As New ResponseStringItemCollection
        Dim i As Integer
        Dim j As Integer
        If Not String.IsNullOrEmpty(responseString) Then
            Dim strVsb_In As String = String.Empty
            Dim byaryVsb As Byte() = New Byte() {}
            ' This search ignores case and can match anywhere in the string, while the Replace
            ' calls below match case exactly.
            i = InStr(1, responseString, VALUE_SET_BY_IN_RESPONSE_STRING, vbTextCompare)
            If 0 < i Then
                j = InStr(i + 1, responseString, ",", vbBinaryCompare)
                If j <= 0 Then j = responseString.Length
                ' Takes everything from "ValueSetBy" through the comma after it.
                ' "A=1,ValueSetBy=BC,B=2" yields "ValueSetBy=BC,", and the Replace below
                ' leaves "A=1,B=2". With no later comma, j is the length and the piece runs to
                ' the end.
                strVsb_In = Mid(responseString, i, j - (i - 1))
                responseString = Replace(responseString, strVsb_In, "", 1, -1, vbBinaryCompare)
                ' Strips the "ValueSetBy=" prefix and any trailing comma, leaving one letter
                ' per entry, e.g. "BC".
                strVsb_In = Replace(strVsb_In, VALUE_SET_BY_IN_RESPONSE_STRING & "=", "", 1, -1, vbBinaryCompare).TrimEnd(","c)
                byaryVsb = System.Text.Encoding.ASCII.GetBytes(strVsb_In)
            End If

            Dim vParts() As String = responseString.Split(","c)
            Dim ResponseStringItem As ResponseStringItem = Nothing


            For x As Integer = 0 To vParts.Length - 1
                Dim vP As String = vParts(x)

                If Not String.IsNullOrEmpty(vP) Then
                    ' Parse out the vP into pieces
                    Dim vPName As String = String.Empty
                    Dim vPOper As String = String.Empty
                    Dim vPValu As String = String.Empty
                    If Not TryParseResponseStringFragment(vP, vPName, vPOper, vPValu) Then
                        Continue For
                    End If
                    Dim valueSetBy As Attributer.MIDEVIOValueSetBy = Attributer.MIDEVIOValueSetBy.None
                    If Not String.IsNullOrEmpty(strVsb_In) Then
                        If x < byaryVsb.Length Then
                            ' Each letter is an offset from "A", so "A" is 0, "B" is 1 and "C"
                            ' is 2. intPart counts only fragments that parsed, so skipped
                            ' parts use up no letter. intPart never exceeds x, so the x bound
                            ' also keeps this index in range.
                            valueSetBy = CType(byaryVsb(intPart) - AscW("A"), Attributer.MIDEVIOValueSetBy)
                            intPart += 1
                        End If
                    End If

                    ResponseStringItem = New ResponseStringItem(vPName, ConversionFunctions.GetOperatorType(vPOper), vPValu, valueSetBy)

                    ' Add to collection/dictionary that caller will use
                    If Not String.IsNullOrEmpty(ResponseStringItem.Value) OrElse allowZeroLengthValue Then
                        '11/3/09 testing for multiple items that will show on display
                        'if the first instance is not shown then set flag , field is equals to response string-then set flag to = operator
                        ' 10/15/2014 trying to track down 4310 look at file-
                        ' if there is a EqualsDisplay (|=) and an equals (=) of the same attribute in the ResponseString,' 
                        ' then the |= was set first and the = should win.
                        ' as noted in the comments below that ?= case has already been dealt with 
                        '(in the case that that source of the |= operator is a ?=).
                        ' 1) Look for attributes already in the Dictionary
                        ' 2) There are two cases we are trying to handle
                        ' 2a) an |= occurs before the = and now we want to make sure that = wins.
                        ' 2b) SetDec should overwrite the value of a previous attribute,  
                        ' The kludge is to check for an attribute of the same name in the Dictionary before adding it.
                        Dim preDef As ResponseStringItem = Nothing
                        ' The first entry of a name is added. A later entry with the same name
                        ' replaces the value only when it uses a plain = or was set by SetDec;
                        ' every other duplicate is dropped, so the first one wins. The stored item
                        ' keeps its own operand and ValueSetBy.
                        If Not result.TryGetValue(ResponseStringItem.Name, preDef) Then
                            If ResponseStringItem.Operand = Attributer.OperatorTypes.EqualsDisplay Then
                                'response string can have the equals assign value from another response string entry 
                                ' if the control is visible
                                ' so just fake the equal so the value will set - idon't want to pass the value into the new object command
                                ResponseStringItem.SetOperand(Attributer.OperatorTypes.Equals)
                            End If
                            result.Add(ResponseStringItem.Name, ResponseStringItem)
                        ElseIf ResponseStringItem.Operand = Attributer.OperatorTypes.Equals _
                            OrElse ResponseStringItem.ValueSetBy = Attributer.MIDEVIOValueSetBy.SetDec Then
                            preDef.SetValue(ResponseStringItem.Value)
                        End If
                    End If
                End If
            Next
        End If

        Return result

        ' clean up if needed
        ' End Code
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ResponseStringFunctions.ParseResponseStringItems(responseString,allowZeroLengthValue)", New Object() {responseString, allowZeroLengthValue}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Structure AttributePosition
        Public NameStartPos As Integer
        Public ValueStartPos As Integer
        Public ValueEndPos As Integer
    End Structure
End Class

''' <summary>
''' It is created and changed only through Friend members, so code outside this assembly sees it
''' as read-only.
''' </summary>
Public Class ResponseStringItem

    Friend Sub New(ByVal name As String, ByVal operand As String, ByVal value As String)
        Me.New(name, ConversionFunctions.GetOperatorType(operand), value, Attributer.MIDEVIOValueSetBy.None)
    End Sub
    Friend Sub New(ByVal name As String, ByVal operand As Attributer.OperatorTypes, ByVal value As String)
        Me.New(name, operand, value, Attributer.MIDEVIOValueSetBy.None)
    End Sub
    Friend Sub New(ByVal name As String, ByVal operand As String, ByVal value As String, ByVal valueSetBy As Attributer.MIDEVIOValueSetBy)
        Me.New(name, ConversionFunctions.GetOperatorType(operand), value, valueSetBy)
    End Sub
    Friend Sub New(ByVal name As String, ByVal operand As Attributer.OperatorTypes, ByVal value As String, ByVal valueSetBy As Attributer.MIDEVIOValueSetBy)
        m_name = name
        m_operand = operand
        m_value = value
        m_valueSetBy = valueSetBy
    End Sub

    Private m_name As String

    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property

    Private m_operand As Attributer.OperatorTypes

    Public ReadOnly Property Operand() As Attributer.OperatorTypes
        Get
            Return m_operand
        End Get
    End Property
    Friend Sub SetOperand(ByVal value As Attributer.OperatorTypes)
        m_operand = value
    End Sub

    Private m_value As String

    Public ReadOnly Property Value() As String
        Get
            Return m_value
        End Get
    End Property
    Friend Sub SetValue(ByVal value As String)
        m_value = value
    End Sub

    Private m_valueSetBy As Attributer.MIDEVIOValueSetBy

    Public ReadOnly Property ValueSetBy() As Attributer.MIDEVIOValueSetBy
        Get
            Return m_valueSetBy
        End Get
    End Property
End Class

Public Class ResponseStringItemCollection
    Inherits Collections.Generic.Dictionary(Of String, ResponseStringItem)

    Friend Sub New()
        ' Names are keys that ignore case, so "QTY" and "Qty" are the same attribute.
        MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub
    Protected Sub New(ByVal dictionary As IDictionary(Of String, ResponseStringItem))
        MyBase.New(dictionary, StringComparer.OrdinalIgnoreCase)
    End Sub
    ''' <summary>
    ''' Copies the dictionary but not the items. Both collections share the same
    ''' ResponseStringItem objects, so SetValue or SetOperand through one shows in the other.
    ''' </summary>
    Public Function Copy() As ResponseStringItemCollection
        Return New ResponseStringItemCollection(Me)
    End Function
End Class

#End Region
