' Holds the sublines of one mull mainline item as a list of LineItem and validates them as a unit.
' The constructor binds the parent item, the validation rules the catalog supplies for it, a
' system-driver collection and the pattern code. The public Add stamps each subline with the
' parent, position, rule codes and the Pattern, Mull and System attributes. IsValid picks a path
' by operating mode: it either runs the parent's validation formulas, or chains the rules object's
' array, totals, position and rule checks with a catalog check of permitted generics and subline
' count. The outcome goes into error and warning fields, which the message properties read. Clear,
' Remove and Dispose dispose the contained items, while DetachSubLines hands them out without
' disposing them.
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports System.Collections.Specialized
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

''' <include file="..\Shared\CommonAPI.xml" path="doc/MullSubLineClassDoc/*" />
Class MullSubLines
	Inherits System.Collections.Generic.List(Of LineItem)
	Implements IMullSubLineCollection
	Implements IDisposable

#Region " Constructors "

	''' <summary>
	''' Code elsewhere in the class dereferences m_parent and m_validationRules without checks, so
	''' the rules-based and parent-based members need a non-Nothing parent. With Nothing, only the
	''' driver collection is built and the rules stay Nothing.
	''' </summary>
	Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal parent As LineItem)
		m_catalog = catalog
		m_parent = parent
		' The driver collection receives the catalog and this collection. IsValid and
		' CreateJSysDrvSublines call its Refresh before reading its contents.
		m_jSysDrivers = New JSysDriverCollection(catalog, Me)
		If (m_parent IsNot Nothing) Then
			m_validationRules = m_catalog.GetMullValidationRules(m_parent)
			' The rules returned for the parent are bound to that same parent before any IsValid
			' call uses them.
			m_validationRules.ParentLineItem = m_parent
		Else
			m_validationRules = Nothing
		End If
		If (m_parent IsNot Nothing) Then
			' The pattern fields are handed to the catalog here. If the description is still empty
			' afterwards, it defaults to the parent's GenericItemID plus " Unit", so "ABC" gives
			' "ABC Unit".
			m_catalog.GetMullRulePatternCode(m_parent.EntityID, m_parent.GenericItemID, m_patternCode, m_patternDescription)
			If String.IsNullOrEmpty(m_patternDescription) Then
				m_patternDescription = String.Concat(m_parent.GenericItemID, " Unit")
			End If
		End If
	End Sub

#End Region

