' Evaluates a rule formula string to a number by resolving parenthesized groups innermost first
' and splicing each result back into the text until only a number remains. A group with no name
' before its '(' goes to an infix arithmetic evaluator; a group named ROUND, ROUNDUP, TRUNCATE,
' BOMDIM, INTEGER or DECIMAL goes to the matching helper. Attribute names are read through the
' RuleDataBase passed in, and BOMDIM also asks the IDataManager for entities, attribute
' definitions and deduction values. The helpers report failure with a string starting with ERROR
' and hand their value back through a ByRef string. When the call type is 'valid', the function
' helpers check their parameters but skip computing, so their result stays empty.
Imports EltaVex.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.Utility

Namespace RulesProcessing
  ''' <summary>
  ''' All members are shared, and each call works only on its arguments, so no state is kept between
  ''' evaluations.
  ''' </summary>
  Public Class EVALEXPR_DotP

    ''' <summary>
    ''' Private, so the class cannot be instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns an empty or non-error string on success, or an ERROR message on failure. On success
    ''' mocOutStr gets the reduced expression text and mocOutValue its Val conversion; both are left
    ''' untouched when an error is returned.
    ''' </summary>
    Public Shared Function Run(dataManager As IDataManager, ruleData As RuleDataBase, micCallType As String, micExpr As String, ByRef mocOutStr As String, ByRef mocOutValue As Double) As String
      Return ProcessFormula(dataManager, ruleData, micCallType, micExpr, mocOutStr, mocOutValue)
    End Function

    ' ## ProcessFormula
    Private Shared Function ProcessFormula(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicExpr As String, ByRef vocOutStr As String, ByRef vocOutValue As Double) As String
      Dim SubExpr As String
      Dim Expr As String
      Dim lrc As String
      Dim cFuncE As String
      Dim cFuncP As String
      Dim cFuncS As Integer
      Dim nPosOpen As Integer
      Dim nPosClose As Integer

      ' The extra outer pair of parentheses makes the loop evaluate the top level the same way as
      ' any inner group, so the loop always ends with the whole text reduced.
      Expr = "(" & Trim(vicExpr) & ")"
      ' Compares only the counts of '(' and ')' outside double quotes, so a mismatch stops
      ' evaluation before any attribute is read.
      lrc = CheckParen(Expr)
      If (Not String.IsNullOrEmpty(lrc)) Then
        Return lrc
      End If

      Do
        ' InStrRev finds the last '(' (1-based), and the first ')' after it closes it, so the
        ' chosen group never contains another parenthesis; in '(ROUND(a,2)+1)' the group 'a,2' is
        ' handled first.
        nPosOpen = InStrRev(Expr, "(")
        If nPosOpen = 0 Then
          Exit Do
        End If
        ' IndexOf is 0-based and starts at the character after the '(', so adding 1 gives a
        ' 1-based position; a result of 0 means no ')' follows, which CheckParen's count alone
        ' does not rule out.
        nPosClose = Expr.IndexOf(")"c, nPosOpen) + 1
        If nPosClose = 0 Then
          Exit Do
        End If
        ' Walks left over letters from the character before '(' to find where a function name
        ' starts. For '(ROUND(' with '(' at 7, cFuncS stops at 1 and becomes 2, so cFuncE is
        ' 'ROUND'. A non-letter such as '-' or a digit ends the name.
        cFuncS = nPosOpen - 1
        Do While cFuncS > 0
          If Not Char.IsLetter(Expr(cFuncS - 1)) Then
            Exit Do
          End If
          cFuncS -= 1
        Loop
        cFuncS = cFuncS + 1

        ' determine if there is a function in front of the left parenthesis
        cFuncE = Mid$(Expr, cFuncS, nPosOpen - cFuncS)
        SubExpr = Trim(Mid$(Expr, nPosOpen + 1, nPosClose - nPosOpen - 1))
        cFuncP = String.Empty
        ' No letters before the '(' means a plain grouped expression; function names are matched
        ' case-insensitively.
        If String.IsNullOrEmpty(cFuncE) Then
          lrc = ProcessExpr(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
        Else ' we have a function
          Select Case True
            Case String.Equals("ROUND", cFuncE, StringComparison.OrdinalIgnoreCase)
              lrc = RoundFunct(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
            Case String.Equals("ROUNDUP", cFuncE, StringComparison.OrdinalIgnoreCase)
              lrc = RoundUp(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
            Case String.Equals("TRUNCATE", cFuncE, StringComparison.OrdinalIgnoreCase)
              lrc = ProcessTruncate(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
            Case String.Equals("BOMDIM", cFuncE, StringComparison.OrdinalIgnoreCase)
              lrc = BomDim(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
            Case String.Equals("INTEGER", cFuncE, StringComparison.OrdinalIgnoreCase)
              lrc = IntegerFunct(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
            Case String.Equals("DECIMAL", cFuncE, StringComparison.OrdinalIgnoreCase)
              lrc = DecimalFunct(dataManager, ruleData, vicCallType, SubExpr, cFuncP)
            Case Else
              lrc = "ERROR:Invalid function '" & cFuncE & "' in expression '" & Expr & "'."
          End Select
        End If
        ' Any ERROR result stops the loop and leaves Expr partly reduced; the error text is
        ' returned unchanged.
        If Not String.IsNullOrEmpty(lrc) AndAlso lrc.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
          Exit Do
        End If
        ' Replaces the function name and its whole parenthesized group with the result, then
        ' searches again. If ROUND returned 3.14, '(ROUND(a,2)+1)' becomes '(3.14+1)', and the
        ' next pass reduces that group.
        Expr = Mid$(Expr, 1, cFuncS - 1) & cFuncP & Mid$(Expr, nPosClose + 1)
      Loop
      ' Outputs are written only when the last status is not an error; Val reads the leading
      ' number of the reduced text and yields 0 if there is none.
      If (String.IsNullOrEmpty(lrc) OrElse (Not lrc.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase))) Then
        vocOutStr = Trim(Expr)
        vocOutValue = Val(Expr)
      End If
      Return lrc
    End Function

    ' ## BomDim
    Private Shared Function BomDim(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicInputStr As String, ByRef vocAttrValue As String) As String
      Dim lrc As String
      Dim s As String
      Dim Formula() As String
      Dim NumParams As Integer
      Dim CallSymbol As String
      Dim lParams(3) As String
      Dim nIndex As Integer
      Dim Param As String
      Dim AttrNames() As String
      Dim nNumAttrs As Integer
      Dim nIndexAttr As Integer
      Dim AttrName As String
      Dim AttrValue As String
      Dim Codex As ICodex
      Dim DimResult As Double
      Dim dBomDimRef As Double

      ' The arguments are split on commas into exactly four parameters: an entity symbol, then
      ' three values, each of which may be built from pieces joined by '+'.
      lrc = vicInputStr
      Formula = lrc.Split(","c)
      NumParams = Formula.Length
      s = vicInputStr
      If (NumParams <> 4) Then
        Return "ERROR:BomDim function should have four parameters."
      End If
      CallSymbol = Trim(Formula(0))
      ' A blank symbol or '*' stands for the rule's own entity; any other symbol has to be an
      ' entity the data manager knows.
      If (Not String.IsNullOrEmpty(CallSymbol)) AndAlso (Not String.Equals("*", CallSymbol, StringComparison.Ordinal)) AndAlso (Not dataManager.EntityExists(CallSymbol)) Then
        Return "ERROR:BomDim function first parameter should be an entity."
      End If
      ' The conditions given to the two IfElse calls select ruleData.EntityId for '*' and then for
      ' a blank symbol, so lParams(0) becomes the entity key used in the lookup.
      lParams(0) = ComparisonFunctions.IfElse(String.Equals(CallSymbol, "*", StringComparison.Ordinal), ruleData.EntityId, CallSymbol)
      lParams(0) = ComparisonFunctions.IfElse(String.IsNullOrEmpty(lParams(0)), ruleData.EntityId, lParams(0))
      For nIndex = 1 To 3
        Param = Trim(Formula(nIndex))
        ' check param for multiple attribnames
        AttrNames = Split(Param, "+")
        nNumAttrs = UBound(AttrNames) + 1
        For nIndexAttr = 0 To nNumAttrs - 1
          AttrName = Trim(AttrNames(nIndexAttr))
          AttrValue = String.Empty

          ' A piece starting with a double quote is a literal; its first and last characters are
          ' dropped.
          If ((Not String.IsNullOrEmpty(AttrName)) AndAlso (AttrName.StartsWith("""", StringComparison.Ordinal))) Then ' it's a string
            AttrValue = Mid$(AttrName, 2, Len(AttrName) - 2)
          Else ' Need to see if it's an attribute
            ' Any other piece has to be defined as an 'attrib' entry. Its value is read only
            ' outside 'valid' mode, so validation checks names without needing values. The error
            ' message reports the parameter number, not the piece name.
            Codex = dataManager.GetCodexData("attrib", AttrName)
            If (Codex Is Nothing) Then
              Return String.Format("ERROR:BomDim function parameter '{0}' is not a valid attribute combination.", nIndex)
            End If
            If Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase) Then
              ruleData.GetAttributeValue(AttrName, AttrValue)
            End If
          End If
          ' lParams(1) to lParams(3) start as Nothing, which string concatenation treats as empty.
          lParams(nIndex) += Trim(AttrValue)
        Next
      Next
      If (Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase)) Then
        DimResult = 0
        dBomDimRef = 0
        ' An empty entity or an empty value in any of the three parameters gives 0 without a
        ' lookup.
        If ((String.IsNullOrEmpty(lParams(0))) OrElse (String.IsNullOrEmpty(lParams(1))) OrElse (String.IsNullOrEmpty(lParams(2)) OrElse String.IsNullOrEmpty(lParams(3)))) Then
          DimResult = 0
        Else
          ' The lookup key is the entity followed by the three values; if that misses, the key
          ' without the entity is tried, and a second miss gives 0.
          If (Not dataManager.TryGetBomRefDeduction(lParams(0) & lParams(1) & lParams(2) & lParams(3), dBomDimRef)) Then
            If (Not dataManager.TryGetBomRefDeduction(lParams(1) & lParams(2) & lParams(3), dBomDimRef)) Then
              dBomDimRef = 0
            End If
          End If
          DimResult = dBomDimRef
        End If
        If ((Not String.IsNullOrEmpty(s)) AndAlso (s.StartsWith("-bomdim", StringComparison.OrdinalIgnoreCase))) Then DimResult *= -1
        vocAttrValue = DimResult.ToString(ConversionFunctions.StandardCultureInfo)
      End If
      ' Errors return early above, so reaching this line always yields an empty status, including
      ' in 'valid' mode.
      Return String.Empty
    End Function

    ' ## ProcessTruncate
    Private Shared Function ProcessTruncate(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicFormula As String, ByRef vocAttrValue As String) As String
      Dim lrc As String
      Dim Formula() As String
      Dim NumParams As Integer
      Dim SubExpr As String
      Dim nNumDecimals As Integer
      Dim strResult As String
      lrc = String.Empty
      Formula = vicFormula.Split(","c)
      NumParams = Formula.Length
      ' Needs exactly two comma-separated parameters: the expression and a decimal count that
      ' passes IsNumeric. CInt rounds a fractional count half to even, so 2.5 becomes 2.
      If (NumParams <> 2) Then
        lrc = "ERROR:Truncate function should have 2 parameters."
      Else
        If (Not IsNumeric(Formula(1))) Then
          lrc = "ERROR:The second parameter for the Truncate function needs to be an integer value."
        Else
          SubExpr = Formula(0)
          nNumDecimals = CInt(Formula(1))
          If (Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase)) Then
            Dim nResult As Double
            nResult = 0
            strResult = String.Empty
            ' The first parameter is evaluated recursively through ProcessFormula and holds no
            ' parentheses by now, because inner groups are resolved first. Its status becomes this
            ' function's return value; on error nResult stays 0, but the caller stops on the
            ' returned ERROR.
            lrc = ProcessFormula(dataManager, ruleData, vicCallType, SubExpr, strResult, nResult)
            ' MathFunctions.TitanTruncate applies the decimal count to the evaluated value.
            nResult = MathFunctions.TitanTruncate(nResult, nNumDecimals)
            vocAttrValue = nResult.ToString(ConversionFunctions.StandardCultureInfo)
          End If
        End If
      End If
      Return lrc
    End Function

    ' ## RoundFunct
    Private Shared Function RoundFunct(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicFormula As String, ByRef vocAttrValue As String) As String
      Dim lrc As String
      Dim Formula() As String
      Dim NumParams As Integer
      Dim SubExpr As String
      Dim nNumDecimals As Integer
      Dim strResult As String

      lrc = String.Empty
      ' Cleared up front so that 'valid' mode and parameter errors leave an empty result.
      vocAttrValue = String.Empty
      Formula = vicFormula.Split(","c)
      NumParams = Formula.Length
      If (NumParams <> 2) Then
        lrc = "ERROR:Round function should have 2 parameters."
      Else
        If (Not IsNumeric(Formula(1))) Then
          lrc = "ERROR:The second parameter for the Round function needs to be an integer value."
        Else
          SubExpr = Formula(0)
          nNumDecimals = CInt(Formula(1))
          If (Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase)) Then
            Dim nResult As Double
            nResult = 0
            strResult = String.Empty
            ' Uses the same recursive evaluation as ProcessTruncate; MathFunctions.RoundIt then
            ' applies the decimal count.
            lrc = ProcessFormula(dataManager, ruleData, vicCallType, SubExpr, strResult, nResult)
            nResult = MathFunctions.RoundIt(nResult, nNumDecimals)
            vocAttrValue = nResult.ToString(ConversionFunctions.StandardCultureInfo)
          End If
        End If
      End If
      Return lrc
    End Function

    ' ## RoundUp
    Private Shared Function RoundUp(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicFormula As String, ByRef vocAttrValue As String) As String
      Dim lrc As String
      Dim Formula() As String
      Dim NumParams As Integer
      Dim SubExpr As String
      Dim nNumDecimals As Integer
      Dim nNumDecimalsAbs As Integer
      Dim strResult As String
      lrc = String.Empty
      vocAttrValue = String.Empty
      Formula = vicFormula.Split(","c)
      NumParams = Formula.Length
      If (NumParams <> 2) Then
        lrc = "ERROR:RoundUp function should have 2 parameters."
      Else
        If (Not IsNumeric(Formula(1))) Then
          lrc = "ERROR:The second parameter for the RoundUp function needs to be an integer value."
        Else
          SubExpr = Formula(0)
          nNumDecimals = CInt(Formula(1))
          If (Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase)) Then
            Dim nResult As Double
            Dim nRoundUp As Double
            nRoundUp = 0
            nResult = 0
            strResult = String.Empty
            lrc = ProcessFormula(dataManager, ruleData, vicCallType, SubExpr, strResult, nResult)
            ' The check uses the absolute count: if TitanTruncate to that many places leaves the
            ' value unchanged, the value is returned as it is.
            nNumDecimalsAbs = Math.Abs(nNumDecimals)
            If Math.Abs(MathFunctions.TitanTruncate(nResult, nNumDecimalsAbs) - nResult) <> 0 Then
              If (nNumDecimals >= 0) Then
                ' A non-negative count builds a whole step from digit text, so 2 gives Val("100")
                ' = 100 and 0 gives 1.
                nRoundUp = Val("1" & StrDup(nNumDecimals, "0"c))
              Else
                ' A negative count builds a fractional step, so -2 gives Val(".01") = 0.01 and -1
                ' gives 0.1.
                nRoundUp = Val("." & StrDup(nNumDecimalsAbs - 1, "0"c) & "1")
              End If
              ' Adding one step and then cutting back moves the value upward. For a count of 0 or
              ' more, TitanTruncate of the quotient cuts it to a whole number of steps; for a
              ' negative count it is cut to |count| places.
              nResult += nRoundUp
              If (nNumDecimals >= 0) Then
                nResult = MathFunctions.TitanTruncate((nResult / nRoundUp), 0) * nRoundUp
              Else
                nResult = MathFunctions.TitanTruncate(nResult, nNumDecimalsAbs)
              End If
            End If
            vocAttrValue = nResult.ToString(ConversionFunctions.StandardCultureInfo)
          End If
        End If
      End If
      Return lrc
    End Function

    ' ## IntegerFunct
    Private Shared Function IntegerFunct(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicFormula As String, ByRef vocAttrValue As String) As String
      Dim lrc As String
      Dim Formula() As String
      Dim NumParams As Integer
      Dim Expr As String
      Dim nIntegerValue As Integer
      Dim strValue As String
      lrc = String.Empty
      Formula = vicFormula.Split(","c)
      NumParams = Formula.Length
      ' Any comma in the argument makes more than one parameter.
      If (NumParams <> 1) Then
        lrc = "ERROR:Integer function should have 1 parameter."
      Else
        Expr = vicFormula
        If (Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase)) Then
          nIntegerValue = 0
          strValue = String.Empty
          ' The argument goes to ProcessExpr directly because inner groups are already reduced. If
          ' ProcessExpr fails, strValue stays empty, so the IsNumeric check below replaces that
          ' error with the Integer error.
          lrc = ProcessExpr(dataManager, ruleData, vicCallType, Expr, strValue)
          If (IsNumeric(strValue)) Then
            ' Rounds half away from zero through Decimal, so 2.5 gives 3 and -2.5 gives -3; values
            ' outside the Integer range make CInt throw.
            nIntegerValue = CInt(Math.Round(Convert.ToDecimal(strValue, ConversionFunctions.StandardCultureInfo), MidpointRounding.AwayFromZero))
            vocAttrValue = nIntegerValue.ToString(ConversionFunctions.StandardCultureInfo)
          Else
            lrc = String.Format("ERROR:Integer Function cannot convert expression '{0}' value '{1}'.", Expr, strValue)
          End If
        End If
      End If
      Return lrc
    End Function

    ' ## DecimalFunct
    Private Shared Function DecimalFunct(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicFormula As String, ByRef vocAttrValue As String) As String
      Dim lrc As String
      Dim Formula() As String
      Dim NumParams As Integer
      Dim Expr As String
      Dim nDecimalValue As Double
      Dim strValue As String

      lrc = String.Empty
      Formula = vicFormula.Split(","c)
      NumParams = Formula.Length
      If (NumParams <> 1) Then
        lrc = "ERROR:Decimal function should have 1 parameter."
      Else
        Expr = vicFormula
        If (Not String.Equals("valid", vicCallType, StringComparison.OrdinalIgnoreCase)) Then
          nDecimalValue = 0
          strValue = String.Empty
          lrc = ProcessExpr(dataManager, ruleData, vicCallType, Expr, strValue)
          ' Unlike IntegerFunct, an error from ProcessExpr is kept here. This StartsWith uses the
          ' default culture-sensitive, case-sensitive comparison.
          If (String.IsNullOrEmpty(lrc) OrElse (Not lrc.StartsWith("ERROR"))) Then
            If (IsNumeric(strValue)) Then
              ' Val parses with '.' as the decimal separator whatever the current culture.
              nDecimalValue = Val(strValue)
              vocAttrValue = nDecimalValue.ToString(ConversionFunctions.StandardCultureInfo)
            Else
              lrc = String.Format("ERROR:Decimal Function cannot convert expression '{0}' value '{1}'.", Expr, strValue)
            End If
          End If
        End If
      End If
      Return lrc
    End Function

    ' ## ProcessExpr
    Private Shared Function ProcessExpr(dataManager As IDataManager, ruleData As RuleDataBase, vicCallType As String, vicInputStr As String, ByRef vocAttrValue As String) As String
      Dim leTokens() As String
      Dim lrc As String
      Dim Expr As String
      Dim Token As String
      Dim lTokenStack As Stack(Of String)
      Dim Value As Double
      Dim cToken1 As String
      Dim cToken2 As String
      Dim cOperand As String
      Dim Parts() As String

      ' CheckExpr takes the text ByRef and pads '/', '+', '*' and binary '-' with spaces. Because
      ' vicInputStr is ByVal here, only this local copy changes, and the split on spaces below
      ' relies on that padding.
      lrc = CheckExpr(vicInputStr)
      If ((Not String.IsNullOrEmpty(lrc)) AndAlso (lrc.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase))) Then
        Return lrc
      End If

      Expr = vicInputStr
      ' Converts the tokens to postfix with the shunting-yard method: operands go straight to the
      ' output, operators wait on lTokenStack, and output tokens are joined by commas.
      Parts = Expr.Split(" "c)
      lTokenStack = New Stack(Of String)

      ' change to postfix expression
      Expr = String.Empty
      For Each Token In Parts
        Token = Trim(Token)
        If (String.IsNullOrEmpty(Token)) Then Continue For

        ' '+' and '-' first pop every pending operator, because all four bind at least as tightly
        ' and operators of equal precedence evaluate left to right.
        If (StringFunctions.TitanLookup(Token, "+,-", ","c) > 0) Then
          If (lTokenStack.Count = 0) Then
            ' push the token on the stack
            lTokenStack.Push(Token)
            Continue For
          End If
          Do Until Not (lTokenStack.Count > 0 AndAlso StringFunctions.TitanLookup(lTokenStack.Peek, "+,-,*,/", ","c) > 0)
            ' pop the top token and add it to the output
            Expr &= "," & lTokenStack.Pop()
          Loop
          ' push the token on the stack
          lTokenStack.Push(Token)
        ElseIf (StringFunctions.TitanLookup(Token, "*,/", ","c) > 0) Then
          ' '*' and '/' pop only a pending '*' or '/', so lower-precedence '+' and '-' stay
          ' stacked; '2 + 3 * 4' yields '2,3,4,*,+'.
          Do While (lTokenStack.Count > 0 AndAlso StringFunctions.TitanLookup(lTokenStack.Peek, "*,/", ","c) > 0)
            ' pop the top token and add it to the output
            Expr &= "," & lTokenStack.Pop()
          Loop
          ' push the token on the stack
          lTokenStack.Push(Token)
        Else
          ' Tokens starting with '&' are dropped entirely.
          If Token.StartsWith("&", StringComparison.Ordinal) Then Continue For
          ' A token starting with a letter is an attribute name and is replaced by its numeric
          ' value from ruleData; other tokens are kept as text and read later by Val.
          If (Char.IsLetter(Token(0))) Then ' It's an Attribute
            Value = 0
            ruleData.GetAttributeValue(Token, Value)
            Token = Value.ToString(ConversionFunctions.StandardCultureInfo)
          End If
          If String.IsNullOrEmpty(Expr) Then
            Expr = Token
          Else
            Expr &= ("," & Token)
          End If
        End If
      Next
      ' Flushes the remaining operators in stack order, so the most recently pushed one is output
      ' first.
      Do While (lTokenStack.Count > 0 AndAlso StringFunctions.TitanLookup(lTokenStack.Peek, "+,-,*,/", ","c) > 0)
        ' pop the top token and add it to the output
        Expr &= "," & lTokenStack.Pop()
      Loop
      lTokenStack.Clear()

      ' expression is now in postfix
      leTokens = Expr.Split(","c) ' Tokenize
      ' Each operator pops its right operand first and then its left, so '10,4,-' computes 10 - 4
      ' = 6. Too few entries on the stack make Stack.Pop throw InvalidOperationException.
      For Each Token In leTokens
        If (StringFunctions.TitanLookup(Token, "+,-,*,/", ","c) > 0) Then
          cToken2 = lTokenStack.Pop()
          cToken1 = lTokenStack.Pop()
          cOperand = String.Empty
          EvalExpr(cToken1, cToken2, Token, cOperand)
          lTokenStack.Push(cOperand)
        Else
          lTokenStack.Push(Token)
        End If
      Next
      ' The single remaining entry is the result text.
      vocAttrValue = lTokenStack.Pop()
      Return lrc
    End Function

    ' ## EvalExpr
    Private Shared Sub EvalExpr(vicToken1 As String, vicToken2 As String, vicOperand As String, ByRef vocValue As String)
      Dim lValue As Double
      lValue = 0
      ' Both operands are read with Val, so non-numeric text counts as 0. An operator other than
      ' the four leaves the result at 0, and Double division by zero gives infinity or NaN rather
      ' than an exception.
      If ((Not String.IsNullOrEmpty(vicOperand)) AndAlso (vicOperand.Length = 1)) Then
        Select Case vicOperand(0)
          Case "+"c
            lValue = Val(vicToken1) + Val(vicToken2)
          Case "-"c
            lValue = Val(vicToken1) - Val(vicToken2)
          Case "*"c
            lValue = Val(vicToken1) * Val(vicToken2)
          Case "/"c
            lValue = Val(vicToken1) / Val(vicToken2)
          Case Else
        End Select
      End If
      vocValue = lValue.ToString(ConversionFunctions.StandardCultureInfo)
    End Sub

    ' ## CheckExpr
    Private Shared Function CheckExpr(ByRef vcToken As String) As String
      Dim leToken() As String
      Dim nNumTokens As Integer
      Dim iPos As Integer
      Dim nPos As Integer
      Dim charPrev As Char
      Dim lrc As String
      lrc = String.Empty
      vcToken = Trim(vcToken)
      ' '-' is not padded here like the other operators, because a hyphen can sit inside an
      ' attribute name.
      vcToken = Replace(vcToken, "/", " / ")
      vcToken = Replace(vcToken, "+", " + ")
      vcToken = Replace(vcToken, "*", " * ")
      leToken = vcToken.Split(" "c)
      nNumTokens = leToken.Length
      ' Tokens are counted before '-' is padded. An operand-operator sequence has an odd count, so
      ' 'a + b' gives 3 and an even count is rejected. This message starts with 'ERROR,' and a
      ' comma, which StartsWith("ERROR") still matches.
      If (nNumTokens Mod 2 = 0) Then
        lrc = String.Format("ERROR,Expression '{0}' is invalid.", vcToken)
      Else
        iPos = 1
        Do
          ' Scans each '-' at 1-based position nPos; iPos grows on every pass, so the loop ends.
          nPos = vcToken.IndexOf("-"c, iPos - 1) + 1
          If (nPos = 0) Then
            Exit Do
          End If
          iPos += 1
          ' A '-' in the first position is left alone as a sign.
          If (nPos <= 1) Then Continue Do

          charPrev = vcToken.Chars(nPos - 2)
          ' A '-' after a letter stays part of a name, and one after a space is left as it is. One
          ' after anything else, such as the digit in '3-2', is padded to ' - ', and the scan
          ' resumes after it.
          If (Not Char.IsLetter(charPrev)) AndAlso (Not charPrev.Equals(" "c)) Then
            vcToken = Mid$(vcToken, 1, nPos - 1) & " - " & Mid$(vcToken, nPos + 1)
            iPos = nPos + 2
          End If
        Loop
      End If
      Return lrc
    End Function

    ' ## CheckParen
    Private Shared Function CheckParen(vicExpr As String) As String
      Dim nPtr As Integer
      Dim [cChar] As Char
      Dim lrc As String
      Dim nCloseParens As Integer
      Dim nOpenParens As Integer
      Dim bInQuotes As Boolean
      bInQuotes = False
      lrc = String.Empty
      nOpenParens = 0
      nCloseParens = 0
      For nPtr = 0 To Len(vicExpr) - 1
        [cChar] = vicExpr.Chars(nPtr)
        ' A double quote toggles quoted mode, so parentheses inside string literals are not
        ' counted. Only the totals are compared, so ')(' passes.
        If [cChar].Equals(""""c) Then
          bInQuotes = (Not bInQuotes)
        ElseIf [cChar].Equals("("c) AndAlso (Not bInQuotes) Then
          nOpenParens += 1
        ElseIf [cChar].Equals(")"c) AndAlso (Not bInQuotes) Then
          nCloseParens += 1
        End If
      Next
      If (nCloseParens <> nOpenParens) Then
        lrc = "ERROR:Number of right and left parenthesis do not match."
      End If
      Return lrc
    End Function

  End Class
End Namespace
