' Models a catalog-backed attribute whose value is written to the response string as "name=value,"
' exactly as it was set. Exclusion is forced off both at construction and in CheckIfExcluded.
' Validity rests only on the parent line item's text validation formula. TrySetValueSpecific
' accepts every value, marking the parent dirty when the value changes.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Services
Friend Class ResponseStringOnlyLineAttribute
    Inherits AttributeBase


    Protected Sub New(newParent As LineItem, oldItem As ResponseStringOnlyLineAttribute)
        MyBase.New(newParent, oldItem)
    End Sub

    Public Sub New(parent As LineItem, catalog As Interfaces.CatalogManager.ICatalog, data As Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)

        ' Cleared at construction; since CheckIfExcluded also reports False, the exclusion guard
        ' in CheckIfValidSpecific lets validation run.
        m_isExcluded = False
    End Sub

    Public NotOverridable Overrides ReadOnly Property AttributeType As String
        Get
            Return "U"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.ResponseStringOnlyLine
        End Get
    End Property

    Public Overrides Function GetResponseStringFragment() As String
        If m_hasBeenSet Then
            ' Unlike ResponseStringOnlyAttribute, an empty value is still written once set: a name
            ' of "Note" with an empty value gives "Note=,".
            Return String.Format("{0}={1},", m_data.Name, RemoveCommas(m_currentValue.Value))
        End If
        Return String.Empty
    End Function

    Public Overrides Function GetLongDescription() As String
        ' The trimmed value is returned only when the base rule lets this attribute contribute to
        ' the long description.
        If Not AttributeContributesToLongDescription() Then
            Return String.Empty
        End If
        Return Trim(m_currentValue.Value)
    End Function

    Public NotOverridable Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' The parent is marked dirty when there is no previous value or the value differs,
        ' ignoring case.
        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        Reset()

        m_currentValue = attrValue.Copy
        m_hasBeenSet = True

        ' Every value is accepted; checking happens later, in CheckIfValidSpecific.
        Return True
    End Function

    Protected Overloads Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
        Dim isValid As Boolean = True
        ' Validation runs only when the attribute is not excluded and a formula exists. An unset
        ' value is validated as an empty string, so a formula can report a missing entry. The
        ' value is valid exactly when the formula returns an empty message.
        If Not m_isExcluded AndAlso Not String.IsNullOrEmpty(m_data.ValidationFormula) Then
            If m_currentValue Is Nothing Then
                errorMessage = m_parent.RunTextValidationFormulas(String.Empty, m_data.ValidationFormula)
            Else
                errorMessage = m_parent.RunTextValidationFormulas(m_currentValue.Value, m_data.ValidationFormula)
            End If
            isValid = String.IsNullOrEmpty(errorMessage)
        End If
        Return isValid
    End Function

    Public NotOverridable Overrides Function Copy(newParent As LineItem) As AttributeBase

        Try
            Return New ResponseStringOnlyLineAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try

    End Function

    Public NotOverridable Overrides Function ContributesToTitanDescription() As Boolean
        Return False
    End Function

    Public NotOverridable Overrides Function CheckIfExcluded(ByRef excludedByMessage As String) As Boolean
        excludedByMessage = String.Empty
        Return False
    End Function

End Class
