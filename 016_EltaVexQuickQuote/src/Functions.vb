Option Strict On
Option Explicit On
Option Infer Off

Imports System.Runtime.CompilerServices
Imports System.Globalization
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

''' <summary>
''' Only Shared members. Most members either report errors through ErrorIn and return Nothing, or
''' re-raise them to the caller with Err.Raise.
''' </summary>
Public NotInheritable Class Functions

  Public Shared g_iCoreVersionMajor As Integer
  Public Shared g_iCoreVersionMinor As Integer
  Public Shared g_iCoreVersionBuild As Integer

  Private Sub New()
    ' Only Shared, formerly Global. There are no instances of FUNCTIONS.
  End Sub

  Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

  Private Const kmnSlash As Byte = 47
  Private Const kmnBackSlash As Byte = 92

  Private Const kmnSpace As Byte = 32
  Private Const kmnDash As Byte = 45

  Public Const kmsNO As String = "NO"
  Public Const kmsYES As String = "YES"

  Public Shared Function AssembleAttributeDescription(irLineItem As ILineItem, isAttrName As String) As String
    On Error GoTo SafeExit

    Dim attribute As IAttribute
    Dim description As String = String.Empty
    attribute = Nothing
    Dim backDescription As String
    Dim frontDescription As String

    If irLineItem.MIDEVIOAttributes.TryGetValue(isAttrName, attribute) Then
      frontDescription = Trim(attribute.FrontDescription)
      backDescription = Trim(attribute.BackDescription)
      ' Parts are joined with spaces and the outer spaces are trimmed. An empty front or back part
      ' adds no leading or trailing space.
      description = Trim(String.Format("{0} {1} {2}", frontDescription, attribute.Value, backDescription))
      If Not String.IsNullOrEmpty(description) Then
        ' Tidies spacing after "(" and before "," and drops trailing commas. For example "(",
        ' "36", "in)," gives "(36 in)".
        description = Replace(description, "( ", "(")
        description = Replace(description, " ,", ",")
        description = description.TrimEnd(","c)
      End If
    End If
    Return description

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.AssembleAttributeDescription(irLineItem,isAttrName)", New Object() {irLineItem, isAttrName}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  Public Shared Function AssembleAttributeDescription(attributer As IAttributerStrategy, isAttrName As String) As String
    Dim attribute As IAttributeStrategy
    Dim description As String = String.Empty

    ' The attribute name is matched ignoring case. No match gives an empty description.
    attribute = attributer.Attributes.Where(Function(attr As IAttributeStrategy) attr.Name.Equals(isAttrName, StringComparison.OrdinalIgnoreCase)).FirstOrDefault()
    If attribute IsNot Nothing Then
      Dim backDescription As String
      Dim frontDescription As String = Trim(attribute.FrontDescription)
      backDescription = Trim(attribute.BackDescription)
      description = Trim(String.Format("{0} {1} {2}", frontDescription, attribute.Value, backDescription))
      If Not String.IsNullOrEmpty(description) Then
        description = Replace(description, "( ", "(")
        description = Replace(description, " ,", ",")
        description = description.TrimEnd(","c)
      End If
    End If
    Return description
  End Function

  Public Shared Sub AssignValueToArray(Of T)(ary As T(), value As T)
    If ary Is Nothing Then Exit Sub

    For i As Integer = 0 To ary.Length - 1
      ary(i) = value
    Next
  End Sub

  Public Shared Sub AssignValueToArray(Of T)(ary As T(,), value As T)
    If ary Is Nothing Then Exit Sub

    For i As Integer = 0 To UBound(ary, 1)
      For j As Integer = 0 To UBound(ary, 2)
        ary(i, j) = value
      Next
    Next
  End Sub

  Public Shared Function Begins(expression1 As String, expression2 As String) As Boolean
    Return Begins(expression1, expression2, StringComparison.OrdinalIgnoreCase)
  End Function

  Public Shared Function Begins(expression1 As String, expression2 As String, comparisonType As StringComparison) As Boolean
    ' An empty prefix always matches. An empty expression1 with a non-empty prefix does not.
    If String.IsNullOrEmpty(expression2) Then Return True
    If String.IsNullOrEmpty(expression1) Then Return String.IsNullOrEmpty(expression2)
    Return expression1.StartsWith(expression2, comparisonType)
  End Function

  Public Shared Sub BOM_REF_DotP(dataManager As Interfaces.ProductCatalogs.IDataManager, input1 As String, input2 As String, input3 As String, input4 As String, ByRef output As Integer)
    Dim deduction As Double

    On Error GoTo SafeExit

    ' The full four-part key is tried first, then the key without input1. For "A","B","C","D" that
    ' is "ABCD", then "BCD". If neither is found the result is 0.
    If dataManager.TryGetBomRefDeduction(input1 & input2 & input3 & input4, deduction) OrElse
       dataManager.TryGetBomRefDeduction(input2 & input3 & input4, deduction) Then
      ' CInt rounds to even, so a deduction of 2.5 becomes 2.
      output = CInt(deduction)
    Else
      output = 0
    End If
    Exit Sub

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.BOM_REF_DotP(dataManager,input1,input2,input3,input4,output)", New Object() {dataManager, input1, input2, input3, input4, output}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Sub BOM_REF_DotP(dataManager As Interfaces.ProductCatalogs.IDataManager, input1 As String, input2 As String, input3 As String, input4 As String, ByRef output As Double)
    On Error GoTo SafeExit

    ' On a miss the last TryGet may have overwritten output, so 0 is set explicitly.
    If Not dataManager.TryGetBomRefDeduction(input1 & input2 & input3 & input4, output) Then
      If Not dataManager.TryGetBomRefDeduction(input2 & input3 & input4, output) Then
        output = 0
      End If
    End If
    Exit Sub

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.BOM_REF_DotP(dataManager,input1,input2,input3,input4,output)", New Object() {dataManager, input1, input2, input3, input4, output}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Function CalculateOrderDiscountFactor(lineItemRef As WeakReference, dataManager As Interfaces.ProductCatalogs.IDataManager, cryptoKey As String, Optional useMainLinePricingGroup As Boolean = False) As Double
    ' Target is Nothing once the line item has been collected.
    Return CalculateOrderDiscountFactor(CType(lineItemRef.Target, ILineItem), dataManager, cryptoKey, useMainLinePricingGroup)
  End Function

  Public Shared Function CalculateOrderDiscountFactor(lineItem As ILineItem, dataManager As Interfaces.ProductCatalogs.IDataManager, cryptoKey As String) As Double
    Return CalculateOrderDiscountFactor(lineItem, dataManager, cryptoKey, False)
  End Function

  Public Shared Function CalculateOrderDiscountFactor(lineItem As ILineItem, dataManager As Interfaces.ProductCatalogs.IDataManager, cryptoKey As String, useMainLinePricingGroup As Boolean) As Double
    On Error GoTo SafeExit

    Dim discountFactor As Double = lineItem.DiscountFactor
    ' The line's own factor is used unless it has a non-blank customer and its order type is one
    ' of O, D, R or SALES.
    If Not String.IsNullOrEmpty(Trim(lineItem.CustomerID)) AndAlso ComparisonFunctions.Can_Do("O,D,R,SALES", lineItem.OrderType) Then
      discountFactor = DiscountFunctions.GetDiscountFactor(lineItem.License, lineItem, dataManager)
    End If
    Return discountFactor

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.CalculateOrderDiscountFactor(lineItem, dataManager, cryptoKey, useMainLinePricingGroup", New Object() {lineItem, dataManager, cryptoKey, useMainLinePricingGroup}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

#Region "        Base32 Functions"
  ''' <summary>
  ''' Despite the name the table holds 36 characters, so a single code character covers 0 through
  ''' 35.
  ''' </summary>
  Private Const Base32 As String = "0123456789abcdefghijklmnopqrstuvwxyz"

  Public Shared Function ConvertBase32ToInches(is32 As String) As Double
    Dim lValue As Double
    Dim lBuildValue As Double
    Dim lPos1 As Integer
    Dim lPos2 As Integer

    On Error GoTo SafeExit

    lValue = 0
    If String.IsNullOrEmpty(is32) Then
      is32 = "000"
    Else
      ' "." and "#" are read as zero. Lower-casing lets upper-case letters index the table.
      is32 = is32.Replace(CChar("."), CChar("0"))
      is32 = is32.Replace(CChar("#"), CChar("0"))
      is32 = LCase(is32)
    End If

    ' Short codes are padded on the left. "5" becomes "005", which reads as 0 inches, not 5.
    If is32.Length < 3 Then
      is32 = is32.PadLeft(3, CChar("0"))
    End If

    ' Only a digit in the first place counts toward whole inches. Val of any other character is 0.
    lBuildValue = Val(is32.Chars(0))
    lValue += TitanInteger(lBuildValue)

    ' The second and third characters are the numerator and denominator of the fraction, taken as
    ' table positions. For example "512" gives 5 + 1/2 = 5.5.
    lPos1 = Base32.IndexOf(is32.Chars(1))
    lPos2 = Base32.IndexOf(is32.Chars(2))

    ' A zero denominator means no fraction. The whole inches are returned as they are.
    If lPos2 <> 0 Then

      lBuildValue = lPos1
      lBuildValue = lBuildValue / lPos2
      lValue += lBuildValue
    End If

    Return lValue
SafeExit:

    Select Case Err.Number

      ' Overflow and division by zero resume at the next statement, keeping whatever value has
      ' been built so far.
      Case 6      'Overflow
        Resume Next

      Case 11     'Division by zero
        Resume Next

      Case Else
        'Exit the program with an error message.
        If ErrMustStop() Then Resume
        ErrorIn("Functions.ConvertBase32ToInches(is32)", is32, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return Nothing
    End Select
  End Function

  Public Shared Function ConvertInchesToBase32(value As Double) As String
    Dim base32fraction As String
    Dim zeroToTwelfths As String
    Dim slashIndex As Integer

    Dim result As String = String.Empty
    'Start with whole inches
    Dim whole As Integer = CInt(Math.Truncate(value))
    ' Whole inches outside 0 to 35 have no single character, so the leading character is left off.
    If whole >= 0 AndAlso whole < Base32.Length Then
      result = Base32(whole)
    End If

    'Convert the fractional portion to 0/12 and then append
    base32fraction = ConvertInchesToFeet(value - whole)
    ' ConvertInchesToFeet returns "0/00-n/d" for a fraction. For 2.375 that is "0/00-3/8", and the
    ' code is "238".
    slashIndex = base32fraction.IndexOf("-"c)
    If slashIndex >= 0 Then
      Dim denominatorIndex As Integer
      zeroToTwelfths = base32fraction.Substring(slashIndex + 1)
      denominatorIndex = zeroToTwelfths.IndexOf("/"c)
      If denominatorIndex >= 0 Then
        Dim numerator As Integer = CInt(zeroToTwelfths.Substring(0, denominatorIndex))
        Dim denominator As Integer = CInt(zeroToTwelfths.Substring(denominatorIndex + 1))
        ' Both parts must fit the table. A 64ths fraction from the six-digit limit has a
        ' denominator past 35 and is left off.
        If numerator >= 0 AndAlso numerator < Base32.Length _
            AndAlso denominator >= 0 AndAlso denominator < Base32.Length Then
          result &= Base32(numerator) & Base32(denominator)
        End If
      End If
    End If

    Return result
  End Function
#End Region

  ''' <summary>
  ''' Accepts a string in the format of "#/##", "#-#/##", or "##-##/##", 
  ''' where the first "#" represents feet, the "##" represents inches,
  ''' and the optional "#/##" represents a fractional inch.  The conversion
  ''' format is one for 0/00 through 11/11.
  ''' </summary>
  ''' <param name="isFeet">String format of Feet and Inches.</param>
  ''' <returns>Double</returns>
  ''' <remarks></remarks>
  Public Shared Function ConvertFeetToInches(isFeet As String) As Double
    Dim ldInches As Double

    Dim iNdx As Integer
    Dim iNd2 As Integer
    Dim sWork As String

    On Error GoTo SafeExit

    'Is there a whole "0" in front of the fraction?
    isFeet = Trim(isFeet)
    ' A leading "a" or "b" feet digit stands for 10 or 11 feet. Mid from position 2 keeps the
    ' slash, so "a/06" becomes "10/06".
    If isFeet.StartsWith("a/", StringComparison.OrdinalIgnoreCase) Then
      isFeet = "10" & Mid(isFeet, 2)
    ElseIf isFeet.StartsWith("b/", StringComparison.OrdinalIgnoreCase) Then
      isFeet = "11" & Mid(isFeet, 2)
    End If

    iNdx = isFeet.IndexOf("-"c) + 1
    iNd2 = isFeet.IndexOf("/"c) + 1

    'If we have a dash, but no slash somewhere later down in the string (with a valid number between),
    '...then just let the ElseIf deal with it accordingly
    '--------------------------------------------------------------------------------------------------
    If iNdx < iNd2 AndAlso iNdx > 0 Then
      ' A dash before the slash means no feet were given, so a zero feet part is prefixed. "6-1/2"
      ' becomes "0/6-1/2", and "-1/2" becomes "0/0-1/2".
      If iNdx = 1 Then
        isFeet = "0/0" & isFeet
      Else
        isFeet = "0/" & isFeet
      End If
      isFeet = Trim(isFeet)
    End If

    iNdx = isFeet.IndexOf("/"c) + 1
    ' Feet * 12 + inches + numerator/denominator. For example "2/06-1/2" gives 24 + 6 + 0.5 =
    ' 30.5. Text without a slash returns 0.
    If iNdx > 0 Then
      ldInches = Val(Mid(isFeet, 1, iNdx - 1)) * 12
      sWork = Mid(isFeet, iNdx + 1, Len(isFeet) - iNdx)
      iNdx = sWork.IndexOf("-"c) + 1
      If iNdx = 0 Then
        ldInches += Val(sWork)
      Else
        ldInches += Val(Mid(sWork, 1, iNdx - 1))
        sWork = Mid(sWork, iNdx + 1, Len(sWork) - iNdx)
        iNdx = sWork.IndexOf("/"c) + 1
        If iNdx > 0 Then
          ' A zero or non-numeric denominator drops the fraction instead of dividing.
          If Val(Mid(sWork, iNdx + 1, Len(sWork) - iNdx)) > 0 Then
            ldInches += Val(Mid(sWork, 1, iNdx - 1)) / Val(Mid(sWork, iNdx + 1, Len(sWork) - iNdx))
          End If
        End If
      End If
    End If

    Return ldInches
SafeExit:
    Select Case Err.Number

      Case 6      'Overflow
        Resume Next

      Case 11     'Division by zero
        Resume Next

      Case Else
        'Exit the program with an error message.
        If ErrMustStop() Then Resume
        ErrorIn("Functions.ConvertFeetToInches(isFeet)", isFeet, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return Nothing
    End Select

  End Function

  ''' <summary>
  ''' Takes a double and returns a string of 0/00 to 11/11 format
  ''' representing feet and inches.
  ''' </summary>
  ''' <param name="idInches">Value in inches.</param>
  ''' <returns>String of 0/00 - 11/11 format.</returns>
  ''' <remarks></remarks>
  Public Shared Function ConvertInchesToFeet(idInches As Double) As String
    Dim sResult As String = Nothing

    Dim ldLeftToConv As Double                'Value that isn't yet converted to feet/inches
    Dim ldFeetWholeNumber As Double           'Whole number of feet
    Dim ldInchesWholeNumber As Double         'Whole nubmer of inches
    Dim sWorkInches As String

    Dim ldFractionalNumerator As Double                  'Number of 16ths
    Dim ldFractionalDenominator As Double                    '16ths Guarantees a 4 byte data type(not a byte)!

    Dim iDivisor As Integer
    Dim n As Integer

    On Error GoTo SafeExit

    ldFeetWholeNumber = MathFunctions.TitanTruncate(idInches / 12)

    ' Feet come first, then two-digit inches. For example 30.5 gives "2/" then "06", then "-1/2"
    ' from the fraction below, for "2/06-1/2".
    sResult = Format(ldFeetWholeNumber, "#0/")                                          'Feet Portion
    ldLeftToConv = idInches - (ldFeetWholeNumber * 12)                            'Figure the remaining value after the feet have been removed

    'Position 0 to the right of the decimal place
    ldInchesWholeNumber = MathFunctions.TitanTruncate(ldLeftToConv)
    sResult = sResult & Format(ldInchesWholeNumber, "00")

    ldFractionalNumerator = ldLeftToConv - ldInchesWholeNumber

    'Reduce the number
    If ldFractionalNumerator > 0 Then
      ' The "a" is a literal end marker. Stripping zeros before it leaves only significant decimal
      ' digits, capped at six. For example 0.375 formats to ".375000a" and ends as ".375a".
      sWorkInches = Trim(Format(ldFractionalNumerator, "####.000000a"))   'A isn't a radix(only used for dimensioning)
      While 0 <> InStr(sWorkInches, "0a")
        sWorkInches = Replace(sWorkInches, "0a", "a")
      End While

      ' n is the number of significant decimal digits, and the denominator is 2 ^ n. For 0.375, n
      ' = 3, the denominator is 8 and the numerator is Trunc(8 * 0.375) = 3, giving 3/8. Only
      ' halves, quarters, eighths and so on come out exact this way.
      n = Len(sWorkInches) - 2
      iDivisor = 2

      ldFractionalDenominator = ExpRaiseToPower(iDivisor, n)
      ldFractionalNumerator = MathFunctions.TitanTruncate(ldFractionalDenominator * ldFractionalNumerator)

      sResult &= "-" & TitanString(ldFractionalNumerator) & "/" & TitanString(ldFractionalDenominator)
    End If
    Return sResult

SafeExit:
    Select Case Err.Number

      Case 6      'Overflow
        Resume Next

      Case 11     'Division by zero
        Resume Next

      Case Else
        'Exit the program with an error message.
        If ErrMustStop() Then Resume
        ErrorIn("Functions.ConvertInchesToFeet(idInches)", idInches, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return Nothing
    End Select

  End Function

  Public Shared Function ConvertInchesToMM(inchValue As Double) As String
    Dim result As String = Nothing

    On Error GoTo SafeExit

    Dim mmValue As Integer = ConvertInchesToMmValue(inchValue)
    result = mmValue.ToString()
    Return result

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.ConvertInchesToMM(inchValue)", inchValue, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  Public Shared Function ConvertInchesToMmValue(inchValue As Double) As Integer
    On Error GoTo SafeExit

    If Double.IsInfinity(inchValue) Then
      Return 0
    ElseIf Double.IsNaN(inchValue) Then
      Return 0
    Else
      ' CInt rounds to even: 1 inch is 25.4, which gives 25. Values past the Integer range raise
      ' and go to the handler.
      Return CInt(inchValue * 25.4)
    End If

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.ConvertInchesToMmValue(inchValue)", inchValue, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  ''' <summary>
  ''' Converts small increments of inches to sigma (for BOM's).
  ''' </summary>
  ''' <param name="convStr">What scale do we convert to?</param>
  ''' <param name="convValue">Original Value</param>
  ''' <param name="bomDec">Value Converted to Correct Scale</param>
  ''' <remarks>
  ''' Used in the BOM.  Changed to meet the option in Fire Door.
  ''' </remarks>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Overloads Sub CONVERTJA_DotP(convStr As String, convValue As String, ByRef bomDec As String)
    'now uses <input1> to specify the fraction desired (8ths, 16ths, smaller values)
    'made code backwards compatible with old ssams (that dont use <input1>
    On Error GoTo SafeExit

    Dim dblReturn As Double = 0
    CONVERTJA_DotP(convStr, convValue, dblReturn)
    bomDec = dblReturn.ToString(ConversionFunctions.StandardCultureInfo)
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  ''' <summary>
  ''' Converts small increments of inches to sigma (for BOM's).
  ''' </summary>
  ''' <param name="convStr">What scale do we convert to?</param>
  ''' <param name="convValue">Original Value</param>
  ''' <param name="bomDec">Value Converted to Correct Scale</param>
  ''' <remarks>
  ''' Used in the BOM.  Changed to meet the option in Fire Door.
  ''' </remarks>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Overloads Sub CONVERTJA_DotP(convStr As String, convValue As String, ByRef bomDec As Double)
    'now uses <input1> to specify the fraction desired (8ths, 16ths, smaller values)
    'made code backwards compatible with old ssams (that dont use <input1>
    On Error GoTo SafeExit

    Dim dblValue As Double = 0.0
    ' Parsing uses the fixed StandardCultureInfo, not the user's culture. Text that does not parse
    ' gives 0.
    If Double.TryParse(convValue, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, dblValue) Then
      CONVERTJA_DotP(convStr, dblValue, dblValue)
    End If
    bomDec = dblValue
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  ''' <summary>
  ''' Converts small increments of inches to sigma (for BOM's).
  ''' </summary>
  ''' <param name="convStr">What scale do we convert to?
  ''' <list type="bullet">
  '''   <item>S = 16th of inch</item>
  '''   <item>T = 32nd of inch</item>
  '''   <item>U = Millimeter, there's no option for it anymore</item>
  ''' </list>
  ''' </param>
  ''' <param name="convValue">Original Value</param>
  ''' <param name="bomDec">Value Converted to Correct Scale</param>
  ''' <remarks>
  ''' Used in the BOM.  Changed to meet the option in Fire Door.
  ''' </remarks>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Overloads Sub CONVERTJA_DotP(convStr As String, convValue As Double, ByRef bomDec As String)
    'now uses <input1> to specify the fraction desired (8ths, 16ths, smaller values)
    'made code backwards compatible with old ssams (that dont use <input1>
    On Error GoTo SafeExit

    Dim dblReturn As Double = 0
    CONVERTJA_DotP(convStr, convValue, dblReturn)
    bomDec = dblReturn.ToString(ConversionFunctions.StandardCultureInfo)
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Overloads Sub CONVERTJA_DotP(convStr As String, convValue As Double, ByRef bomDec As Double)
    'now uses <input1> to specify the fraction desired (8ths, 16ths, smaller values)
    'made code backwards compatible with old ssams (that dont use <input1>
    On Error GoTo SafeExit

    bomDec = 0
    Dim decimalRemainder As Double
    Dim dblWorking As Double
    Dim divisor As Integer
    Dim ok As Boolean = True

    'Check to see that dblConvValue is a real number
    If Not ok = Double.IsInfinity(convValue) Then
      If Not ok = Double.IsNaN(convValue) Then
        'Set The Denominator - DotP Calc
        If String.Equals(convStr, "s", StringComparison.OrdinalIgnoreCase) = ok Then
          divisor = 16
        ElseIf String.Equals(convStr, "t", StringComparison.OrdinalIgnoreCase) = ok Then
          divisor = 32
        Else
          divisor = 100
        End If

        ' Rounds to the nearest 1/16 ("s"), 1/32 ("t") or 1/100 (any other code). For example,
        ' 2.04 in 16ths: 32.64 gives 33, and 33/16 = 2.0625.
        dblWorking = (convValue * divisor)
        decimalRemainder = dblWorking - Fix(dblWorking)
        dblWorking = Fix(dblWorking)

        ' A remainder of one half or more rounds up. A negative value has a negative remainder, so
        ' it is always truncated toward zero.
        If (decimalRemainder >= 0.5) Then dblWorking += 1 'RULES OF MF CONVERSION

        dblWorking = (dblWorking / divisor)
        bomDec = dblWorking
      End If
    End If
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  Public Shared Function ConvertMMToInches(millimeters As Double) As Double
    On Error GoTo SafeExit

    Return (millimeters / 25.4)

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.ConvertMMToInches(millimeters)", millimeters, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  Public Shared Function ConvertToFeetSlashInches(isValue As String) As String
    Dim lsFeet As String
    Dim lsInches As String

    lsFeet = "0"
    lsInches = "0"

    ' Length 4 is read as two feet digits and two inch digits, so "1006" gives "10/06". Length 3
    ' skips the second character, so "5-06" gives "5/06". Any other length gives "0/00".
    Select Case Len(isValue)
      Case 4      'FIVE FEET TO NINE FEET
        lsFeet = Mid(isValue, 1, 2)
        lsInches = Mid(isValue, 3, 2)

      Case 3       'ONE FOOT TO NINE FEET
        lsFeet = Mid(isValue, 1, 1)
        lsInches = Mid(isValue, 3, 2)

    End Select
    Return lsFeet & "/" & Format(CInt(lsInches), "00")
  End Function

#Region " DECIMAL TO FRACTIONAL "

  ''' <summary>
  ''' Reduces the double precision numbers to their smallest integer components.
  ''' </summary>
  ''' <param name="dec1">1st Component of Fraction.</param>
  ''' <param name="dec2">2nd Component of Fraction.</param>
  ''' <param name="lnth">Length</param>
  ''' <remarks></remarks>
  Public Shared Sub reduce_frac(ByRef dec1 As Double, ByRef dec2 As Integer, lnth As Integer)
    Dim i As Integer

    ' VB evaluates the upper bound once at entry, so the loop runs to the original whole part of
    ' dec1 even after dec1 shrinks.
    For i = 2 To CInt(Fix(dec1))
      If ((Fix(dec1) Mod i) = 0) AndAlso ((Fix(dec2) Mod i) = 0) Then
        ' Both parts are multiplied by (i - 1)/i, which keeps dec1/dec2 constant. For i = 2 this
        ' halves both. dec2 is an Integer, so the CInt result is rounded.
        dec2 = CInt(dec2 - (CDbl(dec2) / CDbl(i)))
        dec1 = dec1 - (dec1 / i)
        If (dec2 / dec1 <> (dec1 / (CDbl(10) ^ lnth))) Then
          reduce_frac(dec1, dec2, lnth)
        End If
      End If
    Next
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Sub Dec2Frac_DotP(input As Double, ByRef output As String)
    'VB6.0 Equivalent :  FUNCTIONS.bas DecimalFrac()
    'purpose : convert decimal inches to integer inches, and decimal fraction
    Dim ldecTmp As Double
    Dim lnRet As Integer
    Dim ltmp As String
    Dim lnth As Integer

    On Error GoTo SafeExit

    If Double.IsInfinity(input) Then
      output = String.Empty
      Return
    ElseIf Double.IsNaN(input) Then
      output = String.Empty
      Return
    End If

    ' ToString follows the current culture. lnth counts every character, including the sign and
    ' decimal separator, not just decimal digits.
    ltmp = input.ToString()
    ldecTmp = input

    lnth = Len(ltmp)
    ' Example: 0.5 gives "0.5", so lnth = 3, lnRet = 1000 and ldecTmp = 500. From about ten
    ' characters on, 10 ^ lnth no longer fits in an Integer and CInt raises, which is re-raised to
    ' the caller.
    lnRet = CInt(1 * (CDbl(10) ^ lnth))
    ldecTmp = ldecTmp * (CDbl(10) ^ lnth)


    ' True only when input squared is 1, that is for 1 and -1. In that case output is returned
    ' unchanged, not cleared.
    If (CDbl(lnRet) / ldecTmp) = (ldecTmp / (CDbl(10) ^ lnth)) Then
      Return
    End If

    ' reduce_frac keeps the ratio ldecTmp/lnRet while shrinking both. For 0.5 the fraction
    ' 500/1000 comes out with the same value.
    Call reduce_frac(ldecTmp, lnRet, lnth)
    output = String.Format(ConversionFunctions.StandardCultureInfo, "{0}/{1}", ldecTmp, lnRet)
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  Public Overloads Shared Sub Dec2Imfr(input As Double, granularity As Integer, ByRef output As Double)
    On Error GoTo SafeExit

    Dim temp As String = String.Empty
    Dec2Imfr(input, granularity, temp)
    output = ConversionFunctions.ConvertValueToDecimalValue(temp)
    Exit Sub

SafeExit:
    output = 0.0
  End Sub

  Public Overloads Shared Sub Dec2Imfr(input As String, granularity As Integer, ByRef output As String)
    On Error GoTo SafeExit

    Dec2Imfr(ConversionFunctions.ConvertValueToDecimalValue(input), granularity, output)
    Exit Sub

SafeExit:
    output = String.Empty
  End Sub


  ''' <summary>
  ''' Converts decimal inches to inches-masked-fraction.
  ''' </summary>
  ''' <param name="input">Decimal Inches.</param>
  ''' <param name="granularity">Returns.</param>
  ''' <param name="output">Inches-Masked-Fraction</param>
  ''' <remarks></remarks>
  Public Overloads Shared Sub Dec2Imfr(input As Double, granularity As Integer, ByRef output As String)
    Dim returnString As String
    Dim inches As Integer
    Dim fraction As Integer

    On Error GoTo SafeExit

    If Not IsNumeric(input) Then
      returnString = String.Empty
    ElseIf granularity <= 0 Then
      returnString = String.Empty
    Else
      inches = CInt(Int(input))
      ' inches uses Int, which floors, so a negative input keeps a positive fraction. For example
      ' -1.25 in 16ths gives "-2 3/4". The fraction is rounded half away from zero to the nearest
      ' 1/granularity.
      fraction = CInt(Math.Round(granularity * (input - inches), 0, MidpointRounding.AwayFromZero))

      'reduce our fraction
      While fraction > 0 AndAlso fraction Mod 2 = 0 AndAlso granularity Mod 2 = 0
        ' Reduces numerator and denominator together while both are even. For 2.53 in 16ths, 8/16
        ' becomes 1/2, giving "2 1/2".
        fraction = CInt(fraction / 2)
        granularity = CInt(granularity / 2)
      End While

      'account for rounding into the general inch value
      If fraction = granularity Then
        ' A fraction that rounds to a full inch rolls into the whole number. 2.98 in 16ths gives
        ' 16/16, reduces to 1/1, and ends as "3".
        inches += 1
        fraction = 0
      End If

      returnString = CStr(inches)
      If fraction <> 0 Then returnString = returnString & " " & fraction.ToString() & "/" & granularity.ToString()
    End If

ExitHere:
    output = returnString
    Exit Sub

SafeExit:
    returnString = String.Empty
    Resume ExitHere
  End Sub

  ''' <summary>
  ''' This function separates an input number from its fractional(decimal) part.
  ''' <example>7.263 wil return 7+1/4(0.25 decimal) fraction.</example>
  ''' </summary>
  ''' <param name="input">Input Number 7.263</param>
  ''' <param name="output">Output will hold 7+1/4</param>
  ''' <remarks></remarks>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Sub DecFrac(input As Double, ByRef output As Double)
    Dim ldNumber As Integer
    Dim lnDenominator As Integer
    Dim lnWholeInches As Integer

    On Error GoTo SafeExit

    lnWholeInches = CInt(Math.Truncate(input))

    lnDenominator = 16
    ' CInt rounds to even. For 7.263, 16 * 0.263 = 4.208 gives 4, and 4/16 reduces to 1/4, for
    ' 7.25.
    ldNumber = CInt(lnDenominator * (input - lnWholeInches))

    While ldNumber > 0 AndAlso ldNumber Mod 2 = 0 AndAlso lnDenominator Mod 2 = 0
      ldNumber = CInt(Math.Truncate(ldNumber / 2))
      lnDenominator = CInt(Math.Truncate(lnDenominator / 2))
    End While

    'Account for roundoff
    If ldNumber = lnDenominator Then
      lnWholeInches += 1
      ldNumber = 0
    End If

    output = lnWholeInches
    If ldNumber <> 0 Then
      output = output + CDbl(ldNumber) / CDbl(lnDenominator)
    End If
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  ''' <summary>
  ''' This overloaded method converts the input decimal number into integer and fraction.
  ''' </summary>
  ''' <param name="input">Input Number in decimals</param>
  ''' <param name="output">Output holds integer and it's fractional(decimal) components.</param>
  ''' <remarks></remarks>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Sub DecFrac(input As Double, ByRef output As String)
    Dim lnDenominator As Double
    Dim ldNumerator As Double
    Dim lnWholeInches As Double

    On Error GoTo SafeExit

    lnWholeInches = Math.Truncate(input)

    lnDenominator = 16
    ldNumerator = MathFunctions.RoundIt(lnDenominator * (input - lnWholeInches), 0)

    ' With no > 0 guard, a zero numerator still halves the denominator down to 1. Only the whole
    ' number is output in that case.
    While ldNumerator Mod 2 = 0 AndAlso lnDenominator Mod 2 = 0
      ldNumerator = Math.Truncate(ldNumerator / 2)
      lnDenominator = Math.Truncate(lnDenominator / 2)
    End While

    'Account for roundoff
    If ldNumerator = lnDenominator Then
      lnWholeInches += 1
      ldNumerator = 0
    End If

    If ldNumerator <> 0 Then
      ' CStr uses the current culture for the decimal separator.
      output = CStr(lnWholeInches + (ldNumerator / lnDenominator))
    Else
      output = CStr(lnWholeInches)
    End If
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  ''' <summary>
  '''   Convert a decimal value into an inch and fractional inch value, returned as a string.
  ''' </summary>
  ''' <param name="input">The decimal value for the conversion.</param>
  ''' <param name="output">The decimal value converted to a string. On input any valid string; ignored.</param>
  ''' <remarks>
  '''   Because we are using a string, the value may be larger than Integer.MaxValue, as opposed to the other 
  '''   more restrictive overloads of this function.
  ''' </remarks>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Sub DecFrac1(input As Double, ByRef output As String)
    On Error GoTo SafeExit

    output = ConversionFunctions.ConvertValueToFraction(input, 16, True)
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

#End Region 'END DECIMAL TO FRACTIONAL

  Public Shared Function DotPExists(dotpClassName As String) As Boolean
    'Determines whether a dot part exists by the dot part class name, minus the Titan Path and the value after the decimal point.
    'Uses reflection to hunt for the dotpClassName.  DotPExistsByTitanFilePath boosts performance and is only called when we need 
    'to hunt by titan name.

    'Get just the class names from the calling assembly, and see if there's a match.
    'Much more manageable than specifying them by name and forgetting to specify one
    Dim collection As Type() = System.Reflection.Assembly.GetCallingAssembly().GetTypes()

    For Each element As Type In collection
      ' Matches by name ending, ignoring case. Only types in the calling assembly are searched.
      If element.Name.EndsWith(dotpClassName, StringComparison.OrdinalIgnoreCase) Then
        Return True
      End If
    Next
    Return False
  End Function

  Public Shared Function DotPExistsByTitanFilePath(titanPath As String) As Boolean
    'Determines whether a dot part exists by the Titan File Path value, ie QQApp\Titan.MU1 
    'This is performed to aid performance when possible due to reflection being very slow.
    Dim collection As Type() = System.Reflection.Assembly.GetCallingAssembly().GetTypes()

    For Each element As Type In collection
      Dim attributes As System.Attribute() = System.Attribute.GetCustomAttributes(element, GetType(DotPAttribute))
      If attributes.Length > 0 Then
        ' Only the first DotPAttribute of each type is compared.
        Dim dotPAtt As DotPAttribute = CType(attributes(0), DotPAttribute)
        If String.Equals(dotPAtt.Name, titanPath, StringComparison.OrdinalIgnoreCase) Then
          Return True
        End If
      End If
    Next
    Return False
  End Function

  Public Shared Function ExpRaiseToPower(numberToRaise As Double, powerToRaiseTo As Double) As Double
    Dim ldVal As Double

    On Error GoTo SafeExit

    ldVal = CDbl(numberToRaise ^ powerToRaiseTo)

    ' An infinite or NaN power gives 0. Other results are rounded to six decimal places, so 2 ^ 3
    ' gives 8.
    Select Case True
      Case Double.IsInfinity(ldVal), Double.IsNaN(ldVal)
        ldVal = 0.0
      Case Else
        ldVal = MathFunctions.RoundIt(ldVal, 6)
    End Select

    Return ldVal

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.ExpRaiseToPower(numberToRaise,powerToRaiseTo)", New Object() {numberToRaise, powerToRaiseTo}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  Public Shared Sub GET_SHDESC_DotP(lineitem As ILineItem, dataManager As Interfaces.ProductCatalogs.IDataManager,
                                     entityId As String, genericItemNo As String, inputString As String,
                                     attributeName As String, setcode As String,
                                     ByRef shortDescription As String)
    On Error GoTo SafeExit

    shortDescription = String.Empty
    Dim attribute As IAttribute = Nothing
    Dim options As IOptionCollection
    Dim foundOption As IOption

    If lineitem.MIDEVIOAttributes.TryGetValue(attributeName, attribute) Then
      options = attribute.MIDEVIOOptions
      ' Falls back to GetOptions when the attribute has no options loaded.
      If options Is Nothing OrElse options.Count = 0 Then
        options = attribute.GetOptions()
      End If
      foundOption = Nothing
      If (options IsNot Nothing) AndAlso options.TryGetValue(setcode, foundOption) Then
        shortDescription = foundOption.ShortDescription
      End If
    End If
    Exit Sub

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.GET_SHDESC_DotP(lineitem,dataManager,entityId,genericItemNo,inputString,attributeName,setcode,shortDescription)", New Object() {lineitem, dataManager, entityId, genericItemNo, inputString, attributeName, setcode, shortDescription}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Sub IS_BOOKCODE_DotP(lineitem As ILineItem, attr_val1 As Double, attr_val2 As Double, attr_val3 As Double, ByRef obFound As Boolean, dataManager As DataManagerBase, ibBookcodeLookupRequiresMatchVal As Boolean)
    'VB6.0 Equivalent:  Functions.Bas IS_BOOKCODE_DotP(input1, input2, 3VAL type, ByByRef output)
    On Error GoTo SafeExit

    Dim lsBooKCode As String = String.Empty
    ' For a Double, Nothing is 0, so a zero size is passed as -1.
    If attr_val1 = Nothing Then attr_val1 = -1
    If attr_val2 = Nothing Then attr_val2 = -1
    If attr_val3 = Nothing Then attr_val3 = -1

    Dim lo_BookCodeLU As New BookCodeLookup(dataManager, lineitem, False, True, ibBookcodeLookupRequiresMatchVal)

    ' Using disposes the lookup even when FindBookCodeWithSizes raises.
    Using lo_BookCodeLU
      lsBooKCode = lo_BookCodeLU.FindBookCodeWithSizes(attr_val1, attr_val2, attr_val3)
    End Using

    obFound = Not String.IsNullOrEmpty(lsBooKCode)
    Exit Sub

SafeExit:
    Select Case Err.Number
      Case 6, 11
        Resume Next

      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("Functions.IS_BOOKCODE_DotP(LineItem,attr_val1,attr_val2,attr_val3,obFound,DataManager)", New Object() {lineitem, attr_val1, attr_val2, attr_val3, obFound, dataManager}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Select
  End Sub

  Public Shared Function IsAttrAvail(lineitem As ILineItem, attrName As String, oper As String, ByRef attrValue As String) As Boolean
    On Error GoTo SafeExit

    Dim lbAvail As Boolean = False
    Dim attribute As IAttribute = Nothing

    attrValue = String.Empty
    If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attribute) Then
      ' Only the "=" operator yields a value. Any other operator returns False even when the
      ' attribute exists.
      If String.Equals("=", oper, StringComparison.Ordinal) Then
        attrValue = attribute.ResponseStringValue
        lbAvail = True
      End If
    End If
    Return lbAvail

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.IsAttrAvail(lineitem,attrName,oper,attrValue)", New Object() {lineitem, attrName, oper, attrValue}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  ''' <summary>
  ''' value must not be Nothing, because Trim runs before the empty check. Any character other than
  ''' a digit, space, "/", "-" or "." returns False.
  ''' </summary>
  Public Shared Function IsSize(value As String) As Boolean
    'Purpose :
    'This function validates the dimensions & returns TRUE or FALSE
    'The dimensions can be in the forms .
    '       1 "
    '      1.1/2"
    '        1.1/2" is also valid
    '      1-1/2"
    '      1 1/2"
    '      1 - 1 / 2"
    '        all the above are same
    'Returns True  if number is between 0 and <999 and has /2/4/8/16ths
    'Returns False for anything else

    Dim i As Integer
    Dim spaceCount As Integer
    Dim length As Integer = 0
    Dim dashIndex As Integer
    Dim decimalIndex As Integer
    Dim slashIndex As Integer
    Dim spaceIndex As Integer
    Dim Ok As Boolean

    '=========================
    '= Remove leading spaces =
    '=========================
    value = value.Trim()
    value = StringFunctions.StripNulls(value)
    ' Inch marks are removed, so 1-1/2" is read as 1-1/2.
    value = Replace(value, ControlChars.Quote, String.Empty)

    If (String.IsNullOrEmpty(value)) Then
      Return False
    End If

    'Did we get a error value.
    If value = "-1.#IND" Then
      Return False
    End If

    'loop through string until value changes from a space
    For i = 0 To value.Length - 1
      If i >= Len(value) Then
        Exit For
      End If

      Select Case value(i)
        Case " "c
          spaceCount = spaceCount + 1
          If spaceCount > 1 Then
            value = Left(value, i - 1) & Right(value, Len(value) - i)
            i -= 1
          End If

        Case "0"c To "9"c, "/"c, "-"c, "."c 'numeric - and . were added for pricing selection search
          'do nothing - valid characters

        Case Else
          Return False

      End Select
    Next i

    length = Len(value)
    dashIndex = value.IndexOf("-"c) + 1
    decimalIndex = value.IndexOf("."c) + 1
    slashIndex = value.IndexOf("/"c) + 1
    spaceIndex = value.IndexOf(" "c) + 1

    ' The allowed shapes are: "12", "12.5", "1 1/2", "4-6", "1-1/2" and "1/2". A trailing dash or
    ' slash, as in "4-", fails. A value with both a dot and a slash, such as 1.1/2, matches no
    ' branch and returns False.
    Ok = False

    'If there is no dash (-), dot (.), slash(/) or spaces then base 10 just a number which is valid for a spirated size  --- standard case
    If decimalIndex = 0 AndAlso dashIndex = 0 AndAlso slashIndex = 0 AndAlso spaceIndex = 0 AndAlso length > 0 Then
      Ok = True
      'if there is no dash or /  and there is a dot - and after the Dot is the end of the string then this is a decimal spirated size - might happen sometimes.
    ElseIf decimalIndex > 0 AndAlso dashIndex = 0 AndAlso slashIndex = 0 AndAlso spaceIndex = 0 AndAlso decimalIndex < length Then
      Ok = True
      'if there is a space and a /  and there was no dash this could be base ten - but not a valid spirated size
    ElseIf spaceIndex > 0 AndAlso slashIndex > spaceIndex AndAlso dashIndex = 0 AndAlso decimalIndex = 0 AndAlso slashIndex < length Then
      Ok = True
      'if there is a dash and no slash and no space and no / this could be base ten - but not a valid spirated size
    ElseIf dashIndex > 0 AndAlso slashIndex = 0 AndAlso spaceIndex = 0 AndAlso decimalIndex = 0 AndAlso dashIndex < length Then
      Ok = True
      'if there is a dash and no space but a slash which is after the dash- then this is possibly a fractional spirated size this would also be true if this was "4-" - so must test for dash being last char
    ElseIf dashIndex > 0 AndAlso slashIndex > dashIndex AndAlso spaceIndex = 0 AndAlso decimalIndex = 0 AndAlso slashIndex < length Then
      Ok = True
      'If there is no dash and no space  and no decimal and there is a slash (this is fraction )
    ElseIf slashIndex > 0 AndAlso dashIndex = 0 AndAlso spaceIndex = 0 AndAlso decimalIndex = 0 Then
      Ok = True
    End If

    Return Ok

  End Function

  Public Shared Sub JW_ACOS_DotP(idInput As Double, ByRef odOutput As Double)
    On Error GoTo SafeExit

    ' Results are in degrees. Math.Acos returns NaN for input outside -1 to 1 instead of raising.
    odOutput = Math.Acos(idInput) * (180 / Math.PI)

ExitHere:
    Exit Sub

SafeExit:
    Select Case Err.Number
      Case 6, 11
        odOutput = 0.0
        Resume ExitHere

      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("MFunctions.JW_ACOS_DotP(idInput,odOutput)", New Object() {idInput, odOutput}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Select
  End Sub

  Public Shared Sub JW_ASIN_DotP(idInput As Double, ByRef odOutput As Double)
    On Error GoTo SafeExit

    odOutput = Math.Asin(idInput) * (180 / Math.PI)

ExitHere:
    Exit Sub

SafeExit:
    Select Case Err.Number
      Case 6, 11
        odOutput = 0.0
        Resume ExitHere

      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("Functions.JW_ASIN_DotP(idInput,odOutput)", New Object() {idInput, odOutput}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Select
  End Sub

  Public Shared Sub JW_ATAN_DotP(idInput As Double, ByRef odOutput As Double)
    On Error GoTo SafeExit

    odOutput = Math.Atan(idInput) * (180 / Math.PI)

ExitHere:
    Exit Sub

SafeExit:
    Select Case Err.Number
      Case 6, 11
        odOutput = 0.0
        Resume ExitHere

      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("Functions.JW_ATAN_DotP(idInput,odOutput)", New Object() {idInput, odOutput}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Select
  End Sub

  Public Shared Sub JW_COT_DotP(idInput As Double, ByRef odOutput As Double)
    On Error GoTo SafeExit

    Const degreesToRadians As Double = Math.PI / 180

    Dim radianInput As Double = degreesToRadians * idInput
    ' Input is in degrees. At 0 degrees Sin is 0, and the double division yields infinity without
    ' raising an error.
    odOutput = Math.Cos(radianInput) / Math.Sin(radianInput)

ExitHere:
    Exit Sub

SafeExit:
    Select Case Err.Number
      Case 6, 11
        odOutput = 0.0
        Resume ExitHere

      Case Else
        If ErrMustStop() Then Resume
        ErrorIn("MFunctions.JW_COT_DotP(idInput,odOutput)", New Object() {idInput, odOutput}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Exit Sub
    End Select
  End Sub

  ''' <summary>
  ''' Compares's lineitems attribute ResponseStringValue against the ResponseStringItem list from responseString.
  ''' </summary>
  ''' <param name="lineitem"></param>
  ''' <param name="responseString"></param>
  ''' <returns></returns>
  ''' <remarks>Note this function compares items in the responseString parameter to lineitem and returns False
  ''' if lineitem doesn't have match each item in responseString by name and value.  LineItem can have more items
  ''' in its MIDEVIOAttributes collection than responseString so long as all ResponseStringItem items match.  This is useful
  ''' for comparing Titan responseStrings to SO responseStrings.  Rarely should this comparison be made when the 
  ''' lateral transfer from QuickQuote to JSON is completed.</remarks>
  Public Shared Function ResponseStringMatches(lineitem As ILineItem, responseString As String,
                                               Optional isIgnoredAttributes As String = Nothing) As Boolean
    Dim result As Boolean
    Dim attr As IAttribute = Nothing

    On Error GoTo SafeExit

    ' An empty response string never matches.
    If String.IsNullOrEmpty(responseString) Then
      result = False
    Else
      Dim ralis As ResponseStringItemCollection = ResponseStringFunctions.ParseResponseString(responseString)
      result = True
      For Each ras As ResponseStringItem In ralis.Values
        'Assume each item in the responseString has = operand.
        If ras.Operand = Attributer.OperatorTypes.HardAssign AndAlso Not ComparisonFunctions.Can_Do(isIgnoredAttributes, ras.Name) Then
          If Not lineitem.MIDEVIOAttributes.TryGetValue(ras.Name, attr) Then
            'May be ok if attribute hasn't been added to lineitem.
            result = False
          Else
            Dim sta, sta2 As String
            sta = ras.Value
            sta2 = attr.ResponseStringValue

            'Convert our value pairs to a fraction if they're a spirated measurement so all formatting matches.
            'Eliminates ambiguity between two differently-formatted attribute/value pairs that represent the same value.
            If IsSize(sta) Then sta = ConversionFunctions.ConvertValueToFraction(sta)
            If IsSize(sta2) Then sta2 = ConversionFunctions.ConvertValueToFraction(sta2)

            If Not String.Equals(sta, sta2, StringComparison.OrdinalIgnoreCase) Then
              result = False
            End If
          End If
        End If
        ' Stops at the first mismatch or missing attribute.
        If Not result Then Exit For
      Next
    End If
    Return result

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.ResponseStringMatches(lineitem,responseString,isIgnoredAttributes)", New Object() {lineitem, responseString, isIgnoredAttributes}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  ''' <summary>
  ''' A direction of 0 rounds the fraction to the nearest 1/idDenominator, a negative direction
  ''' truncates it, and a positive one raises it. For 2.3 in eighths: 0 gives 2.25, -1 gives 2.25, 1
  ''' gives 2.375. Only the part after the whole number is rounded.
  ''' </summary>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Sub ROUNDIMP_DotP(idInitialValue As Double, idDirection As Double, idDenominator As Double, ByRef odRoundedValue As Double)
    Dim ldNumerator As Double
    Dim ldWholeInt As Double

    On Error GoTo SafeExit

    If idDirection = Nothing Then
      ldWholeInt = MathFunctions.TitanTruncate(idInitialValue, 0)
      ldNumerator = idInitialValue - ldWholeInt

      ' TitanInteger rounds half away from zero. For 0.3 * 8 = 2.4 it gives 2, so the fraction is
      ' 2/8.
      ldNumerator = TitanInteger(ldNumerator * idDenominator) / idDenominator
      odRoundedValue = ldWholeInt + ldNumerator

    ElseIf idDirection < Nothing Then
      ldWholeInt = MathFunctions.TitanTruncate(idInitialValue, 0)
      ldNumerator = idInitialValue - ldWholeInt

      'Truncate ldNumerator
      ldNumerator = MathFunctions.TitanTruncate(ldNumerator * idDenominator, 0) / idDenominator
      odRoundedValue = ldWholeInt + ldNumerator

    ElseIf idDirection > Nothing Then
      ldWholeInt = MathFunctions.TitanTruncate(idInitialValue, 0)
      ldNumerator = idInitialValue - ldWholeInt
      ldNumerator *= idDenominator

      ' Any remainder lifts the numerator to the next step. An exact multiple such as 0.25 * 8 = 2
      ' is kept as it is.
      If ldNumerator - TitanInteger(ldNumerator) <> Nothing Then
        ldNumerator = (MathFunctions.TitanTruncate(ldNumerator + 1, 0) / idDenominator)
      Else
        ldNumerator = (ldNumerator / idDenominator)
      End If

      odRoundedValue = ldWholeInt + ldNumerator

    End If
    Exit Sub

SafeExit:
    If TypeOf Err.GetException() Is DivideByZeroException Then Resume Next
    If TypeOf Err.GetException() Is OverflowException Then Resume Next
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanEntry(element As Integer, list As String) As String
    On Error GoTo SafeExit

    Return TitanEntry(element, list, ","c)

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  ''' <summary>
  ''' Split arrays are cached per delimiter and list text, and the key is case-sensitive. The
  ''' arrays are shared between callers and must not be changed.
  ''' </summary>
  Private Shared m_entryCache As New System.Collections.Generic.Dictionary(Of String, String())(StringComparer.Ordinal)

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanEntry(element As Integer, list As String, delimiter As Char) As String
    On Error GoTo SafeExit

    If String.IsNullOrEmpty(list) Then Return String.Empty
    ' Elements are numbered from 1. For "A,B,C", element 2 is "B". Element 0, element 4 or an
    ' empty list return "".
    If element < 1 Then Return String.Empty
    Dim elements() As String = Nothing
    ' The dictionary is shared by all threads, so both lookup and add stay inside the lock.
    SyncLock m_entryCache
      If Not m_entryCache.TryGetValue(CStr(delimiter) & list, elements) Then
        elements = list.Split(delimiter)
        m_entryCache.Add(CStr(delimiter) & list, elements)
      End If
    End SyncLock
    If elements Is Nothing OrElse elements.Length = 0 Then Return String.Empty
    If element > elements.Length Then Return String.Empty
    Return elements(element - 1)

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Sub TitanEntryAssign(element As Integer, ByRef list As String, delimiter As Char, value As String)
    On Error GoTo SafeExit

    If Not String.IsNullOrEmpty(list) AndAlso element >= 1 Then
      Dim elements() As String = list.Split(delimiter)
      If elements.Length > 0 Then
        ' Writing past the end extends the list with empty entries. Element 5 on "A,B" with "X"
        ' gives "A,B,,,X". An empty list or an element below 1 leaves list unchanged.
        If element > elements.Length Then ReDim Preserve elements(element - 1)
        elements(element - 1) = value
        list = Join(elements, CStr(delimiter))
      End If
    End If
    Exit Sub

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Sub

  Public Overloads Shared Function TitanInteger(number As String) As Integer
    Dim i As Integer

    On Error GoTo SafeExit

    ' Text that is not numeric gives 0.
    If IsNumeric(number) Then
      i = TitanInteger(CDbl(number))
    Else
      i = 0
    End If
    Return i

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.TitanInteger(number)", number, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return i
  End Function

  ''' <summary>
  ''' DO NOT USE THIS OVERLOAD OF "TitanInteger" TO ROUND A NUMBER.
  ''' </summary>
  ''' <param name="number"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Shared Function TitanInteger(number As Double) As Integer
    Dim value As Integer

    On Error GoTo SafeExit

    If Double.IsInfinity(number) Then
      value = 0
      Return value
    ElseIf Double.IsNaN(number) Then
      value = 0
      Return value
    Else
      ' Rounds half away from zero: 2.5 gives 3 and -2.5 gives -3. Infinity and NaN give 0.
      value = CInt(Math.Round(number, 0, MidpointRounding.AwayFromZero))
      Return value
    End If

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.TitanInteger(number)", number, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return value
  End Function

  Public Overloads Shared Function TitanLeftTrim(text As String, trimChar As Char) As String
    On Error GoTo SafeExit
    If String.IsNullOrEmpty(text) Then
      Return String.Empty
    Else
      Return text.TrimStart(trimChar)
    End If

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.TitanLeftTrim(text,trimChar)", New Object() {text, trimChar}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  Public Overloads Shared Function TitanLeftTrim(text As String, trimChars As String) As String
    On Error GoTo SafeExit
    If String.IsNullOrEmpty(text) Then
      Return String.Empty
    Else
      Return text.TrimStart(trimChars.ToCharArray())
    End If

SafeExit:
    If ErrMustStop() Then Resume
    ErrorIn("Functions.TitanLeftTrim(text,trimChars)", New Object() {text, trimChars}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    Return Nothing
  End Function

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanLookup(expression As String, list As String) As Integer
    On Error GoTo SafeExit

    Return StringFunctions.TitanLookup(expression, list, ","c)

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanLookup(expression As String, list As String, delimiter As Char) As Integer
    On Error GoTo SafeExit

    Return StringFunctions.TitanLookup(expression, list, delimiter)

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanLookup(expression As String, list As String()) As Integer
    On Error GoTo SafeExit

    If list IsNot Nothing Then
      For iCntr As Integer = 0 To list.Length - 1
        ' Positions are numbered from 1, and the first match wins. The comparison ignores case,
        ' and 0 means no match.
        If String.Equals(list(iCntr), expression, StringComparison.OrdinalIgnoreCase) Then
          Return iCntr + 1
        End If
      Next
    End If
    Return 0

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

#Region "        TitanMatches"
  ''' <summary>
  ''' Keyed by the pattern exactly as passed, case-sensitive. Guarded by SyncLock because the class
  ''' is shared by all callers.
  ''' </summary>
  Private Shared m_matchesPatternCache As New Dictionary(Of String, String)

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Function TitanMatches(expression As String, pattern As String) As Boolean
    On Error GoTo SafeExit

    Dim replacementPattern As String = String.Empty
    'VB6 Porting - Replacement code
    expression = UCase(expression)
    SyncLock m_matchesPatternCache
      If Not m_matchesPatternCache.ContainsKey(pattern) Then
        replacementPattern = UCase(pattern)
        ' Wrapping the character after a tilde in brackets makes it literal for Like. For example
        ' "~*" becomes "[*]". The dot and # rules below skip anything inside brackets, so an
        ' escaped "." or "#" stays literal.
        replacementPattern = Regex.Replace(replacementPattern, "([~])(.)", "[$2]", RegexOptions.IgnoreCase)
        ' A dot outside brackets becomes Like's single-character "?". The rule is repeated until
        ' nothing matches because each replacement consumes the following character. For "AB..#"
        ' the first pass gives "AB?.#" and the second gives "AB??#".
        While Regex.IsMatch(replacementPattern, "([^[]|^)([.])([^]]|$)", RegexOptions.IgnoreCase)
          replacementPattern = Regex.Replace(replacementPattern, "([^[]|^)([.])([^]]|$)", "$1?$3", RegexOptions.IgnoreCase)
        End While
        ' A bare "#" would mean any digit to Like, so it is bracketed to match a literal "#".
        ' After the dot step, "AB??#" becomes "AB??[#]".
        While Regex.IsMatch(replacementPattern, "([^[]|^)([#])([^]]|$)", RegexOptions.IgnoreCase)
          replacementPattern = Regex.Replace(replacementPattern, "([^[]|^)([#])([^]]|$)", "$1[#]$3", RegexOptions.IgnoreCase)
        End While
        m_matchesPatternCache.Add(pattern, replacementPattern)
      Else
        replacementPattern = m_matchesPatternCache(pattern)
      End If
    End SyncLock
    ' Expression and pattern are both upper-cased, so the match ignores case. "*" keeps its Like
    ' meaning of any run of characters.
    Return expression Like replacementPattern

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function
#End Region

  Public Shared Overloads Function TitanMaximum(ByVal ParamArray args As String()) As String
    '********************************************************************************
    '* Many QuickQuote routines need to determine the maximum value of a series of
    '* numeric values or a string of characters.  Use the Titan maximum function
    '* which accepts an arugment declaration of 'ByVal ParamArray' which Microsoft 
    '* warns is very inefficient.  However with our lower usage this is not an issue.
    '********************************************************************************
    Dim lsValue As String = String.Empty
    Dim i As Integer

    If args.Length = 1 Then
      lsValue = args(0)
    ElseIf args.Length > 1 Then
      lsValue = args(0)
      For i = 1 To args.Length - 1
        ' This is a plain string comparison, not a numeric one, so "9" beats "10". No arguments
        ' gives "".
        If args(i) > lsValue Then lsValue = args(i)
      Next i
    End If
    Return lsValue
  End Function

  Public Shared Overloads Function TitanMaximum(ParamArray args As Integer()) As Integer
    Dim liValue As Integer = 0
    If args IsNot Nothing AndAlso args.Length > 0 Then
      liValue = args.Max()
    End If
    Return liValue
  End Function

  Public Shared Overloads Function TitanMaximum(ParamArray args As Double()) As Double
    Dim ldValue As Double = 0
    If args IsNot Nothing AndAlso args.Length > 0 Then
      ldValue = args.Max()
    End If
    Return ldValue
  End Function

  Public Shared Overloads Function TitanMinimum(ParamArray args As String()) As String
    '********************************************************************************
    '* Many QuickQuote routines need to determine the minimum value of a series of
    '* numeric values or a string of characters.  Use the Titan minimum function
    '* which accepts an arugment declaration of 'ByVal ParamArray' which Microsoft 
    '* warns is very inefficient.  However with our lower usage this is not an issue.
    '********************************************************************************
    Dim lsValue As String = String.Empty
    Dim i As Integer

    If args.Length = 1 Then
      lsValue = args(0)
    ElseIf args.Length > 1 Then
      lsValue = args(0)
      For i = 1 To args.Length - 1
        ' This is a plain string comparison, so "10" is less than "9".
        If args(i) < lsValue Then lsValue = args(i)
      Next i
    End If

    Return lsValue

  End Function

  Public Shared Overloads Function TitanMinimum(ParamArray args As Double()) As Double
    Dim ldValue As Double = 0
    If args IsNot Nothing AndAlso args.Length > 0 Then
      ldValue = args.Min()
    End If
    Return ldValue
  End Function

  Public Shared Overloads Function TitanMinimum(ParamArray args As Integer()) As Integer
    Dim liValue As Integer = 0
    If args IsNot Nothing AndAlso args.Length > 0 Then
      liValue = args.Min()
    End If
    Return liValue
  End Function

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanNumEntries(list As String) As Integer
    On Error GoTo SafeExit

    Return TitanNumEntries(list, ","c)

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Overloads Shared Function TitanNumEntries(list As String, delimiter As Char) As Integer
    On Error GoTo SafeExit

    If Not String.IsNullOrEmpty(list) Then
      ' Empty entries count. "A,,B" has 3 entries and "A" has 1.
      Return list.Split(delimiter).Length
    End If
    Return 0

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  ''' <summary>
  ''' NoInlining keeps this method as its own stack frame, so level 0 is this method and level 1 its
  ''' caller.
  ''' </summary>
  <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
  Public Shared Function TitanProgramName(levelsUpTheStack As Integer) As String
    On Error GoTo SafeExit

    ' Returns the declaring type's name, not the method name. An empty string is returned when the
    ' frame has no method or type.
    Dim sf As New System.Diagnostics.StackFrame(levelsUpTheStack)
    Dim m As System.Reflection.MethodBase = sf.GetMethod()
    If m Is Nothing Then Return String.Empty

    Dim t As Type = m.DeclaringType
    If t Is Nothing Then Return String.Empty

    Return t.Name

SafeExit:
    Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
  End Function

  Public Shared Function TitanSqrt(idInput As Double) As Double
    Dim ldShm As Double = 0
    ' Zero and negative input give 0.
    If idInput > 0 Then
      ldShm = Math.Sqrt(idInput)
    End If
    Return ldShm
  End Function

  ''' <summary>
  ''' Returns string version of the Integer argument.
  ''' </summary>
  ''' <param name="value">Integer to convert.</param>
  ''' <returns>Converted String.</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Integer) As String
    Return value.ToString(ConversionFunctions.StandardCultureInfo)
  End Function

  ''' <summary>
  ''' Returns string version of Date.
  ''' </summary>
  ''' <param name="value">Date</param>
  ''' <param name="format">String format - 6 characters for MMDDYY</param>
  ''' <returns>Converted date string.</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Date, format As String) As String

    'Use when we have two character years.
    If Len(format) = 6 Then
      ' Any six-character format gives MMddyy, whatever its letters are.
      Return value.ToString("MMddyy")
    Else
      Return Strings.Format(value, format)
    End If

  End Function

  ''' <summary>
  ''' Returns string version of the Integer argument.
  ''' </summary>
  ''' <param name="value">Integer to convert.</param>
  ''' <param name="format">String format.</param>
  ''' <returns>Converted String.</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Integer, format As String) As String
    Return value.ToString(format, ConversionFunctions.StandardCultureInfo)
  End Function

  ''' <summary>
  ''' Returns string version of the boolean argument.
  ''' </summary>
  ''' <param name="value">Boolean to convert.</param>
  ''' <returns>Converted String.</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Boolean) As String

    If value Then
      Return kmsYES
    Else
      Return kmsNO
    End If
  End Function

  ''' <summary>
  ''' Returns string version of the Decimal argument.
  ''' </summary>
  ''' <param name="value">Decimal to convert.</param>
  ''' <returns>Converted String.</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Double) As String
    Return value.ToString(ConversionFunctions.StandardCultureInfo)
  End Function

  ''' <summary>
  ''' Converts a decimal to a string with the value passed in.
  ''' </summary>
  ''' <param name="value">Decimal value to convert.</param>
  ''' <param name="format">String format.</param>
  ''' <returns>Converted String</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Double, format As String) As String
    Return value.ToString(format, ConversionFunctions.StandardCultureInfo)
  End Function

#Region "TitanString (DateTime)"
  ''' <summary>
  ''' Returns string version of Date.
  ''' </summary>
  ''' <param name="value">Date</param>
  ''' <returns>Converted date string.</returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As Date) As String
    Return value.ToShortDateString()
  End Function
#End Region

  ''' <summary>
  ''' Accepts a String and returns the String.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As String) As String
    Return value
  End Function

#Region "TitanString (String)"
  ''' <summary>
  ''' This method was ported from the vb6 pricing application. This method is also used within
  ''' the bom macro and is used to pad out the parts number. In QQ the only thing that we care
  ''' about is removing any spaces from parts number and spirated values.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="format"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Overloads Function TitanString(value As String, format As String) As String
    'This function basically padds out the partsnumber with what ever is given in the format string.
    'this fucntion is also used within the BOM macro . In QQ the only thing that we care about is removing
    'any spaces from the partsnumber and spirated values.
    Dim ret As String

    If String.IsNullOrEmpty(format) Then
      ret = value
    Else
      If String.IsNullOrEmpty(value) Then
        ret = format
      ElseIf (IsNumeric(value)) Then
        ' Numeric text is formatted as a number, so "5" with "000" gives "005".
        ret = Val(value).ToString(format, ConversionFunctions.StandardCultureInfo)
      Else
        If value.Length < format.Length Then
          ' Shorter text is padded with the leading characters of format. "AB" with "XXXX" gives
          ' "XXAB".
          ret = format.Substring(0, format.Length - value.Length) & value
        Else
          ret = value
        End If
      End If
    End If
    Return ret
  End Function
#End Region

  ''' <summary>
  ''' Replicates the VB6 mid function with one param (represents 1-based start position).
  ''' If start is less than 1, then empty string will be returned. If start is greater 
  ''' than string length, "" will be returned. If str is empty or null, "" will be returned.
  ''' </summary>
  Public Shared Function TitanSubstring(str As String, start As Integer) As String
    Try
      'Return "" if str is empty or null. 
      If (String.IsNullOrEmpty(str)) Then
        Return String.Empty
        'Return "" if start is less than 1.
      ElseIf (start < 1) Then
        Return String.Empty
      ElseIf (start > str.Length) Then
        Return String.Empty
      Else
        Return Mid(str, start)
      End If
    Catch ex As Exception
      m_logger.ErrorException(String.Format("str={0}, start={1}", str, start), ex)
      Return String.Empty
    End Try
  End Function

  ''' <summary>
  ''' Replicates the VB6 mid function. If start is less than 1, then empty string will be returned.
  ''' If start is greater than string length, "" will be returned. If str is empty or null, "" will
  ''' be returned.
  ''' </summary>
  Public Shared Function TitanSubstring(str As String, start As Integer, length As Integer) As String
    Try
      'Return "" if str is empty or null. 
      If (String.IsNullOrEmpty(str)) Then
        Return String.Empty
        'Return "" if length is less than 1.
      ElseIf (length <= 0) Then
        Return String.Empty
        'Return "" if start is less than 1.
      ElseIf (start < 1) Then
        Return String.Empty
      ElseIf (start > str.Length) Then
        Return String.Empty
      Else
        Return Mid(str, start, length)
      End If
    Catch ex As Exception
      m_logger.ErrorException(String.Format("str={0}, start={1}, length={2}", str, start, length), ex)
      Return String.Empty
    End Try
  End Function

  Public Shared Function TitanTrim(text As String, charToTrim As Char) As String
    If String.IsNullOrEmpty(text) Then
      Return String.Empty
    Else
      Return text.Trim(charToTrim)
    End If
  End Function

  Public Shared Function TitanTrim(text As String, stringToTrim As String) As String
    If String.IsNullOrEmpty(text) Then
      Return String.Empty
    Else
      If String.IsNullOrEmpty(stringToTrim) Then
        Return text
      Else
        ' "\n" here is the literal backslash and n, not a line feed. Repeated copies are removed
        ' from both ends, then white space is trimmed.
        If String.Equals(stringToTrim, "\n", StringComparison.OrdinalIgnoreCase) Then
          'the below will remove all trailing and leading carriage returns specified as "\n" no matter if there if more than one
          While text.EndsWith("\n", StringComparison.OrdinalIgnoreCase)
            text = text.Substring(0, text.Length - stringToTrim.Length)
          End While

          While text.StartsWith("\n", StringComparison.OrdinalIgnoreCase)
            text = text.Substring(2, text.Length - stringToTrim.Length)
          End While

          Return text.Trim()

        ElseIf String.Equals(stringToTrim, " ", StringComparison.Ordinal) OrElse
                       String.Equals(stringToTrim, vbCrLf, StringComparison.Ordinal) Then
          Return text.Trim()
        Else
          ' Trims any of the listed characters, not the string as a sequence. "xxabcyx" with "xy"
          ' gives "abc".
          Return text.Trim(stringToTrim.ToCharArray())
        End If
      End If
    End If
  End Function

  <Obsolete("Use MathFunctions.TitanTruncate instead.  Left for backwards compatibility.")>
  Public Shared Overloads Function Truncate(numberToTruncate As Double) As Integer
    Return CInt(MathFunctions.TitanTruncate(numberToTruncate, 0))
  End Function

  <Obsolete("Use MathFunctions.TitanTruncate instead.  Left for backwards compatibility.")>
  Public Shared Overloads Function Truncate(numberToTruncate As Double, decimalPlaces As Integer) As Double
    Return MathFunctions.TitanTruncate(numberToTruncate, decimalPlaces)
  End Function

  Public Shared Sub SetValue_VersionCodeResstrUpdates(
      lineitem As ILineItem, attrName As String, attrValue As String, valueSetBy As Attributer.MIDEVIOValueSetBy, Optional dotPName As String = Nothing)
    Dim attribute As IAttribute = Nothing
    ' A missing attribute is skipped without error.
    If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attribute) Then
      attribute.SetValue(attrValue, Attributer.OperatorTypes.Equals, valueSetBy, ConversionFunctions.GetPrecedenceType(valueSetBy), dotPName)
    End If
  End Sub

  Public Shared Sub SetValue_VersionCodeResstrUpdates(
      lineitem As ILineItem, attrName As String, attrValue As Double, valueSetBy As Attributer.MIDEVIOValueSetBy, Optional dotPName As String = Nothing)
    Dim attribute As IAttribute = Nothing
    If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attribute) Then
      attribute.SetValue(attrValue, Attributer.OperatorTypes.Equals, valueSetBy, ConversionFunctions.GetPrecedenceType(valueSetBy), dotPName)
    End If
  End Sub

  Public Shared Function StringAttrInList(lineItem As ILineItem, attrName As String, generics As String(), valuesToHunt As String(), searchSubs As Boolean) As Boolean
    Dim return_StringAttrInList As Boolean = False
    Dim currentValue As String = String.Empty
    Dim skipGenericCheck As Boolean = False

    ' An empty or missing generics list checks every line regardless of its generic item.
    If generics Is Nothing OrElse generics.Length = 0 Then skipGenericCheck = True

    ' For a mull with searchSubs, only the sub lines are checked, not the mull line itself.
    If searchSubs AndAlso lineItem.IsMull Then
      For Each skim As ILineItem In lineItem.MullSubLines
        If skipGenericCheck OrElse Array.IndexOf(generics, skim.GenericItemID) > -1 Then
          DotPFunctions.GetChar(skim, attrName, currentValue)
          ' The current value is upper-cased before the search, so valuesToHunt must hold
          ' upper-case text.
          If Array.IndexOf(valuesToHunt, currentValue.ToUpper()) > -1 Then
            return_StringAttrInList = True
            Exit For
          End If
        End If
      Next
    Else
      If skipGenericCheck OrElse Array.IndexOf(generics, lineItem.GenericItemID) > -1 Then
        DotPFunctions.GetChar(lineItem, attrName, currentValue)
        If Array.IndexOf(valuesToHunt, currentValue.ToUpper()) > -1 Then
          return_StringAttrInList = True
        End If
      End If
    End If

    Return return_StringAttrInList
  End Function

  Public Shared Function StringAttrInList(attributer As IAttributerStrategy, attrName As String, generics As String(), valuesToHunt As String(), searchSubs As Boolean) As Boolean
    Dim return_StringAttrInList As Boolean = False
    Dim attribute As IAttributeStrategy
    Dim skipGenericCheck As Boolean = False

    If generics Is Nothing OrElse generics.Length = 0 Then skipGenericCheck = True

    If searchSubs AndAlso attributer.IsMull Then
      For Each skim As IAttributerStrategy In attributer.SubLineItems
        If skipGenericCheck OrElse Array.IndexOf(generics, skim.Generic) > -1 Then
          ' Names are compared ignoring case, and a line without the attribute reads as empty,
          ' as StrategyFunctions.GetChar reads them.
          attribute = skim.Attributes.Where(Function(attr As IAttributeStrategy) (String.Equals(attr.Name, attrName, StringComparison.OrdinalIgnoreCase))).FirstOrDefault()
          If Array.IndexOf(valuesToHunt, If(attribute IsNot Nothing, attribute.Value, String.Empty).ToUpper()) > -1 Then
            return_StringAttrInList = True
            Exit For
          End If
        End If
      Next
    Else
      If skipGenericCheck OrElse Array.IndexOf(generics, attributer.Generic) > -1 Then
        attribute = attributer.Attributes.Where(Function(attr As IAttributeStrategy) (String.Equals(attr.Name, attrName, StringComparison.OrdinalIgnoreCase))).FirstOrDefault()
        If Array.IndexOf(valuesToHunt, If(attribute IsNot Nothing, attribute.Value, String.Empty).ToUpper()) > -1 Then
          return_StringAttrInList = True
        End If
      End If
    End If

    Return return_StringAttrInList
  End Function

End Class
