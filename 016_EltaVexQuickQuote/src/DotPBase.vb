' Routes named catalog formulas to the classes that implement them. A subclass calls
' InitializeDotPLists once, which scans the subclass's assembly for types marked with
' DotPAttribute and files each type under its name in one of twelve case-insensitive dictionaries
' by formula kind. Each Run method then looks the name up in its dictionary and creates a fresh
' instance of that type through Activator.CreateInstance, passing the line item or quote, the
' concrete data manager and usually the catalog info. It runs the instance and copies the results
' back to the caller. A name missing from its dictionary is logged as a warning and yields an
' empty, zero or False result, while any exception is logged with the formula name and rethrown.
' The private _IDotP methods forward interface calls to the overridable members, so subclass
' overrides also apply to calls made through IDotP.
#Region " Option Statements "

Option Explicit On
Option Infer Off
Option Strict On

#End Region

Imports System.Reflection

Public MustInherit Class DotPBase
	Implements Interfaces.ProductCatalogs.IDotP

#Region " Private Variables "

	Private m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
	Private m_dataManager As Interfaces.ProductCatalogs.IDataManager
	''' <summary>
	''' Holds the same object as m_dataManager cast to DataManagerBase; every formula constructor
	''' that takes a data manager receives this concrete reference rather than the interface.
	''' </summary>
	Private m_dataManagerImpl As DataManagerBase

	Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Each dictionary maps a DotPAttribute name to the type that implements it, compared without
	''' regard to case, so "ABC/1" and "abc/1" find the same entry. All stay empty until
	''' InitializeDotPLists runs, and until then every lookup misses and logs a not-found warning.
	''' </summary>
	Private m_addItChargeDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_descriptionDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_drawingDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_endDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_exclusionDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_includeFiles As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_mullValidationDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_pickDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_priceDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_setDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_textValidationDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
	Private m_validationDotPs As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)

#End Region

#Region " Constructors "

	Protected Sub New(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager,
					  ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
		m_dataManager = dataManager
		' DirectCast throws InvalidCastException when the data manager is any other IDataManager
		' implementation, so only DataManagerBase instances are accepted; a Nothing data manager
		' passes through as Nothing.
		m_dataManagerImpl = DirectCast(dataManager, DataManagerBase)
		m_catalogInfo = catalogInfo
	End Sub

#End Region

#Region " Protected Properties "

	Protected ReadOnly Property DataManager As Interfaces.ProductCatalogs.IDataManager
		Get
			Return m_dataManager
		End Get
	End Property

	Protected ReadOnly Property CatalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
		Get
			Return m_catalogInfo
		End Get
	End Property

	''' <summary>
	''' These properties return the dictionaries themselves, so entries a subclass adds or removes
	''' change what the Run methods find.
	''' </summary>
	Protected ReadOnly Property AddItChargeDotPs As Dictionary(Of String, Type)
		Get
			Return m_addItChargeDotPs
		End Get
	End Property

	Protected ReadOnly Property DescriptionDotPs As Dictionary(Of String, Type)
		Get
			Return m_descriptionDotPs
		End Get
	End Property

	Protected ReadOnly Property DrawingDotPs As Dictionary(Of String, Type)
		Get
			Return m_drawingDotPs
		End Get
	End Property

	Protected ReadOnly Property EndDotPs As Dictionary(Of String, Type)
		Get
			Return m_endDotPs
		End Get
	End Property

	Protected ReadOnly Property ExclusionDotPs As Dictionary(Of String, Type)
		Get
			Return m_exclusionDotPs
		End Get
	End Property

	Protected ReadOnly Property IncludeFiles As Dictionary(Of String, Type)
		Get
			Return m_includeFiles
		End Get
	End Property

	Protected ReadOnly Property MullValidationDotPs As Dictionary(Of String, Type)
		Get
			Return m_mullValidationDotPs
		End Get
	End Property

	Protected ReadOnly Property PickDotPs As Dictionary(Of String, Type)
		Get
			Return m_pickDotPs
		End Get
	End Property

	Protected ReadOnly Property PriceDotPs As Dictionary(Of String, Type)
		Get
			Return m_priceDotPs
		End Get
	End Property

	Protected ReadOnly Property SetDotPs As Dictionary(Of String, Type)
		Get
			Return m_setDotPs
		End Get
	End Property

	Protected ReadOnly Property TextValidationDotPs As Dictionary(Of String, Type)
		Get
			Return m_textValidationDotPs
		End Get
	End Property

	Protected ReadOnly Property ValidationDotPs As Dictionary(Of String, Type)
		Get
			Return m_validationDotPs
		End Get
	End Property

#End Region

#Region " Protected Methods "

	''' <summary>
	''' Must be called from code in the assembly that holds the formula types, because
	''' GetCallingAssembly returns the assembly of the method that called this one. A second call
	''' throws, since Dictionary.Add rejects a name already present; two types whose names differ
	''' only in case also collide.
	''' </summary>
	Protected Sub InitializeDotPLists()
		Dim callingAssembly As [Assembly] = [Assembly].GetCallingAssembly
		Dim attributes() As System.Attribute
		Dim objectType As Type
		Dim dotPAttr As DotPAttribute

		For Each objectType In callingAssembly.GetTypes()

			' Only the first DotPAttribute on a type is used, and a type whose attribute Type
			' matches no Case branch is skipped.
			attributes = System.Attribute.GetCustomAttributes(objectType, GetType(DotPAttribute))
			If (attributes.Length > 0) Then

				dotPAttr = DirectCast(attributes(0), DotPAttribute)
				Select Case dotPAttr.Type

					Case DotPTypes.AddCharge
						Me.m_addItChargeDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Description
						Me.m_descriptionDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Drawing
						Me.m_drawingDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.End
						Me.m_endDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Exclusion
						Me.m_exclusionDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.MullValidation
						Me.m_mullValidationDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Pick
						Me.m_pickDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Price
						Me.m_priceDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Set
						Me.m_setDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.TextValidation
						Me.m_textValidationDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Validation
						Me.m_validationDotPs.Add(dotPAttr.Name, objectType)

					Case DotPTypes.Include
						Me.m_includeFiles.Add(dotPAttr.Name, objectType)

				End Select

			End If

		Next

	End Sub

	''' <summary>
	''' The base returns 0, so with autoCalc set RunAdditChargeFormula uses a total of 0 unless a
	''' subclass overrides this.
	''' </summary>
	Protected Overridable Function GetDoorCount(ByVal quote As Interfaces.OrderEngine.IQuote,
												ByVal chargeCode As String) As Double
		Return 0
	End Function

	''' <summary>
	''' Each include type is created through its parameterless constructor and discarded right after
	''' Clear runs. Any failure, such as a missing constructor or a type not derived from
	''' IncludeFileBase, is logged and rethrown, and the include types after it are not cleared.
	''' </summary>
	Protected Overridable Sub ClearSharedVariables()

		Dim includeFileType As Type

		Try

			For Each includeFileType In Me.m_includeFiles.Values
				Dim includeFile As IncludeFileBase = DirectCast(Activator.CreateInstance(includeFileType), IncludeFileBase)
				includeFile.Clear()
				includeFile = Nothing
			Next

		Catch ex As Exception
			m_logger.ErrorException(String.Empty, ex)
			Throw
		End Try

	End Sub

	Private Sub ClearSharedVariables_IDotP() Implements Interfaces.ProductCatalogs.IDotP.ClearSharedVariables
		ClearSharedVariables()
	End Sub

	''' <summary>
	''' Looks up the add-charge formula, works out the total charge and returns what the formula's
	''' RunFormula computes; a missing formula returns 0 and leaves userInput unchanged.
	''' </summary>
	Protected Overridable Function RunAdditChargeFormula(ByVal quote As Interfaces.OrderEngine.IQuote,
														 ByVal additChargeFormula As String,
														 ByVal chargeCode As String,
														 ByVal autoCalc As Boolean,
														 ByRef userInput As String) As Double
		Dim result As Double
		Dim priceVer As String
		Dim addit As Double
		Dim additChargeDotPType As Type
		Try
			additChargeDotPType = Nothing
			addit = 0

			'get order level data
			priceVer = quote.QuoteSettings(m_catalogInfo.CatalogID).PriceVersion

			' The price version for this catalog's ID is read before this lookup, so it is fetched
			' even when the formula name is not found.
			If (Me.m_addItChargeDotPs.TryGetValue(additChargeFormula, additChargeDotPType)) Then

				'set auto calc userinput
				Dim totCharge As Double = 0
				' Numeric user input seeds the total: "12.5" gives 12.5, while "abc" or an empty
				' string leaves it at 0.
				If (IsNumeric(userInput)) Then totCharge = CDbl(userInput)

				' Auto-calc replaces any typed value with GetDoorCount and writes it back through
				' the ByRef userInput, so with the base GetDoorCount the caller sees "0".
				If autoCalc Then
					totCharge = GetDoorCount(quote, chargeCode)
					userInput = CStr(totCharge)
				End If

				'set input parameters
				Dim additChargeDotP As AdditChargeFormulaBase
				Dim custName As String = String.Empty
				' The customer name comes from the "charge-cust" entry of the first detail line's
				' response string; a quote with no detail lines runs the formula with an empty
				' name.
				If (quote.Details.Count > 0) Then
					custName = ResponseStringFunctions.GetResponseStringValue(quote.Details(0).ResponseString,
																			  "charge-cust")
				End If
				' The registered type needs a public constructor taking the quote, data manager
				' and catalog info; otherwise CreateInstance throws, and the error is logged and
				' rethrown below.
				additChargeDotP = DirectCast(Activator.CreateInstance(additChargeDotPType,
																	  quote,
																	  m_dataManagerImpl,
																	  m_catalogInfo),
											 AdditChargeFormulaBase)

				result = additChargeDotP.RunFormula(custName,
													chargeCode,
													priceVer,
													totCharge)

			Else
				m_logger.Warn(String.Format("Add charge dotp '{0}' not found.", additChargeFormula))
				result = 0
			End If

		Catch ex As Exception
			m_logger.ErrorException("additChargeFormula=" & additChargeFormula, ex)
			Throw
		End Try

		Return result
	End Function

	Private Function RunAdditChargeFormula_IDotP(ByVal quote As Interfaces.OrderEngine.IQuote,
												 ByVal additChargeFormula As String,
												 ByVal chargeCode As String,
												 ByVal autoCalc As Boolean,
												 ByRef userInput As String) As Double Implements Interfaces.ProductCatalogs.IDotP.RunAdditChargeFormula
		Return RunAdditChargeFormula(quote, additChargeFormula, chargeCode, autoCalc, userInput)
	End Function

	Protected Overridable Sub RunDescriptionFormula(ByVal lineItem As Interfaces.Attributer.ILineItem,
												  ByVal formulaName As String,
												  ByRef fullDescription As String,
												  ByRef shortDescription As String,
												  ByRef tagDescription As String,
												  ByRef briefDescription As String)
		' All four outputs are cleared first, so a formula name that is not found returns them
		' empty rather than holding the caller's earlier values.
		fullDescription = String.Empty
		shortDescription = String.Empty
		tagDescription = String.Empty
		briefDescription = String.Empty

		Try
			Dim formulaType As Type = Nothing
			If (Me.m_descriptionDotPs.TryGetValue(formulaName, formulaType)) Then
				Dim formulaDotP As DescriptionFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																								lineItem,
																								m_dataManagerImpl,
																								m_catalogInfo),
																	   DescriptionFormulaBase)
				formulaDotP.RunFormula()
				fullDescription = formulaDotP.FullDescription
				shortDescription = formulaDotP.ShortDescription
				briefDescription = formulaDotP.BriefDescription
				tagDescription = formulaDotP.TagDescription
				formulaDotP = Nothing
			Else
				m_logger.Warn(String.Format("Description dotp '{0}' not found.", formulaName))
			End If

		Catch ex As Exception
			m_logger.ErrorException("descriptionFormula=" & formulaName, ex)
			Throw
		End Try

	End Sub

	Private Sub RunDescriptionFormula_IDotP(ByVal lineItem As Interfaces.Attributer.ILineItem,
											ByVal formulaName As String,
											ByRef fullDescription As String,
											ByRef shortDescription As String,
											ByRef tagDescription As String,
											ByRef briefDescription As String) Implements Interfaces.ProductCatalogs.IDotP.RunDescriptionFormula
		RunDescriptionFormula(lineItem, formulaName, fullDescription, shortDescription, tagDescription, briefDescription)
	End Sub

	Protected Overridable Function RunDrawingFormula(ByVal lineitem As Interfaces.Attributer.ILineItem,
													 ByVal drawingFormula As String) As String
		Try
			Dim formulaType As Type = Nothing
			If (Me.m_drawingDotPs.TryGetValue(drawingFormula, formulaType)) Then
				' Unlike the other formula kinds, drawing formulas are constructed without the
				' catalog info, matching the two-argument DrawingFormulaBase constructor.
				Dim formulaDotP As DrawingFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																							lineitem,
																							m_dataManagerImpl),
																   DrawingFormulaBase)
				Return formulaDotP.RunFormula()
			Else
				m_logger.Warn(String.Format("Drawing dotp '{0}' not found.", drawingFormula))
				Return String.Empty
			End If

		Catch ex As Exception
			m_logger.ErrorException("drawingFormula=" & drawingFormula, ex)
			Throw
		End Try

	End Function

	Private Function RunDrawingFormula_IDotP(ByVal lineitem As Interfaces.Attributer.ILineItem,
												ByVal drawingFormula As String) As String Implements Interfaces.ProductCatalogs.IDotP.RunDrawingFormula
		Return RunDrawingFormula(lineitem, drawingFormula)
	End Function

	''' <summary>
	''' Not Overridable, unlike the other Run methods. The outputs are not cleared beforehand, so
	''' when the formula name is missing, setFullDesc and setTagDesc keep the caller's values.
	''' </summary>
	Protected Sub RunEndFormula(ByVal lineitem As Interfaces.Attributer.ILineItem,
								  ByVal endFormula As String,
								  ByRef setFullDesc As String,
								  ByRef setTagDesc As String)
		Try
			Dim formulaType As Type = Nothing
			If (Me.m_endDotPs.TryGetValue(endFormula, formulaType)) Then
				' The end formula type must accept six constructor arguments: line item, data
				' manager, catalog info, the item's generic ID, its current attribute string and
				' an empty string.
				Dim formulaDotP As EndFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																						lineitem,
																						m_dataManagerImpl,
																						m_catalogInfo,
																						lineitem.GenericItemID,
																						lineitem.GetAttributeString(),
																						String.Empty),
															   EndFormulaBase)
				formulaDotP.RunFormula()
				setFullDesc = formulaDotP.FullDescription
				setTagDesc = formulaDotP.TagDescription
				formulaDotP = Nothing
			Else
				m_logger.Warn(String.Format("End dotp '{0}' not found.", endFormula))
			End If

		Catch ex As Exception
			m_logger.ErrorException("endFormula=" & endFormula, ex)
			Throw
		End Try

	End Sub

	Private Sub RunEndFormula_IDotP(ByVal lineitem As Interfaces.Attributer.ILineItem,
									ByVal endFormula As String,
									ByRef setFullDesc As String,
									ByRef setTagDesc As String) Implements Interfaces.ProductCatalogs.IDotP.RunEndFormula
		RunEndFormula(lineitem, endFormula, setFullDesc, setTagDesc)
	End Sub

	''' <summary>
	''' Runs the named exclusion formula once per option, each time with a new formula instance. An
	''' empty list does nothing, and because each option repeats the lookup, a missing name logs one
	''' warning per option.
	''' </summary>
	Protected Overridable Sub RunExclFormula(ByVal lineitem As Interfaces.Attributer.ILineItem,
											 ByVal exclusionFormula As String,
											 ByVal optnList As List(Of Interfaces.Attributer.IOption))
		For Each optn As Interfaces.Attributer.IOption In optnList
			RunExclFormula(lineitem,
						   exclusionFormula,
						   optn)
		Next
	End Sub

	Private Sub RunExclFormula_IDotP(ByVal lineitem As Interfaces.Attributer.ILineItem,
									 ByVal exclusionFormula As String,
									 ByVal optnList As List(Of Interfaces.Attributer.IOption)) Implements Interfaces.ProductCatalogs.IDotP.RunExclFormula
		RunExclFormula(lineitem, exclusionFormula, optnList)
	End Sub

	Protected Overridable Sub RunExclFormula(ByVal lineitem As Interfaces.Attributer.ILineItem,
											 ByVal exclusionFormula As String,
											 ByVal optn As Interfaces.Attributer.IOption)
		Try
			Dim formulaType As Type = Nothing
			If (Me.m_exclusionDotPs.TryGetValue(exclusionFormula, formulaType)) Then
				Dim formulaDotP As ExclFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																						 lineitem,
																						 m_dataManagerImpl,
																						 m_catalogInfo),
																ExclFormulaBase)
				' The string RunFormula returns is ignored here.
				formulaDotP.RunFormula(optn)
				formulaDotP = Nothing
			Else
				m_logger.Warn(String.Format("Exclusion dotp '{0}' not found.", exclusionFormula))
			End If

		Catch ex As Exception
			m_logger.ErrorException("exclusionFormula=" & exclusionFormula, ex)
			Throw
		End Try

	End Sub

	''' <summary>
	''' A name without '/' is returned unchanged as a local code, so "WHITE" comes back as "WHITE",
	''' while "PK/COLOR" is looked up as a pick formula. A Nothing name is also returned as is,
	''' since InStr gives 0 for it.
	''' </summary>
	Protected Overridable Function RunPickFormula(ByVal pickFormula As String,
												  ByVal lineitem As Interfaces.Attributer.ILineItem,
												  ByVal isActive As Boolean) As String
		Try
			Dim formulaType As Type = Nothing
			'24-10-2011: Any attribute description not containing '/' should be considered as Local code else DotP code .
			'if attribute description doesn't contains '/' then it's not DotP code and simply return it
			If InStr(pickFormula, "/") = 0 Then
				Return pickFormula
			ElseIf (Me.m_pickDotPs.TryGetValue(pickFormula, formulaType)) Then
				Dim formulaDotP As PickFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																						 lineitem,
																						 m_dataManagerImpl,
																						 m_catalogInfo),
																PickFormulaBase)
				Return formulaDotP.RunFormula()
			Else
				m_logger.Warn(String.Format("Pick dotp '{0}' not found.", pickFormula))
				Return String.Empty
			End If

		Catch ex As Exception
			m_logger.ErrorException("pickFormula=" & pickFormula, ex)
			Throw
		End Try

	End Function

	Private Function RunPickFormula_IDotP(ByVal pickFormula As String,
										  ByVal lineitem As Interfaces.Attributer.ILineItem,
										  ByVal isActive As Boolean) As String Implements Interfaces.ProductCatalogs.IDotP.RunPickFormula
		Return RunPickFormula(pickFormula, lineitem, isActive)
	End Function

	''' <summary>
	''' The String.Empty literals passed ByRef go to temporaries, so only the full description
	''' reaches the caller and the short, brief and tag results are dropped.
	''' </summary>
	Protected Overridable Sub RunSetFormula(ByVal setFormula As String,
											ByVal lineitem As Interfaces.Attributer.ILineItem,
											ByVal setAttributeIsExcluded As Boolean,
											ByRef setFullDesc As String)
		RunSetFormula(setFormula,
					  lineitem,
					  setFullDesc,
					  String.Empty,
					  String.Empty,
					  String.Empty)
	End Sub

	''' <summary>
	''' Implements IDotP.RunSetFormula directly instead of through a private wrapper; a missing
	''' formula returns all four outputs empty because they are cleared first.
	''' </summary>
	Protected Overridable Sub RunSetFormula(ByVal setFormula As String,
											ByVal lineitem As Interfaces.Attributer.ILineItem,
											ByRef setFullDesc As String,
											ByRef setShortDesc As String,
											ByRef setBriefDesc As String,
											ByRef setTagDesc As String) Implements Interfaces.ProductCatalogs.IDotP.RunSetFormula
		setFullDesc = String.Empty
		setShortDesc = String.Empty
		setBriefDesc = String.Empty
		setTagDesc = String.Empty

		Try
			Dim formulaType As Type = Nothing
			If (Me.m_setDotPs.TryGetValue(setFormula, formulaType)) Then
				' Set formulas get the generic item ID and two empty strings, where end formulas
				' get the attribute string as the fifth argument.
				Dim formulaDotP As SetFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																						lineitem,
																						m_dataManagerImpl,
																						m_catalogInfo,
																						lineitem.GenericItemID,
																						String.Empty,
																						String.Empty),
															   SetFormulaBase)
				formulaDotP.RunFormula()
				setFullDesc = formulaDotP.FullDescription
				setShortDesc = formulaDotP.ShortDescription
				setBriefDesc = formulaDotP.BriefDescription
				setTagDesc = formulaDotP.TagDescription
				formulaDotP = Nothing
			Else
				m_logger.Warn(String.Format("Set dotp '{0}' not found.", setFormula))
			End If

		Catch ex As Exception
			m_logger.ErrorException("setFormula=" & setFormula, ex)
			Throw
		End Try

	End Sub

	''' <summary>
	''' The numeric askForVal is passed as the sixth constructor argument, so validation types need
	''' a constructor ending in a Double. The formula's string is returned unchanged, and a missing
	''' name returns an empty string.
	''' </summary>
	Protected Overridable Function RunValFormula(ByVal askForVal As Double,
												 ByVal valFormula As String,
												 ByVal lineitem As Interfaces.Attributer.ILineItem) As String
		Try
			Dim formulaType As Type = Nothing
			If (Me.m_validationDotPs.TryGetValue(valFormula, formulaType)) Then
				Dim formulaDotP As ValFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																						lineitem,
																						m_dataManagerImpl,
																						m_catalogInfo,
																						lineitem.GenericItemID,
																						String.Empty,
																						askForVal),
															   ValFormulaBase)
				Return formulaDotP.RunFormula()
			Else
				m_logger.Warn(String.Format("Validation dotp '{0}' not found.", valFormula))
				Return String.Empty
			End If

		Catch ex As Exception
			m_logger.ErrorException(String.Format("valFormula={0}, askForVal={1}", valFormula, askForVal), ex)
			Throw
		End Try

	End Function

	Private Function RunValFormula_IDotP(ByVal askForVal As Double,
											ByVal valFormula As String,
											ByVal lineitem As Interfaces.Attributer.ILineItem) As String Implements Interfaces.ProductCatalogs.IDotP.RunValFormula
		Return RunValFormula(askForVal, valFormula, lineitem)
	End Function

	Protected Overridable Function RunValMullFormula(ByVal lineitem As Interfaces.Attributer.ILineItem,
													 ByVal valMullFormula As String) As String
		' The guard runs before the lookup, so a Nothing or non-mull line item returns an empty
		' string without any not-found warning.
		If lineitem Is Nothing OrElse Not lineitem.IsMull Then Return String.Empty
		Try
			Dim formulaType As Type = Nothing
			If (Me.m_mullValidationDotPs.TryGetValue(valMullFormula, formulaType)) Then
				Dim formulaDotP As ValMullFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																							lineitem,
																							m_dataManagerImpl,
																							m_catalogInfo),
															   ValMullFormulaBase)
				Return formulaDotP.RunFormula()
			Else
				m_logger.Warn(String.Format("Mull validation dotp '{0}' not found.", valMullFormula))
				Return String.Empty
			End If

		Catch ex As Exception
			m_logger.ErrorException("valMullFormula=" & valMullFormula, ex)
			Throw
		End Try

	End Function

	Private Function RunValMullFormula_IDotP(ByVal lineitem As Interfaces.Attributer.ILineItem,
											 ByVal valMullFormula As String) As String Implements Interfaces.ProductCatalogs.IDotP.RunValMullFormula
		Return RunValMullFormula(lineitem, valMullFormula)
	End Function

	''' <summary>
	''' Follows the same path as RunValFormula, except that askForVal is a string and the lookup
	''' uses the text-validation dictionary.
	''' </summary>
	Protected Overridable Function RunValTextFormula(ByVal askForVal As String,
													 ByVal valTextFormula As String,
													 ByVal lineitem As Interfaces.Attributer.ILineItem) As String
		Try
			Dim formulaType As Type = Nothing
			If (Me.m_textValidationDotPs.TryGetValue(valTextFormula, formulaType)) Then
				Dim formulaDotP As ValTextFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																							lineitem,
																							m_dataManagerImpl,
																							m_catalogInfo,
																							lineitem.GenericItemID,
																							String.Empty,
																							askForVal),
																   ValTextFormulaBase)
				Return formulaDotP.RunFormula()
			Else
				m_logger.Warn(String.Format("Text validation dotp '{0}' not found.", valTextFormula))
				Return String.Empty
			End If

		Catch ex As Exception
			m_logger.ErrorException(String.Format("valTextFormula={0}, askForVal={1}", valTextFormula, askForVal), ex)
			Throw
		End Try

	End Function

	Private Function RunValTextFormula_IDotP(ByVal askForVal As String,
												ByVal valTextFormula As String,
												ByVal lineitem As Interfaces.Attributer.ILineItem) As String Implements Interfaces.ProductCatalogs.IDotP.RunValTextFormula
		Return RunValTextFormula(askForVal, valTextFormula, lineitem)
	End Function

	''' <summary>
	''' Returns True only when the formula runs and reports an empty or Nothing error code. Price is
	''' reset to 0 first, so a missing formula gives False with price 0, and a formula that reports
	''' an error leaves whatever value it wrote to price.
	''' </summary>
	Protected Overridable Function RunPricingFormula(ByVal lineitem As Interfaces.Attributer.ILineItem,
													 ByVal priceFormula As String,
													 ByRef price As Double) As Boolean
		price = 0

		Try
			Dim formulaType As Type = Nothing
			If (Me.m_priceDotPs.TryGetValue(priceFormula, formulaType)) Then
				Dim errorCode As String = String.Empty
				' instantiate and run pricing formula
				Dim formulaDotP As PriceFormulaBase = DirectCast(Activator.CreateInstance(formulaType,
																						  lineitem,
																						  m_dataManagerImpl,
																						  m_catalogInfo),
																 PriceFormulaBase)
				errorCode = formulaDotP.RunFormula(price)
				formulaDotP = Nothing

				Return String.IsNullOrEmpty(errorCode)
			Else
				m_logger.Warn(String.Format("Pricing dotp '{0}' not found.", priceFormula))
				Return False
			End If

		Catch ex As Exception
			m_logger.ErrorException("priceFormula=" & priceFormula, ex)
			Throw
		End Try

	End Function

	Private Function RunPricingFormula_IDotP(ByVal lineitem As Interfaces.Attributer.ILineItem,
												ByVal priceFormula As String,
												ByRef price As Double) As Boolean Implements Interfaces.ProductCatalogs.IDotP.RunPricingFormula
		Return RunPricingFormula(lineitem, priceFormula, price)
	End Function

#End Region

End Class
