' Stores the measurements and types that describe one DLO: bar layout, lite counts, border,
' opening, sash and drawing unit. Every value is paired with a Boolean flag, so a getter can tell
' a value that was never assigned from one that equals the type's default, and it throws
' ValueNotSetException in the first case. Numeric setters check a range first and throw
' ValueOutOfRangeException without touching the stored value or its flag, so a failed assignment
' leaves the previous state intact. Nothing resets a flag, so once set, a value stays readable for
' the object's lifetime.
Option Strict On
Option Explicit On 
Option Infer Off

Imports EltaVex.QuickQuote.QQDraw.Decorators
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports System.Runtime.InteropServices

Namespace DrawingElementInfo
	<Guid("07EE15A1-052C-41BE-B4D8-29BADE3157EC"), ClassInterface(ClassInterfaceType.AutoDual)> _
	Public Class DLOInfo

#Region " Member Variables and Enumerations "

		''' <summary>
		''' Each backing field below has a companion ...Set flag that starts False; only the
		''' matching setter turns it on, and nothing in this class turns it back off.
		''' </summary>
		Private _BarType As BarType
		Private _BarTypeSet As Boolean
        Private _BarWidth As Double
        Private _BarWidthSet As Boolean
        Private _BorderWidth As Double
        Private _BorderWidthSet As Boolean
        Private _DirectionType As DirectionType
        Private _DirectionTypeSet As Boolean
        Private _DLOBorder As DLOBorders
        Private _DLOBorderSet As Boolean
        Private _DrawingUnit As MeasurementUnit
        Private _DrawingUnitSet As Boolean
        Private _HorizontalBarOffset As Double
        Private _HorizontalBarOffsetSet As Boolean
        Private _HorizontalBarWidth As Double
        Private _HorizontalBarWidthSet As Boolean
        Private _LitesHigh As Integer
        Private _LitesHighSet As Boolean
        Private _LitesHighUpper As Integer
        Private _LitesHighUpperSet As Boolean
        Private _LitesWide As Integer
        Private _LitesWideSet As Boolean
        Private _LitesWideLeft As Integer
        Private _LitesWideLeftSet As Boolean
        Private _OpeningHeight As Double
        Private _OpeningHeightSet As Boolean
        Private _OpeningWidth As Double
        Private _OpeningWidthSet As Boolean
        Private _SashWidth As Double
        Private _SashWidthSet As Boolean
        Private _VerticalBarOffset As Double
        Private _VerticalBarOffsetSet As Boolean
        Private _VerticalBarWidth As Double
        Private _VerticalBarWidthSet As Boolean
        Private _TopDownDimension As Double
        Private _TopDownDimensionSet As Boolean

#End Region

