' Immutable zone row fixed at construction and read through IEnergyStarZone. It holds a product
' type and country, a validity date window, a base-map flag, map names, a coordinate pair and a
' condition string. It performs no date or coordinate logic of its own, so any filtering by date
' or location happens in the code that reads these properties.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class EnergyStarZone
	Implements IEnergyStarZone

	Private m_productType As String
	Private m_countryCode As String
	''' <summary>
	''' The start and end dates are stored independently, and nothing ensures the start comes before
	''' the end, so a reversed window is kept as is.
	''' </summary>
	Private m_validDateStart As Date
	Private m_validDateEnd As Date
	Private m_baseMap As Boolean
	Private m_zoneName As String
	Private m_zoneMap As String
	''' <summary>
	''' Plain Integers with no range checks; negative values are accepted.
	''' </summary>
	Private m_xCoordinate As Integer
	Private m_yCoordinate As Integer
	''' <summary>
	''' Kept as an uninterpreted string; the class does not evaluate it.
	''' </summary>
	Private m_condition As String

	''' <summary>
	''' Both date parameters are Date values and both coordinate parameters are Integers, so
	''' swapping either pair in a positional call compiles silently.
	''' </summary>
	Public Sub New(ByVal productType As String,
			ByVal countryCode As String,
			ByVal validDateStart As Date,
			ByVal validDateEnd As Date,
			ByVal baseMap As Boolean,
			ByVal zoneName As String,
			ByVal zoneMap As String,
			ByVal xCoordinate As Integer,
			ByVal yCoordinate As Integer,
		   ByVal condition As String)

		m_productType = productType
		m_countryCode = countryCode
		m_validDateStart = validDateStart
		m_validDateEnd = validDateEnd
		m_baseMap = baseMap
		m_zoneName = zoneName
		m_zoneMap = zoneMap
		m_xCoordinate = xCoordinate
		m_yCoordinate = yCoordinate
		m_condition = condition

	End Sub

	Public ReadOnly Property BaseMap As Boolean Implements IEnergyStarZone.BaseMap
		Get
			Return m_baseMap
		End Get
	End Property

	Public ReadOnly Property Condition As String Implements IEnergyStarZone.Condition
		Get
			Return m_condition
		End Get
	End Property

	Public ReadOnly Property CountryCode As String Implements IEnergyStarZone.CountryCode
		Get
			Return m_countryCode
		End Get
	End Property

	Public ReadOnly Property ProductType As String Implements IEnergyStarZone.ProductType
		Get
			Return m_productType
		End Get
	End Property

	Public ReadOnly Property ValidDateEnd As Date Implements IEnergyStarZone.ValidDateEnd
		Get
			Return m_validDateEnd
		End Get
	End Property

	Public ReadOnly Property ValidDateStart As Date Implements IEnergyStarZone.ValidDateStart
		Get
			Return m_validDateStart
		End Get
	End Property

	Public ReadOnly Property XCoordinate As Integer Implements IEnergyStarZone.XCoordinate
		Get
			Return m_xCoordinate
		End Get
	End Property

	Public ReadOnly Property YCoordinate As Integer Implements IEnergyStarZone.YCoordinate
		Get
			Return m_yCoordinate
		End Get
	End Property

	Public ReadOnly Property ZoneMap As String Implements IEnergyStarZone.ZoneMap
		Get
			Return m_zoneMap
		End Get
	End Property

	Public ReadOnly Property ZoneName As String Implements IEnergyStarZone.ZoneName
		Get
			Return m_zoneName
		End Get
	End Property

End Class
