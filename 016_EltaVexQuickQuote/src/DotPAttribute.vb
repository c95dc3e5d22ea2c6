' Attribute that carries a name, a DotPTypes value and conversion metadata. Each value is stored
' once by a constructor and exposed only through read-only properties, so an instance cannot
' change after it is built. The short constructor delegates to the full one. The full one turns
' tick counts into DateTime values, since attribute arguments must be constants.
Partial Public Class DotPAttribute
    Inherits System.Attribute

    Private m_name As String
    Private m_type As DotPTypes
    Private m_description As String
    Private m_modificationDate As DateTime
    Private m_sourcePath As String
    Private m_conversionDate As DateTime
    Private m_conversionType As ConversionTypes
    Private m_convertedBy As String
    Private m_originalFileSize As Int64
    Public Sub New(ByVal name As String, ByVal type As DotPTypes)
        ' Defaults: no description or source path, zero ticks for both dates, Full conversion,
        ' "DotpConverter" as the converter name and a size of zero.
        Me.New(name, type, Nothing, 0, Nothing, 0, ConversionTypes.Full, "DotpConverter", 0)
    End Sub
    ''' <summary>
    ''' The dates are given as ticks, since an attribute takes only constants.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal type As DotPTypes, ByVal description As String, ByVal modificationDate As Long, ByVal sourcePath As String, ByVal conversionDate As Long, ByVal conversionType As ConversionTypes, ByVal convertedBy As String, ByVal originalFileSize As Long)
        m_name = name
        m_type = type
        m_description = description
        ' A tick is 100 nanoseconds counted from the start of year 1, so 0 gives
        ' DateTime.MinValue. A value outside DateTime's range throws ArgumentOutOfRangeException.
        m_modificationDate = New DateTime(modificationDate)
        m_sourcePath = sourcePath
        ' Conversion ticks follow the same rule as modificationDate, so the default 0 also gives
        ' DateTime.MinValue.
        m_conversionDate = New DateTime(conversionDate)
        m_conversionType = conversionType
        m_convertedBy = convertedBy
        m_originalFileSize = originalFileSize
    End Sub
    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property
    Public ReadOnly Property Type() As DotPTypes
        Get
            Return m_type
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Return m_description
        End Get
    End Property
    Public ReadOnly Property ModificationDate() As DateTime
        Get
            Return m_modificationDate
        End Get
    End Property
    Public ReadOnly Property SourcePath() As String
        Get
            Return m_sourcePath
        End Get
    End Property
    Public ReadOnly Property ConversionDate() As DateTime
        Get
            Return m_conversionDate
        End Get
    End Property
    Public ReadOnly Property ConversionType() As ConversionTypes
        Get
            Return m_conversionType
        End Get
    End Property
    Public ReadOnly Property ConvertedBy() As String
        Get
            Return m_convertedBy
        End Get
    End Property
    Public ReadOnly Property OriginalFileSize() As Int64
        Get
            Return m_originalFileSize
        End Get
    End Property

End Class