#Region " Fields "

	Private Shared ReadOnly m_logger As Logger = LogManager.GetCurrentClassLogger()
	Private m_parent As LineItem = Nothing				'ref to the mull mainline
	Private m_validationRules As IMullValidationRules = Nothing
	''' <summary>
	''' Last validation error text. It is written by IsValid, Check_MullSub_Match_Attributes and
	''' AddMullValidationErrorMessage, and read back through MullValidationErrors.
	''' </summary>
	Private m_validationErrors As String = String.Empty
	''' <summary>
	''' Warning text from the validation formulas. When it is non-empty, it overrides the warning
	''' text, caption and icon that would otherwise come from the rules object.
	''' </summary>
	Private m_validationWarning As String = String.Empty
	''' <summary>
	''' Copied onto every subline's Pattern attribute by the public Add.
	''' </summary>
	Private m_patternCode As String = String.Empty
	Private m_patternDescription As String = String.Empty
	Private m_jSysDrivers As JSysDriverCollection = Nothing
	Private m_catalog As Interfaces.CatalogManager.ICatalog = Nothing

#End Region

#Region " Properties "
	<CLSCompliant(False)>
	Public ReadOnly Property IsValid(Optional ByVal ibPricing As Boolean = False) As Boolean Implements IMullSubLineCollection.IsValid
		Get

			' Any runtime error in the getter jumps to ErrorHandler, which maps known error
			' numbers to localized messages and returns False.
			On Error GoTo ErrorHandler

			Dim lbIsValid As Boolean = True
			Dim lbIsMullError As Boolean = False
			' A single subline passes this gate only when the catalog's special rules permit a
			' one-subline mull for this parent; zero sublines go the same way. Otherwise both
			' message fields are reset and the fixed "at least 2" message is stored.
			If (Me.Count < 2) AndAlso (Not m_catalog.SpecialRules.SingleSublineMullPermitted(m_parent)) Then
				m_validationErrors = String.Empty
				m_validationWarning = String.Empty
				lbIsValid = False
				m_validationErrors = My.Resources.I18nMullSubLines.MullUnitMustHaveAtLeast2SublineItems
			Else
				If m_parent.Settings.OperatingMode <> OperatingModes.Titan AndAlso m_parent.Settings.OperatingMode <> OperatingModes.Neptune Then
					' The flag is True only when the app setting exists and parses as a Boolean
					' true. A missing setting means the formulas are run below.
					Dim lbTryErrorMessageFirst As Boolean = (Not String.IsNullOrEmpty(Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SetMullErrorMessageInFirstRun"))) AndAlso Convert.ToBoolean(Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SetMullErrorMessageInFirstRun"))))

					If (lbTryErrorMessageFirst) Then
						'First Run:
						'Check if error message was set as result of (post price) validation formula
						If Not String.IsNullOrEmpty(m_validationErrors) AndAlso m_validationErrors.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
							lbIsValid = False
						End If
					Else
						m_validationErrors = String.Empty
						m_validationWarning = String.Empty
						Dim lsMsg As String = Nothing
						'Get pre/post validation from DLL
						lsMsg = m_parent.RunMullValidationFormulas()
						' The formula result is classified by prefix: "ERROR..." is a failure kept
						' as the error text, and any other non-empty text is a warning that still
						' leaves the unit valid.
						If lsMsg.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
							lbIsValid = False
							m_validationErrors = lsMsg

						ElseIf Not String.IsNullOrEmpty(lsMsg) Then
							m_validationWarning = lsMsg
						End If
					End If

				Else


					Dim loMullRules As IMullValidationRules = Me.MullValidationRules

					' Only Neptune-mode mulls that are not system-driver mulls get their X/Y
					' positions derived before the array is built.
					If (m_parent.Settings.OperatingMode = OperatingModes.Neptune AndAlso m_parent.IsMull AndAlso Not m_parent.IsJSysDrvMull) Then
						loMullRules.SetXYPositionsBasedOnTitan()
					End If

					m_validationErrors = String.Empty
					m_validationWarning = String.Empty
					Dim sMessage As String = Nothing

					' Each rule step runs only while every earlier one succeeded, so the first
					' failure stops the chain and its text is read from loMullRules.Message below.
					If (lbIsValid) Then lbIsValid = loMullRules.PutMullsInArray()

					If (lbIsValid) Then lbIsValid = loMullRules.CalculateMullTotals(ibPricing)

					If (lbIsValid) Then lbIsValid = loMullRules.CheckMullPositions()

					If (lbIsValid) Then
						'for each distinct jsysdrvvent, delete and re-create (in Attributer) the jsysdrv-sublines to insure they are valid
						m_jSysDrivers.Refresh()
						' The catalog check of permitted generics and subline count runs only for
						' generics without system-driver records.
						If (Not m_jSysDrivers.GenericHasJSysDriverRecords) Then
							lbIsValid = Check_MullSub_Match_Attributes()
							If (Not lbIsValid) Then
								' Marks that Check_MullSub_Match_Attributes already wrote its own
								' error text, so the rules message below must not overwrite it.
								lbIsMullError = True
							End If
						End If
					End If

					If (Not lbIsValid) Then
						sMessage = loMullRules.Message
					Else
						' CheckMullRules and the validation formulas run only after the array,
						' totals, position and match checks have all passed.
						lbIsValid = loMullRules.CheckMullRules()
						If (lbIsValid) Then
							sMessage = m_parent.RunMullValidationFormulas()
							If sMessage.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
								lbIsValid = False
							ElseIf Not String.IsNullOrEmpty(sMessage) Then
								' A non-error formula result becomes a warning and sMessage is
								' cleared, so the error block below cannot store it as an error.
								m_validationWarning = sMessage
								sMessage = String.Empty
							End If
						Else
							sMessage = loMullRules.Message
						End If
					End If

					If (Not lbIsValid) Then
						' An empty message leaves whatever error text was stored earlier in this
						' call, which on this path was reset to empty at the start.
						If (Not String.IsNullOrEmpty(sMessage)) AndAlso Not lbIsMullError Then
							m_validationErrors = sMessage
						End If
					End If
					loMullRules = Nothing
				End If

			End If

ExitProperty:

			Return lbIsValid

ErrorHandler:

			ErrPreserve()
			' When ErrMustStop reports True, Resume re-executes the statement that raised the
			' error instead of continuing with the handler.
			If (ErrMustStop()) Then Resume
			ErrSaveToLogger()
			lbIsValid = False

			ErrRestore()
			' The listed error numbers each map to a fixed localized message and leave the getter
			' through ExitProperty, returning False.
			Select Case Err.Number
				Case &H80040FB8
					m_validationErrors = My.Resources.I18nMullSubLines.OneOrMoreOfTheSublineItemsForThisUnitAreNotInTheCorrectPosition
					Resume ExitProperty
				Case &H80040FB9
					m_validationErrors = My.Resources.I18nMullSubLines.ThePatternYouHaveChosenDoesNotVerifyWithTheLayoutOfTheSublineItems
					Resume ExitProperty
				Case &H8004138E
					m_validationErrors = My.Resources.I18nMullSubLines.ThereAreOneOrMoreGapsBetweenTheSublineItemsMakeSureThatAllTheSublineItemsAreTouching
					Resume ExitProperty
				Case &H8004138F
					m_validationErrors = My.Resources.I18nMullSubLines.TheLayoutOfTheSublineItemsDoesNotMatchUpWithThePatternSelected
					Resume ExitProperty
				Case &H80041390
					m_validationErrors = My.Resources.I18nMullSubLines.TheHeightsOfOneOrMoreSublineItemsInThisUnitAreUneven
					Resume ExitProperty
				Case &H80041391
					m_validationErrors = My.Resources.I18nMullSubLines.TheWidthsOfOneOrMoreSublineItemsInThisUnitAreUneven
					Resume ExitProperty
				Case &H80041393
					m_validationErrors = My.Resources.I18nMullSubLines.ThereAreTooManySublineItemsInOneOrMoreRowsForThisUnit
					Resume ExitProperty
				' Select Case takes the first matching Case, so numbers already listed above keep
				' their resource messages. Only the numbers not listed earlier reach this branch
				' and use the error's own description.
				Case &H8004138D,
				  &H8004138C,
				  &H8004138F,
				  &H80041390,
				  &H8004138E
					m_validationErrors = Err.Description
					Resume ExitProperty
			End Select

			' Any other error number is passed to ErrorIn with the property name and the pricing
			' flag; lbIsValid is already False.
			ErrorIn("MullSubLines.IsValid(ibPricing)", ibPricing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

		End Get
	End Property
	Public ReadOnly Property MullValidationErrors() As String Implements IMullSubLineCollection.MullValidationErrors
		Get
			Return m_validationErrors
		End Get
	End Property
	Public ReadOnly Property WarningMessage() As String Implements IMullSubLineCollection.WarningMessage
		Get
			' Formula warnings stored by IsValid or AddMullValidationErrorMessage take precedence;
			' otherwise the rules object supplies the text. The caption and icon properties below
			' follow the same precedence.
			If Not String.IsNullOrEmpty(m_validationWarning) Then
				Return m_validationWarning
			End If
			Return m_validationRules.WarningMessage
		End Get
	End Property
	Public ReadOnly Property WarningMessageCaption() As String Implements IMullSubLineCollection.WarningMessageCaption
		Get
			If Not String.IsNullOrEmpty(m_validationWarning) Then
				Return My.Resources.I18nMullSubLines.ValidationWarning
			End If
			Return m_validationRules.WarningMessageCaption
		End Get
	End Property
	Public ReadOnly Property WarningMessageIcon() As Microsoft.VisualBasic.MsgBoxStyle Implements IMullSubLineCollection.WarningMessageIcon
		Get
			If Not String.IsNullOrEmpty(m_validationWarning) Then
				Return Microsoft.VisualBasic.MsgBoxStyle.Exclamation
			End If
			Return m_validationRules.WarningMessageIcon
		End Get
	End Property

#End Region

#Region "IMullSubLineCollection Interface Definitions"
	Private ReadOnly Property IMullSubLineCollection_Count As Integer Implements IMullSubLineCollection.Count
		Get
			Return MyBase.Count
		End Get
	End Property

	ReadOnly Property MullPatternCode As String Implements IMullSubLineCollection.MullPatternCode
		Get
			Return m_patternCode
		End Get
	End Property

	ReadOnly Property MullPatternDescription As String Implements IMullSubLineCollection.MullPatternDescription
		Get
			Return m_patternDescription
		End Get
	End Property
#End Region

#Region " Methods "
	Friend ReadOnly Property MullMainlineLineItem() As LineItem
		Get
			Return m_parent
		End Get
	End Property

	Friend ReadOnly Property MullValidationRules() As IMullValidationRules
		Get
			Return m_validationRules
		End Get
	End Property

	Friend ReadOnly Property JSysDriverCollection() As JSysDriverCollection
		Get
			Return m_jSysDrivers
		End Get
	End Property

	''' <summary>
	''' Builds the list of generics offered for sublines. It first collects candidates, either every
	''' generic or the ones LookupMullGenerics names, then keeps only those visible and permitted
	''' for the parent. Passing "*" as productGroupId searches the whole catalog rather than one
	''' product group.
	''' </summary>
	Friend Function GetVisibleGenericsCollection(ByVal productGroupId As String) As GenericCollection
		Dim sGenerics() As String = {}
		Dim i As Integer = LookupMullGenerics(sGenerics)
		Dim lbLoadsAllGenerics As Boolean
		' Loading everything happens when no catalog record was found (count 0) or the only listed
		' generic is "*". For example, "A,B" gives a count of 2 and only A and B are considered.
		If i = 0 Then
			lbLoadsAllGenerics = True
		ElseIf i = 1 AndAlso sGenerics(0) = "*" Then
			lbLoadsAllGenerics = True
		Else
			lbLoadsAllGenerics = False
		End If
		Dim lsCustNum As String
		Dim loGeneric As Interfaces.CatalogManager.IGeneric
		Dim loPermittedGenerics As New GenericCollection
		Dim loTempGenerics As New GenericCollection

		If (lbLoadsAllGenerics) Then
			' Nested loops walk every product line and group; Contains keeps a generic that
			' appears in several groups from being added twice.
			If productGroupId = "*" Then
				For Each loProductLine As IProductLine In m_catalog.ProductLines
					For Each loProductGroup As IProductGroup In loProductLine.ProductGroups
						For Each loGeneric In loProductGroup.Generics
							If Not loTempGenerics.Contains(loGeneric) Then
								loTempGenerics.Add(loGeneric)
							End If
						Next
					Next
				Next
			Else
				Dim loProductGroup As IProductGroup = m_catalog.FindProductGroup(productGroupId, Nothing)
				For Each loGeneric In loProductGroup.Generics
					If Not loTempGenerics.Contains(loGeneric) Then
						loTempGenerics.Add(loGeneric)
					End If
				Next
			End If
		Else
			If productGroupId = "*" Then
				' The variable i is reused here as the loop index after holding the lookup count.
				For i = 0 To sGenerics.Length - 1
					loGeneric = m_catalog.FindGeneric(sGenerics(i))
					If (loGeneric IsNot Nothing) AndAlso (Not loTempGenerics.Contains(loGeneric)) Then loTempGenerics.Add(loGeneric)
				Next
			Else
				Dim loProductGroup As IProductGroup = m_catalog.FindProductGroup(productGroupId, Nothing)
				For i = 0 To sGenerics.Length - 1
					' Within a single product group, generics are looked up by id; names not found
					' there are skipped by the Nothing check.
					loGeneric = loProductGroup.Generics.Item(sGenerics(i))
					If ((loGeneric IsNot Nothing) AndAlso (Not loTempGenerics.Contains(loGeneric))) Then loTempGenerics.Add(loGeneric)
				Next
			End If
		End If

		If (loTempGenerics.Count > 0) Then
			' The customer number is read once, and only when there is at least one candidate,
			' then reused for every permission check.
			lsCustNum = Functions.GetCustomerNumber()

			For Each loGeneric In loTempGenerics
				' A candidate survives only if it is visible to the parent's entity, permitted for
				' the entity, price version and customer, and allowed by the special rules on a
				' mull subline. The last condition drops duplicates.
				If loGeneric.IsVisibleToEntity(m_parent.EntityID) AndAlso
				  m_catalog.IsGenericPermitted(m_parent.EntityID, m_parent.PriceVersion, lsCustNum, loGeneric.GenericItemID) AndAlso
				  m_catalog.SpecialRules.GenericIsPermittedOnMullSubLine(m_parent, loGeneric.GenericItemID) AndAlso
				  (Not loPermittedGenerics.Contains(loGeneric)) Then
					loPermittedGenerics.Add(loGeneric)
				End If
			Next
		End If

		Return loPermittedGenerics
	End Function

	<CLSCompliant(False)>
	ReadOnly Property QtyOfHorizontalStuds As Integer Implements IMullSubLineCollection.QtyOfHorizontalStuds
		Get
			Return m_validationRules.GetQtyOfHorizontalStuds()
		End Get
	End Property

	<CLSCompliant(False)>
	ReadOnly Property QtyOfVerticalStuds As Integer Implements IMullSubLineCollection.QtyOfVerticalStuds
		Get
			Return m_validationRules.GetQtyOfVerticalStuds()
		End Get
	End Property

	ReadOnly Property WidthOfHorizontalStuds As Double Implements IMullSubLineCollection.WidthOfHorizontalStuds
		Get
			Return m_validationRules.GetWidthOfHorizontalStuds()
		End Get
	End Property

	ReadOnly Property WidthOfVerticalStuds As Double Implements IMullSubLineCollection.WidthOfVerticalStuds
		Get
			Return m_validationRules.GetWidthOfVerticalStuds()
		End Get
	End Property

	''' <summary>
	''' Attaches an item as a subline of this mull. It sets the parent link, position, new-item flag
	''' and subline flag, resolves system-driver rule codes, stamps attributes and appends the item.
	''' The item's IsNewItem follows the parent's.
	''' </summary>
	<CLSCompliant(False)>
	Public Overloads Sub Add(item As LineItem, mullPosition As String, positionX As Single, positionY As Single, jSysDrvRuleCodes() As String)

		item.ParentLineItem = m_parent
		item.MullPosition = mullPosition
		item.IsNewItem = m_parent.IsNewItem
		item.IsMullSublineItem = True
		item.PositionX = positionX
		item.PositionY = positionY

		If Not String.IsNullOrEmpty(mullPosition) Then
			' Rule codes from the caller take precedence. Without them, the driver is looked
			' up by the MIDEVIOSysDrvMullPosition attribute, falling back to mullPosition.
			If (jSysDrvRuleCodes Is Nothing OrElse jSysDrvRuleCodes.Length = 0) Then
				If (m_jSysDrivers.Count > 0) Then
					Dim attributeBase As AttributeBase = Nothing
					Dim sSysDrvMullPosition As String = String.Empty
					If (item.MIDEVIOAttributes.TryGetValue("MIDEVIOSysDrvMullPosition", attributeBase)) Then
						sSysDrvMullPosition = attributeBase.Value
					End If

					If (String.IsNullOrEmpty(sSysDrvMullPosition)) Then sSysDrvMullPosition = mullPosition

					' With no caller codes, this lookup runs only when mullPosition is non-empty
					' and drivers exist. For example, an item whose MIDEVIOSysDrvMullPosition is
					' empty at position "L1" takes the rule codes of the driver keyed "L1", if
					' there is one; otherwise the codes stay as passed.
					If (m_jSysDrivers.Contains(sSysDrvMullPosition)) Then
						jSysDrvRuleCodes = m_jSysDrivers(sSysDrvMullPosition).RuleCodes
					End If
				End If
			End If
		End If

		' The resolved codes are stored even when they are still Nothing or empty.
		item.JSysDrvRuleCodes = jSysDrvRuleCodes

		item.SetAttribute("Pattern", m_patternCode, String.Empty, True)
		' An item that is itself a mull keeps its own Mull attribute; all other sublines get
		' "Yes". Pattern and System are always set.
		If (Not item.IsMull) Then item.SetAttribute("Mull", "Yes", String.Empty, True)
		item.SetAttribute("System", "Yes", String.Empty, True)

		MyBase.Add(item)
	End Sub

	''' <summary>
	''' Appends without any of the parent, position or attribute setup that the public Add does.
	''' </summary>
	Friend Overloads Sub Add(item As LineItem)
		MyBase.Add(item)
	End Sub

	''' <summary>
	''' The item is disposed whether or not it was in the list; the return value reports whether
	''' MyBase.Remove found it.
	''' </summary>
	Public Shadows Function Remove(ByVal item As LineItem) As Boolean
		Remove = MyBase.Remove(item)
		item.Dispose()
	End Function

	Public Shadows Sub Remove(ByVal item As ILineItem) Implements IMullSubLineCollection.Remove
		Try
			Dim loLineItem As LineItem = TryCast(item, LineItem)
			' Items that are not LineItem instances are ignored without error.
			If (loLineItem IsNot Nothing) Then Me.Remove(loLineItem)
		Catch ex As Exception
			m_logger.ErrorException("An unexpected error occurred while removing the item.", ex)
			Throw
		End Try
	End Sub

	Private Function IEnumerableOfILineItem_GetEnumerator() As IEnumerator(Of ILineItem) Implements IEnumerable(Of ILineItem).GetEnumerator
		' The cast relies on the covariance of IEnumerator(Of T), so LineItem must implement
		' ILineItem for it to succeed.
		Return DirectCast(MyBase.GetEnumerator(), IEnumerator(Of ILineItem))
	End Function

	''' <summary>
	''' Disposes every item before emptying the list. A call through a List(Of LineItem)-typed
	''' reference reaches the base Clear and disposes nothing.
	''' </summary>
	Public Overloads Sub Clear()
		For Each loLineItem As LineItem In Me
			loLineItem.Dispose()
		Next
		MyBase.Clear()
	End Sub

	''' <summary>
	''' Checks the sublines against the catalog's mull-sub data for the parent's generic and
	''' match-attribute values. It verifies that each subline's generic is allowed and that the
	''' count does not exceed the permitted quantity, writing m_validationErrors on failure.
	''' </summary>
	Private Function Check_MullSub_Match_Attributes() As Boolean

		Dim msPatternCode As String = String.Empty
		Dim msDescription As String = String.Empty
		Dim msMatchAttr1 As String = String.Empty
		Dim msMatchAttr2 As String = String.Empty
		Dim msMatchAttr3 As String = String.Empty
		Dim msMatchAttr1Value As String = String.Empty
		Dim msMatchAttr2Value As String = String.Empty
		Dim msMatchAttr3Value As String = String.Empty
		Dim msSubGenerics As String = String.Empty
		Dim msSubQUANTITY As String = String.Empty
		Dim msSetError As String = String.Empty
		Dim loItemMull As LineItem = Nothing
		Dim mbValid As Boolean = True
		Dim mnowPnFmLstQty As Short
		Dim mnowPnFmLstQtyChar As Short
		Dim loGeneric As Interfaces.CatalogManager.IGeneric
		loGeneric = m_parent.Generic

		msPatternCode = loGeneric.GenericItemID
		msDescription = loGeneric.Description
		msMatchAttr1 = loGeneric.MatchAttr1
		msMatchAttr2 = loGeneric.MatchAttr2
		msMatchAttr3 = loGeneric.MatchAttr3
		loGeneric = Nothing

		With m_parent.MIDEVIOAttributes
			' Only match attributes named on the generic are read; their trimmed response values
			' narrow the catalog lookup.
			If (Not String.IsNullOrEmpty(msMatchAttr1)) Then msMatchAttr1Value = Trim(.Item(msMatchAttr1).ResponseStringValue)
			If (Not String.IsNullOrEmpty(msMatchAttr2)) Then msMatchAttr2Value = Trim(.Item(msMatchAttr2).ResponseStringValue)
			If (Not String.IsNullOrEmpty(msMatchAttr3)) Then msMatchAttr3Value = Trim(.Item(msMatchAttr3).ResponseStringValue)
		End With

		' The catalog fills the permitted generic list and the quantity text; both empty means no
		' matching record, and the mull cannot be validated.
		m_catalog.GetMullSubLineData(msPatternCode, msMatchAttr1Value, msMatchAttr2Value, msMatchAttr3Value, msSubGenerics, msSubQUANTITY)
		If String.IsNullOrEmpty(msSubGenerics) AndAlso String.IsNullOrEmpty(msSubQUANTITY) Then
			mbValid = False
			m_logger.Warn("Could not find j_mullsub record for : {0}", msPatternCode)
			msSetError = My.Resources.I18nMullSubLines.CannotValidateMullError2
			m_validationErrors = String.Format(msSetError, msDescription, vbCrLf)
		Else
			For Each loItemMull In Me
				' Every subline is checked, so when several fail, the error text names the last
				' offending generic.
				If Not ComparisonFunctions.Can_Do2(msSubGenerics, loItemMull.GenericItemID) Then
					mbValid = False
					m_logger.Warn("Illegal generic found while validating mull subline.  Generic: {0}  Valid Generics from j_mullsub: {1}", loItemMull.GenericGroupID, msSubGenerics)
					msSetError = My.Resources.I18nMullSubLines.ThisMullCannotBeVerifiedMullError3
					m_validationErrors = String.Format(msSetError, vbCrLf, loItemMull.GenericDescription)
				End If
			Next
			loItemMull = Nothing
		End If

		If (mbValid) Then
			' Val turns the quantity text into a number; "*" becomes 0. A result of 0, over 36 or
			' "*" means a limit of 36. For example, "4" permits at most 4 sublines and "50"
			' permits 36.
			mnowPnFmLstQty = CType(Val(msSubQUANTITY), Short)
			If (mnowPnFmLstQty = 0) OrElse (mnowPnFmLstQty > 36) OrElse msSubQUANTITY = "*" Then
				mnowPnFmLstQtyChar = 36
			Else : mnowPnFmLstQtyChar = mnowPnFmLstQty
			End If
			' This counts the parent's MullSubLines collection and fails only when that count is
			' strictly above the limit.
			If (m_parent.MullSubLines.Count > mnowPnFmLstQtyChar) Then ' > to allow for more dividers that sublines.
				mbValid = False
				m_logger.Warn("Incorrect number of sublines.  Generic: {0}  Valid number of sublines are: {1}", msPatternCode, mnowPnFmLstQtyChar)
				msSetError = My.Resources.I18nMullSubLines.CannotValidateMullError4
				m_validationErrors = String.Format(msSetError, vbCrLf, m_parent.MullSubLines.Count)
			End If
		End If

		Check_MullSub_Match_Attributes = mbValid

	End Function

	''' <summary>
	''' Delegates to the rules object; failures are logged and rethrown.
	''' </summary>
	Public Function GetMullRules() As StringCollection Implements IMullSubLineCollection.GetMullRules
		Try
			Return MullValidationRules().GetMullRules()
		Catch ex As Exception
			m_logger.ErrorException("An unexpected error occurred while getting the mull rules.", ex)
			Throw
		End Try
	End Function

	''' <summary>
	''' Refreshes the formula and info string data on every subline and recurses into sublines that
	''' are mulls themselves.
	''' </summary>
	Public Sub SetCFormulaStr() Implements IMullSubLineCollection.SetCFormulaStr
		Try
			For Each item As LineItem In Me
				item.MIDEVIOAttributes.SetCFormulaStrData()
				item.MIDEVIOAttributes.SetCInfoStrData()
				If (item.IsMull AndAlso item.MullSubLines IsNot Nothing) Then item.MullSubLines.SetCFormulaStr()
			Next
		Catch ex As Exception
			m_logger.ErrorException("An unexpected error occurred while setting the CFormula string.", ex)
			Throw
		End Try

	End Sub

	''' <summary>
	''' Reads the same catalog record as Check_MullSub_Match_Attributes and returns how many
	''' comma-separated generic names it lists, with the names in oasGenerics. Zero means no record
	''' was found, and the array is left as passed.
	''' </summary>
	Private Function LookupMullGenerics(ByRef oasGenerics() As String) As Integer

		Dim mbValid As Boolean = True
		Dim mnGenericCount As Integer
		Dim msPatternCode As String = String.Empty
		Dim msMatchAttr1 As String = String.Empty
		Dim msMatchAttr2 As String = String.Empty
		Dim msMatchAttr3 As String = String.Empty
		Dim msMatchAttr1Value As String = String.Empty
		Dim msMatchAttr2Value As String = String.Empty
		Dim msMatchAttr3Value As String = String.Empty
		Dim msValidGenerics As String = String.Empty
		Dim msDefaultGeneric As String = String.Empty
		Dim msSetError As String = String.Empty
		Dim loGeneric As Interfaces.CatalogManager.IGeneric

		loGeneric = m_parent.Generic

		msPatternCode = loGeneric.GenericItemID
		msMatchAttr1 = loGeneric.MatchAttr1
		msMatchAttr2 = loGeneric.MatchAttr2
		msMatchAttr3 = loGeneric.MatchAttr3
		loGeneric = Nothing

		With m_parent.MIDEVIOAttributes
			If (Not String.IsNullOrEmpty(msMatchAttr1)) Then msMatchAttr1Value = Trim(.Item(msMatchAttr1).ResponseStringValue)
			If (Not String.IsNullOrEmpty(msMatchAttr2)) Then msMatchAttr2Value = Trim(.Item(msMatchAttr2).ResponseStringValue)
			If (Not String.IsNullOrEmpty(msMatchAttr3)) Then msMatchAttr3Value = Trim(.Item(msMatchAttr3).ResponseStringValue)
		End With

		m_catalog.GetMullSubLineData(msPatternCode, msMatchAttr1Value, msMatchAttr2Value, msMatchAttr3Value, msValidGenerics, msDefaultGeneric)
		If String.IsNullOrEmpty(msValidGenerics) AndAlso String.IsNullOrEmpty(msDefaultGeneric) Then
			mbValid = False
			mnGenericCount = 0
			m_logger.Warn("j_mullsub records not found for this mull.")
		End If

		If mbValid Then
			' For example, "A,B,C" yields three names and a return of 3, and "*" yields one name
			' "*".
			oasGenerics = msValidGenerics.Split(","c)
			mnGenericCount = oasGenerics.Length
		End If

		Return mnGenericCount
	End Function

	''' <summary>
	''' Unlinks every subline from the parent and empties the list through the base Clear, so the
	''' returned items are not disposed and can be reattached.
	''' </summary>
	Public Function DetachSubLines() As List(Of LineItem)
		Dim loDetachedSubLines As New List(Of LineItem)
		For Each loSubLine As LineItem In Me
			loSubLine.ParentLineItem = Nothing
			loDetachedSubLines.Add(loSubLine)
		Next
		MyBase.Clear()

		Return loDetachedSubLines
	End Function

	Public Sub ReattachSubLines(newSubLines As List(Of LineItem))
		If newSubLines IsNot Nothing AndAlso newSubLines.Count > 0 Then
			' This Clear disposes whatever the collection still holds, so items to be reused
			' should be detached first. A Nothing or empty list leaves the collection unchanged.
			Clear()
			For Each loSubLine As LineItem In newSubLines
				loSubLine.ParentLineItem = m_parent
				MyBase.Add(loSubLine)
			Next

			'Remove the MIDEVIOSysDrvMullPosition attribute from the mull sublines
			If (Not m_parent.IsJSysDrvMull) Then
				For Each loSubLine As LineItem In Me
					With loSubLine.MIDEVIOAttributes
						If (.Contains("MIDEVIOSysDrvMullPosition")) Then .Remove("MIDEVIOSysDrvMullPosition")
					End With
				Next
			End If

		End If
	End Sub

	''' <summary>
	''' Sets positions through the rules object for this level, then recurses into every subline
	''' that is itself a mull.
	''' </summary>
	Public Sub SetXYPositionsBasedOnTitan() Implements IMullSubLineCollection.SetXYPositionsBasedOnTitan
		Try
			m_validationRules.SetXYPositionsBasedOnTitan()

			For Each loSubItem As ILineItem In Me
				If loSubItem.IsMull Then loSubItem.MullSubLines.SetXYPositionsBasedOnTitan()
			Next
		Catch ex As Exception
			m_logger.ErrorException("An unexpected error occurred while setting the X/Y positions based on the Titan positions.", ex)
			Throw
		End Try
	End Sub
