''' <summary>
''' Holds the attribute settings for one generic name. These are three size attribute names, three
''' match attribute names each with a Boolean flag, and a UseBookCode flag, all fixed at
''' construction. Most properties return a field unchanged. Two indexed properties map positions 1
''' to 3 onto the numbered match fields, so callers can loop over the match slots instead of naming
''' each one.
''' </summary>
Public Class BookCodeAttributes
    Implements Interfaces.Model.IBookCodeAttributes

#Region "MEMBER VARIABLES"

    Private m_genericName As String
    Private m_sizeAttribute1 As String
    Private m_sizeAttribute2 As String
    Private m_sizeAttribute3 As String
    Private m_matchAttribute1 As String
    Private m_matchAttribute2 As String
    Private m_matchAttribute3 As String
    ''' <summary>
    ''' There is one flag per match slot; these flags have no property per slot and are read only
    ''' through the indexed MatchType property.
    ''' </summary>
    Private m_matchType1 As Boolean
    Private m_matchType2 As Boolean
    Private m_matchType3 As Boolean
    Private m_useBookCode As Boolean

#End Region 'MEMBER VARIABLES

#Region "CONSTRUCTORS"

    ''' <summary>
    ''' Copies the arguments as given with no checks or defaults, so Nothing strings stay Nothing.
    ''' </summary>
    Public Sub New(
   ByVal genericName As String,
   ByVal sizeAttribute1 As String,
    ByVal sizeAttribute2 As String,
    ByVal sizeAttribute3 As String,
   ByVal matchAttribute1 As String,
    ByVal matchAttribute2 As String,
    ByVal matchAttribute3 As String,
   ByVal matchType1 As Boolean,
    ByVal matchType2 As Boolean,
    ByVal matchType3 As Boolean,
     ByVal useBookCode As Boolean)
        m_genericName = genericName
        m_sizeAttribute1 = sizeAttribute1
        m_sizeAttribute2 = sizeAttribute2
        m_sizeAttribute3 = sizeAttribute3
        m_matchAttribute1 = matchAttribute1
        m_matchAttribute2 = matchAttribute2
        m_matchAttribute3 = matchAttribute3
        m_matchType1 = matchType1
        m_matchType2 = matchType2
        m_matchType3 = matchType3
        m_useBookCode = useBookCode
    End Sub

#End Region 'CONSTRUCTORS


#Region "PROPERTIES"

    Public ReadOnly Property GenericName() As String Implements Interfaces.Model.IBookCodeAttributes.GenericName
        Get
            Return m_genericName
        End Get
    End Property

    Public ReadOnly Property SizeAttribute1() As String Implements Interfaces.Model.IBookCodeAttributes.SizeAttribute1
        Get
            Return m_sizeAttribute1
        End Get
    End Property

    Public ReadOnly Property SizeAttribute2() As String Implements Interfaces.Model.IBookCodeAttributes.SizeAttribute2
        Get
            Return m_sizeAttribute2
        End Get
    End Property

    Public ReadOnly Property SizeAttribute3() As String Implements Interfaces.Model.IBookCodeAttributes.SizeAttribute3
        Get
            Return m_sizeAttribute3
        End Get
    End Property

    Public ReadOnly Property MatchAttribute1() As String Implements Interfaces.Model.IBookCodeAttributes.MatchAttribute1
        Get
            Return m_matchAttribute1
        End Get
    End Property

    Public ReadOnly Property MatchAttribute2() As String Implements Interfaces.Model.IBookCodeAttributes.MatchAttribute2
        Get
            Return m_matchAttribute2
        End Get
    End Property

    Public ReadOnly Property MatchAttribute3() As String Implements Interfaces.Model.IBookCodeAttributes.MatchAttribute3
        Get
            Return m_matchAttribute3
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored; nothing in this class derives it from the other values.
    ''' </summary>
    Public ReadOnly Property UseBookCode As Boolean Implements Interfaces.Model.IBookCodeAttributes.UseBookCode
        Get
            Return m_useBookCode
        End Get
    End Property

    ''' <summary>
    ''' One-based indexed access to the match attribute names. It is not declared on
    ''' IBookCodeAttributes, so callers need a BookCodeAttributes reference to use it.
    ''' </summary>
    Public ReadOnly Property MatchAttribute(ByVal index As Int32) As String
        Get
            Select Case index
                Case 1 : Return m_matchAttribute1
                Case 2 : Return m_matchAttribute2
                Case 3 : Return m_matchAttribute3
                ' Index 0 or 4 throws ArgumentOutOfRangeException, because there is no zero-based
                ' slot.
                Case Else : Throw New ArgumentOutOfRangeException
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Implements the interface's indexed MatchType with the same one-based mapping as
    ''' MatchAttribute, so MatchType(2) is the flag for MatchAttribute(2).
    ''' </summary>
    Public ReadOnly Property MatchType(index As Int32) As Boolean Implements Interfaces.Model.IBookCodeAttributes.MatchType
        Get
            Select Case index
                Case 1 : Return m_matchType1
                Case 2 : Return m_matchType2
                Case 3 : Return m_matchType3
                Case Else : Throw New ArgumentOutOfRangeException
            End Select
        End Get
    End Property

#End Region 'PROPERTIES

End Class
