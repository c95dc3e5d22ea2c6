' SortedList of DLOInfo keyed by the text of a DLOPosition's ToString, so entries are ordered by
' that text rather than by the position's numeric value. Adding the same position twice throws as
' a duplicate key.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports System.Runtime.InteropServices

Namespace DrawingElementInfo
	<Guid("EC118A17-DFA3-4E80-8959-2765791F564F"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public Class DLOInfoCollection
		Inherits System.Collections.SortedList

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overloads Sub Add(ByVal index As DLOPosition, ByVal dloInfo As DLOInfo)
			MyBase.Add(index.ToString(), dloInfo)
		End Sub

		Public Overloads Function ContainsKey(ByVal index As DLOPosition) As Boolean
			Return MyBase.ContainsKey(index.ToString())
		End Function

		Public Overloads Sub Remove(ByVal index As DLOPosition)
			MyBase.Remove(index.ToString())
		End Sub

		''' <summary>
		''' Unlike ComponentInfoCollection, a missing position throws InvalidDloPositionException
		''' instead of returning Nothing; call ContainsKey first to test for it.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal index As DLOPosition) As DLOInfo
			Get
				If MyBase.ContainsKey(index.ToString()) Then
					Return CType(MyBase.Item(index.ToString()), DLOInfo)
				Else
					Throw New InvalidDloPositionException(index)
				End If
			End Get
		End Property

	End Class

End Namespace
