' Models a hidden attribute whose descriptions are produced by running its set formula on the
' parent line item. ProcessAttributeSpecific clears the attribute with Reset(True), reruns the
' formula and stores the long, short, brief and tag descriptions it returns. A value set directly
' is stored with a numeric form divided by Factor, and the response fragment writes the value's
' operator text between the name and the value. The attribute is never enabled or visible, and
' adds to the description only when its long description is not empty.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.Services
Friend Class SetAttribute
    Inherits AttributeBase

    Protected Sub New(newParent As LineItem, oldItem As SetAttribute)
        MyBase.New(newParent, oldItem)

        m_convertedValue = oldItem.m_convertedValue
    End Sub

    Public Sub New(parent As LineItem, catalog As Interfaces.CatalogManager.ICatalog, data As Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)
    End Sub


    Public NotOverridable Overrides ReadOnly Property AttributeType As String
        Get
            Return "S"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.WKSetAttribute
        End Get
    End Property


    Public Overrides ReadOnly Property ConvertedValue As Double
        Get
            Return m_convertedValue
        End Get
    End Property

    Private m_convertedValue As Double = 0

    Public Overrides ReadOnly Property FormulaName As String
        Get
            ' Exposes the name of the set formula from the data; the same formula is what
            ' ProcessAttributeSpecific runs.
            Return m_data.SetFormula
        End Get
    End Property

    Public Overrides Function GetDescription() As String
        Return String.Empty
    End Function

    Public Overrides ReadOnly Property IsPublic As Boolean
        Get
            Return False
        End Get
    End Property

    Public NotOverridable Overrides Function GetResponseStringFragment() As String
        If Not m_hasBeenSet OrElse String.IsNullOrEmpty(m_currentValue.Value) Then Return String.Empty
        ' The separator comes from GetOperatorText for the stored operator rather than being a
        ' fixed "=".
        Return String.Format("{0}{1}{2},", m_data.Name, ConversionFunctions.GetOperatorText(m_currentValue.OperatorType), RemoveCommas(m_currentValue.Value))

    End Function

    Public Overrides Function GetLongDescription() As String
        Return Trim(m_fullDescription)
    End Function

    Public Overrides Function GetShortDescription() As String
        Return Trim(m_shortDescription)
    End Function

    Public NotOverridable Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        'Do not reset a set attribute with with a minus equal operator
        If attrValue.OperatorType = OperatorTypes.MinusEqual AndAlso
           m_currentValue IsNot Nothing AndAlso
           m_currentValue.OperatorType = OperatorTypes.Equal Then
            Return False
        End If

        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        Reset()

        m_currentValue = attrValue.Copy
        m_hasBeenSet = True

        ' Unlike ResponseStringOnlyAttribute, the value is divided by Factor whatever its source:
        ' "36" with Factor 12 gives 3, and with Factor 1 or less it gives 36.
        If Factor > 1 Then
            m_convertedValue = ConversionFunctions.ConvertValueToDecimalValue(attrValue.Value) / Factor
        Else
            m_convertedValue = ConversionFunctions.ConvertValueToDecimalValue(attrValue.Value)
        End If

        Return True
    End Function

    Protected NotOverridable Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
        ' The clearing reset runs first, so an inactive attribute, or one with no formula, ends
        ' with an empty long description and therefore does not contribute to the description.
        Reset(True)

        If m_data.Active AndAlso Not String.IsNullOrEmpty(m_data.SetFormula) Then
            Dim retLongDesc As String = String.Empty
            Dim retShortDesc As String = String.Empty
            Dim retBriefDesc As String = String.Empty
            Dim retTagDesc As String = String.Empty

            ' RunSetFormula fills the four strings by reference; the long text is used for both
            ' the full and the customer description.
            m_parent.RunSetFormula(m_data.SetFormula, retLongDesc, retShortDesc, retBriefDesc, retTagDesc)

            m_fullDescription = retLongDesc
            m_customerDescription = retLongDesc
            m_shortDescription = retShortDesc
            m_briefDescription = retBriefDesc
            m_tagDescription = retTagDesc
        End If

        ' Unlike TempAttribute and ResponseStringOnlyAttribute, this attribute asks for
        ' non-attribute processing to run.
        runNonAttributeProcessing = True
    End Sub

    Public NotOverridable Overrides Sub Reset(clearValue As Boolean)
        If clearValue Then
            ' This override clears only the full description; the short, brief and tag
            ' descriptions stay until ProcessAttributeSpecific overwrites them.
            m_fullDescription = String.Empty
            m_convertedValue = 0
        End If
        MyBase.Reset(clearValue)
    End Sub

    Public NotOverridable Overrides Function CheckIfEnabled() As Boolean
        Return False
    End Function

    Public NotOverridable Overrides Function CheckIfVisible() As Boolean
        Return False
    End Function

    Public NotOverridable Overrides Function Copy(newParent As LineItem) As AttributeBase

        Try
            Return New SetAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try

    End Function

    Public NotOverridable Overrides Function ContributesToTitanDescription() As Boolean
        ' A long description that is empty after trimming rules this attribute out; otherwise the
        ' base class decides.
        If String.IsNullOrEmpty(GetLongDescription()) Then
            Return False
        Else
            Return MyBase.ContributesToTitanDescription()
        End If
    End Function

End Class
