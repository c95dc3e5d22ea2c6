Imports System.Text.RegularExpressions

''' <summary>
''' General purpose, comparison functions that are widely used and lacked consistent naming (Case) or usage among multiple projects.
''' </summary>
Public Module ComparisonFunctions

  ''' <summary>
  ''' GetOperType maps the operator strings onto these values, with "|=" mapping to Equal.
  ''' </summary>
  Public Enum OperTypes
    Equal = 0
    NotEqual = 1
    GreaterThan = 2
    LessThan = 3
    GreaterThanOrEqualTo = 4
    LessThanOrEqualTo = 5
    IsEqualTo = Equal
    ' Further names that the other parts use.
    OpEqual = Equal
    NotEqualTo = NotEqual
  End Enum

  ''' <summary>
  ''' Returns a comparison insensitive check of whether a Value exists within a particular List, based on a delimited Delimiter character. For example: List="this,is,a,test" value="is" returns true
  ''' </summary>
  Function Can_Do(ByVal list As String, ByVal value As String) As Boolean
    ' Uses a comma delimiter with pattern matching on, so any '*' or '.' in the list switches to
    ' the wildcard and exclusion rules.
    Can_Do = ListContainsValue(list, ","c, value, True)
  End Function

  ''' <summary>
  ''' Matches whole items case-insensitively. An empty list matches only an empty value. An empty
  ''' value matches only when the list holds an empty item.
  ''' </summary>
  Public Function ListContainsValue(ByVal list As String, ByVal delimiter As Char, ByVal value As String, ByVal checkForPatternMatching As Boolean) As Boolean
    If String.IsNullOrEmpty(list) Then
      Return String.IsNullOrEmpty(value)
    End If

    If String.IsNullOrEmpty(value) Then
      ' An empty item exists when the list starts or ends with the delimiter or has two delimiters
      ' in a row. For example, "a,,b" gives True and "a,b" gives False.
      If list(0) <> delimiter AndAlso list(list.Length - 1) <> delimiter AndAlso InStr(1, list, CStr(delimiter) & CStr(delimiter), CompareMethod.Binary) = 0 Then
        Return False
      End If

      Return True
    End If

    If checkForPatternMatching Then
      ' A single '*' or '.' anywhere in the list sends every item through pattern matching, not
      ' just the item that holds it.
      If list.IndexOf("*"c) <> -1 OrElse list.IndexOf("."c) <> -1 Then
        Return ListContainsValuesWithPatternMatching(list, delimiter, value)
      End If
    End If

    Dim lFound = False
    Dim List_Length = Len(list)
    Dim Value_Length = Len(value)
    Dim ListMark = 1

    Do
      ' InStr is 1-based, and CompareMethod.Text makes the search case-insensitive.
      Dim posOfValueInList As Integer = InStr(ListMark, list, value, CompareMethod.Text)
      If posOfValueInList < 1 Then
        Exit Do
      End If

      ' The next search resumes after this hit, so hits inside a longer item are passed over. For
      ' example, list "this,is" with value "is" first hits inside "this" at 3, then at 6, which is
      ' bounded and matches.
      ListMark = posOfValueInList + Value_Length
      ' Converts the index to 0-based for the character indexer used below.
      posOfValueInList = posOfValueInList - 1

      ' The hit must start the list or follow a delimiter.
      If posOfValueInList = 0 OrElse list(posOfValueInList - 1) = delimiter Then
        ' The hit must also end the list or be followed by a delimiter.
        If posOfValueInList + Value_Length >= List_Length OrElse list(posOfValueInList + Value_Length) = delimiter Then
          lFound = True
        End If
      End If
    Loop While Not lFound

    Return lFound
  End Function

  ''' <summary>
  ''' Walks the delimited items in order and returns on the first one that matches. A leading '!'
  ''' marks an exclusion and is skipped before matching. '.' consumes one value character, and '*'
  ''' skips ahead to the next literal character.
  ''' </summary>
  Private Function TryFindValueInList(ByVal list As String, ByVal delimiter As Char, ByVal value As String, ByRef isPreceededByExclamation As Boolean) As Boolean
    isPreceededByExclamation = False
    Dim listStart = 0
    Dim listEnd = 0
    Dim valueIsEmptyString = String.IsNullOrEmpty(value)

    Do While listStart < list.Length
      listEnd = list.IndexOf(delimiter, listStart)
      Dim isValueInList = False

      If listEnd = -1 Then
        If list.Length > listStart AndAlso list(listStart) = "!"c Then
          isValueInList = True
          listStart = listStart + 1
        End If

        listEnd = list.Length
      ElseIf listEnd <> 0 AndAlso list.Length > listStart AndAlso list(listStart) = "!"c Then
        isValueInList = True
        listStart = listStart + 1
      End If

      ' An empty item matches only an empty value.
      If listStart = listEnd Then
        If valueIsEmptyString Then
          Return True
        End If
      Else
        Dim isMatch = True
        Dim currentChar As Char
        Dim currentIndex = 0
        Dim hasWildcard = False

        For i = listStart To listEnd - 1
          currentChar = list(i)

          Select Case True
            Case currentChar.Equals("."c)
            Case currentChar.Equals("*"c)
              ' Any '*' turns off the full-length check below, so a trailing '*' accepts whatever
              ' rest of the value remains.
              hasWildcard = True

              If i < listEnd - 1 Then
                ' A '*' followed by another character searches forward in the value for that
                ' character, ignoring case.
                Dim nextChar = Char.ToLower(list(i + 1))
                Dim fCharFound = False

                For j = currentIndex To value.Length - 1
                  Dim currentValueChar = Char.ToLower(value(j))

                  If nextChar.Equals(currentValueChar) Then
                    fCharFound = True
                    ' The index is set one short because it is incremented below, so the next
                    ' pattern character is compared at j. For example, item "*c" against "abc"
                    ' finds 'c' at 2.
                    currentIndex = j - 1
                    Exit For
                  End If
                Next

                If Not fCharFound Then
                  isMatch = False
                  Exit For
                End If
              End If
            Case Else
              If Not Char.ToLower(currentChar).Equals(Char.ToLower(value(currentIndex))) Then
                isMatch = False
                Exit For
              End If
          End Select

          currentIndex += 1

          ' Once the value is used up, the item still matches only if this was its last character
          ' or only a trailing '*' remains. That lets "ab*" match "ab".
          If currentIndex >= value.Length Then
            Select Case True
              Case i = listEnd - 2 AndAlso list(i + 1) = "*"c
                Exit For
              Case i = listEnd - 1
                Exit For
              Case Else
                isMatch = False
                Exit For
            End Select
          End If
        Next

        ' Without a wildcard, the value must be fully consumed, so item "ab" does not match "abc".
        If isMatch AndAlso Not hasWildcard AndAlso currentIndex < value.Length Then
          isMatch = False
        End If

        If isMatch Then
          ' The exclusion flag is reported only for the item that matched. Because the first match
          ' wins, list order decides between an inclusion and an exclusion.
          isPreceededByExclamation = isValueInList
          Return True
        End If
      End If

      listStart = listEnd + 1
    Loop

    Return False
  End Function

  ''' <summary>
  ''' Returns a comparison insensitive check of whether a Value exists within a particular List, based on a delimited "," separator.
  ''' List Examples:
  '''       "this,is,a,test"             Checking for "this" or "is" returns true
  '''       "*"                          Checking for anything returns true
  ''' Value
  '''       Examples:
  '''         "this is a test"           List of "this,is *",  "*this is a test* " differs in that the trailing space will not match anything
  '''         "*this is a test*"         List of "this,is *,*this is a test*" differs in that spaces "this is a test" will match anything
  ''' </summary>
  Function Can_Do2(ByVal list As String, ByVal value As String) As Boolean
    ' Unlike Can_Do, an empty list always returns False here, even for an empty value.
    Return ListContainsValuesWithPatternMatching(list, ","c, value)
  End Function

  ''' <summary>
  ''' Only the first item is checked for the catch-all forms. "*" matches everything, including an
  ''' empty value, and "!*" rejects everything. Both are checked before the per-item search.
  ''' </summary>
  Public Function ListContainsValuesWithPatternMatching(ByVal list As String, ByVal delimiter As Char, ByVal value As String) As Boolean
    If String.IsNullOrEmpty(list) Then
      Return False
    End If

    If String.Equals(list, "*", StringComparison.Ordinal) Then
      Return True
    End If

    If list.StartsWith("*" & delimiter, StringComparison.Ordinal) Then
      Return True
    End If

    If String.Equals(list, "!*", StringComparison.Ordinal) Then
      Return False
    End If

    If list.StartsWith("!*" & delimiter, StringComparison.Ordinal) Then
      Return False
    End If

    ' Uses the same empty-item rule as ListContainsValue.
    If String.IsNullOrEmpty(value) Then
      If list(0) <> delimiter AndAlso list(list.Length - 1) <> delimiter AndAlso InStr(1, list, CStr(delimiter) & CStr(delimiter), CompareMethod.Binary) = 0 Then
        Return False
      End If

      Return True
    End If

    Dim isPreceededByExclamation = False

    If TryFindValueInList(list, delimiter, value, isPreceededByExclamation) Then
      ' A match on an item that begins with '!' means the value is excluded.
      Return Not isPreceededByExclamation
    Else
      ' If no item matched and the list holds a '.', each item is then tried as a regular
      ' expression.
      Return list.IndexOf("."c) > -1 AndAlso Can_Do3(list, value, delimiter)
    End If
  End Function

  ''' <summary>
  ''' Each non-empty item between delimiters (commas unless another is given) is used unescaped
  ''' as a regular expression, so characters such as '.', '+' and '(' keep their regex meaning. A
  ''' malformed item makes Regex throw ArgumentException.
  ''' </summary>
  Function Can_Do3(ByVal list As String, ByVal value As String, Optional ByVal delimiter As Char = ","c) As Boolean
    'Empty or null lists are not valid.
    If String.IsNullOrEmpty(list) OrElse String.IsNullOrEmpty(value) Then
      Can_Do3 = False
      Exit Function
    End If

    Dim Item As String
    Dim Items() As String = list.Split(delimiter)

    For Each Item In Items
      If String.IsNullOrEmpty(Item) Then
        Continue For
      End If

      ' The anchors force a whole-value match, so "a.c" matches "ABC" but not "xabc".
      If Regex.IsMatch(value, "^" & Item & "$", RegexOptions.IgnoreCase) Then
        Return True
      End If
    Next

    Return False
  End Function

  ''' <summary>
  ''' Date.Compare looks only at ticks and ignores Kind. An unrecognised operator falls out of the
  ''' Select and returns False.
  ''' </summary>
  Function CompareDates(ByVal idtLeftSide As Date, ByVal isOperator As String, ByVal idtRightSide As Date) As Boolean
    Select Case True
      Case String.Equals(">", isOperator, StringComparison.Ordinal)
        Return Date.Compare(idtLeftSide, idtRightSide) > 0
      Case String.Equals("<", isOperator, StringComparison.Ordinal)
        Return Date.Compare(idtLeftSide, idtRightSide) < 0
      Case String.Equals(">=", isOperator, StringComparison.Ordinal)
        Return Date.Compare(idtLeftSide, idtRightSide) >= 0
      Case String.Equals("<=", isOperator, StringComparison.Ordinal)
        Return Date.Compare(idtLeftSide, idtRightSide) <= 0
      Case String.Equals("=", isOperator, StringComparison.Ordinal), String.Equals("|=", isOperator, StringComparison.Ordinal)
        Return (Date.Compare(idtLeftSide, idtRightSide) = 0)
      Case String.Equals("<>", isOperator, StringComparison.Ordinal)
        Return (Date.Compare(idtLeftSide, idtRightSide) <> 0)
    End Select
  End Function

  ''' <summary>
  '''   Compares two <see cref="System.IComparable">System.IComparable</see>. 
  '''     item and the oper
  ''' </summary>
  Public Function CompareItems(Of T As IComparable)(ByVal leftSide As T, ByVal oper As OperTypes, ByVal rightSide As T) As Boolean
    ' CompareTo is called on leftSide, so it must not be Nothing when T is a reference type.
    Select Case oper
      Case OperTypes.GreaterThan
        Return leftSide.CompareTo(rightSide) > 0
      Case OperTypes.LessThan
        Return leftSide.CompareTo(rightSide) < 0
      Case OperTypes.GreaterThanOrEqualTo
        Return leftSide.CompareTo(rightSide) >= 0
      Case OperTypes.LessThanOrEqualTo
        Return leftSide.CompareTo(rightSide) <= 0
      Case OperTypes.Equal
        Return leftSide.CompareTo(rightSide) = 0
      Case OperTypes.NotEqual
        Return leftSide.CompareTo(rightSide) <> 0
      Case Else
        Return False
    End Select
  End Function

  ''' <summary>
  '''   Compares two <see cref="System.IComparable">System.IComparable</see>. 
  '''     Accepts a string for oper.
  ''' </summary>
  Public Function CompareItems(Of T As IComparable)(ByVal leftSide As T, ByVal oper As String, ByVal rightSide As T) As Boolean
    ' An operator string not listed here returns False.
    Select Case True
      Case String.Equals(">", oper, StringComparison.Ordinal)
        Return leftSide.CompareTo(rightSide) > 0
      Case String.Equals("<", oper, StringComparison.Ordinal)
        Return leftSide.CompareTo(rightSide) < 0
      Case String.Equals(">=", oper, StringComparison.Ordinal)
        Return leftSide.CompareTo(rightSide) >= 0
      Case String.Equals("<=", oper, StringComparison.Ordinal)
        Return leftSide.CompareTo(rightSide) <= 0
      Case String.Equals("=", oper, StringComparison.Ordinal), String.Equals("|=", oper, StringComparison.Ordinal)
        Return leftSide.CompareTo(rightSide) = 0
      Case String.Equals("<>", oper, StringComparison.Ordinal)
        Return leftSide.CompareTo(rightSide) <> 0
    End Select
  End Function

  ''' <summary>
  ''' If either side is NaN, every operator except "&lt;&gt;" returns False. An unknown operator
  ''' also returns False.
  ''' </summary>
  Function CompareNumbers(ByVal idLeftSide As Double, ByVal isOperator As String, ByVal idRightSide As Double) As Boolean
    Select Case True
      Case String.Equals(">", isOperator, StringComparison.Ordinal)
        Return (idLeftSide > idRightSide)
      Case String.Equals("<", isOperator, StringComparison.Ordinal)
        Return (idLeftSide < idRightSide)
      Case String.Equals(">=", isOperator, StringComparison.Ordinal)
        Return (idLeftSide >= idRightSide)
      Case String.Equals("<=", isOperator, StringComparison.Ordinal)
        Return (idLeftSide <= idRightSide)
      Case String.Equals("=", isOperator, StringComparison.Ordinal), String.Equals("|=", isOperator, StringComparison.Ordinal)
        Return (idLeftSide = idRightSide)
      Case String.Equals("<>", isOperator, StringComparison.Ordinal)
        Return (idLeftSide <> idRightSide)
    End Select
  End Function

  ''' <summary>
  ''' Compares right with left and returns true based on the result
  ''' </summary>
  ''' <param name="tolerance">allowed amount that rightValue is allowed to vary from leftValue</param>
  ''' <remarks>(included the tolerance parameter as double datatypes tend to deviate so values that appear equal may not be (e.g. leftvalue may be slightly greater than rightvalue)</remarks>
  Public Function CompareNumbers(ByVal leftValue As Double, ByVal oper As OperTypes, ByVal rightValue As Double, ByVal tolerance As Double) As Boolean
    ' Each bound is widened by the tolerance. For example, with tolerance 0.001, 2.9995 counts as
    ' GreaterThan 3 and as Equal to 3.
    Select Case oper
      Case OperTypes.GreaterThan
        Return leftValue > rightValue - tolerance
      Case OperTypes.LessThan
        Return leftValue < rightValue + tolerance
      Case OperTypes.GreaterThanOrEqualTo
        Return leftValue >= rightValue - tolerance
      Case OperTypes.LessThanOrEqualTo
        Return leftValue <= rightValue + tolerance
      Case OperTypes.Equal
        Return (leftValue > rightValue - tolerance) AndAlso (leftValue < rightValue + tolerance)
      Case OperTypes.NotEqual
        Return (leftValue < rightValue - tolerance) OrElse (leftValue > rightValue + tolerance)
      Case Else
        Return False
    End Select

  End Function

  ''' <summary>
  ''' An unrecognised operator returns False.
  ''' </summary>
  Function CompareNumbers(ByVal iiLeftSide As Integer, ByVal isOperator As String, ByVal iiRightSide As Integer) As Boolean
    Select Case True
      Case String.Equals(">", isOperator, StringComparison.Ordinal)
        Return (iiLeftSide > iiRightSide)
      Case String.Equals("<", isOperator, StringComparison.Ordinal)
        Return (iiLeftSide < iiRightSide)
      Case String.Equals(">=", isOperator, StringComparison.Ordinal)
        Return (iiLeftSide >= iiRightSide)
      Case String.Equals("<=", isOperator, StringComparison.Ordinal)
        Return (iiLeftSide <= iiRightSide)
      Case String.Equals("=", isOperator, StringComparison.Ordinal), String.Equals("|=", isOperator, StringComparison.Ordinal)
        Return (iiLeftSide = iiRightSide)
      Case String.Equals("<>", isOperator, StringComparison.Ordinal)
        Return (iiLeftSide <> iiRightSide)
    End Select
  End Function

  Public Function GetOperType(ByVal oper As String) As OperTypes
    Select Case True
      Case String.Equals(">", oper, StringComparison.Ordinal)
        Return OperTypes.GreaterThan
      Case String.Equals("<", oper, StringComparison.Ordinal)
        Return OperTypes.LessThan
      Case String.Equals(">=", oper, StringComparison.Ordinal)
        Return OperTypes.GreaterThanOrEqualTo
      Case String.Equals("<=", oper, StringComparison.Ordinal)
        Return OperTypes.LessThanOrEqualTo
      Case String.Equals("=", oper, StringComparison.Ordinal), String.Equals("|=", oper, StringComparison.Ordinal)
        Return OperTypes.Equal
      Case String.Equals("<>", oper, StringComparison.Ordinal)
        Return OperTypes.NotEqual
    End Select

    ' Nothing or an unrecognised operator string becomes NotEqual.
    Return OperTypes.NotEqual
  End Function

  ''' <summary>
  ''' Both parts are evaluated before the call, unlike the If operator. The typed overloads are
  ''' preferred for Double, Integer and String arguments.
  ''' </summary>
  Public Function IfElse(Of T)(ByVal expression As Boolean, ByVal truePart As T, ByVal falsePart As T) As T
    If expression Then
      Return truePart
    End If
    Return falsePart
  End Function

  Public Function IfElse(ByVal expression As Boolean, ByVal truePart As Double, ByVal falsePart As Double) As Double
    If expression Then
      Return truePart
    End If
    Return falsePart
  End Function

  Public Function IfElse(ByVal expression As Boolean, ByVal truePart As Integer, ByVal falsePart As Integer) As Integer
    If expression Then
      Return truePart
    End If
    Return falsePart
  End Function

  Public Function IfElse(ByVal expression As Boolean, ByVal truePart As String, ByVal falsePart As String) As String
    If expression Then
      Return truePart
    End If
    Return falsePart
  End Function

  ''' <summary>
  ''' Is the datafile entity valid as per list.
  ''' Was orignally used in QuickQuote1, practically deprecated
  ''' </summary>
  ''' <param name="isEntityList">The IsEntity list, differentiated from other fields by the ~ tilde character</param>
  ''' <param name="isEntityID">The IsEntity ID for the datafile line item being processed</param>
  ''' <returns>True= I can do the EntityID EntityList, false not</returns>
  ''' <remarks>Calls Can_Do2 which checks for valid trumps</remarks>
  Public Function IsEntityValid(ByVal isEntityList As String, ByVal isEntityID As String) As Boolean
    IsEntityValid = Can_Do2(isEntityList, isEntityID)
    Exit Function
  End Function

  ''' <summary>
  ''' Is the datafile generic valid as per list.
  ''' </summary>
  ''' <param name="isGenericList">The ~ tilde delimited list of generics</param>
  ''' <param name="isGeneric">The generic ID to check</param>
  ''' <returns>True= Supports this valid generic, false not</returns>
  ''' <remarks>Calls Can_Do2 which checks for ValidTrumps</remarks>
  Function IsGenericValid(ByVal isGenericList As String, ByVal isGeneric As String) As Boolean
    IsGenericValid = Can_Do2(isGenericList, isGeneric)
    Exit Function
  End Function

  ''' <summary>
  ''' Given a value of type double, returns compares with several values which are invalid numbers and then returns true if it is indeed a valid number
  ''' </summary>
  ''' <remarks>Uses the Double.IsNaN method and then separately checks that the value is not infinity by using Double.IsInfinity</remarks>
  Public Function IsValidNumber(ByVal d As Double) As Boolean
    ' Only NaN and positive or negative infinity are rejected, so Double.MaxValue passes.
    If Double.IsNaN(d) Then
      Return False
    End If

    If Double.IsInfinity(d) Then
      Return False
    End If

    Return True
  End Function

  Function TestRegEx(ByVal input As String, ByVal pattern As String, ByRef m As Match, ByVal options As RegexOptions) As Boolean
    ' m is always assigned, even when there is no match, so callers can read it after a False
    ' result.
    m = Regex.Match(input, pattern, options)
    Return m.Success
  End Function
End Module
