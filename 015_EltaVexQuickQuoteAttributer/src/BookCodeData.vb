' Holds the book code applied to one line item and the response string items parsed from that
' code's catalog data. LoadBookCode asks the catalog for the code's generic ID, entity ID and
' response string, and checks the code with the catalog's special rules. It accepts the code only
' if it is new, its generic matches the line item's, and its entity is valid; Clear and several
' failure paths empty it. AttributeValueHardAssignedByBookCode then reports whether the loaded
' code hard-assigns a named attribute. Errors go to HuntERR31, except the generic mismatch, which
' is raised again to the caller.
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Friend Class BookCodeData
	''' <summary>
	''' An empty string means no book code is loaded, which is what HasBookCode tests.
	''' </summary>
	Private m_bookCodeId As String = String.Empty
	''' <summary>
	''' Nothing until a code loads. It is reset to Nothing by Clear and whenever a different code
	''' starts loading.
	''' </summary>
	Private m_respStrItems As ResponseStringItemCollection = Nothing
	Private m_catalog As ICatalog = Nothing
	Private m_lineitem As LineItem = Nothing

	Public Sub New(ByVal catalog As ICatalog, ByVal lineitem As LineItem)
		m_catalog = catalog
		m_lineitem = lineitem
	End Sub
	''' <summary>
	''' Used by Copy to carry an already loaded code and its items over to another line item.
	''' </summary>
	Protected Sub New(ByVal catalog As ICatalog, ByVal lineitem As LineItem, ByVal bookCodeId As String, ByVal responseStringItems As ResponseStringItemCollection)
		m_catalog = catalog
		m_lineitem = lineitem
		m_bookCodeId = bookCodeId
		m_respStrItems = responseStringItems
	End Sub

	Public ReadOnly Property ResponseStringItems As ResponseStringItemCollection
		Get
			Return Me.m_respStrItems
		End Get
	End Property

	Public ReadOnly Property BookCodeID As String
		Get
			Return Me.m_bookCodeId
		End Get
	End Property

	Public Function AttributeValueHardAssignedByBookCode(ByVal attrName As String) As Boolean
		On Error GoTo ErrorHandler
		Dim rsi As ResponseStringItem = Nothing
		Dim retVal As Boolean = False
		' Gives False when no items are loaded or the name is absent. It gives True only when that
		' item's operand is HardAssignment.
		If Me.m_respStrItems IsNot Nothing AndAlso Me.m_respStrItems.TryGetValue(attrName, rsi) Then
			retVal = (rsi.Operand = OperatorTypes.HardAssignment)
		End If

		Return retVal
' Reached only on an error, because Return exits before this label. When ErrMustStop is True,
' Resume runs the failing statement again.
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("BookCodeData.AttributeValueHardAssignedByBookCode(attrName)", attrName)
	End Function

	Public Sub Clear()
		On Error GoTo ErrorHandler
		Me.m_bookCodeId = String.Empty
		Me.m_respStrItems = Nothing
		Exit Sub
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("BookCodeData.Clear")
	End Sub

	Public ReadOnly Property HasBookCode() As Boolean
		Get
			Return Not String.IsNullOrEmpty(Me.m_bookCodeId)
		End Get
	End Property

	Public Function LoadBookCode(ByVal bookCodeId As String, ByVal priceVersion As String) As Boolean
		On Error GoTo ErrorHandler

		'initialize to empty string because if an empty bookCodeId is passed in, we want
		'the local variable 'valid bookCodeID' returned by bookCodeIsValid to equal an empty string so we
		'can clear the current bookCodeId.
		Dim validBookCodeId As String = String.Empty
		Dim newGenericId As String
		Dim newEntityId As String
		Dim responseString As String = String.Empty

		newGenericId = String.Empty
		newEntityId = String.Empty

		If Not String.IsNullOrEmpty(bookCodeId) Then
			' The catalog fills the generic ID, entity ID and response string through the ByRef
			' arguments. If the generic stays empty, validBookCodeId also stays empty.
			Me.m_catalog.GetBookCodeDataByBookCodeID(Me.m_lineitem.Settings.OperatingMode, bookCodeId, newGenericId, newEntityId, responseString, Nothing, Nothing, priceVersion)
			If Not String.IsNullOrEmpty(newGenericId) Then
				validBookCodeId = bookCodeId
			End If
		End If

		' The rules are checked even for an empty code. A rejected code clears any code that is
		' currently loaded.
		If Not Me.m_catalog.SpecialRules.BookCodeIsValid(validBookCodeId) Then
			Me.Clear()
			Return False
		End If

		'check to see if we have a new value
		If 0 = StrComp(validBookCodeId, Me.m_bookCodeId, CompareMethod.Text) Then Return False
		' Getting here means the code differs, ignoring case, from the loaded one; reloading the
		' same code returns False and keeps its items. The items are dropped before the checks
		' below, so a code rejected by them leaves no items behind.
		Me.m_respStrItems = Nothing


		' A generic differing from the line item's clears the code and raises error -2147217489.
		' The handler raises that number again, so the caller receives it.
		If Not String.Equals(newGenericId, Me.m_lineitem.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
			Me.m_bookCodeId = String.Empty
			Dim bookcodeGeneric As IGeneric = Me.m_catalog.FindGeneric(newGenericId)
			Dim bookCodeProductType As String = String.Empty
			If bookcodeGeneric IsNot Nothing Then
				bookCodeProductType = bookcodeGeneric.Description
			Else
				' Used only in the error text when the catalog has no generic for that ID.
				bookCodeProductType = "Unknown"
			End If
			Err.Raise(-2147217489, "BookCodeData.LoadBookCode()",
					  String.Format("The specified bookcode uses a different product type than it did when the item was created. This is most likely due to the bookcode data being changed.{0}BookCode: {1}{0}BookCode Generic: {2} ('{3}'){0}User-Specified Generic: {4} ('{5}')",
									vbCrLf, validBookCodeId, bookCodeProductType, newGenericId, Me.m_lineitem.GenericDescription, Me.m_lineitem.GenericItemID))
			Return False
		End If

		'make sure we are using corrent entitityId
		If Not ComparisonFunctions.IsEntityValid(newEntityId, Me.m_lineitem.EntityID) Then
			Me.m_bookCodeId = String.Empty
			Return False
		End If

		Me.m_bookCodeId = validBookCodeId
		' The response string is parsed only after every check has passed.
		Me.m_respStrItems = ResponseStringFunctions.ParseResponseString(responseString)
		Return True
ErrorHandler:
		' Only the generic mismatch is passed on to the caller. Any other error goes to HuntERR31.
		Select Case Err.Number
			Case -2147217489
				Err.Raise(Err.Number, Err.Source, Err.Description)
			Case Else
				If HuntERR31.HuntERR31.ErrMustStop() Then Resume
				HuntERR31.HuntERR31.ErrorIn("BookCodeData.LoadBookCode(bookCodeId,priceVersion)", New Object() {bookCodeId, priceVersion})
		End Select
	End Function

	''' <summary>
	''' The response items are copied through their own Copy, so the new line item's items are
	''' separate from these. The catalog is shared.
	''' </summary>
	Public Function Copy(ByVal newParent As LineItem) As BookCodeData
		Dim newrespStrItems As ResponseStringItemCollection = Nothing
		If Me.m_respStrItems IsNot Nothing Then
			newrespStrItems = Me.m_respStrItems.Copy
		End If
		Return New BookCodeData(Me.m_catalog, newParent, Me.m_bookCodeId, newrespStrItems)
	End Function

End Class
