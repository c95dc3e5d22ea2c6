' Holds one book code record as a set of values passed in once through the constructor and exposed
' through read-only properties that have no setters, so nothing in the class changes them
' afterwards. The class is Friend, so only code in the same assembly can create or read it. The
' constructor stores every argument unchanged, except the two entity lists, where Nothing or an
' empty string is replaced with "*". No validation is done, so zero, negative or Nothing values
' pass through as given.
Option Strict On

Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Friend Class BookCodeData

    ''' <summary>
    ''' The field prefixes match their types: ms fields are String, md are Double, mi are Integer
    ''' and mb is Boolean.
    ''' </summary>
    Private msBookCode As String
    Private msGenericItemNo As String
    ''' <summary>
    ''' The three attribute values are kept as Double and are not rounded or range checked.
    ''' </summary>
    Private mdAttrVal1 As Double
    Private mdAttrVal2 As Double
    Private mdAttrVal3 As Double
    Private msResponseString As String
    Private msMatchVal1 As String
    Private msMatchVal2 As String
    Private msMatchVal3 As String

    ''' <summary>
    ''' The width values come in four lettered groups, A to D, each with a 1 and a 2 value, and the
    ''' height block below uses the same layout.
    ''' </summary>
    Private miLitesWideA1 As Integer
    Private miLitesWideA2 As Integer
    Private miLitesWideB1 As Integer
    Private miLitesWideB2 As Integer
    Private miLitesWideC1 As Integer
    Private miLitesWideC2 As Integer
    Private miLitesWideD1 As Integer
    Private miLitesWideD2 As Integer

    Private miLitesHighA1 As Integer
    Private miLitesHighA2 As Integer
    Private miLitesHighB1 As Integer
    Private miLitesHighB2 As Integer
    Private miLitesHighC1 As Integer
    Private miLitesHighC2 As Integer
    Private miLitesHighD1 As Integer
    Private miLitesHighD2 As Integer

    ''' <summary>
    ''' Square and radius values are plain Integers copied from the constructor, with no check on
    ''' sign or range.
    ''' </summary>
    Private miSquare1 As Integer
    Private miSquare2 As Integer
    Private miRadius1 As Integer
    Private miRadius2 As Integer

    Private msText5 As String
    Private msMidevioBookCodeSort As String
    Private mbMidevioVisible As Boolean
    Private msVersionCode As String
    Private msExclID As String
    Private msMaskList As String
    Private msMaskType As String
    Private msMidevioDescription As String
    Private msMidevioProductGroupID As String
    ''' <summary>
    ''' Like msBookCodeEntities, this holds "*" instead of Nothing or an empty string once
    ''' construction ends.
    ''' </summary>
    Private msMidevioValidEntities As String

    ''' <summary>
    ''' Like MidevioValidEntities, this is never Nothing or empty after construction, because the
    ''' constructor stores "*" instead.
    ''' </summary>
    Private msBookCodeEntities As String

    ''' <summary>
    ''' Except for the two entity lists, any String property here can return Nothing if the caller
    ''' passed Nothing, so readers should not assume a non-empty value.
    ''' </summary>
    Public ReadOnly Property BookCode() As String
        Get
            Return msBookCode
        End Get
    End Property

    Public ReadOnly Property BookCodeEntities() As String
        Get
            Return msBookCodeEntities
        End Get
    End Property

    Public ReadOnly Property GenericItemID() As String
        Get
            Return msGenericItemNo
        End Get
    End Property

    ''' <summary>
    ''' Returns the Double exactly as given, so a caller that passed 0 gets 0 back.
    ''' </summary>
    Public ReadOnly Property AttrVal1() As Double
        Get
            Return mdAttrVal1
        End Get
    End Property

    Public ReadOnly Property AttrVal2() As Double
        Get
            Return mdAttrVal2
        End Get
    End Property

    Public ReadOnly Property AttrVal3() As Double
        Get
            Return mdAttrVal3
        End Get
    End Property

    Public ReadOnly Property ResponseString() As String
        Get
            Return msResponseString
        End Get
    End Property

    Public ReadOnly Property MatchVal1() As String
        Get
            Return msMatchVal1
        End Get
    End Property

    Public ReadOnly Property MatchVal2() As String
        Get
            Return msMatchVal2
        End Get
    End Property

    Public ReadOnly Property MatchVal3() As String
        Get
            Return msMatchVal3
        End Get
    End Property

    ''' <summary>
    ''' Each width and height property returns its Integer unchanged, including 0 or a negative
    ''' number if one was passed in.
    ''' </summary>
    Public ReadOnly Property LitesWideA1() As Integer
        Get
            Return miLitesWideA1
        End Get
    End Property

    Public ReadOnly Property LitesWideA2() As Integer
        Get
            Return miLitesWideA2
        End Get
    End Property

    Public ReadOnly Property LitesWideB1() As Integer
        Get
            Return miLitesWideB1
        End Get
    End Property

    Public ReadOnly Property LitesWideB2() As Integer
        Get
            Return miLitesWideB2
        End Get
    End Property

    Public ReadOnly Property LitesWideC1() As Integer
        Get
            Return miLitesWideC1
        End Get
    End Property

    Public ReadOnly Property LitesWideC2() As Integer
        Get
            Return miLitesWideC2
        End Get
    End Property

    Public ReadOnly Property LitesWideD1() As Integer
        Get
            Return miLitesWideD1
        End Get
    End Property

    Public ReadOnly Property LitesWideD2() As Integer
        Get
            Return miLitesWideD2
        End Get
    End Property

    Public ReadOnly Property LitesHighA1() As Integer
        Get
            Return miLitesHighA1
        End Get
    End Property

    Public ReadOnly Property LitesHighA2() As Integer
        Get
            Return miLitesHighA2
        End Get
    End Property

    Public ReadOnly Property LitesHighB1() As Integer
        Get
            Return miLitesHighB1
        End Get
    End Property

    Public ReadOnly Property LitesHighB2() As Integer
        Get
            Return miLitesHighB2
        End Get
    End Property

    Public ReadOnly Property LitesHighC1() As Integer
        Get
            Return miLitesHighC1
        End Get
    End Property

    Public ReadOnly Property LitesHighC2() As Integer
        Get
            Return miLitesHighC2
        End Get
    End Property

    Public ReadOnly Property LitesHighD1() As Integer
        Get
            Return miLitesHighD1
        End Get
    End Property

    Public ReadOnly Property LitesHighD2() As Integer
        Get
            Return miLitesHighD2
        End Get
    End Property

    Public ReadOnly Property Square1() As Integer
        Get
            Return miSquare1
        End Get
    End Property

    Public ReadOnly Property Square2() As Integer
        Get
            Return miSquare2
        End Get
    End Property

    Public ReadOnly Property Radius1() As Integer
        Get
            Return miRadius1
        End Get
    End Property

    Public ReadOnly Property Radius2() As Integer
        Get
            Return miRadius2
        End Get
    End Property

    Public ReadOnly Property Text5() As String
        Get
            Return msText5
        End Get
    End Property

    Public ReadOnly Property MidevioBookCodeSort() As String
        Get
            Return msMidevioBookCodeSort
        End Get
    End Property

    ''' <summary>
    ''' The Boolean is stored as given, with no default applied.
    ''' </summary>
    Public ReadOnly Property MidevioVisible() As Boolean
        Get
            Return mbMidevioVisible
        End Get
    End Property

    Public ReadOnly Property VersionCode() As String
        Get
            Return msVersionCode
        End Get
    End Property

    Public ReadOnly Property ExclID() As String
        Get
            Return msExclID
        End Get
    End Property

    Public ReadOnly Property MaskList() As String
        Get
            Return msMaskList
        End Get
    End Property

    Public ReadOnly Property MaskType() As String
        Get
            Return msMaskType
        End Get
    End Property

    Public ReadOnly Property MidevioDescription() As String
        Get
            Return msMidevioDescription
        End Get
    End Property

    Public ReadOnly Property MidevioProductGroupID() As String
        Get
            Return msMidevioProductGroupID
        End Get
    End Property

    ''' <summary>
    ''' Never returns Nothing or an empty string, because the constructor substitutes "*", so
    ''' callers can use the value without a null check.
    ''' </summary>
    Public ReadOnly Property MidevioValidEntities() As String
        Get
            Return msMidevioValidEntities
        End Get
    End Property

    ''' <summary>
    ''' Takes 40 positional arguments whose order must match the field list exactly. Many
    ''' neighbouring parameters share a type, such as the sixteen width and height Integers, so
    ''' swapping two of them still compiles and Option Strict will not catch it. Check each call
    ''' site against this order when adding or moving a parameter.
    ''' </summary>
    Public Sub New(ByVal isBookCode As String,
                    ByVal isGenericItemNo As String,
                    ByVal idAttrVal1 As Double,
                    ByVal idAttrVal2 As Double,
                    ByVal idAttrVal3 As Double,
                    ByVal isResponseString As String,
                    ByVal isMatchVal1 As String,
                    ByVal isMatchVal2 As String,
                    ByVal isMatchVal3 As String,
                    ByVal iiLitesWideA1 As Integer,
                    ByVal iiLitesWideA2 As Integer,
                    ByVal iiLitesWideB1 As Integer,
                    ByVal iiLitesWideB2 As Integer,
                    ByVal iiLitesWideC1 As Integer,
                    ByVal iiLitesWideC2 As Integer,
                    ByVal iiLitesWideD1 As Integer,
                    ByVal iiLitesWideD2 As Integer,
                    ByVal iiLitesHighA1 As Integer,
                    ByVal iiLitesHighA2 As Integer,
                    ByVal iiLitesHighB1 As Integer,
                    ByVal iiLitesHighB2 As Integer,
                    ByVal iiLitesHighC1 As Integer,
                    ByVal iiLitesHighC2 As Integer,
                    ByVal iiLitesHighD1 As Integer,
                    ByVal iiLitesHighD2 As Integer,
                    ByVal iiSquare1 As Integer,
                    ByVal iiSquare2 As Integer,
                    ByVal iiRadius1 As Integer,
                    ByVal iiRadius2 As Integer,
                    ByVal isText5 As String,
                    ByVal isMidevioBookCodeSort As String,
                    ByVal ibMidevioVisible As Boolean,
                    ByVal isVersionCode As String,
                    ByVal isExclID As String,
                    ByVal isMaskList As String,
                    ByVal isMaskType As String,
                    ByVal isMidevioDescription As String,
                    ByVal isMidevioProductGroupID As String,
                    ByVal isMidevioValidEntities As String,
                    ByVal isBookCodeEntities As String)

        ' Every argument is first copied straight into its field, and the entity defaults are
        ' applied only after all of the assignments.
        msBookCode = isBookCode
        msGenericItemNo = isGenericItemNo
        mdAttrVal1 = idAttrVal1
        mdAttrVal2 = idAttrVal2
        mdAttrVal3 = idAttrVal3
        msResponseString = isResponseString
        msMatchVal1 = isMatchVal1
        msMatchVal2 = isMatchVal2
        msMatchVal3 = isMatchVal3

        ' The sixteen width and height values are assigned in the same A1, A2 ... D2 order as the
        ' parameters.
        miLitesWideA1 = iiLitesWideA1
        miLitesWideA2 = iiLitesWideA2
        miLitesWideB1 = iiLitesWideB1
        miLitesWideB2 = iiLitesWideB2
        miLitesWideC1 = iiLitesWideC1
        miLitesWideC2 = iiLitesWideC2
        miLitesWideD1 = iiLitesWideD1
        miLitesWideD2 = iiLitesWideD2

        miLitesHighA1 = iiLitesHighA1
        miLitesHighA2 = iiLitesHighA2
        miLitesHighB1 = iiLitesHighB1
        miLitesHighB2 = iiLitesHighB2
        miLitesHighC1 = iiLitesHighC1
        miLitesHighC2 = iiLitesHighC2
        miLitesHighD1 = iiLitesHighD1
        miLitesHighD2 = iiLitesHighD2

        miSquare1 = iiSquare1
        miSquare2 = iiSquare2
        miRadius1 = iiRadius1
        miRadius2 = iiRadius2

        msText5 = isText5
        msMidevioBookCodeSort = isMidevioBookCodeSort
        ' The visible flag and the description and group strings are copied as is.
        mbMidevioVisible = ibMidevioVisible
        msVersionCode = isVersionCode
        msExclID = isExclID
        msMaskList = isMaskList
        msMaskType = isMaskType
        msMidevioDescription = isMidevioDescription
        msMidevioProductGroupID = isMidevioProductGroupID
        msMidevioValidEntities = isMidevioValidEntities
        ' The book code entity list is stored first and then may be replaced by the check below.
        msBookCodeEntities = isBookCodeEntities

        ' String.IsNullOrEmpty treats only Nothing and "" as empty. For example, "" becomes "*",
        ' "A,B" is kept, and a single space " " is also kept because whitespace does not count as
        ' empty.
        If String.IsNullOrEmpty(msMidevioValidEntities) Then
            msMidevioValidEntities = "*"
        End If

        ' This check is separate from the one above, so one list can fall back to "*" while the
        ' other keeps its given value. For example, Nothing and "X" give "*" and "X".
        If String.IsNullOrEmpty(msBookCodeEntities) Then
            msBookCodeEntities = "*"
        End If
    End Sub

End Class
