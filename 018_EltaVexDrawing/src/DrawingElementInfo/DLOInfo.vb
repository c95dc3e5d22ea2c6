' Holds the settings for one glass opening and its bars: enum choices, sizes, bar widths and
' offsets, and lite counts. Most values are stored next to a Boolean flag that only their setter
' turns on. Reading a value before it has been assigned throws ValueNotSetException rather than
' returning the field's default. Setters check the range first and throw ValueOutOfRangeException
' before storing, so a refused value changes nothing. SashShoulderHeight and SashTopShape use
' nullable fields instead and read as a default when unset.
Imports System.Drawing

Namespace DrawingElementInfo
    ''' <summary>
    ''' Describes one glass opening and its grille bars. It does not inherit DrawingInfoBase, so
    ''' DrawingUnit here has its own Set flag and is separate from the unit of the component holding
    ''' it.
    ''' </summary>
    Public Class DLOInfo

#Region "Private Members"

        ''' <summary>
        ''' Each value field is paired with the Boolean flag below it. The flag starts False, is set
        ''' True only by the matching property setter, and is never cleared afterwards. Once a value
        ''' has been assigned, it stays readable for the life of the object.
        ''' </summary>
        Private m_barType As Decorators.BarTypes
        Private m_barTypeSet As Boolean
        Private m_barWidth As Double
        Private m_barWidthSet As Boolean
        Private m_borderWidth As Double
        Private m_borderWidthSet As Boolean
        Private m_directionType As DLO.DirectionTypes
        Private m_directionTypeSet As Boolean
        Private m_dloBorder As DLO.DLOBorders
        Private m_dloBorderSet As Boolean
        ''' <summary>
        ''' The unit is kept only here, with its own flag. Setting a unit on an enclosing component
        ''' does not make this one readable.
        ''' </summary>
        Private m_drawingUnit As MeasurementUnits
        Private m_drawingUnitSet As Boolean
        Private m_horizontalBarOffset As Double
        Private m_horizontalBarOffsetSet As Boolean
        Private m_horizontalBarWidth As Double
        Private m_horizontalBarWidthSet As Boolean
        ''' <summary>
        ''' The lite counts are Integer rather than Double, and each has its own flag. Setting
        ''' LitesHigh does not make LitesHighUpper readable, and the same holds for LitesWide and
        ''' LitesWideLeft.
        ''' </summary>
        Private m_litesHigh As Integer
        Private m_litesHighSet As Boolean
        Private m_litesHighUpper As Integer
        Private m_litesHighUpperSet As Boolean
        Private m_litesWide As Integer
        Private m_litesWideSet As Boolean
        Private m_litesWideLeft As Integer
        Private m_litesWideLeftSet As Boolean
        Private m_openingHeight As Double
        Private m_openingHeightSet As Boolean
        ''' <summary>
        ''' Nullable with no Set flag; see SashShoulderHeight.
        ''' </summary>
        Private m_sashShoulderHeight As Double?
        Private m_openingWidth As Double
        Private m_openingWidthSet As Boolean
        Private m_sashWidth As Double
        Private m_sashWidthSet As Boolean
        ''' <summary>
        ''' Nullable with no Set flag; see SashTopShape.
        ''' </summary>
        Private m_sashTopShape As DLO.DloTopShapes?
        Private m_verticalBarOffset As Double
        Private m_verticalBarOffsetSet As Boolean
        Private m_verticalBarWidth As Double
        Private m_verticalBarWidthSet As Boolean
        Private m_topDownDimension As Double
        Private m_topDownDimensionSet As Boolean

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' Any enum value is accepted, as with DirectionType and DLOBorder. Only a missing value
        ''' throws.
        ''' </summary>
        Public Property BarType() As Decorators.BarTypes
            Get
                ' The exception carries the property name, so a caller that forgets to assign
                ' BarType gets an error that names it rather than a default enum value.
                If Not m_barTypeSet Then
                    Throw New ValueNotSetException("BarType")
                End If
                Return (m_barType)
            End Get
            Set(ByVal value As Decorators.BarTypes)
                m_barType = value
                m_barTypeSet = True
            End Set
        End Property

        Public Property BarWidth() As Double
            Get
                ' An unset width would otherwise read as 0.0, which the setter itself refuses.
                ' Throwing here keeps a missing width from reaching drawing code as an invalid
                ' zero.
                If Not m_barWidthSet Then
                    Throw New ValueNotSetException("BarWidth")
                End If
                Return (m_barWidth)
            End Get
            Set(ByVal value As Double)
                ' Bar widths must be above zero.
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("BarWidth", (value))
                End If
                ' The range check runs before these two assignments. If BarWidth is set to 2.5 and
                ' then to -1, the second call throws and the property still reads 2.5.
                m_barWidth = value
                m_barWidthSet = True
            End Set
        End Property

        Public Property BorderWidth() As Double
            Get
                If Not m_borderWidthSet Then
                    Throw New ValueNotSetException("BorderWidth")
                End If
                Return (m_borderWidth)
            End Get
            Set(ByVal value As Double)
                ' Unlike the bar widths, zero is allowed here, so a border width of 0 is valid.
                ' Only a negative width is refused.
                If value < 0 Then
                    Throw New ValueOutOfRangeException("BorderWidth", (value))
                End If
                m_borderWidth = value
                m_borderWidthSet = True
            End Set
        End Property

        Public Property DirectionType() As DLO.DirectionTypes
            Get
                ' DirectionType works the same way as BarType: the setter takes any value, and
                ' only a read before assignment throws.
                If Not m_directionTypeSet Then
                    Throw New ValueNotSetException("DirectionType")
                End If
                Return (m_directionType)
            End Get
            Set(ByVal value As DLO.DirectionTypes)
                m_directionType = value
                m_directionTypeSet = True
            End Set
        End Property

        Public Property DLOBorder() As DLO.DLOBorders
            Get
                If Not m_dloBorderSet Then
                    Throw New ValueNotSetException("DLOBorder")
                End If
                Return m_dloBorder
            End Get
            Set(ByVal value As DLO.DLOBorders)
                m_dloBorder = value
                m_dloBorderSet = True
            End Set
        End Property

        Public Property DrawingUnit() As MeasurementUnits
            Get
                ' Because this unit does not fall back to any other unit, every DLOInfo that is
                ' read for its unit must have DrawingUnit assigned directly.
                If Not m_drawingUnitSet Then
                    Throw New ValueNotSetException("DrawingUnit")
                End If
                Return (m_drawingUnit)
            End Get
            Set(ByVal value As MeasurementUnits)
                m_drawingUnit = value
                m_drawingUnitSet = True
            End Set
        End Property

        Public Property HorizontalBarOffset() As Double
            Get
                If Not m_horizontalBarOffsetSet Then
                    Throw New ValueNotSetException("HorizontalBarOffset")
                End If
                Return (m_horizontalBarOffset)
            End Get
            Set(ByVal value As Double)
                ' Bar offsets must be above zero, so an offset of 0 is refused.
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("HorizontalBarOffset", (value))
                End If
                m_horizontalBarOffset = value
                m_horizontalBarOffsetSet = True
            End Set
        End Property

        ''' <summary>
        ''' HorizontalBarWidth follows the same above-zero rule as BarWidth but uses a separate
        ''' field and flag. Assigning BarWidth leaves HorizontalBarWidth unset, and reading it still
        ''' throws.
        ''' </summary>
        Public Property HorizontalBarWidth() As Double
            Get
                If Not m_horizontalBarWidthSet Then
                    Throw New ValueNotSetException("HorizontalBarWidth")
                End If
                Return (m_horizontalBarWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("HorizontalBarWidth", (value))
                End If
                m_horizontalBarWidth = value
                m_horizontalBarWidthSet = True
            End Set
        End Property

        Public Property LitesHigh() As Integer
            Get
                If Not m_litesHighSet Then
                    Throw New ValueNotSetException("LitesHigh")
                End If
                Return (m_litesHigh)
            End Get
            Set(ByVal value As Integer)
                ' Lite counts may be zero, and only negatives are refused.
                If value < 0 Then
                    Throw New ValueOutOfRangeException("LitesHigh", (value))
                End If
                m_litesHigh = value
                m_litesHighSet = True
            End Set
        End Property

        ''' <summary>
        ''' No check ties LitesHighUpper to LitesHigh, or LitesWideLeft to LitesWide. Either value
        ''' can exceed the other.
        ''' </summary>
        Public Property LitesHighUpper() As Integer
            Get
                If Not m_litesHighUpperSet Then
                    Throw New ValueNotSetException("LitesHighUpper")
                End If
                Return (m_litesHighUpper)
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then
                    Throw New ValueOutOfRangeException("LitesHighUpper", (value))
                End If
                m_litesHighUpper = value
                m_litesHighUpperSet = True
            End Set
        End Property

        ''' <summary>
        ''' LitesWide follows the same rule as LitesHigh. A count of 0 is accepted, and only
        ''' negatives are refused.
        ''' </summary>
        Public Property LitesWide() As Integer
            Get
                If Not m_litesWideSet Then
                    Throw New ValueNotSetException("LitesWide")
                End If
                Return (m_litesWide)
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then
                    Throw New ValueOutOfRangeException("LitesWide", (value))
                End If
                m_litesWide = value
                m_litesWideSet = True
            End Set
        End Property

        Public Property LitesWideLeft() As Integer
            Get
                If Not m_litesWideLeftSet Then
                    Throw New ValueNotSetException("LitesWideLeft")
                End If
                Return (m_litesWideLeft)
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then
                    Throw New ValueOutOfRangeException("LitesWideLeft", (value))
                End If
                m_litesWideLeft = value
                m_litesWideLeftSet = True
            End Set
        End Property

        Public Property OpeningHeight() As Double
            Get
                If Not m_openingHeightSet Then
                    Throw New ValueNotSetException("OpeningHeight")
                End If
                Return (m_openingHeight)
            End Get
            Set(ByVal value As Double)
                ' Opening sizes and SashWidth accept zero, unlike the component sizes in
                ' DrawingInfoBase, which must be above zero.
                If value < 0 Then
                    Throw New ValueOutOfRangeException("OpeningHeight", (value))
                End If
                m_openingHeight = value
                m_openingHeightSet = True
            End Set
        End Property

        ''' <summary>
        ''' Never throws on read. An unset value reads as 0, so 0 cannot tell a missing shoulder
        ''' from an explicit zero.
        ''' </summary>
        Public Property SashShoulderHeight() As Double
            Get
                ' The nullable field takes the place of a Set flag. HasValue is False until the
                ' setter first runs. For example, an unset shoulder reads 0, and one set to 12.5
                ' reads 12.5.
                If m_sashShoulderHeight.HasValue Then
                    Return m_sashShoulderHeight.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                ' Refused values are reported under the name OpeningShoulderHeight.
                If (value < 0) Then
                    Throw New ValueOutOfRangeException("OpeningShoulderHeight", value)
                End If
                ' The Double converts to a nullable that has a value, so once this runs, HasValue
                ' stays True. The property has no way to return the field to unset, because the
                ' setter only accepts a Double.
                m_sashShoulderHeight = value
            End Set
        End Property

        Public Property OpeningWidth() As Double
            Get
                If Not m_openingWidthSet Then
                    Throw New ValueNotSetException("OpeningWidth")
                End If
                Return (m_openingWidth)
            End Get
            Set(ByVal value As Double)
                ' OpeningWidth follows the same rule as OpeningHeight. A width of 0 is stored and
                ' makes the property readable, and only a negative width throws.
                If value < 0 Then
                    Throw New ValueOutOfRangeException("OpeningWidth", (value))
                End If
                m_openingWidth = value
                m_openingWidthSet = True
            End Set
        End Property

        Public Property SashWidth() As Double
            Get
                If Not m_sashWidthSet Then
                    Throw New ValueNotSetException("SashWidth")
                End If
                Return (m_sashWidth)
            End Get
            Set(ByVal value As Double)
                ' SashWidth has its own flag, so setting OpeningWidth does not make SashWidth
                ' readable, even though both accept zero.
                If value < 0 Then
                    Throw New ValueOutOfRangeException("SashWidth", (value))
                End If
                m_sashWidth = value
                m_sashWidthSet = True
            End Set
        End Property

        Public Property VerticalBarOffset() As Double
            Get
                If Not m_verticalBarOffsetSet Then
                    Throw New ValueNotSetException("VerticalBarOffset")
                End If
                Return (m_verticalBarOffset)
            End Get
            Set(ByVal value As Double)
                ' VerticalBarOffset follows the same rule as HorizontalBarOffset. An offset of 0
                ' or less throws, so 0.5 is accepted and 0 is not.
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("VerticalBarOffset", (value))
                End If
                m_verticalBarOffset = value
                m_verticalBarOffsetSet = True
            End Set
        End Property

        Public Property VerticalBarWidth() As Double
            Get
                If Not m_verticalBarWidthSet Then
                    Throw New ValueNotSetException("VerticalBarWidth")
                End If
                Return (m_verticalBarWidth)
            End Get
            Set(ByVal value As Double)
                ' VerticalBarWidth uses the same above-zero check as the other bar widths, with
                ' its own flag, so it must be assigned separately from BarWidth and
                ' HorizontalBarWidth.
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("VerticalBarWidth", (value))
                End If
                m_verticalBarWidth = value
                m_verticalBarWidthSet = True
            End Set
        End Property

        Public Property TopDownDimension() As Double
            Get
                ' TopDownDimension has no fallback value. Unlike SashShoulderHeight, reading it
                ' while unset throws instead of returning 0.
                If Not m_topDownDimensionSet Then
                    Throw New ValueNotSetException("TopDownDimension")
                End If
                Return (m_topDownDimension)
            End Get
            Set(ByVal value As Double)
                ' Must be above zero, unlike the opening sizes.
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("TopDownDimension", (value))
                End If
                m_topDownDimension = value
                m_topDownDimensionSet = True
            End Set
        End Property

        Public Property SashTopShape() As DLO.DloTopShapes
            Get
                ' Unset reads as Flat, so Flat cannot tell an explicit choice from a missing one.
                Return If(m_sashTopShape, DLO.DloTopShapes.Flat)
            End Get
            Set(ByVal value As DLO.DloTopShapes)
                ' The setter has no range check, so any value of the enum type is stored as given.
                ' Once it is assigned, the getter returns that value rather than Flat, and the
                ' field cannot be made unset again through this property.
                m_sashTopShape = value
            End Set
        End Property

#End Region

    End Class
End Namespace
