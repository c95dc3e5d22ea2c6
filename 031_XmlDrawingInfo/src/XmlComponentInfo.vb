' Turns one component element of a drawing XML document into the inherited component properties,
' reading forward from the caller's reader position. A shared constructor builds five lowercase
' lookup tables once per type. The reading loop then maps each recognised child element's text to
' a number, an enum value or a set of option flags through those tables. A nested dloList is
' handed to a second loop that builds one XmlDloInfo per dlo child. Both loops stop at the end tag
' that sits at the depth where they started, so the reader is left on that end tag for the caller.
Imports EltaVex.QuickQuote.QQDraw
Imports EltaVex.QuickQuote.QQDraw.Drawings

Imports System.Xml

Friend NotInheritable Class XmlComponentInfo
	Inherits DrawingElementInfo.ComponentInfo

#Region " Private Class Members "

	''' <summary>
	''' Maps lowercased option names to DrawingOptions flag values. Filled by
	''' XmlDrawingInfo.LoadNameValueMap and combined by GetDrawingOptions.
	''' </summary>
	Private Shared m_drawingOptionsList As Hashtable
	''' <summary>
	''' Maps the drawingClass text to a DrawingType. Keys are stored in lowercase because every
	''' lookup lowercases the XML text first, and a Hashtable compares keys case-sensitively.
	''' </summary>
	Private Shared m_drawingTypes As Hashtable
	''' <summary>
	''' Maps the measurementUnits text to a MeasurementUnit. Only "inch" and "mm" are present.
	''' </summary>
	Private Shared m_drawingUnitTypes As Hashtable
	''' <summary>
	''' Maps lowercased horizontalOrientation text to HorizontalOrientation values, as loaded from
	''' that enum type.
	''' </summary>
	Private Shared m_horizontalOrientations As Hashtable
	''' <summary>
	''' Maps lowercased verticalOrientation text to VerticalOrientation values, as loaded from that
	''' enum type.
	''' </summary>
	Private Shared m_verticalOrientations As Hashtable

#End Region

#Region " Constructors "

	''' <summary>
	''' Expects the reader to be on the component's start element, because ReadComponentInfo records
	''' this depth as its stop point. If the element is empty, no matching end tag is seen at that
	''' depth, and reading runs on past it.
	''' </summary>
	Public Sub New(ByVal reader As XmlValidatingReader)
		ReadComponentInfo(reader)
	End Sub

#End Region

