' Enumerator handed out by ComponentCollection.GetEnumerator. It walks the array of values passed
' in by forwarding MoveNext, Reset and Current to that array's own enumerator. It also adds a
' typed Current that casts each element to Component.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System
Imports EltaVex.QuickQuote.QQDraw.DrawingElements

Namespace DrawingElements

	#Region "ComponentCollectionEnumerator"

		Friend NotInheritable Class ComponentCollectionEnumerator
		Implements System.Collections.IEnumerator

#Region "Private Variables"

		Private myEnumerator As System.Collections.IEnumerator

#End Region

#Region "Private Constructors"

		Friend Sub New(ByVal allValues() As Object)
			myEnumerator = allValues.GetEnumerator
		End Sub

		''' <summary>
		''' Private so that code outside the class must use the Friend constructor that supplies the
		''' values; an instance built through this one would have no inner enumerator.
		''' </summary>
		Private Sub New()
			' Defined for encapsulation
		End Sub

#End Region

#Region "Public Methods"

		Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
			Return myEnumerator.MoveNext
		End Function

		Public Sub Reset() Implements System.Collections.IEnumerator.Reset
			myEnumerator.Reset()
		End Sub

#End Region

#Region "Public Properties"

		Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
			Get
				Return myEnumerator.Current
			End Get
		End Property

		Public ReadOnly Property Current() As Component
			Get
				Return DirectCast(Me.IEnumerator_Current, Component)
			End Get
		End Property

#End Region

	End Class

#End Region
    
End Namespace
