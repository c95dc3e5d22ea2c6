' Name-keyed collection of Component objects. For Each over it uses this class's GetEnumerator,
' which yields the components themselves rather than the keys the base class enumerates; the mull
' drawings draw their parts this way.
Option Strict On
Option Explicit On 
Option Infer Off


Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports System.Runtime.InteropServices

Namespace DrawingElements
	<Guid("B54BD223-D623-4444-BE0D-3FC1B0116AE9"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public Class ComponentCollection
		Inherits System.Collections.Specialized.NameObjectCollectionBase

#Region " Public "

#Region " Methods "

		Public Sub Add(ByVal item As Component)
			' Adding with a Nothing key stores the part without a name, so it can be reached only
			' by enumeration.
			BaseAdd(Nothing, item)
		End Sub

		Public Sub Add(ByVal key As String, ByVal item As Component)
			BaseAdd(key, item)
		End Sub

		Public Function GetEnumerator() As System.Collections.IEnumerator
			Return New ComponentCollectionEnumerator(BaseGetAllValues)
		End Function

#End Region

#Region " Properties "

		Default Public ReadOnly Property Item(ByVal key As String) As Component
			Get
				Dim value As Object = BaseGet(key)
				' An unknown key returns Nothing rather than throwing.
				If value Is Nothing Then
					Return Nothing
				Else
					Return DirectCast(value, Component)
				End If
			End Get
		End Property

#End Region

#End Region

	End Class
End Namespace
