' Models an attribute that exists only to add an entry to the response string, built from a name
' rather than catalog data. Nearly every catalog-describing property and check is overridden with
' a constant, so the attribute is never enabled or visible, never excluded or hidden, and is
' always skippable. A value arrives through TrySetValueSpecific, which marks the parent dirty when
' the value changes, resets, stores the value and keeps a numeric form that is scaled by Factor
' for some value sources. GetResponseStringFragment then writes "name=value," or, once
' SetFormattedValue has supplied text, a pair of entries.
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.Services

Friend Class ResponseStringOnlyAttribute
    Inherits AttributeBase

    ''' <summary>
    ''' Copy constructor used by Copy; after the base copies its own state, the name, numeric value
    ''' and formatted value are carried over so the attribute on the new line item writes the same
    ''' fragment.
    ''' </summary>
    Protected Sub New(newParent As LineItem, oldItem As ResponseStringOnlyAttribute)
        MyBase.New(newParent, oldItem)

        m_name = oldItem.m_name

        m_convertedValue = oldItem.m_convertedValue
        m_formattedValue = oldItem.m_formattedValue
    End Sub

    Public Sub New(parent As LineItem, catalog As Interfaces.CatalogManager.ICatalog, name As String, allowSingleValueOnly As Boolean)
        ' Data is passed as Nothing, which is why every property that would describe catalog data
        ' is overridden below with a fixed value instead.
        MyBase.New(parent, catalog, Nothing)

        m_name = name

        ' The flag is handed to the base class unchanged.
        SetAllowSingleValueOnly(allowSingleValueOnly)
    End Sub

    Public NotOverridable Overrides ReadOnly Property AttributeID As Integer
        Get
            ' Every instance returns the same ID whatever its name, so only Name tells two of
            ' these attributes apart.
            Return 999
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property AttributeStringDefault As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property AttributeStringLength As Integer
        Get
            Return 0
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property AttributeType As String
        Get
            Return "X"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.ResponseStringOnly
        End Get
    End Property

    Public Overrides ReadOnly Property BackDescription As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property ConvertedValue As Double
        Get
            Return m_convertedValue
        End Get
    End Property

    ''' <summary>
    ''' Numeric form of the current value: written by TrySetValueSpecific, zeroed only by a clearing
    ''' Reset, and carried over by the copy constructor.
    ''' </summary>
    Private m_convertedValue As Double = 0

    Public NotOverridable Overrides ReadOnly Property DescriptionSequence As Integer
        Get
            Return -1
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property MIDEVIOGroupName As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property MIDEVIOGroupNo As Integer
        Get
            Return -1
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property MIDEVIOGroupSeq As Integer
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property MIDEVIOVisible As Boolean
        Get
            Return True
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property ExclusionMask As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property ExclusionType As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property FrontDescription As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property HiddenMask As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property HiddenType As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property IsActive As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return m_name
        End Get
    End Property

    ''' <summary>
    ''' Fixed at construction; it is the key written into each response string entry and the only
    ''' input to GetDescription.
    ''' </summary>
    Private m_name As String

    Public NotOverridable Overrides ReadOnly Property ValidEntities As String
        Get
            Return "*"
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property ValidGenerics As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides Function GetDescription() As String
        ' The match ignores case, so "generic" or "GENERIC" also give "Product Type"; every other
        ' name gets an empty description.
        If String.Equals(m_name, "Generic", StringComparison.OrdinalIgnoreCase) Then Return "Product Type"
        Return String.Empty
    End Function

    Public Overrides ReadOnly Property IsPublic As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequired As Boolean
        Get
            Return False
        End Get
    End Property

    Public NotOverridable Overrides Function GetResponseStringFragment() As String
        ' An attribute that was never set, or holds an empty value, adds nothing to the response
        ' string.
        If Not m_hasBeenSet OrElse String.IsNullOrEmpty(m_currentValue.Value) Then Return String.Empty

        ' Each entry is closed by a comma, so the value goes through RemoveCommas before it is
        ' written.
        Dim value As String = RemoveCommas(m_currentValue.Value)

        ' With formatted text present, two entries are written: "name?=" with the value turned
        ' into a fraction, then "name=" with the formatted text. Without it, a name of "Width" and
        ' a value of "12" give "Width=12,".
        If Not String.IsNullOrEmpty(m_formattedValue) Then
            Dim dec As Double = 0
            ' When the text cannot be read as a number, the comma-stripped text is written as it
            ' is.
            If ConversionFunctions.TryConvertValueToDecimalValue(value, dec) Then
                value = ConversionFunctions.ConvertValueToFraction(dec)
            End If
            Return String.Format("{0}?={1},{0}={2},", m_name, value, m_formattedValue)
        End If
        Return String.Format("{0}={1},", m_name, value)
    End Function

    Public NotOverridable Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' The incoming value is compared with the previous value, ignoring case, before the reset
        ' and the assignment. A change from "abc" to "ABC" therefore does not mark the parent
        ' dirty, while the first set, with no previous value, always does.
        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        Reset()

        m_currentValue = attrValue.Copy
        m_hasBeenSet = True

        ' The numeric form is divided by Factor only when Factor is above 1 and the value came
        ' from an additive formula, or is an original value with variable-expression or header
        ' precedence. For example, "24" with Factor 12 set by AdditiveFormula gives 2; the same
        ' value from any other source stays 24.
        m_convertedValue = ConversionFunctions.ConvertValueToDecimalValue(m_currentValue.Value)
        If Factor > 1 Then
            If ((m_currentValue.ValueSetByType = MIDEVIOValueSetBy.AdditiveFormula) OrElse
                (((m_currentValue.ValueSetByType = MIDEVIOValueSetBy.Original) AndAlso
                  (m_currentValue.PrecedenceType = PrecedenceTypes.VariableExpression)) OrElse
                 ((m_currentValue.ValueSetByType = MIDEVIOValueSetBy.Original) AndAlso
                  (m_currentValue.PrecedenceType = PrecedenceTypes.Header)))) Then
                m_convertedValue = m_convertedValue / Factor
            End If
        End If

        ' No value is ever rejected, including an empty one.
        Return True
    End Function

    Public Overrides Sub Reset(clearValue As Boolean)
        If clearValue Then
            ' Only a clearing reset zeroes the numeric value; a plain reset leaves it until the
            ' next TrySetValueSpecific overwrites it.
            m_convertedValue = 0
        End If
        MyBase.Reset(clearValue)
    End Sub

    ''' <summary>
    ''' This attribute keeps no state that needs undoing when it is skipped.
    ''' </summary>
    Protected NotOverridable Overrides Sub ResetSkippedAttribute()
    End Sub

    Protected NotOverridable Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
        ' Tells the caller not to run non-attribute processing for this attribute.
        runNonAttributeProcessing = False
    End Sub

    Public NotOverridable Overrides Function CheckIfEnabled() As Boolean
        ' Never enabled, so a user cannot edit it; its value comes only through
        ' TrySetValueSpecific.
        Return False
    End Function

    Protected NotOverridable Overrides Function CheckIfSkippable() As Boolean
        ' Always skippable, which fits with CheckIfEnabled and CheckIfVisible both returning
        ' False.
        Return True
    End Function

    Public NotOverridable Overrides Function CheckIfExcludedByMask(ByRef maskTypeCausingExclusion As String, ByRef maskCausingExclusion As String) As Boolean
        ' The ByRef outputs are set to empty strings so that callers always receive defined text
        ' alongside the False result.
        maskTypeCausingExclusion = String.Empty
        maskCausingExclusion = String.Empty

        Return False
    End Function

    Public NotOverridable Overrides Function CheckIfExcluded(ByRef excludedByMessage As String) As Boolean
        excludedByMessage = String.Empty

        Return False
    End Function

    Protected NotOverridable Overrides Function CheckIfHidden(ByRef hiddenByMaskType As String, ByRef hiddenByMask As String) As Boolean
        hiddenByMask = String.Empty
        hiddenByMaskType = String.Empty

        Return False
    End Function

    Public NotOverridable Overrides Function Copy(newParent As LineItem) As AttributeBase

        Try
            ' The Catch rethrows, so any failure in the copy constructor reaches the caller
            ' unchanged.
            Return New ResponseStringOnlyAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Empty by default, so GetResponseStringFragment writes the single-entry form until
    ''' SetFormattedValue is called.
    ''' </summary>
    Private m_formattedValue As String = String.Empty

    Public Sub SetFormattedValue(value As String)
        ' Passing Nothing or an empty string switches the fragment back to the single-entry form.
        m_formattedValue = value
    End Sub

    Public NotOverridable Overrides Function ContributesToTitanDescription() As Boolean
        Return False
    End Function

    Public NotOverridable Overrides Function CheckIfVisible() As Boolean
        ' Never visible, even though MIDEVIOVisible and TitanVisible both return True.
        Return False
    End Function

    Public NotOverridable Overrides ReadOnly Property SublineDescriptionFlag As String
        Get
            Return String.Empty
        End Get
    End Property

    Public NotOverridable Overrides ReadOnly Property SublineDescriptionFlagValue As SublineAttributeDescriptionTypes
        Get
            Return SublineAttributeDescriptionTypes.None
        End Get
    End Property

    Public Overrides ReadOnly Property TitanVisible As Boolean
        Get
            Return True
        End Get
    End Property


End Class
