' Provides shared string helpers: converting booleans to and from text, padding numeric customer
' and item keys to six digits, and splitting delimited text into lists and dictionaries that keep
' empty fields. It also finds whole elements in delimited lists by 1-based position, cuts text at
' the first null or line break, and word-wraps text to a width measured with a System.Drawing
' Graphics. The dictionary builders rely on the custom Split overloads rather than String.Split,
' so empty fields stay in place.
Option Compare Text

Imports System.Drawing

''' <summary>
''' This class holds routines which assist in managing strings such as removing
''' null ('\0') characters, splitting delimited lists and formatting keys.
''' </summary>
Public NotInheritable Class StringFunctions

    ' The attribute string separators are define as constants as they tend
    ' to be changed.  Being defined here means only one location to worry
    ' about if this has to be changed.
    ''' <summary>
    ''' Holds all the "white space" and tab separators allowed in an Attribute String.
    ''' </summary>
    Public Shared ReadOnly GetCharSeperators() As Char =
        {ControlChars.Tab,
         " "c,                                        ' ASCII 32
         ChrW(160),                                   ' Non-breaking SPACE
         ChrW(5760),                                  ' OGHAM SPACE MARK
         ChrW(6158),                                  ' MONGOLIAN VOWEL SEPARATOR
         ChrW(8192),                                  ' EN QUAD
         ChrW(8193),                                  ' EM QUAD
         ChrW(8194),                                  ' EN SPACE
         ChrW(8195),                                  ' EM SPACE
         ChrW(8196),                                  ' THREE-PER-EM SPACE
         ChrW(8197),                                  ' FOUR-PER-EM SPACE
         ChrW(8198),                                  ' SIX-PER-EM SPACE
         ChrW(8199),                                  ' FIGURE SPACE
         ChrW(8200),                                  ' PUNCTUATION SPACE
         ChrW(8201),                                  ' THIN SPACE
         ChrW(8202),                                  ' HAIR SPACE
         ChrW(8203),                                  ' ZERO Width SPACE
         ChrW(8239),                                  ' NARROW NO-BREAK SPACE
         ChrW(8287),                                  ' MEDIUM MATHEMATICAL SPACE
         ChrW(12288),                                 ' IDEOGRAPHIC SPACE
         ChrW(65279)}                                 ' ZERO WIDTH NO-BREAK SPACE

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Boolean.TryParse already accepts True or False in any letter case with surrounding white
    ''' space; any other text, including Nothing, empty, "1" or "yes", ends in the
    ''' InvalidCastException.
    ''' </summary>
    Public Shared Function BoolFromString(isInput As String) As Boolean
        Dim result As Boolean = False
        If Not Boolean.TryParse(isInput, result) Then
            If String.Equals(isInput, "True", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
            If String.Equals(isInput, "False", StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
            Throw New InvalidCastException("Value '" & isInput & "' cannot be converted to a Boolean type.")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Counts charToCount over the inclusive range startIndex..endIndex, so endIndex must be a
    ''' valid index. A single-position range counts as zero; for "a,b,c" over 0..3 with ',' the
    ''' commas at 1 and 3 give 2.
    ''' </summary>
    Friend Shared Function CountCharacterOccurrence(searchString As String, startIndex As Integer, endIndex As Integer, charToCount As Char) As Integer
        If String.IsNullOrEmpty(searchString) Then
            Return 0
        End If
        If charToCount = ControlChars.NullChar Then
            Return 0
        End If
        If startIndex >= searchString.Length Then
            Return 0
        End If
        If endIndex <= startIndex Then
            Return 0
        End If
        Dim count As Integer = 0
        For index As Integer = startIndex To endIndex
            If searchString(index) = charToCount Then
                count += 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Wraps each carriage-return separated paragraph so each emitted line measures narrower than
    ''' layoutArea.Width, joining lines with CrLf and counting them in linesReturned. Breaks fall
    ''' after a space or hyphen; a piece with no break that is still too wide is emitted whole.
    ''' </summary>
    Public Shared Function GetWrappedText(text As String, graphics As System.Drawing.Graphics, font As System.Drawing.Font, layoutArea As System.Drawing.SizeF, ByRef linesReturned As Integer) As String
        Dim lines() As String
        Dim breakPos As Integer
        Dim hyphenPos As Integer
        Dim spacePos As Integer
        Dim candidate As String
        Dim lastFit As String
        Dim result As String = String.Empty
        Dim line As String

        lines = text.Split(ControlChars.Cr)
        spacePos = 1
        hyphenPos = 1
        result = String.Empty
        linesReturned = 0

        For Each line In lines
            lastFit = String.Empty
            breakPos = 0
            While breakPos < Len(line)
                ' IndexOf is 0-based and breakPos is a 1-based length, so the search starts just
                ' past the previous break and the +1 makes a length that includes the break
                ' character. For "ab cd-ef" the candidates grow "ab ", "ab cd-", then the whole
                ' line.
                spacePos = line.IndexOf(" "c, breakPos) + 1
                hyphenPos = line.IndexOf("-"c, breakPos) + 1
                If spacePos > 0 AndAlso hyphenPos > 0 Then
                    ' The nearer break character wins; with neither left, the rest of the line is
                    ' the last candidate.
                    breakPos = ComparisonFunctions.IfElse((spacePos > hyphenPos), hyphenPos, spacePos)
                ElseIf spacePos > 0 Then
                    breakPos = spacePos
                ElseIf hyphenPos > 0 Then
                    breakPos = hyphenPos
                Else
                    breakPos = Len(line)
                End If

                candidate = Mid(line, 1, breakPos)
                ' A fitting candidate only extends lastFit; nothing is emitted until a longer
                ' candidate overflows or the paragraph ends.
                If graphics.MeasureString(Trim(candidate), font).Width < layoutArea.Width Then
                    lastFit = candidate
                ElseIf String.IsNullOrEmpty(lastFit) Then
                    ' Nothing fit yet, so the overflowing candidate becomes its own line and the
                    ' remainder is rescanned from its start.
                    result = result & Trim(candidate) & vbCrLf
                    linesReturned += 1
                    line = Trim(Mid(line, Len(candidate) + 1))
                    breakPos = 0
                Else
                    ' Emits the longest prefix that fit and restarts the scan on what follows it.
                    result = result & Trim(lastFit) & vbCrLf
                    linesReturned += 1
                    line = Trim(Mid(line, Len(lastFit) + 1))
                    lastFit = String.Empty
                    breakPos = 0
                End If
            End While

            ' Whatever still fit when the scan reached the end of the paragraph becomes its last
            ' line.
            If Not String.IsNullOrEmpty(lastFit) Then
                result = result & lastFit & vbCrLf
                linesReturned += 1
            End If
        Next

        Return result.Trim(" "c, ControlChars.Cr, ControlChars.Lf)
    End Function

    Public Shared Function RegularizeCustNo(customerNumber As String) As String
        If customerNumber Is Nothing Then
            Return String.Empty
        End If
        ' Numeric values shorter than six characters are left-padded with zeros, so "42" becomes
        ' "000042"; longer or non-numeric values pass through unchanged.
        If customerNumber.Length < 6 AndAlso IsNumeric(customerNumber) Then
            Return customerNumber.PadLeft(6, "0"c)
        End If
        Return customerNumber
    End Function

    Public Shared Function FormatItemKey(itemId As Integer) As String
        ' The "000000" format sets a minimum of six digits: 42 gives "000042" and 1234567 stays
        ' "1234567"; zero and negatives give an empty key.
        If itemId > 0 Then
            Return itemId.ToString("000000")
        End If
        Return String.Empty
    End Function

    Public Shared Function FormatItemKey(itemId As String) As String
        If itemId Is Nothing Then
            Return String.Empty
        End If
        If itemId.Length < 6 AndAlso IsNumeric(itemId) Then
            Return itemId.PadLeft(6, "0"c)
        End If
        Return itemId
    End Function

    Public Shared Function GetItemIdFromItemKey(itemKey As String) As Integer
        If String.IsNullOrEmpty(itemKey) Then
            Return -1
        End If
        ' Reverses the padding, so "000042" gives 42; empty or Nothing gives -1, and non-numeric
        ' text makes CInt throw InvalidCastException.
        Return CInt(itemKey)
    End Function

    Public Shared Function StringFromBool(bInput As Boolean) As String
        If bInput Then
            Return "True"
        End If
        Return "False"
    End Function

    ''' <summary>
    ''' An empty string counts as made of the character because the loop never finds a mismatch;
    ''' only Nothing returns False.
    ''' </summary>
    Public Shared Function StringIsComposedOfSingleCharacter(stringToTest As String, charToLookFor As Char) As Boolean
        Dim result As Boolean
        If stringToTest Is Nothing Then
            result = False
        Else
            result = True
            For index As Integer = 0 To stringToTest.Length - 1
                If stringToTest(index) <> charToLookFor Then
                    result = False
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    Public Shared Function StripNulls(isText As String) As String
        If String.IsNullOrEmpty(isText) Then
            Return isText
        End If
        Dim position As Integer = -1
        ' Finds the first NUL, line feed or carriage return and cuts the text just before it, so
        ' "abc" followed by a line break and more text gives "abc"; a terminator at index 0 gives
        ' an empty string.
        For index As Integer = 0 To isText.Length - 1
            Select Case isText(index)
                Case ControlChars.NullChar, ControlChars.Lf, ControlChars.Cr
                    position = index
                    Exit For
            End Select
        Next
        If position > 0 Then
            Return Mid(isText, 1, position)
        End If
        If position = 0 Then
            Return String.Empty
        End If
        Return isText
    End Function

    ''' <summary>
    ''' A 1-based, case-insensitive InStr search: TitanIndex("Alpha", "PH", 1) returns 3. A start
    ''' outside 1..source.Length, an empty input or no match all return 0.
    ''' </summary>
    Public Shared Function TitanIndex(source As String, target As String, starting As Integer) As Integer
        If String.IsNullOrEmpty(target) Then
            Return 0
        End If
        If String.IsNullOrEmpty(source) Then
            Return 0
        End If
        If starting > source.Length Then
            Return 0
        End If
        If starting < 1 Then
            Return 0
        End If
        Return InStr(starting, source, target, CompareMethod.Text)
    End Function

    ''' <summary>
    ''' Returns the 1-based element number of value in a delimited list, or 0 when absent, by
    ''' counting delimiters up to the match: in "red,Green,blue" the match for "green" at index 4
    ''' has one comma in 0..4, giving 2. A match at index 0 gives 1, since a zero-width range counts
    ''' nothing.
    ''' </summary>
    Public Shared Function TitanLookup(value As String, list As String, delimiter As Char) As Integer
        If String.IsNullOrEmpty(list) Then
            Return 0
        End If
        Dim position As Integer = -1
        ' An empty value means an empty element: a leading delimiter is element 1, then a trailing
        ' one is checked ("a,b," gives 3), then a doubled one ("a,,b" gives 2).
        If String.IsNullOrEmpty(value) Then
            If list.StartsWith(delimiter) Then
                Return 1
            End If
            If list.EndsWith(delimiter) Then
                position = list.Length - 1
            Else
                position = list.IndexOf(delimiter & delimiter)
                If position = -1 Then
                    Return 0
                End If
            End If
        ElseIf Not TryFindValuePositionInList(list, delimiter, value, position) Then
            Return 0
        End If
        Return CountCharacterOccurrence(list, 0, position, delimiter) + 1
    End Function

    ''' <summary>
    ''' Tries each case-insensitive occurrence of value, stepping one character past each hit, and
    ''' accepts the first one bounded by the list start or a delimiter before it and by the list end
    ''' or a delimiter after it. For "red" in "reddish,red", the hit at 0 is rejected by the
    ''' following 'd' and 8 is returned.
    ''' </summary>
    Private Shared Function TryFindValuePositionInList(list As String, delimiter As Char, value As String, ByRef position As Integer) As Boolean
        Dim searchStart As Integer = 0
        Dim foundIndex As Integer = Integer.MaxValue
        While foundIndex <> -1
            foundIndex = list.IndexOf(value, searchStart, StringComparison.OrdinalIgnoreCase)
            If foundIndex = -1 Then
                Exit While
            End If
            searchStart = foundIndex + 1
            Dim nextChar As Char
            Dim previousChar As Char = ControlChars.NullChar
            nextChar = ControlChars.NullChar
            If foundIndex <> 0 Then
                previousChar = list(foundIndex - 1)
            End If
            Dim afterIndex As Integer = foundIndex + value.Length
            If afterIndex < list.Length Then
                nextChar = list(afterIndex)
            End If
            If previousChar = ControlChars.NullChar OrElse previousChar = delimiter Then
                If nextChar = ControlChars.NullChar OrElse nextChar = delimiter Then
                    position = foundIndex
                    Return True
                End If
            End If
        End While
        position = -1
        Return False
    End Function

    ''' <summary>
    ''' Splits at the first dash only, so "COLOR-A-B" yields "COLOR" and "A-B"; without a dash the
    ''' outputs are left untouched.
    ''' </summary>
    Public Shared Function TrySplitMultiPickAttributeName(attrName As String, ByRef multiPickAttrName As String, ByRef multiPickSetCode As String) As Boolean
        If String.IsNullOrEmpty(attrName) Then
            Return False
        End If
        Dim dashIndex As Integer = attrName.IndexOf("-"c)
        If dashIndex = -1 Then
            Return False
        End If
        multiPickAttrName = attrName.Substring(0, dashIndex)
        multiPickSetCode = attrName.Substring(dashIndex + 1)
        Return True
    End Function

    ''' <summary>
    ''' Pairs keys and values by position, keeping empty fields. Mismatched counts return an empty
    ''' dictionary, and a repeated key makes Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Shared Function Split(keyData As String, valueData As String, keyDelimiter As String, valueDelimiter As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        If Not String.IsNullOrEmpty(keyData) AndAlso Not String.IsNullOrEmpty(valueData) Then
            Dim keys As List(Of String) = Split(keyData, keyDelimiter)
            Dim values As List(Of String) = Split(valueData, valueDelimiter)
            If keys.Count = values.Count Then
                For index As Integer = 0 To keys.Count - 1
                    If keys(index) IsNot Nothing Then
                        result.Add(keys(index), values(index))
                    Else
                        Throw New ArgumentException("The key for a dictionary cannot be null", "keylist")
                    End If
                Next
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Uses the first two pieces of each pair, so "a=b=c" stores a with value b. A pair without the
    ''' key-value delimiter, such as the empty piece after a trailing pair delimiter, makes
    ''' keyValue(1) throw ArgumentOutOfRangeException; repeated keys throw ArgumentException.
    ''' </summary>
    Public Shared Function Split(keyValuePairString As String, pairDelimiter As String, keyValuedelimiter As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        Dim pairs As List(Of String)
        Dim keyValue As List(Of String)
        Dim pair As String
        If Not String.IsNullOrEmpty(keyValuePairString) Then
            pairs = Split(keyValuePairString, pairDelimiter)
            For Each pair In pairs
                keyValue = Split(pair, keyValuedelimiter)
                result.Add(keyValue(0), keyValue(1))
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Splits each pair at the first key-value delimiter; pairs without it are skipped and
    ''' non-numeric values count as 0. Repeated keys are summed, so "A=1;A=2.5" gives A = 3.5.
    ''' </summary>
    Public Shared Function SplitToSingle(keyValuePairString As String, pairDelimiter As String, keyValueDelimiter As String) As Dictionary(Of String, Single)
        Dim result As New Dictionary(Of String, Single)
        Dim delimiterIndex As Integer
        Dim key As String
        Dim pairs As List(Of String)
        Dim amount As Single
        Dim valueText As String
        Dim pair As String
        If Not String.IsNullOrEmpty(keyValuePairString) Then
            pairs = Split(keyValuePairString, pairDelimiter)
            delimiterIndex = 0
            key = String.Empty
            valueText = String.Empty
            amount = 0
            For Each pair In pairs
                delimiterIndex = pair.IndexOf(keyValueDelimiter)
                If delimiterIndex > -1 Then
                    key = pair.Substring(0, delimiterIndex)
                    valueText = pair.Substring(delimiterIndex + keyValueDelimiter.Length)
                    If Not String.IsNullOrEmpty(valueText) AndAlso IsNumeric(valueText) Then
                        amount = CSng(valueText)
                    Else
                        amount = 0
                    End If
                    If Not result.ContainsKey(key) Then
                        result.Add(key, amount)
                    ElseIf key.StartsWith("Error", StringComparison.OrdinalIgnoreCase) Then
                        Dim suffix As Long = Now.Ticks
                        While result.ContainsKey(key & suffix)
                            suffix += 1
                        End While
                        result.Add(key & suffix, amount)
                    Else
                        result(key) += amount
                    End If
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Walks IndexOf hits and keeps every empty field: "a,,b" gives "a", "", "b"; a trailing
    ''' delimiter adds a final "" and a leading one a first "". dataString must not be Nothing.
    ''' </summary>
    Public Shared Function Split(dataString As String, delimiter As String) As List(Of String)
        Dim foundIndex As Integer
        Dim result As New List(Of String)
        Dim startIndex As Integer = 0
        foundIndex = 0
        While foundIndex >= 0
            foundIndex = dataString.IndexOf(delimiter, startIndex)
            ' A delimiter found exactly at the scan start marks an empty field.
            If startIndex = foundIndex Then
                result.Add(String.Empty)
            ElseIf foundIndex > 0 Then
                result.Add(dataString.Substring(startIndex, foundIndex - startIndex))
            Else
                result.Add(dataString.Substring(startIndex))
            End If
            startIndex = foundIndex + Math.Max(delimiter.Length, 1)
        End While
        Return result
    End Function

    ''' <summary>
    ''' The same field-preserving split, searching for a single character and stepping exactly one
    ''' past it.
    ''' </summary>
    Public Shared Function Split(dataString As String, delimiter As Char) As List(Of String)
        Dim foundIndex As Integer
        Dim result As New List(Of String)
        Dim startIndex As Integer = 0
        foundIndex = 0
        While foundIndex >= 0
            foundIndex = dataString.IndexOf(delimiter, startIndex)
            If startIndex = foundIndex Then
                result.Add(String.Empty)
            ElseIf foundIndex > 0 Then
                result.Add(dataString.Substring(startIndex, foundIndex - startIndex))
            Else
                result.Add(dataString.Substring(startIndex))
            End If
            startIndex = foundIndex + 1
        End While
        Return result
    End Function

    ''' <summary>
    ''' Searches backward from just before startIndex, so startIndex is exclusive and may equal
    ''' str.Length: IndexOfRev("a.b.c", 5, "."c) checks index 4, then returns 3. Empty text, a NUL
    ''' character or a startIndex of 0 or less give -1.
    ''' </summary>
    Public Shared Function IndexOfRev(str As String, startIndex As Integer, charToFind As Char) As Integer
        If String.IsNullOrEmpty(str) Then
            Return -1
        End If
        If startIndex <= 0 Then
            Return -1
        End If
        If charToFind = ControlChars.NullChar Then
            Return -1
        End If
        For index As Integer = startIndex - 1 To 0 Step -1
            If charToFind = str(index) Then
                Return index
            End If
        Next
        Return -1
    End Function

End Class
