' Base for product-specific print and drawing cross-reference objects. It stores the line item
' passed to its constructor, gives default values for every IPrintDrawXRef member that derived
' catalogs override, and provides helpers that read dimension attributes. Those helpers read
' either from a line item or from an attributer strategy and return the value in decimal or
' fraction form. The line-item helpers funnel into the shared GetAttributeValue, while the
' parameterless GetDimension overloads read the stored line item. Most members route runtime
' errors through ErrMustStop and ErrorIn, and one error number is turned into the result "0".
' Tagging helpers wrap strings in control-character markers for the catalog data manager.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BusinessLogic
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.Generics.Extensions

''' <summary>
''' Derived catalogs must call the protected constructor with the line item that the
''' moLineItem-based helpers and properties read later.
''' </summary>
Public MustInherit Class PrintDrawXrefBase
      Implements IPrintDrawXRef

#Region "Operations"

      ''' <summary>
      ''' Looks the attribute up by name on the line item and returns its value, reformatted
      ''' according to returnAsDecimal and whether the text contains a slash or hyphen. A blank
      ''' name, a missing attribute or an empty value all give String.Empty.
      ''' </summary>
      Public Shared Function GetAttributeValue(ByVal lineitem As ILineItem, ByVal attrName As String,
                                               ByVal returnAsDecimal As Boolean) As String
          ' Any runtime error jumps to ErrorHandler, where one specific error number is mapped to
          ' "0" and every other error is passed to ErrMustStop and ErrorIn.
          On Error GoTo ErrorHandler

          Dim sValue As String = String.Empty
          Dim blFraction As Boolean = False
          Dim attr As IAttribute = Nothing

          If Not String.IsNullOrEmpty(attrName) Then
              ' The lookup runs only when there is a name. An empty name never reaches
              ' MIDEVIOAttributes.
              attr = lineitem.MIDEVIOAttributes(attrName)
          End If

          ' Without a found attribute with non-empty text, sValue stays String.Empty and is
          ' returned as is.
          If attr IsNot Nothing Then
              If Not String.IsNullOrEmpty(attr.Value) Then
                  sValue = attr.Value
                  ' Despite its name, blFraction is True only when the text has neither "/" nor
                  ' "-". For example, "36" gives True and "35-1/2" gives False.
                  blFraction = Not (sValue.IndexOf("/"c) >= 0 OrElse sValue.IndexOf("-"c) >= 0)

                  ' Slash or hyphen present and fraction output wanted: the text goes through
                  ' ConvertValueToDecimalValue first, then ConvertValueToFraction.
                  If Not blFraction AndAlso Not returnAsDecimal Then
                      sValue = ConvertValueToFraction(ConvertValueToDecimalValue(sValue))
                  ElseIf Not blFraction Then
                      sValue = ConvertValueToDecimal(sValue)
                  ElseIf Not returnAsDecimal Then
                      sValue = ConvertValueToFraction(sValue)
                  End If
              End If
          End If

          Return sValue

' Control reaches here only on error, because the normal path returns earlier.
ErrorHandler:
          Select Case Err.Number

              ' "0" is not empty, so the name-array GetDimension overloads stop at an attribute
              ' that raised this error instead of trying later names.
              Case Is = -2147217473
                  'Attribute was not found in the collection
                  Return "0"

              Case Else
                  ' When ErrMustStop returns True, Resume re-runs the statement that failed.
                  ' Otherwise ErrorIn receives the method signature and its arguments.
                  If ErrMustStop() Then Resume
                  ErrorIn("PrintDrawXrefBase.GetAttributeValue(lineitem,attrName,returnAsDecimal)", New Object() {lineitem, attrName, returnAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

          End Select
      End Function

      ''' <summary>
      ''' Same reformatting as the line-item overload, but the attribute comes from the strategy's
      ''' Attributes list. The first one whose name matches with case ignored is used. This overload
      ''' has no error handler, so exceptions, such as from a null attributer, propagate to the
      ''' caller.
      ''' </summary>
      Public Shared Function GetAttributeValue(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy,
                                               ByVal attrName As String, ByVal returnAsDecimal As Boolean) As String
          Dim sValue As String = String.Empty
          Dim blFraction As Boolean = False
          Dim attr As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributeStrategy = Nothing

          If Not String.IsNullOrEmpty(attrName) Then
              attr = (From a In attributer.Attributes
                      Where a.Name.Equals(attrName, StringComparison.OrdinalIgnoreCase)).FirstOrDefault()
          End If

          If attr IsNot Nothing Then
              ' Only a ConvertedValue above zero is used. Zero or negative values return
              ' String.Empty, so the hyphen test never sees a minus sign.
              If attr.ConvertedValue > 0 Then
                  ' The text comes from ConvertedValue.ToString(), so the slash and hyphen tests
                  ' look at that formatted number.
                  sValue = attr.ConvertedValue.ToString()
                  blFraction = Not (sValue.IndexOf("/"c) >= 0 OrElse sValue.IndexOf("-"c) >= 0)

                  If Not blFraction AndAlso Not returnAsDecimal Then
                      sValue = ConvertValueToFraction(ConvertValueToDecimalValue(sValue))
                  ElseIf Not blFraction Then
                      sValue = ConvertValueToDecimal(sValue)
                  ElseIf Not returnAsDecimal Then
                      sValue = ConvertValueToFraction(sValue)
                  End If
              End If
          End If

          Return sValue
      End Function

      'Gets dimension as defined for this product
      Protected Overridable Function GetDimension(ByVal lineitem As ILineItem, ByVal attrName As String,
                                                  ByVal returnAsDecimal As Boolean) As String
          On Error GoTo ErrorHandler

          ' Overridable hook: derived catalogs can change how one named dimension is read while
          ' keeping the GetAttributeValue formatting.
          Return GetAttributeValue(lineitem, attrName, returnAsDecimal)

ErrorHandler:
          Select Case Err.Number

              Case Is = -2147217473
                  'Attribute was not found in the collection
                  Return "0"

              Case Else
                  If ErrMustStop() Then Resume
                  ErrorIn("PrintDrawXrefBase.GetDimension(lineitem,attrName,returnAsDecimal)", New Object() {lineitem, attrName, returnAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

          End Select

      End Function

      'Gets dimension as defined for this product
      Protected Overridable Function GetDimension(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy,
                                                  ByVal attrName As String, ByVal returnAsDecimal As Boolean) As String
          On Error GoTo ErrorHandler

          ' Because the strategy overload of GetAttributeValue has no handler of its own, its
          ' exceptions are caught by the handler below.
          Return GetAttributeValue(attributer, attrName, returnAsDecimal)

ErrorHandler:
          Select Case Err.Number

              Case Is = -2147217473
                  'Attribute was not found in the collection
                  Return "0"

              Case Else
                  If ErrMustStop() Then Resume
                  ErrorIn("PrintDrawXrefBase.GetDimension(lineitem,attrName,returnAsDecimal)", New Object() {attributer, attrName, returnAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

          End Select

      End Function

      'Gets dimension as defined for this product
      Protected Overridable Function GetDimension(ByVal lineitem As ILineItem, ByVal attrNames As String(),
                                                  ByVal returnAsDecimal As Boolean) As String

          On Error GoTo ErrorHandler

          Dim sValue As String = String.Empty

          ' Tries the names in array order and returns the first non-empty result. With {"",
          ' "Width", "RoughWidth"}, the blank entry is skipped, and "RoughWidth" is read only if
          ' "Width" gives String.Empty. An empty array, or names that all give nothing, return
          ' String.Empty.
          For Each iasAttribute As String In attrNames
              If Not String.IsNullOrEmpty(iasAttribute) Then
                  ' A blank name skips the lookup and leaves sValue as it was. That can only be
                  ' String.Empty here, because a non-empty value would already have ended the
                  ' loop.
                  sValue = GetAttributeValue(lineitem, iasAttribute, returnAsDecimal)
              End If

              'Exit For If we got a value
              If Not String.IsNullOrEmpty(sValue) Then Exit For
          Next

          Return sValue

' Reached, for example, when attrNames is Nothing and For Each fails. This handler has no "0"
' mapping.
ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("PrintDrawXrefBase.GetDimension(lineitem,attrNames,returnAsDecimal)", New Object() {lineitem, attrNames, returnAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

      End Function

      'Gets dimension as defined for this product
      Protected Overridable Function GetDimension(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy, 
                                                  ByVal attrNames As String(), ByVal returnAsDecimal As Boolean) As String

          On Error GoTo ErrorHandler

          Dim sValue As String = String.Empty

          ' Same first-non-empty search as the line-item array overload, using the strategy's
          ' case-insensitive lookup.
          For Each iasAttribute As String In attrNames
              If Not String.IsNullOrEmpty(iasAttribute) Then
                  sValue = GetAttributeValue(attributer, iasAttribute, returnAsDecimal)
              End If

              'Exit For If we got a value
              If Not String.IsNullOrEmpty(sValue) Then Exit For
          Next

          Return sValue

ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("PrintDrawXrefBase.GetDimension(lineitem,attrNames,returnAsDecimal)", New Object() {attributer, attrNames, returnAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

      End Function

      'Gets dimension as defined for this product
      Protected Overridable Function GetDimension(ByVal isAttribute As String,
                                                  Optional ByVal ibAsDecimal As Boolean = False) As String
          On Error GoTo ErrorHandler

          ' Reads from moLineItem, so it depends on the constructor having stored a line item.
          Return GetDimension(moLineItem, isAttribute, ibAsDecimal)

ErrorHandler:
          Select Case Err.Number

              Case Is = -2147217473
                  'Attribute was not found in the collection
                  Return "0"

              Case Else
                  If ErrMustStop() Then Resume
                  ErrorIn("PrintDrawXrefBase.GetDimension(isAttribute,ibAsDecimal)", New Object() {isAttribute, ibAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

          End Select

      End Function

      'Gets dimension as defined for this product
      Protected Overridable Function GetDimension(ByVal iasAttribute As String(),
                                                  Optional ByVal ibAsDecimal As Boolean = False) As String

          On Error GoTo ErrorHandler

          ' Array form over moLineItem: the first name that yields a non-empty value wins.
          Return GetDimension(moLineItem, iasAttribute, ibAsDecimal)

ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("PrintDrawXrefBase.GetDimension(iasAttribute,ibAsDecimal)", New Object() {iasAttribute, ibAsDecimal}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

      End Function

#End Region

#Region "Response String Methods"
      ''' <summary>
      ''' Delegates to ResponseStringFunctions with the stored line item. Errors go to ErrMustStop
      ''' and ErrorIn with the attribute name.
      ''' </summary>
      Protected Function GetResponseStringValue(ByVal attributeName As String) As String
          On Error GoTo ErrorHandler

          Return ResponseStringFunctions.GetResponseStringValue(moLineItem, attributeName)

ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("PrintDrawXrefBase.GetResponseStringValue(attributeName)", attributeName, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
      End Function

      Protected Function GetResponseStringValue(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy, 
                                                ByVal attributeName As String) As String

          Dim value As String = String.Empty

          ' A null attributer or a blank name returns String.Empty without touching the response
          ' string.
          If attributer IsNot Nothing AndAlso Not String.IsNullOrEmpty(attributeName) Then
              ' This name match is case-sensitive, unlike the case-insensitive lookup in the
              ' strategy GetAttributeValue.
              Dim attr As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributeStrategy =
                  (From a In attributer.Attributes
                   Where a.Name.Equals(attributeName)).FirstOrDefault()

              If attr IsNot Nothing Then
                  ' The attribute is only checked for existence. The returned text is read from
                  ' attributer.ResponseString by name.
                  value = ResponseStringFunctions.GetResponseStringValue(attributer.ResponseString, attributeName)
              End If
          End If

          Return value

      End Function
#End Region

#Region "Backwards-Compatible Constructs"

      ''' <summary>
      ''' Each member has an explicit value, so its number does not depend on declaration order.
      ''' </summary>
      <Obsolete("Left in place for compatibility with older catalogs.  Use the enumerations in Interfaces.BLDraw instead.", False)>
      Protected Enum HubCodes
          Radius = 0
          DistanceToDLO = 1
          Percentage = 2
          AngleOfSpoke = 3
          CenterSpoke = 4
      End Enum

      <Obsolete("Left in place for compatibility with older catalogs.  Use the enumerations in Interfaces.BLDraw instead.", False)>
      Protected Enum RadiusArrayPos
          PatternDescription = 0
          SortOrder = 1
          ClearBars = 2
          BarPattern = 3
          spokes = 4
          HubCode = 5
          Hubvalue = 6
      End Enum

      ''' <summary>
      ''' Numbered consecutively from 0 to 17. Derived code that stores or compares these as
      ''' integers relies on the numbering staying the same.
      ''' </summary>
      <Obsolete("Left in place for compatibility with older catalogs.  Use the enumerations in Interfaces.BLDraw instead.", False)>
      Protected Enum BarPatterns
          Starburst = 0
          Sunburst = 1
          Internal = 2
          SpokesOnly = 3
          HubsOnly = 4
          SectorOnly = 5
          UseLitesWideInfo = 6
          SunburstSector = 7
          OutsideGrill = 8
          OutsideSectGrill = 9
          ExtSectorSunGrill = 10
          SectorSunGrill = 11
          SpokeOnlySect = 12
          SpokeOSSect = 13
          SpokeGrillOBSect = 14
          SectorStarGrillOnly = 15
          CircularHubInEllipse = 16
          SpecialOutsideSectGrillForSummitLP08 = 17
      End Enum

      ''' <summary>
      ''' Groups handing code strings as constants. The class cannot be inherited, and its protected
      ''' constructor means it is never instantiated from outside.
      ''' </summary>
      <Obsolete("Left in place for compatibility with older catalogs.  Use the enumerations in Interfaces.BLDraw instead.", False)>
      Protected NotInheritable Class HandingTypes
          Public Const UpArrow As String = "UA"
          Public Const DownArrow As String = "DA"
          Public Const LeftArrow As String = "LA"
          Public Const RightArrow As String = "RA"
          Public Const LeftOperating As String = "L"
          Public Const RightOperating As String = "R"
          Public Const Inactive As String = "I"
          Public Const Stationary As String = "STATIONARY"
          Public Const UpOperating As String = "O"
          Public Const DownOperating As String = "SP1"
          Public Const LeftOperatingSolid As String = "LS"
          Public Const RightOperatingSolid As String = "RS"
          Public Const ActiveLeftArrow As String = "ACTIVELEFTARROW"
          Public Const ActiveRightArrow As String = "ACTIVERIGHTARROW"
          Public Const ActiveLeftOperating As String = "LACT"
          Public Const ActiveRightOperating As String = "RACT"
          Protected Sub New() : End Sub
      End Class

