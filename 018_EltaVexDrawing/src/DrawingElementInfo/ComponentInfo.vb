' Holds the measurements and settings that describe one component to be drawn, on top of the
' width, height and unit kept by DrawingInfoBase. Nearly every value is stored with a companion
' flag. The getter throws ValueNotSetException until the setter has run, so a missing value is
' reported where it is read instead of arriving as a silent zero. Numeric setters reject values at
' or below zero with ValueOutOfRangeException, and nothing here clears a flag once it is set.
' Component's constructors read Bounds, Width, Height and DrawingType from this object, so those
' must be assigned before a component is built from it.
Imports EltaVex.Drawing.Drawings
Imports EltaVex.Drawing.Geometry

Namespace DrawingElementInfo
    Public Class ComponentInfo
        Inherits DrawingInfoBase

#Region "Private Members"

        ''' <summary>
        ''' Each value field below is paired with a ...Set flag. The flag, not the value, decides
        ''' whether the getter returns or throws, because the Double default of 0 cannot be told
        ''' apart from a real setting.
        ''' </summary>
        Private m_casementWidth As Double
        Private m_casementWidthSet As Boolean
        ''' <summary>
        ''' Created with the object and never replaced. Callers fill it through the read-only
        ''' DLOInfoCollection property, which hands out this same instance.
        ''' </summary>
        Private m_dloInfoCollection As New DLOInfoCollection
        ''' <summary>
        ''' The only setting with a usable default and no Set flag, so reading DrawingOptions never
        ''' throws.
        ''' </summary>
        Private m_drawingOptions As DrawingOptions = DrawingOptions.None
        Private m_drawingType As DrawingTypes
        Private m_drawingTypeSet As Boolean
        Private m_framingWidth As Double
        Private m_framingWidthSet As Boolean
        Private m_horizontalOrientation As HorizontalOrientations
        Private m_horizontalOrientationSet As Boolean
        Private m_leftWidth As Double
        Private m_leftWidthSet As Boolean
        Private m_midRailHeight As Double
        Private m_midRailHeightSet As Boolean
        Private m_midRailPosition As Double
        Private m_midRailPositionSet As Boolean
        Private m_mullionWidth As Double
        Private m_mullionWidthSet As Boolean
        Private m_openingAngle As Double
        Private m_openingAngleSet As Boolean
        Private m_shoulderHeight As Double
        Private m_shoulderHeightSet As Boolean
        Private m_rightWidth As Double
        Private m_rightWidthSet As Boolean
        Private m_shoulderWidth As Double
        Private m_shoulderWidthSet As Boolean
        Private m_radialWidth As Double
        Private m_radialWidthSet As Boolean
        Private m_radius As Double
        Private m_radiusSet As Boolean
        Private m_verticalOrientation As VerticalOrientations
        Private m_verticalOrientationSet As Boolean

#End Region

        ''' <summary>
        ''' A rectangle anchored at the origin with the inherited Width and Height. It throws
        ''' ValueNotSetException if either of them has not been assigned. For example, Width 36 and
        ''' Height 48 give (0, 0, 36, 48).
        ''' </summary>
        Public ReadOnly Property Bounds() As RectangleF
            Get
                Return New RectangleF(0, 0, Width, Height)
            End Get
        End Property

        Public Property CasementWidth() As Double
            Get
                ' No public flag says whether the casement width was set, so a caller that treats
                ' it as optional has to handle this exception.
                If Not m_casementWidthSet Then
                    Throw New ValueNotSetException("CasementWidth")
                End If
                Return (m_casementWidth)
            End Get
            Set(ByVal value As Double)
                ' Zero and negative widths are rejected. The throw comes before any assignment, so
                ' a rejected value leaves the old value and its flag as they were; every numeric
                ' setter here behaves the same way.
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("CasementWidth", value)
                End If

                m_casementWidth = value
                m_casementWidthSet = True
            End Set
        End Property

        Public ReadOnly Property DLOInfoCollection() As DLOInfoCollection
            Get
                Return (m_dloInfoCollection)
            End Get
        End Property

        Public Property DrawingOptions() As DrawingOptions
            Get
                Return (m_drawingOptions)
            End Get
            Set(ByVal value As DrawingOptions)
                m_drawingOptions = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the numeric properties, the enumeration setters accept any value, including
        ''' integers outside the declared members.
        ''' </summary>
        Public Property DrawingType() As DrawingTypes
            Get
                If Not m_drawingTypeSet Then
                    Throw New ValueNotSetException("DrawingType")
                End If
                Return (m_drawingType)
            End Get
            Set(ByVal value As DrawingTypes)
                m_drawingType = value
                m_drawingTypeSet = True
            End Set
        End Property

        Public Property FramingWidth() As Double
            Get
                If Not m_framingWidthSet Then
                    Throw New ValueNotSetException("FramingWidth")
                End If
                Return (m_framingWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("FramingWidth", (value))
                End If
                m_framingWidth = value
                m_framingWidthSet = True
            End Set
        End Property

        Public Property HorizontalOrientation() As HorizontalOrientations
            Get
                If Not m_horizontalOrientationSet Then
                    Throw New ValueNotSetException("HorizontalOrientation")
                End If
                Return (m_horizontalOrientation)
            End Get
            Set(ByVal value As HorizontalOrientations)
                m_horizontalOrientation = value
                m_horizontalOrientationSet = True
            End Set
        End Property

        Public Property MidRailHeight() As Double
            Get
                If Not m_midRailHeightSet Then
                    Throw New ValueNotSetException("MidRailHeight")
                End If
                Return (m_midRailHeight)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("MidRailHeight", (value))
                End If
                m_midRailHeight = value
                m_midRailHeightSet = True
            End Set
        End Property

        ''' <summary>
        ''' The position only has to be positive; nothing here checks it against Height or
        ''' MidRailHeight.
        ''' </summary>
        Public Property MidRailPosition() As Double
            Get
                If Not m_midRailPositionSet Then
                    Throw New ValueNotSetException("MidRailPosition")
                End If
                Return (m_midRailPosition)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("MidRailPosition", (value))
                End If
                m_midRailPosition = value
                m_midRailPositionSet = True
            End Set
        End Property

        ''' <summary>
        ''' True only when both mid-rail values have been assigned; with just one of them set, the
        ''' mid rail counts as not required. Reading this never throws, so it is the way to test
        ''' before reading MidRailHeight or MidRailPosition.
        ''' </summary>
        Public ReadOnly Property MidRailRequired() As Boolean
            Get
                Return (m_midRailHeightSet AndAlso m_midRailPositionSet)
            End Get
        End Property

        Public Property MullionWidth() As Double
            Get
                If Not m_mullionWidthSet Then
                    Throw New ValueNotSetException("MullionWidth")
                End If
                Return (m_mullionWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("MullionWidth", (value))
                End If
                m_mullionWidth = value
                m_mullionWidthSet = True
            End Set
        End Property

        Public Property OpeningAngle() As Double
            Get
                If Not m_openingAngleSet Then
                    Throw New ValueNotSetException("OpeningAngle")
                End If
                Return (m_openingAngle)
            End Get
            Set(ByVal value As Double)
                ' The accepted range is above 0 up to and including 90. For example, 90 is stored,
                ' while 0 and 90.5 throw.
                If value <= 0 OrElse value > 90 Then
                    Throw New ValueOutOfRangeException("OpeningAngle", (value))
                End If
                m_openingAngle = value
                m_openingAngleSet = True
            End Set
        End Property

        Public Property ShoulderHeight() As Double
            Get
                If Not m_shoulderHeightSet Then
                    Throw New ValueNotSetException("ShoulderHeight")
                End If
                Return (m_shoulderHeight)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("ShoulderHeight", (value))
                End If
                m_shoulderHeight = value
                m_shoulderHeightSet = True
            End Set
        End Property

        Public Property ShoulderWidth() As Double
            Get
                If Not m_shoulderWidthSet Then
                    Throw New ValueNotSetException("ShoulderWidth")
                End If
                Return (m_shoulderWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("ShoulderWidth", (value))
                End If
                m_shoulderWidth = value
                m_shoulderWidthSet = True
            End Set
        End Property

        Public Property RadialWidth() As Double
            Get
                If Not m_radialWidthSet Then
                    Throw New ValueNotSetException("RadialWidth")
                End If
                Return (m_radialWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("RadialWidth", (value))
                End If
                m_radialWidth = value
                m_radialWidthSet = True
            End Set
        End Property

        Public Property Radius() As Double
            Get
                If Not m_radiusSet Then
                    Throw New ValueNotSetException("Radius")
                End If
                Return (m_radius)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("Radius", (value))
                End If
                m_radius = value
                m_radiusSet = True
            End Set
        End Property

        Public Property VerticalOrientation() As VerticalOrientations
            Get
                If Not m_verticalOrientationSet Then
                    Throw New ValueNotSetException("VerticalOrientation")
                End If
                Return (m_verticalOrientation)
            End Get
            Set(ByVal value As VerticalOrientations)
                m_verticalOrientation = value
                m_verticalOrientationSet = True
            End Set
        End Property

        ''' <summary>
        ''' Friend, so only code in this assembly can read or set the left width. It follows the
        ''' same set-flag and positive-value rules as the public values.
        ''' </summary>
        Friend Property LeftWidth() As Double
            Get
                If Not m_leftWidthSet Then
                    Throw New ValueNotSetException("LeftWidth")
                End If
                Return (m_leftWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("LeftWidth", (value))
                End If
                m_leftWidth = value
                m_leftWidthSet = True
            End Set
        End Property

        ''' <summary>
        ''' Same Friend visibility and the same rules as LeftWidth.
        ''' </summary>
        Friend Property RightWidth() As Double
            Get
                If Not m_rightWidthSet Then
                    Throw New ValueNotSetException("RightWidth")
                End If
                Return (m_rightWidth)
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then
                    Throw New ValueOutOfRangeException("RightWidth", (value))
                End If
                m_rightWidth = value
                m_rightWidthSet = True
            End Set
        End Property

    End Class
End Namespace