#Region " Private Methods "

	''' <summary>
	''' Runs once, before any instance is built, so every reader shares the same tables.
	''' Hashtable.Add throws on a duplicate key, so a repeated literal here would make the type fail
	''' to initialise.
	''' </summary>
	Shared Sub New()
		'Break down the drawing options.
		m_drawingOptionsList = New Hashtable()
		' The enum type is passed in so that the loader fills the table from that enum.
		Call XmlDrawingInfo.LoadNameValueMap(GetType(DrawingOptions), m_drawingOptionsList)

		'Collect the orientation options.
		m_horizontalOrientations = New Hashtable()
		Call XmlDrawingInfo.LoadNameValueMap(GetType(HorizontalOrientation), m_horizontalOrientations)
		m_verticalOrientations = New Hashtable()
		Call XmlDrawingInfo.LoadNameValueMap(GetType(VerticalOrientation), m_verticalOrientations)

		'Break down the measurement units.
		m_drawingUnitTypes = New Hashtable()
		' Measurement keys must stay lowercase to match the ToLower lookup in ReadComponentInfo.
		With m_drawingUnitTypes
			.Add("inch", MeasurementUnit.Inches)
			.Add("mm", MeasurementUnit.Millimeters)
		End With

		'Break down the drawing types.
		m_drawingTypes = New Hashtable()
		' Each key is the literal text expected in a drawingClass element, after lowercasing. A
		' value missing here cannot be selected from XML, however the DrawingType enum changes.
		With m_drawingTypes
			.Add("ellipse-1w", DrawingType.Ellipse1Width)
			.Add("ellipse-2w", DrawingType.Ellipse2Width)
			.Add("ellipse-3w", DrawingType.Ellipse3Width)
			.Add("ellipse-4w", DrawingType.Ellipse4Width)
			.Add("isosceles-triangle-1w", DrawingType.IsoscelesTriangle1Width)
			.Add("isosceles-triangle-2w", DrawingType.IsoscelesTriangle2Width)
			.Add("isosceles-triangle-3w", DrawingType.IsoscelesTriangle3Width)
			.Add("isosceles-triangle-4w", DrawingType.IsoscelesTriangle4Width)
			.Add("parallelogram-1w", DrawingType.Parallelogram1Width)
			.Add("parallelogram-2w", DrawingType.Parallelogram2Width)
			.Add("parallelogram-3w", DrawingType.Parallelogram3Width)
			.Add("parallelogram-4w", DrawingType.Parallelogram4Width)
			.Add("peakhead-1w", DrawingType.Peakhead1Width)
			.Add("peakhead-2w", DrawingType.Peakhead2Width)
			.Add("peakhead-3w", DrawingType.Peakhead3Width)
			.Add("peakhead-4w", DrawingType.Peakhead4Width)
			.Add("rakehead-1w", DrawingType.Rakehead1Width)
			.Add("rakehead-2w", DrawingType.Rakehead2Width)
			.Add("rakehead-3w", DrawingType.Rakehead3Width)
			.Add("rakehead-4w", DrawingType.Rakehead4Width)
			.Add("rectangle-1w-1h", DrawingType.Rectangle1Width1Height)
			.Add("rectangle-1w-2h", DrawingType.Rectangle1Width2Height)
			.Add("rectangle-1w-3h", DrawingType.Rectangle1Width3Height)
			.Add("rectangle-1w-4h", DrawingType.Rectangle1Width4Height)
			.Add("rectangle-2h-1w-2w", DrawingType.Rectangle2Height1Width2Width)
			.Add("rectangle-2h-1w-3w", DrawingType.Rectangle2Height1Width3Width)
			.Add("rectangle-2h-1w-4w", DrawingType.Rectangle2Height1Width4Width)
			.Add("rectangle-2h-2w-1w", DrawingType.Rectangle2Height2Width1Width)
			.Add("rectangle-2h-2w-4w", DrawingType.Rectangle2Height2Width4Width)
			.Add("rectangle-2h-3w-1w", DrawingType.Rectangle2Height3Width1Width)
			.Add("rectangle-2h-3w-4w", DrawingType.Rectangle2Height3Width4Width)
			.Add("rectangle-2h-4w-3w", DrawingType.Rectangle2Height4Width3Width)
			.Add("rectangle-2w-1h", DrawingType.Rectangle2Width1Height)
			.Add("rectangle-2w-1h-2h", DrawingType.Rectangle2Width1Height2Height)
			.Add("rectangle-2w-1h-3h", DrawingType.Rectangle2Width1Height3Height)
			.Add("rectangle-2w-2h", DrawingType.Rectangle2Width2Height)
			.Add("rectangle-2w-2h-1h", DrawingType.Rectangle2Width2Height1Height)
			.Add("rectangle-2w-3h", DrawingType.Rectangle2Width3Height)
			.Add("rectangle-2w-3h-1h", DrawingType.Rectangle2Width3Height1Height)
			.Add("rectangle-2w-4h", DrawingType.Rectangle2Width4Height)
			.Add("rectangle-3w-1h", DrawingType.Rectangle3Width1Height)
			.Add("rectangle-3w-1h-1h-2h", DrawingType.Rectangle3Width1Height1Height2Height)
			.Add("rectangle-3w-1h-1h-3h", DrawingType.Rectangle3Width1Height1Height3Height)
			.Add("rectangle-3w-1h-2h-1h", DrawingType.Rectangle3Width1Height2Height1Height)
			.Add("rectangle-3w-2h", DrawingType.Rectangle3Width2Height)
			.Add("rectangle-3w-2h-1h-1h", DrawingType.Rectangle3Width2Height1Height1Height)
			.Add("rectangle-3w-2h-1h-2h", DrawingType.Rectangle3Width2Height1Height2Height)
			.Add("rectangle-3w-3h", DrawingType.Rectangle3Width3Height)
			.Add("rectangle-3w-3h-1h-1h", DrawingType.Rectangle3Width3Height1Height1Height)
			.Add("rectangle-3w-3h-1h-3h", DrawingType.Rectangle3Width3Height1Height3Height)
			.Add("rectangle-3w-4h", DrawingType.Rectangle3Width4Height)
			.Add("rectangle-4w-1h", DrawingType.Rectangle4Width1Height)
			.Add("rectangle-4w-1h-2h-2h-1h", DrawingType.Rectangle4Width1Height2Height2Height1Height)
			.Add("rectangle-4w-2h", DrawingType.Rectangle4Width2Height)
			.Add("rectangle-4w-2h-1h-1h-2h", DrawingType.Rectangle4Width2Height1Height1Height2Height)
			.Add("rectangle-4w-3h", DrawingType.Rectangle4Width3Height)
			.Add("rectangle-4w-4h", DrawingType.Rectangle4Width4Height)
			.Add("rectangle-5w-1h", DrawingType.Rectangle5Width1Height)
			.Add("rectangle-6w-1h", DrawingType.Rectangle6Width1Height)
			.Add("rectangle-7w-1h", DrawingType.Rectangle7Width1Height)
			.Add("right-triangle-1w", DrawingType.RightTriangle1Width)
			.Add("right-triangle-2w", DrawingType.RightTriangle2Width)
			.Add("right-triangle-3w", DrawingType.RightTriangle3Width)
			.Add("right-triangle-4w", DrawingType.RightTriangle4Width)
			.Add("arch-1w", DrawingType.Arch1Width)
			.Add("arch-2w", DrawingType.Arch2Width)
			.Add("arch-3w", DrawingType.Arch3Width)
			.Add("arch-4w", DrawingType.Arch4Width)
			.Add("octagon", DrawingType.Octagon)
			.Add("octagon-top", DrawingType.OctagonTop)
			.Add("extended-arch-1w", DrawingType.ExtendedArch1Width)
			.Add("extended-arch-2w", DrawingType.ExtendedArch2Width)
			.Add("extended-arch-3w", DrawingType.ExtendedArch3Width)
			.Add("extended-arch-4w", DrawingType.ExtendedArch4Width)
			.Add("half-arch", DrawingType.HalfArch)
			.Add("extended-half-arch", DrawingType.ExtendedHalfArch)
			.Add("arch-1w-2h", DrawingType.Arch1Width2Height)
			.Add("arch-1w-3h", DrawingType.Arch1Width3Height)
			.Add("arch-2h-1w-2w", DrawingType.Arch2Height1Width2Width)
			.Add("half-arch-1w-2h", DrawingType.HalfArch1Width2Height)
			.Add("half-arch-1w-3h", DrawingType.HalfArch1Width3Height)
			.Add("half-arch-2h-1w-2w", DrawingType.HalfArch2Height1Width2Width)
			.Add("extended-arch-1w-2h", DrawingType.ExtendedArch1Width2Height)
			.Add("extended-arch-1w-3h", DrawingType.ExtendedArch1Width3Height)
			.Add("extended-arch-2h-1w-2w", DrawingType.ExtendedArch2Height1Width2Width)
			.Add("extended-half-arch-1w-2h", DrawingType.ExtendedHalfArch1Width2Height)
			.Add("extended-half-arch-1w-3h", DrawingType.ExtendedHalfArch1Width3Height)
			.Add("extended-half-arch-2h-1w-2w", DrawingType.ExtendedHalfArch2Height1Width2Width)
			.Add("clipped-corner", DrawingType.ClippedCorner)
			.Add("rakehead-1w-2h", DrawingType.Rakehead1Width2Height)
			.Add("rakehead-1w-3h", DrawingType.Rakehead1Width3Height)
			.Add("rakehead-2h-1w-2w", DrawingType.Rakehead2Height1Width2Width)
			.Add("peakhead-1w-2h", DrawingType.Peakhead1Width2Height)
			.Add("peakhead-1w-3h", DrawingType.Peakhead1Width3Height)
			.Add("peakhead-2h-1w-2w", DrawingType.Peakhead2Height1Width2Width)
			.Add("right-triangle-1w-2h", DrawingType.RightTriangle1Width2Height)
			.Add("right-triangle-1w-3h", DrawingType.RightTriangle1Width3Height)
			.Add("right-triangle-2h-1w-2w", DrawingType.RightTriangle2Height1Width2Width)
			.Add("isosceles-triangle-1w-2h", DrawingType.IsoscelesTriangle1Width2Height)
			.Add("isosceles-triangle-1w-3h", DrawingType.IsoscelesTriangle1Width3Height)
			.Add("isosceles-triangle-2h-1w-2w", DrawingType.IsoscelesTriangle2Height1Width2Width)
			.Add("octagon-top-1w-2h", DrawingType.OctagonTop1Width2Height)
			.Add("octagon-top-1w-3h", DrawingType.OctagonTop1Width3Height)
			.Add("octagon-top-2h-1w-2w", DrawingType.OctagonTop2Height1Width2Width)
			.Add("clipped-corner-1w-2h", DrawingType.ClippedCorner1Width2Height)
			.Add("clipped-corner-1w-3h", DrawingType.ClippedCorner1Width3Height)
			.Add("clipped-corner-2h-1w-2w", DrawingType.ClippedCorner2Height1Width2Width)
			.Add("siderake", DrawingType.Siderake)
			.Add("arch-3h-1w-2w-2w", DrawingType.Arch3Height1Width2Width2Width)
			.Add("arch-2h-1w-3w", DrawingType.Arch2Height1Width3Width)
			.Add("arch-2h-1w-4w", DrawingType.Arch2Height1Width4Width)
			.Add("oval", DrawingType.Oval)
			.Add("inverted-arch-1w", DrawingType.InvertedArch1Width)
			.Add("inverted-arch-2w", DrawingType.InvertedArch2Width)
			.Add("inverted-arch-3w", DrawingType.InvertedArch3Width)
			.Add("inverted-arch-4w", DrawingType.InvertedArch4Width)
			.Add("inverted-half-arch-1w", DrawingType.InvertedHalfArch1Width)
			.Add("inverted-half-arch-2w", DrawingType.InvertedHalfArch2Width)
			.Add("inverted-half-arch-3w", DrawingType.InvertedHalfArch3Width)
			.Add("gothic-1w", DrawingType.Gothic1Width)
			.Add("hexagon-1w", DrawingType.Hexagon1Width)
		End With
	End Sub

	''' <summary>
	''' Builds a flag set from a space-separated list by OR-ing each name's value, starting from
	''' None. For example, "A b" looks up "a" and "b" and returns their two flags combined.
	''' </summary>
	Private Function GetDrawingOptions(ByVal optionsList As String) As DrawingOptions
		Dim drawingOptions As DrawingOptions = DrawingOptions.None
		' The split uses single spaces only, so two spaces in a row or an empty list produce an
		' empty token. That token, like any unknown name, finds no entry in the table.
		For Each drawingOptionName As String In optionsList.Split(" "c)
			' A missing entry returns Nothing, which converts to the zero value, so OR-ing it
			' leaves the result unchanged rather than failing.
			drawingOptions = drawingOptions Or CType(m_drawingOptionsList(drawingOptionName.ToLower()), DrawingOptions)
		Next drawingOptionName

		Return drawingOptions
	End Function

	Private Sub ReadComponentInfo(ByVal reader As XmlValidatingReader)
		' The depth of the component's start element. Only an end tag at this same depth ends the
		' loop, so end tags of child elements are passed over.
		Dim thisDepth As Integer = reader.Depth
		Dim localName As String

		While reader.Read()
			Select Case reader.NodeType
				Case XmlNodeType.Element
					' Children are matched by local name alone, so namespace prefixes do not
					' matter and any unlisted element is ignored.
					localName = reader.LocalName
					If localName = "casementWidth" Then
						' XmlConvert parses with XML Schema rules rather than the current culture,
						' so "12.5" reads as 12.5 on every machine. Text that is not a valid
						' double throws a FormatException.
						Me.CasementWidth = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "dloList" Then
						' ReadDloList consumes the whole dloList subtree and stops on its end tag,
						' so this loop never sees the dlo elements themselves.
						ReadDloList(reader)
					ElseIf localName = "drawingClass" Then
						Try
							' ReadString returns the element's text and moves the reader to its
							' end tag. An unknown name yields Nothing, which casts to the enum's
							' zero value instead of raising an error.
							Me.DrawingType = DirectCast(m_drawingTypes(reader.ReadString().ToLower()), DrawingType)
						Catch
							Throw
						End Try
					ElseIf localName = "drawingOptions" Then
						' The whole text content is treated as one space-separated list of option
						' names.
						Me.DrawingOptions = GetDrawingOptions(reader.ReadString())
					ElseIf localName = "framingWidth" Then
						Me.FramingWidth = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "height" Then
						Me.Height = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "horizontalOrientation" Then
						Try
							' Lookup is case-insensitive only in that the text is lowercased; the
							' table keys must already be lowercase.
							Me.HorizontalOrientation = DirectCast(m_horizontalOrientations(reader.ReadString().ToLower()), HorizontalOrientation)
						Catch
							Throw
						End Try
					ElseIf localName = "midRailHeight" Then
						Me.MidRailHeight = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "midRailPosition" Then
						Me.MidRailPosition = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "measurementUnits" Then
						Try
							' Only "inch" or "mm" (in any case) select a unit. Any other text
							' falls back to the zero value of MeasurementUnit.
							Me.DrawingUnit = DirectCast(m_drawingUnitTypes(reader.ReadString().ToLower()), MeasurementUnit)
						Catch
							Throw
						End Try
					ElseIf localName = "mullionWidth" Then
						Me.MullionWidth = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "shoulderHeight" Then
						Me.ShoulderHeight = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "shoulderWidth" Then
						Me.ShoulderWidth = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "verticalOrientation" Then
						Try
							Me.VerticalOrientation = DirectCast(m_verticalOrientations(reader.ReadString().ToLower()), VerticalOrientation)
						Catch
							Throw
						End Try
					ElseIf localName = "width" Then
						Me.Width = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "radialWidth" Then
						Me.RadialWidth = XmlConvert.ToDouble(reader.ReadString())
					ElseIf localName = "radius" Then
						Me.Radius = XmlConvert.ToDouble(reader.ReadString())
					End If
				' This end tag closes the component itself only when its depth equals the recorded
				' start depth. The reader is then left on it for the caller.
				Case XmlNodeType.EndElement
					If reader.Depth = thisDepth Then
						Exit While
					End If
			End Select
		End While
	End Sub

	''' <summary>
	''' Works like ReadComponentInfo, but one level down. It starts on the dloList element and
	''' builds a DLO entry for each dlo child it meets.
	''' </summary>
	Private Sub ReadDloList(ByVal reader As XmlValidatingReader)
		' Depth of the dloList start element. Reaching its matching end tag returns control to
		' ReadComponentInfo.
		Dim thisDepth As Integer = reader.Depth

		While reader.Read()
			Select Case reader.NodeType
				Case XmlNodeType.Element
					If reader.LocalName = "dlo" Then
						' The XmlDloInfo constructor reads the dlo element from the current reader
						' position. It has to finish before Position can be used as the key.
						Dim dloInfo As New XmlDloInfo(reader)
						' Entries are keyed by the position read from each dlo element, not by the
						' order they appear in the XML.
						Call Me.DLOInfoCollection.Add(dloInfo.Position, dloInfo)
					End If
				Case XmlNodeType.EndElement
					' An end tag at any deeper level belongs to a dlo subtree and is skipped. Only
					' the dloList's own end tag stops this loop.
					If reader.Depth = thisDepth Then
						Exit While
					End If
			End Select
		End While
	End Sub

#End Region

End Class
