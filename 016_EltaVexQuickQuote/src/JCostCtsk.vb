' Immutable cost row describing a species, thickness and standard grade, with a standard width and
' length, a CstkValue and four Boolean flags, exposed read-only through IJCostCtsk. The class only
' stores and returns these values; it computes nothing from them.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class JCostCtsk
	Implements IJCostCtsk

	Private m_species As String
	''' <summary>
	''' Kept as a String, while the standard width and length are Integers, so callers must parse
	''' thickness before using it in arithmetic.
	''' </summary>
	Private m_thickness As String
	Private m_stdGrade As String
	Private m_stdWidth As Integer
	Private m_stdLength As Integer
	''' <summary>
	''' Stored as given; no unit or range is enforced here.
	''' </summary>
	Private m_cstkValue As Double
	''' <summary>
	''' Four independent flags; nothing here prevents more than one from being True at the same
	''' time.
	''' </summary>
	Private m_maxLength As Boolean
	Private m_linearLength As Boolean
	Private m_blockLength As Boolean
	Private m_corpApproved As Boolean

	''' <summary>
	''' The four trailing Booleans share a type, so swapping any two in a positional call compiles;
	''' their order is maxLength, linearLength, blockLength, corpApproved.
	''' </summary>
	Public Sub New(ByVal species As String, ByVal thickness As String, ByVal stdGrade As String, ByVal stdWidth As Integer, ByVal stdLength As Integer, ByVal cstkValue As Double, ByVal maxLength As Boolean, ByVal linearLength As Boolean, ByVal blockLength As Boolean, ByVal corpApproved As Boolean)
		m_species = species
		m_thickness = thickness
		m_stdGrade = stdGrade
		m_stdWidth = stdWidth
		m_stdLength = stdLength
		m_cstkValue = cstkValue
		m_maxLength = maxLength
		m_linearLength = linearLength
		m_blockLength = blockLength
		m_corpApproved = corpApproved
	End Sub

	Public ReadOnly Property BlockLength As Boolean Implements IJCostCtsk.BlockLength
		Get
			Return m_blockLength
		End Get
	End Property

	Public ReadOnly Property CorpApproved As Boolean Implements IJCostCtsk.CorpApproved
		Get
			Return m_corpApproved
		End Get
	End Property

	Public ReadOnly Property CstkValue As Double Implements IJCostCtsk.CstkValue
		Get
			Return m_cstkValue
		End Get
	End Property

	Public ReadOnly Property LinearLength As Boolean Implements IJCostCtsk.LinearLength
		Get
			Return m_linearLength
		End Get
	End Property

	Public ReadOnly Property MaxLength As Boolean Implements IJCostCtsk.MaxLength
		Get
			Return m_maxLength
		End Get
	End Property

	Public ReadOnly Property Species As String Implements IJCostCtsk.Species
		Get
			Return m_species
		End Get
	End Property

	Public ReadOnly Property StdGrade As String Implements IJCostCtsk.StdGrade
		Get
			Return m_stdGrade
		End Get
	End Property

	Public ReadOnly Property StdLength As Integer Implements IJCostCtsk.StdLength
		Get
			Return m_stdLength
		End Get
	End Property

	Public ReadOnly Property StdWidth As Integer Implements IJCostCtsk.StdWidth
		Get
			Return m_stdWidth
		End Get
	End Property

	Public ReadOnly Property Thickness As String Implements IJCostCtsk.Thickness
		Get
			Return m_thickness
		End Get
	End Property
End Class