#Region "Constructors"

        ''' <summary>
        ''' The constructor leaves every flag False, so reading any property of a fresh instance
        ''' throws until that property has been assigned.
        ''' </summary>
        Public Sub New()

            ' do nothing.

        End Sub

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' Enumerated properties such as this one accept whatever value the setter receives; only
        ''' the Set flag guards the getter.
        ''' </summary>
        Public Property BarType() As BarType
            Get

                ' Reading before the setter has run throws rather than returning the enumeration's
                ' default member.
                If Not _BarTypeSet Then
                    Throw New ValueNotSetException("BarType")
                End If

                Return _BarType

            End Get
            Set(ByVal Value As BarType)

                _BarType = Value
                _BarTypeSet = True

            End Set
        End Property

        Public Property BarWidth() As Double
            Get

                If Not _BarWidthSet Then
                    Throw New ValueNotSetException("BarWidth")
                End If

                Return _BarWidth

            End Get
            Set(ByVal Value As Double)
                ' Strictly positive: a width of 0 or -1 throws, while 0.25 is stored and marks the
                ' value as set.
                If Value <= 0 Then
                    Throw New ValueOutOfRangeException("BarWidth", Value)
                End If

                _BarWidth = Value
                _BarWidthSet = True

            End Set
        End Property

		Public Property BorderWidth() As Double
			Get
				If Not _BorderWidthSet Then
					Throw New ValueNotSetException("BorderWidth")
				End If

				Return _BorderWidth
			End Get
			Set(ByVal Value As Double)
				' Unlike BarWidth, zero is allowed here: 0 is stored as a valid border width, and
				' only negatives such as -0.5 throw.
				If Value < 0 Then
					Throw New ValueOutOfRangeException("BorderWidth", Value)
				End If

				_BorderWidth = Value
				_BorderWidthSet = True

			End Set
		End Property

		''' <summary>
		''' DirectionType and DLOBorder follow the same pattern as BarType: no range check, only the
		''' set flag.
		''' </summary>
		Public Property DirectionType() As DirectionType
			Get

				If Not _DirectionTypeSet Then
					Throw New ValueNotSetException("DirectionType")
				End If

				Return _DirectionType

			End Get
			Set(ByVal Value As DirectionType)

				_DirectionType = Value
				_DirectionTypeSet = True

			End Set
		End Property

		Public Property DLOBorder() As DLOBorders
			Get

				If Not _DLOBorderSet Then
					Throw New ValueNotSetException("DLOBorder")
				End If

				Return _DLOBorder

			End Get
			Set(ByVal Value As DLOBorders)

				_DLOBorder = Value
				_DLOBorderSet = True

			End Set
		End Property

         ''' <summary>
         ''' The unit is stored as given, and nothing here converts the stored doubles when it
         ''' changes; they keep whatever numbers were assigned.
         ''' </summary>
         Public Property DrawingUnit() As MeasurementUnit
            Get

                If Not _DrawingUnitSet Then
                    Throw New ValueNotSetException("DrawingUnit")
                End If

                Return _DrawingUnit

            End Get
            Set(ByVal Value As MeasurementUnit)

                _DrawingUnit = Value
                _DrawingUnitSet = True

            End Set
        End Property

        Public Property HorizontalBarOffset() As Double
            Get

                If Not _HorizontalBarOffsetSet Then
                    Throw New ValueNotSetException("HorizontalBarOffset")
                End If

                Return _HorizontalBarOffset

            End Get
            Set(ByVal Value As Double)
                ' Offsets must be strictly positive, so an offset of 0 is rejected just like a
                ' negative one.
                If Value <= 0 Then
                    Throw New ValueOutOfRangeException("HorizontalBarOffset", Value)
                End If

                _HorizontalBarOffset = Value
                _HorizontalBarOffsetSet = True

            End Set
        End Property

        Public Property HorizontalBarWidth() As Double
            Get

                If Not _HorizontalBarWidthSet Then
                    Throw New ValueNotSetException("HorizontalBarWidth")
                End If

                Return _HorizontalBarWidth

            End Get
            Set(ByVal Value As Double)
                ' Checked the same way as BarWidth: the value must be greater than 0.
                If Value <= 0 Then
                    Throw New ValueOutOfRangeException("HorizontalBarWidth", Value)
                End If

                _HorizontalBarWidth = Value
                _HorizontalBarWidthSet = True

            End Set
        End Property

		Public Property LitesHigh() As Integer
			Get

				If Not _LitesHighSet Then
					Throw New ValueNotSetException("LitesHigh")
				End If

				Return _LitesHigh

			End Get
			Set(ByVal Value As Integer)
				' Lite counts must be at least 1; 0 or any negative count throws, so a getter that
				' succeeds always returns a positive integer.
				If Value <= 0 Then
					Throw New ValueOutOfRangeException("LitesHigh", Value)
				End If

				_LitesHigh = Value
				_LitesHighSet = True

			End Set
		End Property

		''' <summary>
		''' Validated independently of LitesHigh; the class does not relate the two counts to each
		''' other.
		''' </summary>
		Public Property LitesHighUpper() As Integer
			Get

				If Not _LitesHighUpperSet Then
					Throw New ValueNotSetException("LitesHighUpper")
				End If

				Return _LitesHighUpper

			End Get
			Set(ByVal Value As Integer)
				If Value <= 0 Then
					Throw New ValueOutOfRangeException("LitesHighUpper", Value)
				End If

				_LitesHighUpper = Value
				_LitesHighUpperSet = True

			End Set
		End Property

		Public Property LitesWide() As Integer
			Get

				If Not _LitesWideSet Then
					Throw New ValueNotSetException("LitesWide")
				End If

				Return _LitesWide

			End Get
			Set(ByVal Value As Integer)
				If Value <= 0 Then
					Throw New ValueOutOfRangeException("LitesWide", Value)
				End If

				_LitesWide = Value
				_LitesWideSet = True

			End Set
		End Property

		''' <summary>
		''' Also validated on its own, without reference to LitesWide.
		''' </summary>
		Public Property LitesWideLeft() As Integer
			Get

				If Not _LitesWideLeftSet Then
					Throw New ValueNotSetException("LitesWideLeft")
				End If

				Return _LitesWideLeft

			End Get
			Set(ByVal Value As Integer)
				If Value <= 0 Then
					Throw New ValueOutOfRangeException("LitesWideLeft", Value)
				End If

				_LitesWideLeft = Value
				_LitesWideLeftSet = True

			End Set
		End Property

		Public Property OpeningHeight() As Double
			Get

				If Not _OpeningHeightSet Then
					Throw New ValueNotSetException("OpeningHeight")
				End If

				Return _OpeningHeight

			End Get
			Set(ByVal Value As Double)
				' Opening dimensions accept 0 as well as positive values. For example, -1 throws,
				' while 0 is stored and marks the height as set.
				If Value < 0 Then
					Throw New ValueOutOfRangeException("OpeningHeight", Value)
				End If

				_OpeningHeight = Value
				_OpeningHeightSet = True

			End Set
		End Property

		Public Property OpeningWidth() As Double
			Get

				If Not _OpeningWidthSet Then
					Throw New ValueNotSetException("OpeningWidth")
				End If

				Return _OpeningWidth

			End Get
			Set(ByVal Value As Double)
				' Same rule as OpeningHeight: 0 and above are stored, and anything below 0 throws.
				If Value < 0 Then
					Throw New ValueOutOfRangeException("OpeningWidth", Value)
				End If

				_OpeningWidth = Value
				_OpeningWidthSet = True

			End Set
		End Property

		Public Property SashWidth() As Double
			Get

				If Not _SashWidthSet Then
					Throw New ValueNotSetException("SashWidth")
				End If

				Return _SashWidth

			End Get
			Set(ByVal Value As Double)
				' Sash width also allows 0, so a stored 0 is a deliberate setting that the flag
				' distinguishes from an unset one.
				If Value < 0 Then
					Throw New ValueOutOfRangeException("SashWidth", Value)
				End If

				_SashWidth = Value
				_SashWidthSet = True

			End Set
		End Property

        Public Property VerticalBarOffset() As Double
            Get

                If Not _VerticalBarOffsetSet Then
                    Throw New ValueNotSetException("VerticalBarOffset")
                End If

                Return _VerticalBarOffset

            End Get
            Set(ByVal Value As Double)
                ' Strictly positive like HorizontalBarOffset, so 0 throws.
                If Value <= 0 Then
                    Throw New ValueOutOfRangeException("VerticalBarOffset", Value)
                End If

                _VerticalBarOffset = Value
                _VerticalBarOffsetSet = True

            End Set
        End Property

        Public Property VerticalBarWidth() As Double
            Get

                If Not _VerticalBarWidthSet Then
                    Throw New ValueNotSetException("VerticalBarWidth")
                End If

                Return _VerticalBarWidth

            End Get
            Set(ByVal Value As Double)
                ' Must exceed 0, matching the other bar widths.
                If Value <= 0 Then
                    Throw New ValueOutOfRangeException("VerticalBarWidth", Value)
                End If

                _VerticalBarWidth = Value
                _VerticalBarWidthSet = True

            End Set
        End Property

		Public Property TopDownDimension() As Double
			Get

				If Not _TopDownDimensionSet Then
					Throw New ValueNotSetException("TopDownDimension")
				End If

				Return _TopDownDimension

			End Get
			Set(ByVal Value As Double)
				' Strictly positive, unlike the opening dimensions, so a value of 0 throws here.
				If Value <= 0 Then
					Throw New ValueOutOfRangeException("TopDownDimension", Value)
				End If

				_TopDownDimension = Value
				_TopDownDimensionSet = True

			End Set
		End Property

#End Region

	End Class

End Namespace