#End Region

#Region "Constructors and Initializers"

      ''' <summary>
      ''' Only stores the line item. None of the defaults below read it until one of the
      ''' moLineItem-based members is called.
      ''' </summary>
      Protected Sub New(ByVal irLineItem As ILineItem)
          On Error GoTo ErrorHandler

          moLineItem = irLineItem
          ' Exit Sub keeps a successful call from falling into ErrorHandler.
          Exit Sub

ErrorHandler:
          If ErrMustStop() Then Resume
          ErrorIn("PrintDrawXrefBase.New(irLineItem)", irLineItem, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

      End Sub

#End Region

#Region "Interface Members (water-fall implementations)"

      ''' <summary>
      ''' These implementations are Protected, so outside code reaches them only through an
      ''' IPrintDrawXRef reference, and derived catalogs override the ones their product needs.
      ''' </summary>
      Protected Overridable ReadOnly Property CustomBarPattern() As Boolean Implements Interfaces.ProductCatalogs.IPrintDrawXRef.CustomBarPattern
          Get
              Return (False)
          End Get
      End Property

      Protected Overridable ReadOnly Property DimensionA() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionA
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property DimensionB() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionB
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property DimensionC() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionC
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property DimensionD() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionD
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property DimensionE() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionE
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property DimensionF() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionF
          Get
              Return (String.Empty)
          End Get
      End Property

  ''' <summary>
  ''' Declared as Object but returns an empty String by default.
  ''' </summary>
  Protected Overridable ReadOnly Property DimensionV() As Object Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DimensionV
      Get
          Return (String.Empty)
      End Get
  End Property

  Protected Overridable ReadOnly Property DrawFlag() As Boolean Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DrawFlag
          Get
              On Error GoTo ErrorHandler

              ' Passes IsDrawingRequired straight through from the stored line item.
              Return moLineItem.IsDrawingRequired

ErrorHandler:
              If ErrMustStop() Then Resume
              ErrorIn("PrintDrawXrefBase.DrawFlag", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
          End Get
      End Property

      Protected Overridable ReadOnly Property DrawingName() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.DrawingName
          Get

              Dim sResult As String = String.Empty
              Try

                  ' The drawing name is requested only when both DimensionA and DimensionB are
                  ' non-empty. With the base defaults, both are empty, so the result is
                  ' String.Empty unless a derived class overrides both.
                  If String.IsNullOrEmpty(DimensionA) OrElse String.IsNullOrEmpty(DimensionB) Then
                      sResult = String.Empty
                  Else
                      sResult = moLineItem.GetDrawingName()
                  End If

              Catch ex As Exception
                  ' Any exception from the dimension getters or GetDrawingName gives String.Empty
                  ' instead of propagating.
                  sResult = String.Empty
              End Try

              Return (sResult)

          End Get
      End Property

      Protected Overridable ReadOnly Property ExtractRailPanel() As Object Implements Interfaces.ProductCatalogs.IPrintDrawXRef.ExtractRailPanel
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property ExtTrim() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.ExtTrim
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property Glazing() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.Glazing
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesHA() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesHA
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesHB() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesHB
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesHC() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesHC
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesHD() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesHD
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesHE() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesHE
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesHF() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesHF
          Get
              Return (String.Empty)
          End Get
      End Property

  Protected Overridable ReadOnly Property LiteSpec() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LiteSpec
      Get
          ' The default spec is the text "0", while the matching type default is "NONE".
          Return ("0")
      End Get
  End Property

  Protected Overridable ReadOnly Property LitesWA() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesWA
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesWB() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesWB
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesWC() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesWC
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesWD() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesWD
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesWE() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesWE
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LitesWF() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LitesWF
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property LiteType() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.LiteType
          Get
          Return ("NONE")
          End Get
      End Property

  Protected Overridable ReadOnly Property SmrHA() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrHA
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrHB() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrHB
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrHC() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrHC
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrHD() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrHD
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrSpec() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrSpec
    Get
          Return ("0")
      End Get
  End Property

  Protected Overridable ReadOnly Property SmrWA() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrWA
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrWB() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrWB
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrWC() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrWC
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrWD() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrWD
    Get
      Return (String.Empty)
    End Get
  End Property

  Protected Overridable ReadOnly Property SmrType() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.SmrType
          Get
          Return ("NONE")
          End Get
      End Property

  Protected Overridable ReadOnly Property ModifyDim As Boolean Implements Interfaces.ProductCatalogs.IPrintDrawXRef.ModifyDim
      Get
          Return False
      End Get
  End Property

  Protected Overridable ReadOnly Property MullPosition() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.MullPosition
          Get
              On Error GoTo ErrorHandler

              ' Joins PositionX and PositionY with a comma. For example, X = 2 and Y = 1 give
              ' "2,1".
              Return String.Concat(moLineItem.PositionX.ToString(), ",", moLineItem.PositionY.ToString())

ErrorHandler:
              If ErrMustStop() Then Resume
              ErrorIn("PrintDrawXrefBase.MullPosition", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
          End Get
      End Property

      ''' <summary>
      ''' Not tied to IPrintDrawXRef, so it is visible only to derived classes.
      ''' </summary>
      Protected Overridable ReadOnly Property Opening() As String
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property PrintSizeDescription1 As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.PrintSizeDescription1
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property PrintSizeDescription2 As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.PrintSizeDescription2
          Get
              Return (String.Empty)
          End Get
      End Property

      ''' <summary>
      ''' These attributer-parameterized forms implement no interface member. They are reached only
      ''' from derived code.
      ''' </summary>
      Protected Overridable ReadOnly Property PrintSizeDescription1(attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property PrintSizeDescription2(attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property PrintSizeLabel As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.PrintSizeLabel
          Get
              Return (String.Empty)
          End Get
      End Property

      ''' <summary>
      ''' Returns the stored line item's Quantity. Errors go through ErrMustStop and ErrorIn.
      ''' </summary>
      Protected Overridable ReadOnly Property Quantity() As Integer
          Get
              On Error GoTo ErrorHandler

              Return moLineItem.Quantity

ErrorHandler:
              If ErrMustStop() Then Resume
              ErrorIn("PrintDrawXrefBase.Quantity", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

          End Get
      End Property

  Protected Overridable ReadOnly Property RadiusLitePattern() As Object Implements Interfaces.ProductCatalogs.IPrintDrawXRef.RadiusLitePattern
      Get
          ' The default pattern is the integer -1, boxed as Object.
          Return (-1)
      End Get
  End Property

  Protected Overridable ReadOnly Property ROFlag() As Boolean Implements Interfaces.ProductCatalogs.IPrintDrawXRef.ROFlag
          Get
              Return (False)
          End Get
      End Property

      Protected Overridable ReadOnly Property TotalLights() As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.TotalLights
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable ReadOnly Property UnitOfMeasure() As String
          Get
              Return (String.Empty)
          End Get
      End Property

      Protected Overridable Function GetDetails() As String() Implements Interfaces.ProductCatalogs.IPrintDrawXRef.GetDetails
          Return New String() {}
      End Function

      ''' <summary>
      ''' Implements the attributer overload of GetDetails from the interface. It returns an empty
      ''' array by default, as the parameterless form does.
      ''' </summary>
      Protected Overridable Function GetDetails(attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String() Implements Interfaces.ProductCatalogs.IPrintDrawXRef.GetDetails
          Return New String() {}
      End Function

      Protected Overridable Function GetHandings() As String() Implements Interfaces.ProductCatalogs.IPrintDrawXRef.GetHandings
          Return New String() {}
      End Function

      Protected Overridable Function GetProperty(ByVal PropertyName As String) As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.GetProperty
          Throw New NotImplementedException()
      End Function

  Protected Overridable ReadOnly Property MullScreenMeasurementDescription As String Implements Interfaces.ProductCatalogs.IPrintDrawXRef.MullScreenMeasurementDescription
    Get
      Return String.Empty
    End Get
  End Property

#End Region

#Region "Product Catalog DataManager Duplicate Data Tagging Methods"

''' <summary>
''' Every tag puts a leading control character and the trailing ChrW(26) around the value. The
''' leading character tells the kind apart: 1 for duplicate data, 3 for performance data and 2 for
''' size data.
''' </summary>
Protected Function TagAsDuplicateData(ByVal value As String) As String

	' For example, "36" becomes a four-character string: ChrW(1), "3", "6", ChrW(26). Passing
	' Nothing yields just the two markers, since & treats Nothing as an empty string.
	Return ((ChrW(1) & value & ChrW(26)))

End Function

Protected Function TagAsPerformanceData(ByVal value As String) As String

	Return ((ChrW(3) & value & ChrW(26)))

End Function

Protected Function TagAsSizeData(ByVal value As String) As String

	' Same wrapping as the other tags, but with ChrW(2) as the leading marker.
	Return ((ChrW(2) & value & ChrW(26)))

End Function

#End Region

#Region "Variables"

      ''' <summary>
      ''' This variable holds the reference to the lineitem to be used for drawings.
      ''' </summary>
      ''' <remarks></remarks>
      Protected moLineItem As ILineItem

#End Region

  End Class
