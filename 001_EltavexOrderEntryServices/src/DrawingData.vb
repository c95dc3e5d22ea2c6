' Holds the values for one drawing as a plain serializable record behind the IDrawingData
' contract, and copies itself on request. Every property is an auto-property with no checks, so a
' new instance starts with strings as Nothing, numbers at 0 and flags False until a caller fills
' them. Both clone paths end in one MemberwiseClone, which makes a shallow copy: the Object-typed
' properties keep pointing at the same objects in the original and the copy.
Namespace Global.Eltavex.OrderEntry.Services
''' <summary>
''' The attribute lets serializers that honour it copy every backing field, so whatever is put into
''' the Object-typed properties must itself be serializable for such a round trip to succeed.
''' </summary>
<Serializable()>
Public Class DrawingData
	Implements Interfaces.Container.IDrawingData, ICloneable

	''' <summary>
	''' Sets nothing; all state comes from the property setters afterwards.
	''' </summary>
	Public Sub New()
	End Sub

	Public Property BLDimensionA As String Implements Interfaces.Container.IDrawingData.BLDimensionA
	Public Property BLDimensionB As String Implements Interfaces.Container.IDrawingData.BLDimensionB
	Public Property BLDimensionC As String Implements Interfaces.Container.IDrawingData.BLDimensionC
	Public Property BLDimensionD As String Implements Interfaces.Container.IDrawingData.BLDimensionD
	Public Property BLDimensionE As String Implements Interfaces.Container.IDrawingData.BLDimensionE
	Public Property BLDimensionF As String Implements Interfaces.Container.IDrawingData.BLDimensionF
	''' <summary>
	''' Typed as Object, so any value fits and the compiler checks nothing; a clone shares the same
	''' instance, so changing its contents through one copy shows up in the other.
	''' </summary>
	Public Property BLDimensionV As Object Implements Interfaces.Container.IDrawingData.BLDimensionV
	Public Property BLDrawFlag As Boolean Implements Interfaces.Container.IDrawingData.BLDrawFlag
	Public Property BLDrawName As String Implements Interfaces.Container.IDrawingData.BLDrawName
	Public Property BLExtTrim As String Implements Interfaces.Container.IDrawingData.BLExtTrim
	Public Property BLGlazing As String Implements Interfaces.Container.IDrawingData.BLGlazing
	Public Property BLHanding1 As String Implements Interfaces.Container.IDrawingData.BLHanding1
	Public Property BLHanding2 As String Implements Interfaces.Container.IDrawingData.BLHanding2
	Public Property BLHanding3 As String Implements Interfaces.Container.IDrawingData.BLHanding3
	Public Property BLHanding4 As String Implements Interfaces.Container.IDrawingData.BLHanding4
	Public Property BLHanding5 As String Implements Interfaces.Container.IDrawingData.BLHanding5
	Public Property BLHanding6 As String Implements Interfaces.Container.IDrawingData.BLHanding6
	Public Property BLHanding7 As String Implements Interfaces.Container.IDrawingData.BLHanding7
	Public Property BLHanding8 As String Implements Interfaces.Container.IDrawingData.BLHanding8
	Public Property BLLitesHighA As String Implements Interfaces.Container.IDrawingData.BLLitesHighA
	Public Property BLLitesHighB As String Implements Interfaces.Container.IDrawingData.BLLitesHighB
	Public Property BLLitesHighC As String Implements Interfaces.Container.IDrawingData.BLLitesHighC
	Public Property BLLitesHighD As String Implements Interfaces.Container.IDrawingData.BLLitesHighD
	Public Property BLLitesHighE As String Implements Interfaces.Container.IDrawingData.BLLitesHighE
	Public Property BLLitesHighF As String Implements Interfaces.Container.IDrawingData.BLLitesHighF
	Public Property BLLiteSpec As String Implements Interfaces.Container.IDrawingData.BLLiteSpec
	Public Property BLLitesWideA As String Implements Interfaces.Container.IDrawingData.BLLitesWideA
	Public Property BLLitesWideB As String Implements Interfaces.Container.IDrawingData.BLLitesWideB
	Public Property BLLitesWideC As String Implements Interfaces.Container.IDrawingData.BLLitesWideC
	Public Property BLLitesWideD As String Implements Interfaces.Container.IDrawingData.BLLitesWideD
	Public Property BLLitesWideE As String Implements Interfaces.Container.IDrawingData.BLLitesWideE
	Public Property BLLitesWideF As String Implements Interfaces.Container.IDrawingData.BLLitesWideF
	Public Property BLLiteType As String Implements Interfaces.Container.IDrawingData.BLLiteType
	Public Property BLMetaFile As String Implements Interfaces.Container.IDrawingData.BLMetaFile
	Public Property BLModifyDim As Boolean Implements Interfaces.Container.IDrawingData.BLModifyDim
	Public Property BLMullPosition As String Implements Interfaces.Container.IDrawingData.BLMullPosition
	Public Property BLQuoteNumber As String Implements Interfaces.Container.IDrawingData.BLQuoteNumber
	Public Property BLQuoteRef As String Implements Interfaces.Container.IDrawingData.BLQuoteRef
	Public Property BLRadiusLitesInfo As Object Implements Interfaces.Container.IDrawingData.BLRadiusLitesInfo
	Public Property BLRailArray As Object Implements Interfaces.Container.IDrawingData.BLRailArray
	Public Property BLROFlag As Boolean Implements Interfaces.Container.IDrawingData.BLROFlag
	Public Property BLTotalLites As String Implements Interfaces.Container.IDrawingData.BLTotalLites
	Public Property DrawingNumber As String Implements Interfaces.Container.IDrawingData.DrawingNumber
	''' <summary>
	''' X, Y, Width, Height and the mull sizes are plain numbers with no range check; negative or
	''' zero values are stored as given.
	''' </summary>
	Public Property X As Double Implements Interfaces.Container.IDrawingData.X
	Public Property Y As Double Implements Interfaces.Container.IDrawingData.Y
	Public Property Width As Double Implements Interfaces.Container.IDrawingData.Width
	Public Property Height As Double Implements Interfaces.Container.IDrawingData.Height
	Public Property MullWidth As Double Implements Interfaces.Container.IDrawingData.MullWidth
	Public Property MullHeight As Double Implements Interfaces.Container.IDrawingData.MullHeight


	''' <summary>
	''' Friend limits direct calls to this assembly, but because the method implements
	''' IDrawingData.Clone, any code holding the interface can still call it. The copy is shallow:
	''' strings are immutable so sharing them is harmless, while BLDimensionV, BLRadiusLitesInfo and
	''' BLRailArray refer to the same objects as the original.
	''' </summary>
	Friend Function Clone() As Interfaces.Container.IDrawingData Implements Interfaces.Container.IDrawingData.Clone
		Return CType(Me.MemberwiseClone(), DrawingData)
	End Function

	''' <summary>
	''' Private so it is reached only through an ICloneable reference; it forwards to Clone so both
	''' routes give the same shallow copy.
	''' </summary>
	Private Function CloneObject() As Object Implements ICloneable.Clone
		Return Clone()
	End Function
End Class
End Namespace
