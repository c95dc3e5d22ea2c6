''' <summary>
''' Represents order types.
''' </summary>
Public NotInheritable Class OrderTypes
  ''' <summary>
  ''' The Is helpers below compare these codes ignoring case. A Nothing code matches none of them.
  ''' </summary>
  Public Const Quote = "Q"
  ''' <summary>
  ''' Every code is one letter, and each family (quote, order, service, replacement) has a base,
  ''' exported and imported letter, which the Is helpers below group in threes.
  ''' </summary>
  Public Const ExportedQuote = "T"
  Public Const ImportedQuote = "I"
  Public Const Order = "O"
  Public Const ExportedOrder = "R"
  Public Const ImportedOrder = "D"
  Public Const ServiceOrder = "S"
  Public Const ExportedServiceOrder = "Y"
  Public Const ImportedServiceOrder = "W"
  Public Const ReplacementOrder = "P"
  Public Const ExportedReplacementOrder = "F"
  Public Const ImportedReplacementOrder = "J"
  Public Const Template = "X"

  ''' <summary>
  ''' Returns True for Q, T and I.
  ''' </summary>
  Public Shared Function IsQuote(ByVal orderType As String) As Boolean
    ' Select Case True runs the first Case whose comparison is True; for example "t" equals
    ' ExportedQuote under the ordinal ignore-case compare, so it returns True.
    Select Case True
      Case String.Equals(orderType, Quote, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, "A", StringComparison.OrdinalIgnoreCase)
      Case String.Equals(orderType, ExportedQuote, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ImportedQuote, StringComparison.OrdinalIgnoreCase)
        Return True
      Case Else
        Return False
    End Select

    Return False
  End Function

  ''' <summary>
  ''' Returns True for O, R and D; without a Case Else, any other code leaves the Select and reaches
  ''' the final Return False.
  ''' </summary>
  Public Shared Function IsOrder(ByVal orderType As String) As Boolean
    Select Case True
      Case String.Equals(orderType, Order, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ExportedOrder, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ImportedOrder, StringComparison.OrdinalIgnoreCase)
        Return True
    End Select

    Return False
  End Function

  ''' <summary>
  ''' Same pattern for S, Y and W: a match returns early, everything else falls through to False.
  ''' </summary>
  Public Shared Function IsServiceOrder(ByVal orderType As String) As Boolean
    Select Case True
      Case String.Equals(orderType, ServiceOrder, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ExportedServiceOrder, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ImportedServiceOrder, StringComparison.OrdinalIgnoreCase)
        Return True
    End Select

    Return False
  End Function

  ''' <summary>
  ''' Same pattern for P, F and J, so "j" and "J" both return True.
  ''' </summary>
  Public Shared Function IsReplacementOrder(ByVal orderType As String) As Boolean
    Select Case True
      Case String.Equals(orderType, ReplacementOrder, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ExportedReplacementOrder, StringComparison.OrdinalIgnoreCase)
        Return True
      Case String.Equals(orderType, ImportedReplacementOrder, StringComparison.OrdinalIgnoreCase)
        Return True
    End Select

    Return False
  End Function

  ''' <summary>
  ''' A template is not counted by IsValidOrderType.
  ''' </summary>
  Public Shared Function IsTemplate(ByVal orderType As String) As Boolean
    ' The shared String.Equals overload compares without dereferencing, so a Nothing code simply
    ' compares unequal instead of throwing.
    Return String.Equals(orderType, Template, StringComparison.OrdinalIgnoreCase)
  End Function

  ''' <summary>
  ''' Accepts the quote, order, service and replacement codes. Template and Nothing return False.
  ''' </summary>
  Public Shared Function IsValidOrderType(ByVal orderType As String) As Boolean
    ' The four families use disjoint letters, so the order of these checks only decides which
    ' helper answers first; for example "y" fails IsQuote and IsOrder, then IsServiceOrder returns
    ' True.
    Select Case True
      Case IsQuote(orderType)
        Return True
      Case IsOrder(orderType)
        Return True
      Case IsServiceOrder(orderType)
        Return True
      Case IsReplacementOrder(orderType)
        Return True
    End Select

    Return False
  End Function
End Class
