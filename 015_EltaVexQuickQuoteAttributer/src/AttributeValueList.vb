' Keeps all values held by one attribute in a list of AttributeValue, sorted by precedence and
' then by operator. SetValue turns numbers into text with a fixed culture. It then uses the parent
' attribute's type to choose between appending, replacing everything, or replacing only the entry
' with the same operator and precedence, and it re-sorts afterwards. The Find, FindAll, Contains
' and RemoveAll overloads filter on operator, precedence or who set the value. The explicit
' interface members forward to the public ones, so outside callers see the entries only as
' IAttributeValue.
Imports NLog
Imports EltaVex.QuickQuote.Interfaces

Friend Class AttributeValueList
	Inherits System.Collections.Generic.List(Of AttributeValue)
	Implements Interfaces.Attributer.IAttributeValueList

	''' <summary>
	''' The same comparer orders this list after each SetValue and orders every list that FindAll
	''' returns, so all of them use the same precedence-then-operator order.
	''' </summary>
	Private m_comparer As New AttributeValueComparer
	Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger

	''' <summary>
	''' The parent must not be Nothing, because SetValue reads its type, ID, options and pick
	''' formula on every call.
	''' </summary>
	Public Sub New(ByVal parent As AttributeBase)
		m_parent = parent
	End Sub
	''' <summary>
	''' Used by Copy. The base List constructor copies the item references, so the new list shares
	''' the same AttributeValue objects but can be added to or cleared on its own.
	''' </summary>
	Protected Sub New(ByVal parent As AttributeBase, collection As IEnumerable(Of AttributeValue))
		MyBase.New(collection)
		m_parent = parent
	End Sub
	Private m_parent As AttributeBase

	''' <summary>
	''' Each interface SetValue forwards to the matching public overload and returns the new
	''' AttributeValue as IAttributeValue.
	''' </summary>
	Private Function IAttributeValueList_SetValue(value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttributeValue Implements Interfaces.Attributer.IAttributeValueList.SetValue
		Return SetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
	End Function
	Private Function IAttributeValueList_SetValue(value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttributeValue Implements Interfaces.Attributer.IAttributeValueList.SetValue
		Return SetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
	End Function
	Private Function IAttributeValueList_SetValue(value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttributeValue Implements Interfaces.Attributer.IAttributeValueList.SetValue
		Return SetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
	End Function

	Public Function SetValue(ByVal value As Double, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) As AttributeValue
		' The number is formatted with ConversionFunctions.StandardCultureInfo, so the stored text
		' follows that culture rather than the current thread's. The string overload does the rest
		' of the work.
		Return SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription)
	End Function
	Public Function SetValue(ByVal value As Integer, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) As AttributeValue
		Return SetValue(value.ToString(ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription)
	End Function
	Public Function SetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String) As AttributeValue
		Dim atv As AttributeValue = Nothing

		' Select Case True runs the first case whose expression is True. A PriceDQCheckTextBox
		' attribute is therefore appended even when its AttributeID is 999.
		Select Case True
			Case Me.m_parent.AttributeTypeValue = AttributeTypeValues.PriceDQCheckTextBox
				' Appends without removing anything, so this type can hold several values,
				' including ones with the same operator and precedence.
				atv = New AttributeValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
				Me.Add(atv)
			' For ID 999 or a notes attribute the list is cleared first. Exactly one value
			' remains, whatever its operator or precedence.
			Case Me.m_parent.AttributeID = 999, Me.m_parent.AttributeTypeValue = AttributeTypeValues.AttributeTypeNotes
				Me.Clear()
				atv = New AttributeValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
				Me.Add(atv)
			Case Else
				'just double check here - if the attribute type is a radio or ComboBox, convert to option.SetCode from
				'options.Setting for the specified value.
				If Me.m_parent.AttributeTypeValue = AttributeTypeValues.CheckBox OrElse Me.m_parent.AttributeTypeValue = AttributeTypeValues.RadioButton OrElse (Me.m_parent.AttributeTypeValue = AttributeTypeValues.ListBox AndAlso Not String.IsNullOrEmpty(Me.m_parent.PickFormula)) Then
					' This runs only for CheckBox, RadioButton, or a ListBox that has a pick
					' formula. A value that already matches a set code is kept as it is. Otherwise
					' it is looked up as an option Setting, and a match replaces it with that
					' option's SetCode. A value matching neither is stored unchanged.
					Dim matchingOption As MIDEVIOOption = Me.m_parent.Options.FindOptionBySetCode(value)
					If matchingOption Is Nothing Then
						matchingOption = Me.m_parent.Options.FindOptionBySetting(value)
						If matchingOption IsNot Nothing Then
							value = matchingOption.SetCode
						End If
					End If
				End If
				' Removes any earlier entry with the same operator and precedence, so this path
				' leaves at most one value per pair. Entries with other pairs stay.
				Me.RemoveAll(operatorType, precedenceType)
				atv = New AttributeValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
				Me.Add(atv)
		End Select

		'sort it 
		MyBase.Sort(m_comparer)
		' Every case creates an entry, so the result is never Nothing. The sort before this line
		' runs in all cases. List.Sort is not stable, so entries that compare equal (possible in
		' the PriceDQCheckTextBox case) may change their relative order.
		Return atv
	End Function

	''' <summary>
	''' Builds a new sorted list, which is empty when nothing matches. Adding to or removing from it
	''' does not change this list, but the entries themselves are shared.
	''' </summary>
	Public Function FindAll(ByVal operatorType As OperatorTypes) As List(Of AttributeValue)
		Dim retList As New List(Of AttributeValue)
		For Each _testValue As AttributeValue In Me
			If _testValue.OperatorType = operatorType Then
				retList.Add(_testValue)
			End If
		Next
		'sort it 
		retList.Sort(m_comparer)
		Return retList
	End Function
	''' <summary>
	''' Same as the operator overload, but filters on precedence.
	''' </summary>
	Public Function FindAll(ByVal precedenceType As PrecedenceTypes) As List(Of AttributeValue)
		Dim retList As New List(Of AttributeValue)
		For Each _testValue As AttributeValue In Me
			If _testValue.PrecedenceType = precedenceType Then
				retList.Add(_testValue)
			End If
		Next
		'sort it 
		retList.Sort(m_comparer)
		Return retList
	End Function
	Public Function FindAll(ByVal operatorType As OperatorTypes, ByVal precedenceType As PrecedenceTypes) As List(Of AttributeValue)
		Dim retList As New List(Of AttributeValue)
		For Each _testValue As AttributeValue In Me
			If _testValue.OperatorType = operatorType AndAlso _testValue.PrecedenceType = precedenceType Then
				retList.Add(_testValue)
			End If
		Next
		'sort it 
		retList.Sort(m_comparer)
		Return retList
	End Function

	''' <summary>
	''' Returns the first match in the current list order, or Nothing. After a SetValue that order
	''' is the sorted one.
	''' </summary>
	Public Function Find(ByVal operatorType As OperatorTypes) As AttributeValue
		For Each _testValue As AttributeValue In Me
			If _testValue.OperatorType = operatorType Then
				Return _testValue
			End If
		Next
		Return Nothing
	End Function
	Public Function Find(ByVal precedenceType As PrecedenceTypes) As AttributeValue
		For Each _testValue As AttributeValue In Me
			If _testValue.PrecedenceType = precedenceType Then
				Return _testValue
			End If
		Next
		Return Nothing
	End Function
	''' <summary>
	''' Both the precedence and who set the value must match.
	''' </summary>
	Public Function Find(ByVal precedenceType As PrecedenceTypes, ByVal valueSetByType As MIDEVIOValueSetBy) As AttributeValue
		For Each _testValue As AttributeValue In Me
			If _testValue.PrecedenceType = precedenceType AndAlso _testValue.ValueSetByType = valueSetByType Then
				Return _testValue
			End If
		Next
		Return Nothing
	End Function
	''' <summary>
	''' Collects all matches and returns the first one. The result is the same as the first match in
	''' list order.
	''' </summary>
	Public Function Find(ByVal operatorType As OperatorTypes, ByVal precedenceType As PrecedenceTypes) As AttributeValue
		Dim retList As New List(Of AttributeValue)
		For Each _testValue As AttributeValue In Me
			If _testValue.OperatorType = operatorType AndAlso _testValue.PrecedenceType = precedenceType Then
				retList.Add(_testValue)
			End If
		Next
		If retList.Count > 0 Then
			Return retList(0)
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Walks backwards so that RemoveAt only shifts items already checked. Overloads adds these
	''' versions beside the base RemoveAll(Predicate).
	''' </summary>
	Public Overloads Sub RemoveAll(ByVal precedenceType As PrecedenceTypes)
		For i As Integer = Me.Count - 1 To 0 Step -1
			If Me.Item(i).PrecedenceType = precedenceType Then
				Me.RemoveAt(i)
			End If
		Next
	End Sub
	Public Overloads Sub RemoveAll(ByVal operatorType As OperatorTypes, ByVal precedenceType As PrecedenceTypes)
		For i As Integer = Me.Count - 1 To 0 Step -1
			Dim av As AttributeValue = Me.Item(i)
			If av.OperatorType = operatorType AndAlso av.PrecedenceType = precedenceType Then
				Me.RemoveAt(i)
			End If
			av = Nothing
		Next
	End Sub
	''' <summary>
	''' Removes every entry set by the given source, whatever its operator or precedence.
	''' </summary>
	Public Overloads Sub RemoveAll(ByVal valueSetBy As MIDEVIOValueSetBy)
		For i As Integer = Me.Count - 1 To 0 Step -1
			Dim av As AttributeValue = Me.Item(i)
			If av.ValueSetByType = valueSetBy Then
				Me.RemoveAt(i)
			End If
			av = Nothing
		Next
	End Sub
	''' <summary>
	''' Gives the same result as Find(precedenceType).
	''' </summary>
	Public Function FindFirst(ByVal precedenceType As PrecedenceTypes) As AttributeValue
		For Each _testValue As AttributeValue In Me
			If _testValue.PrecedenceType = precedenceType Then
				Return _testValue
			End If
		Next
		Return Nothing
	End Function
	''' <summary>
	''' The new list points to newParent and shares the AttributeValue objects. Those objects cannot
	''' change, so sharing them is harmless.
	''' </summary>
	Public Function Copy(ByVal newParent As AttributeBase) As AttributeValueList
		Dim newAttrValList As New AttributeValueList(newParent, Me)
		Return newAttrValList
	End Function
	Public Function Contains(ByVal operatorType As OperatorTypes) As Boolean
		For Each _testValue As AttributeValue In Me
			If _testValue.OperatorType = operatorType Then
				Return True
			End If
		Next
		Return False
	End Function
	''' <summary>
	''' True as soon as one entry matches both operator and precedence. An empty list gives False.
	''' </summary>
	Public Function Contains(ByVal operatorType As OperatorTypes, ByVal precedenceType As PrecedenceTypes) As Boolean
		For Each _testValue As AttributeValue In Me
			If _testValue.OperatorType = operatorType AndAlso _testValue.PrecedenceType = precedenceType Then
				Return True
			End If
		Next
		Return False
	End Function

	Private ReadOnly Property IAttributeValueList_Count As Integer Implements Interfaces.Attributer.IAttributeValueList.Count
		Get
			Return Me.Count
		End Get
	End Property
	''' <summary>
	''' Logs the operator and rethrows the same exception with Throw, which keeps its stack trace.
	''' </summary>
	Private Function IAttributeValueList_Find(operatorType As OperatorTypes) As Interfaces.Attributer.IAttributeValue Implements Interfaces.Attributer.IAttributeValueList.Find
		Try
			Return Find(operatorType)
		Catch ex As Exception
			m_logger.ErrorException($"operatorType={operatorType}", ex)
			Throw
		End Try
	End Function

	Private Function IEnumerable_GetEnumerator() As IEnumerator(Of Interfaces.Attributer.IAttributeValue) Implements IEnumerable(Of Interfaces.Attributer.IAttributeValue).GetEnumerator
		' The cast works through the covariance of IEnumerator(Of T), because AttributeValue is a
		' class that implements IAttributeValue.
		Return DirectCast(Me.GetEnumerator(), IEnumerator(Of Interfaces.Attributer.IAttributeValue))
	End Function

	Private Sub IAttributeValueList_UnSetValue(value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String) Implements Interfaces.Attributer.IAttributeValueList.UnSetValue
		UnSetValue(value, operatorType, valueSetByType, precedenceType, sourceDescription)
	End Sub
	Public Sub UnSetValue(ByVal value As String, ByVal operatorType As OperatorTypes, ByVal valueSetByType As MIDEVIOValueSetBy, ByVal precedenceType As PrecedenceTypes, ByVal sourceDescription As String)
		' Matches on operator, precedence and value text compared ordinally ignoring case.
		' valueSetByType and sourceDescription are not part of the match. Matches are collected
		' first so that the list is not changed while it is being searched.
		Dim atvs As List(Of AttributeValue) = MyBase.FindAll(Function(av) av.OperatorType = operatorType AndAlso av.PrecedenceType = precedenceType AndAlso String.Equals(av.Value, value, StringComparison.OrdinalIgnoreCase))

		For Each atv As AttributeValue In atvs
			' AttributeValue does not override Equals, so Remove takes out the exact instances
			' that were found.
			Me.Remove(atv)
		Next

	End Sub

	''' <summary>
	''' Nothing sorts before any entry. Otherwise entries are ordered by precedence, and entries
	''' with equal precedence are ordered by operator, using the enums' underlying values.
	''' </summary>
	Private Class AttributeValueComparer
		Implements System.Collections.Generic.IComparer(Of AttributeValue)

		Public Function Compare(x As AttributeValue, y As AttributeValue) As Integer Implements IComparer(Of AttributeValue).Compare
			If x Is Nothing AndAlso y Is Nothing Then
				Return 0
			End If
			If x Is Nothing Then
				Return -1
			End If
			If y Is Nothing Then
				Return 1
			End If

			Dim compareValue As Integer = x.PrecedenceType.CompareTo(y.PrecedenceType)
			If compareValue = 0 Then
				compareValue = x.OperatorType.CompareTo(y.OperatorType)
			End If
			Return compareValue
		End Function
	End Class

End Class
