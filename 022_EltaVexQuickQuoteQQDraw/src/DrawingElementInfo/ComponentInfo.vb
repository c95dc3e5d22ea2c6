' ComponentInfo holds the measurements and drawing settings for a single component, on top of the
' Width and Height it inherits from DrawingInfo. Callers fill it through the property setters, and
' drawing code later reads the values back. Each guarded setter checks its value before storing it
' and then raises that value's Set flag, and the matching getter checks the flag. Because of this,
' the order of calls matters: a value must be assigned before it is read. MidRailRequired and
' Bounds are computed on each read, from the flags and from the inherited size.
Imports System.Runtime.InteropServices

Namespace DrawingElementInfo
    ''' <summary>
    ''' AutoDual builds a COM class interface from the public members, so any change to those
    ''' members changes the interface that COM clients bind to. The fixed Guid keeps the class
    ''' identity the same from one build to the next.
    ''' </summary>
    <ClassInterface(ClassInterfaceType.AutoDual), Guid("4950BB12-57C0-4A1D-B500-EDDCE976A862")> _
    Public Class ComponentInfo
        Inherits DrawingInfo

        ''' <summary>
        ''' Each measurement pairs a value with a Set flag. Getters throw ValueNotSetException until
        ''' the setter has run once, so an unassigned measurement is never read as 0. Nothing in
        ''' this class clears a flag once it is set.
        ''' </summary>
        Private m_casementWidth As Double
        Private m_casementWidthSet As Boolean
        Private m_dloInfoCollection As DLOInfoCollection
        Private m_drawingOptions As Drawings.DrawingOptions
        ''' <summary>
        ''' Unlike the Double measurements, the enum-typed fields (drawing type and both
        ''' orientations) have a Set flag but no range check.
        ''' </summary>
        Private m_drawingType As Drawings.DrawingType
        Private m_drawingTypeSet As Boolean
        Private m_framingWidth As Double
        Private m_framingWidthSet As Boolean
        Private m_horizontalOrientation As Drawings.HorizontalOrientation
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
        Private m_verticalOrientation As Drawings.VerticalOrientation
        Private m_verticalOrientationSet As Boolean

        ''' <summary>
        ''' Only the DLO collection and DrawingOptions can be read without first being assigned.
        ''' DrawingOptions starts as None.
        ''' </summary>
        Public Sub New()
            ' The collection is created here, so the DLOInfoCollection property never returns
            ' Nothing on a new instance.
            m_dloInfoCollection = New DLOInfoCollection
            m_drawingOptions = Drawings.DrawingOptions.None
        End Sub

        ''' <summary>
        ''' Always placed at the origin, sized by the Width and Height from DrawingInfo.
        ''' </summary>
        Public ReadOnly Property Bounds() As Geometry.RectangleF
            Get
                ' For example, a Width of 1200 and a Height of 900 give a rectangle from (0,0) to
                ' (1200,900). A new rectangle is built on every read, so it always reflects the
                ' current Width and Height.
                Return New Geometry.RectangleF(0, 0, Width, Height)
            End Get
        End Property

        Public Property CasementWidth() As Double
            Get
                ' The flag is checked before the field is read, so a fresh instance throws here
                ' instead of returning the default 0.
                If Not m_casementWidthSet Then Throw New ValueNotSetException("CasementWidth")
                Return m_casementWidth
            End Get
            Set(ByVal Value As Double)
                ' Zero and negative values throw ValueOutOfRangeException before any assignment,
                ' so the previous value and its flag stay as they were.
                If Value <= 0 Then Throw New ValueOutOfRangeException("CasementWidth", Value)
                m_casementWidth = Value
                m_casementWidthSet = True
            End Set
        End Property

        ''' <summary>
        ''' Only the constructor assigns this, so callers always fill the same instance.
        ''' </summary>
        Public ReadOnly Property DLOInfoCollection() As DLOInfoCollection
            Get
                ' Every read returns the object created in the constructor, so entries added
                ' through one reference are seen by any later reader.
                Return m_dloInfoCollection
            End Get
        End Property

        Public Property DrawingOptions() As Drawings.DrawingOptions
            Get
                ' No Set flag and no validation apply here: reads never throw, and the setter
                ' stores whatever value it is given.
                Return m_drawingOptions
            End Get
            Set(ByVal Value As Drawings.DrawingOptions)
                m_drawingOptions = Value
            End Set
        End Property

        ''' <summary>
        ''' Any enum value is accepted. Only the Set flag guards reads.
        ''' </summary>
        Public Property DrawingType() As Drawings.DrawingType
            Get
                ' Reading this before any assignment throws, even though the enum field already
                ' holds its default value.
                If Not m_drawingTypeSet Then Throw New ValueNotSetException("DrawingType")
                Return m_drawingType
            End Get
            Set(ByVal Value As Drawings.DrawingType)
                m_drawingType = Value
                m_drawingTypeSet = True
            End Set
        End Property

        Public Property FramingWidth() As Double
            Get
                If Not m_framingWidthSet Then Throw New ValueNotSetException("FramingWidth")
                Return m_framingWidth
            End Get
            Set(ByVal Value As Double)
                ' This is the same positive-only rule as CasementWidth: 0.5 is stored, while 0 or
                ' -3 throw and leave any earlier value in place.
                If Value <= 0 Then Throw New ValueOutOfRangeException("FramingWidth", Value)
                m_framingWidth = Value
                m_framingWidthSet = True
            End Set
        End Property

        Public Property HorizontalOrientation() As Drawings.HorizontalOrientation
            Get
                ' The Set flag is the only guard here; the setter accepts any
                ' HorizontalOrientation value.
                If Not m_horizontalOrientationSet Then Throw New ValueNotSetException("HorizontalOrientation")
                Return m_horizontalOrientation
            End Get
            Set(ByVal Value As Drawings.HorizontalOrientation)
                m_horizontalOrientation = Value
                m_horizontalOrientationSet = True
            End Set
        End Property

        Public Property MidRailHeight() As Double
            Get
                If Not m_midRailHeightSet Then Throw New ValueNotSetException("MidRailHeight")
                Return m_midRailHeight
            End Get
            Set(ByVal Value As Double)
                ' The height must be greater than 0. Setting it raises only its own flag, and
                ' MidRailRequired also needs MidRailPosition to be set.
                If Value <= 0 Then Throw New ValueOutOfRangeException("MidRailHeight", Value)
                m_midRailHeight = Value
                m_midRailHeightSet = True
            End Set
        End Property

        Public Property MidRailPosition() As Double
            Get
                If Not m_midRailPositionSet Then Throw New ValueNotSetException("MidRailPosition")
                Return m_midRailPosition
            End Get
            Set(ByVal Value As Double)
                ' The setter rejects only values of 0 or less. It does not check the position
                ' against Height or MidRailHeight.
                If Value <= 0 Then Throw New ValueOutOfRangeException("MidRailPosition", Value)
                m_midRailPosition = Value
                m_midRailPositionSet = True
            End Set
        End Property

        ''' <summary>
        ''' Reads only the two flags, so it never throws. Either MidRailHeight or MidRailPosition on
        ''' its own counts as not required.
        ''' </summary>
        Public ReadOnly Property MidRailRequired() As Boolean
            Get
                ' AndAlso skips the second flag when the first is False. For example, with only
                ' MidRailHeight set to 40 the result is False, and once MidRailPosition is also
                ' set it becomes True.
                Return (m_midRailHeightSet AndAlso m_midRailPositionSet)
            End Get
        End Property

        Public Property MullionWidth() As Double
            Get
                If Not m_mullionWidthSet Then Throw New ValueNotSetException("MullionWidth")
                Return m_mullionWidth
            End Get
            Set(ByVal Value As Double)
                ' A value of 0 or less throws before assignment, so a rejected mullion width
                ' leaves the previous width readable.
                If Value <= 0 Then Throw New ValueOutOfRangeException("MullionWidth", Value)
                m_mullionWidth = Value
                m_mullionWidthSet = True
            End Set
        End Property

        Public Property OpeningAngle() As Double
            Get
                ' The getter checks only the flag; range checking happens once, in the setter.
                If Not m_openingAngleSet Then Throw New ValueNotSetException("OpeningAngle")
                Return m_openingAngle
            End Get
            Set(ByVal Value As Double)
                ' Accepts 0 < angle <= 90, so 90 is allowed and 0 is not. Or evaluates both
                ' comparisons, which does not change the result here.
                If Value <= 0 Or Value > 90 Then Throw New ValueOutOfRangeException("OpeningAngle", Value)
                ' Worked through the check: 45 and 90 are stored, while 0, -10 and 90.5 throw
                ' before this assignment.
                m_openingAngle = Value
                m_openingAngleSet = True
            End Set
        End Property

        Public Property ShoulderHeight() As Double
            Get
                If Not m_shoulderHeightSet Then Throw New ValueNotSetException("ShoulderHeight")
                Return m_shoulderHeight
            End Get
            Set(ByVal Value As Double)
                ' The setter accepts any value above 0; nothing here compares it with
                ' ShoulderWidth or Height.
                If Value <= 0 Then Throw New ValueOutOfRangeException("ShoulderHeight", Value)
                m_shoulderHeight = Value
                m_shoulderHeightSet = True
            End Set
        End Property

        Public Property ShoulderWidth() As Double
            Get
                If Not m_shoulderWidthSet Then Throw New ValueNotSetException("ShoulderWidth")
                Return m_shoulderWidth
            End Get
            Set(ByVal Value As Double)
                ' Like the other measurements, the flag is raised only after a value above 0 has
                ' been stored.
                If Value <= 0 Then Throw New ValueOutOfRangeException("ShoulderWidth", Value)
                m_shoulderWidth = Value
                m_shoulderWidthSet = True
            End Set
        End Property

        Public Property RadialWidth() As Double
            Get
                If Not m_radialWidthSet Then Throw New ValueNotSetException("RadialWidth")
                Return m_radialWidth
            End Get
            Set(ByVal Value As Double)
                ' The radial width is validated on its own; the setter does not compare it with
                ' Radius.
                If Value <= 0 Then Throw New ValueOutOfRangeException("RadialWidth", Value)
                m_radialWidth = Value
                m_radialWidthSet = True
            End Set
        End Property

        Public Property Radius() As Double
            Get
                If Not m_radiusSet Then Throw New ValueNotSetException("Radius")
                Return m_radius
            End Get
            Set(ByVal Value As Double)
                ' Setting 0 or a negative radius throws, and a radius that was set earlier stays
                ' readable.
                If Value <= 0 Then Throw New ValueOutOfRangeException("Radius", Value)
                m_radius = Value
                m_radiusSet = True
            End Set
        End Property

        Public Property VerticalOrientation() As Drawings.VerticalOrientation
            Get
                If Not m_verticalOrientationSet Then Throw New ValueNotSetException("VerticalOrientation")
                Return m_verticalOrientation
            End Get
            Set(ByVal Value As Drawings.VerticalOrientation)
                ' The Set flag is the only guard here; the setter accepts any VerticalOrientation
                ' value.
                m_verticalOrientation = Value
                m_verticalOrientationSet = True
            End Set
        End Property

        ''' <summary>
        ''' Friend, so only code in this assembly can set or read the side widths. They follow the
        ''' same not-set and positive-only rules as the public measurements.
        ''' </summary>
        Friend Property LeftWidth() As Double
            Get
                ' Code in this assembly has to assign LeftWidth before reading it, or this getter
                ' throws.
                If Not m_leftWidthSet Then Throw New ValueNotSetException("LeftWidth")
                Return m_leftWidth
            End Get
            Set(ByVal Value As Double)
                ' Zero and negative values throw before assignment, which keeps any earlier left
                ' width and its flag.
                If Value <= 0 Then Throw New ValueOutOfRangeException("LeftWidth", Value)
                m_leftWidth = Value
                m_leftWidthSet = True
            End Set
        End Property

        Friend Property RightWidth() As Double
            Get
                ' The right width has its own flag, so setting LeftWidth alone does not make this
                ' readable.
                If Not m_rightWidthSet Then Throw New ValueNotSetException("RightWidth")
                Return m_rightWidth
            End Get
            Set(ByVal Value As Double)
                ' For example, 250 is stored and raises the flag, while 0 throws and leaves the
                ' field untouched.
                If Value <= 0 Then Throw New ValueOutOfRangeException("RightWidth", Value)
                m_rightWidth = Value
                m_rightWidthSet = True
            End Set
        End Property

    End Class
End Namespace
