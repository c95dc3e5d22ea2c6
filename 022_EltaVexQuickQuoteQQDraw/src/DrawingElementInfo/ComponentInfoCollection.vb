' Hashtable of ComponentInfo parts keyed by string, with a typed Add and an indexer that returns
' Nothing for an unknown key instead of failing. The mull drawings look up their frames in it by
' keys such as "A1".
Option Strict On
Option Explicit On 
Option Infer Off

Imports System.Runtime.InteropServices

Namespace DrawingElementInfo
	<Guid("7C885DE4-4CE2-4598-AF5D-F70C8B5BDDDF"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public Class ComponentInfoCollection
		Inherits System.Collections.Hashtable

#Region "Methods"

		Public Overloads Sub Add(ByVal key As String, ByVal item As QQDraw.DrawingElementInfo.ComponentInfo)
			MyBase.Add(key, item)
		End Sub

#End Region

#Region "Properties"

		Default Public Overloads ReadOnly Property Item(ByVal key As String) As QQDraw.DrawingElementInfo.ComponentInfo
			Get

				If Not MyBase.ContainsKey(key) Then
					Return Nothing
				Else
					Return DirectCast(MyBase.Item(key), ComponentInfo)
				End If
			End Get
		End Property

#End Region

	End Class

End Namespace
