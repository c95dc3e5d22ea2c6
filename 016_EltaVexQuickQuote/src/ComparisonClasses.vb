' Two string comparers for sorting and keyed lookups. StringComparer orders two strings as numbers
' when both parse as Double and numeric mode is on; otherwise it uses String.Compare with the
' chosen StringComparison, and it negates the result for descending order. StringEqualityComparer
' wraps a StringComparer that has numeric mode off and ascending order. Its equality and hash
' therefore both follow only the chosen StringComparison.
Namespace ComparisonClasses

    ''' <summary>
    ''' Orders strings by the given StringComparison; with compareNumbers, two strings that both
    ''' read as numbers are ordered by value, so "9" comes before "10". ascending False reverses it.
    ''' </summary>
    Public Class StringComparer
        Inherits System.StringComparer

        Private ReadOnly m_compareNumbers As Boolean
        Private ReadOnly m_comparisonType As StringComparison
        Private ReadOnly m_ascending As Boolean

        Public Sub New(compareNumbers As Boolean, comparisonType As StringComparison, ascending As Boolean)
            m_compareNumbers = compareNumbers
            m_comparisonType = comparisonType
            m_ascending = ascending
        End Sub

        Public Overrides Function Compare(x As String, y As String) As Integer
            Dim result As Integer
            Dim xValue, yValue As Double
            ' Both strings must parse. If only one is numeric, for example "9" against "abc", both
            ' are compared as text. For "9" against "10", 9 < 10 gives a negative result, where
            ' text order would put "10" first.
            If m_compareNumbers AndAlso Double.TryParse(x, xValue) AndAlso Double.TryParse(y, yValue) Then
                result = xValue.CompareTo(yValue)
            Else
                result = String.Compare(x, y, m_comparisonType)
            End If
            ' Descending order is made by negating the ascending result, so equal strings still
            ' give 0.
            Return If(m_ascending, result, -result)
        End Function

        ''' <summary>
        ''' Equality goes through Compare, so the ascending flag never changes it.
        ''' </summary>
        Public Overloads Overrides Function Equals(x As String, y As String) As Boolean
            Return Compare(x, y) = 0
        End Function

        Public Overloads Overrides Function GetHashCode(obj As String) As Integer
            Return GetStringComparer(m_comparisonType).GetHashCode(obj)
        End Function

        ''' <summary>
        ''' Any comparison type not listed above, including OrdinalIgnoreCase itself, maps to
        ''' OrdinalIgnoreCase.
        ''' </summary>
        Private Shared Function GetStringComparer(comparisonType As StringComparison) As System.StringComparer
            Select Case comparisonType
                Case StringComparison.CurrentCulture : Return System.StringComparer.CurrentCulture
                Case StringComparison.CurrentCultureIgnoreCase : Return System.StringComparer.CurrentCultureIgnoreCase
                Case StringComparison.InvariantCulture : Return System.StringComparer.InvariantCulture
                Case StringComparison.InvariantCultureIgnoreCase : Return System.StringComparer.InvariantCultureIgnoreCase
                Case StringComparison.Ordinal : Return System.StringComparer.Ordinal
                Case Else : Return System.StringComparer.OrdinalIgnoreCase
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Tells keys apart by the given StringComparison, for dictionaries keyed by name.
    ''' </summary>
    Public Class StringEqualityComparer
        Implements IEqualityComparer(Of String)

        Private ReadOnly m_comparer As System.StringComparer

        Public Sub New(comparisonType As StringComparison)
            ' Numeric mode is off, so "1" and "1.0" stay distinct keys.
            m_comparer = New StringComparer(False, comparisonType, True)
        End Sub

        Public Overloads Function Equals(x As String, y As String) As Boolean Implements IEqualityComparer(Of String).Equals
            Return m_comparer.Equals(x, y)
        End Function

        Public Overloads Function GetHashCode(obj As String) As Integer Implements IEqualityComparer(Of String).GetHashCode
            Return m_comparer.GetHashCode(obj)
        End Function
    End Class

End Namespace