#End Region

#Region "IMullSubLineCollection Method Definitions"
	''' <summary>
	''' Interface entry point. The DirectCast throws for items that are not LineItem; that error and
	''' any other from the add are logged with the arguments and rethrown.
	''' </summary>
	Private Overloads Sub Add(item As ILineItem, mullPosition As String, positionX As Single, positionY As Single, jSysDrvRuleCodes() As String, checkAttributes As Boolean) Implements IMullSubLineCollection.Add
		Try
			Dim loLineItem As LineItem = DirectCast(item, LineItem)
			Add(loLineItem, mullPosition, positionX, positionY, jSysDrvRuleCodes)

			' Attribute checks run only after the item is already in the collection and stamped.
			If (checkAttributes) Then item.CheckAllAttributes(False, True, False)

		Catch ex As Exception
			' The log text records the generic id, position, coordinates and rule-code count so a
			' failed add can be traced.
			Dim sb As New Text.StringBuilder

			sb.Append("An unexpected error occurred while adding a new sub line item.  ")
			If (item IsNot Nothing) Then
				sb.AppendFormat("item.GenericItemId={0}, ", item.GenericItemID)
			Else
				sb.Append("item=Nothing, ")
			End If
			sb.AppendFormat("mullPosition: {0}, ", mullPosition)
			sb.AppendFormat("positionX: {0}, ", positionX)
			sb.AppendFormat("positionY: {0}, ", positionY)
			If (jSysDrvRuleCodes IsNot Nothing) Then
				sb.AppendFormat("jSysDrvRuleCodes.Length={0} ", jSysDrvRuleCodes.Length)
			Else
				sb.Append("jSysDrvRuleCodes=Nothing ")
			End If

			m_logger.ErrorException(sb.ToString(), ex)
			sb = Nothing
			Throw
		End Try
	End Sub

	Private ReadOnly Property IMullSubLineCollection_Item(index As Integer) As ILineItem Implements IMullSubLineCollection.Item
		Get
			Try
				' An out-of-range index raises the list's exception, which is logged with the
				' index and rethrown.
				Return MyBase.Item(index)
			Catch ex As Exception
				m_logger.ErrorException(String.Format("An unexpected error occurred while retrieving an item at index {0}.", index), ex)
				Throw
			End Try

		End Get
	End Property

	''' <summary>
	''' Returns an <see cref="ILineItem">sub-line item</see> in the collection by its LineItemID (ignores case).
	''' </summary>
	''' <value>A <see cref="ILineItem">sub-line item</see> in the collection or <strong>Nothing</strong> if an item with the given key doesn't exist in the collection.</value>
	''' <returns>Returns an <see cref="ILineItem">sub-line item</see> in the collection by its LineItemID (ignores case).</returns>
	Private ReadOnly Property IMullSubLineCollection_Item(key As String) As ILineItem Implements IMullSubLineCollection.Item
		Get
			' Linear scan that returns the first item whose LineItemID matches, ignoring case.
			Try
				For Each loItem As LineItem In Me
					If String.Equals(loItem.LineItemID, key, StringComparison.OrdinalIgnoreCase) Then Return loItem
				Next
				Return Nothing
			Catch ex As Exception
				m_logger.ErrorException(String.Format("An unexpected error occurred while retrieving an item with the key '{0}'.", key), ex)
				Throw
			End Try

		End Get
	End Property

	''' <summary>
	''' Gets a summary of the J_SysDrvs for the mull unit (<strong>only populated for Neptune-style mulls</strong>).
	''' For Neptune-style mulls, this property should be set to the <strong>System</strong> attribute assigned to
	''' the mull item and is primarily used to trigger the same J_SysDrvs that would appear if the <strong>System</strong>
	''' attribute was selected by a user when adding a stand-alone item.  This collection can be used to identify
	''' locations of the system drivers.
	''' </summary>
	''' <returns>A <see cref="IJSysDriverCollection">collection</see> of <see cref="ISystemDriver">system drivers</see> applied to the mull sub-line items.</returns>
	Private ReadOnly Property IMullSubLineCollection_JSysDriverCollection As IJSysDriverCollection Implements IMullSubLineCollection.JSysDriverCollection
		Get
			Return m_jSysDrivers
		End Get
	End Property

	''' <summary>
	''' Gets a collection of a collection of primary-generics that are visible and permitted on the mullsublines for sub-line locations 
	''' defined by the mull's mull-sub attributes
	''' </summary>
	''' <param name="productGroupId">The ProductGroupID of the generic to find.</param>
	Private Function IMullSubLineCollection_GetVisibleGenericsCollection(productGroupId As String) As IGenericCollection Implements IMullSubLineCollection.GetVisibleGenericsCollection
		Try
			Return Me.GetVisibleGenericsCollection(productGroupId)
		Catch ex As Exception
			m_logger.ErrorException(String.Format("An unexpected error occurred while getting the list of visible generics.  ProductGroupID: {0}", productGroupId), ex)
			Throw
		End Try
	End Function

	''' <summary>
	''' Items are disposed only on an explicit Dispose call, and only once. Later calls just set the
	''' flag again.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not disposedValue Then
			If disposing Then
				For Each loItem As LineItem In Me
					loItem.Dispose()
				Next
			End If

		End If
		disposedValue = True
	End Sub
	Private disposedValue As Boolean = False

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		' Dispose(True) has already disposed every item, so finalization for this object is
		' suppressed.
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Gets the allowed gap distance between sub-line items.
	''' </summary>
	''' <value>The allowed gap distance between sub-line items.</value>
	''' <returns>The allowed gap distance between sub-line items.</returns>
	Private ReadOnly Property AllowedGapDistance As Double Implements IMullSubLineCollection.AllowedGapDistance
		Get
			Try
				Return MullValidationRules.AllowedGapDistance
			Catch ex As Exception
				m_logger.ErrorException("An unexpected error occurred while getting the allowed gap distance.", ex)
				Throw
			End Try
		End Get
	End Property

	''' <summary>
	''' Creates one subline for each system driver that has no subline yet at its mull location. It
	''' reports progress and stops with GenericNotFoundException as soon as a driver's sub-generic
	''' is missing from the catalog.
	''' </summary>
	Public Sub CreateJSysDrvSublines(ByVal progressIndicator As IProgressIndicator) Implements IMullSubLineCollection.CreateJSysDrvSublines
		Try
			'for each distinct jsysdrvvent, delete and re-create (in Attributer) the jsysdrv-sublines to insure they are valid
			m_jSysDrivers.Refresh()
			If (progressIndicator IsNot Nothing) Then
				With progressIndicator
					' The progress maximum grows by the driver count, taken after Refresh.
					.MaximumValue += + m_jSysDrivers.Count
				End With
				progressIndicator.Show()
			End If
			For Each loSysDriver As ISystemDriver In m_jSysDrivers

				Dim loSubLine As LineItem = Nothing
				Dim loGeneric As Interfaces.CatalogManager.IGeneric = m_catalog.FindGeneric(loSysDriver.SubGenericName)
				If (loGeneric Is Nothing) Then
					' The exception ends the whole loop, so drivers after a missing generic get no
					' sublines.
					Throw New GenericNotFoundException(loSysDriver.SubGenericName)
				End If

				Dim lbFound As Boolean = False
				' Locations are compared ignoring case, so an existing subline at "l1" blocks a
				' driver for "L1".
				For Each loEditMull As ILineItem In Me
					If (String.Equals(loEditMull.MullPosition, loSysDriver.MullLocation, StringComparison.OrdinalIgnoreCase)) Then
						lbFound = True
						Exit For
					End If
				Next
				If (lbFound) Then
					'Don't add another driver sublines when we already have one in the exact location.
					'Let's keep what we have.
				Else
					Try
						loSubLine = AttributerProperty.AttributerEngine.NewLineItemByGeneric(m_catalog, m_parent.Entity, m_parent.PriceVersionObject, m_parent.EnergyStarZipCode, m_parent.IsQuote, m_parent.CustomerID, m_parent.ChargeCustNumber, String.Empty, loGeneric, Nothing, False, Nothing, String.Empty, 0, 0, m_parent.Settings)
						loSubLine.SetAttribute("MIDEVIOSysDrvMullPosition", loSysDriver.MullLocation, "CreateJSysDrvSublines", True)
						' Passing the driver's own rule codes means Add uses them instead of
						' looking a driver up; the -1 coordinates are passed as the X and Y
						' positions.
						Me.Add(loSubLine, loSysDriver.MullLocation, -1, -1, loSysDriver.RuleCodes)
						' System book code data is set only when the entity uses system bookcodes,
						' the parent is not itself a subline and it has a book code.
						If (m_parent.Entity.UseSystemBookcodes AndAlso Not m_parent.IsMullSublineItem AndAlso Not String.IsNullOrEmpty(m_parent.BookCodeID)) Then loSubLine.MIDEVIOAttributes.SetSystemBookCodeData()
					Catch ex As Exception
						Throw
					End Try

					' Progress advances only for created sublines, so skipped locations leave
					' Value below the raised maximum.
					If (progressIndicator IsNot Nothing) Then
						With progressIndicator
							.Value += 1
						End With
					End If
				End If

			Next
		Catch ex As GenericNotFoundException
			Throw
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Function IMullSubLineCollection_IndexOf(item As ILineItem) As Integer Implements IMullSubLineCollection.IndexOf
		' The DirectCast throws for items that are not LineItem instead of returning -1.
		Return MyBase.IndexOf(DirectCast(item, LineItem))
	End Function

	''' <summary>
	''' Adds the mull errors to the collection of mull errors.
	''' </summary>
	''' <param name="sMullErrorMsg">An ERROR or warning message to be added</param>
	Public Sub AddMullValidationErrorMessage(ByVal sMullErrorMsg As String)
		' Both fields are reset first, so each call replaces earlier text. "ERROR..." text becomes
		' the error read by IsValid's first-run path; any other non-empty text becomes the
		' warning.
		Try
			m_validationErrors = String.Empty
			m_validationWarning = String.Empty

			If sMullErrorMsg.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
				m_validationErrors = sMullErrorMsg

			ElseIf Not String.IsNullOrEmpty(sMullErrorMsg) Then
				m_validationWarning = sMullErrorMsg
			End If

		Catch ex As Exception
			m_logger.ErrorException(String.Format("An error occurred while adding the mull validation error message", sMullErrorMsg), ex)
			Throw
		End Try
	End Sub
#End Region

End Class	' MullSubLines
