' Models a runtime field attribute of a line item, built either from catalog attribute data or,
' through the name-only constructor, with no data at all. Nearly every catalog-backed property
' checks m_data first and returns a fixed fallback when it is Nothing, so a name-only field still
' answers every query the base class makes. Values arrive through TrySetValueSpecific, which flags
' the parent line item dirty on a real change, resets, stores the value and caches its numeric
' conversion; GetResponseStringFragment writes that value back out. The field is always disabled,
' has no description, is not public and clears the non-attribute processing flag, and without data
' it is never excluded or hidden.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model

Friend Class FieldAttribute

    Inherits AttributeBase

    ''' <summary>
    ''' Numeric form of the current value, filled by TrySetValueSpecific, zeroed by Reset(True) and
    ''' exposed through ConvertedValue.
    ''' </summary>
    Private m_convertedValue As Double = 0
    Private m_factor As Integer = 0
    Private m_format As String = String.Empty
    ''' <summary>
    ''' Only set by the name-only constructor or carried over by the copy constructor; Name returns
    ''' it only when m_data is Nothing.
    ''' </summary>
    Private m_name As String

    ''' <summary>
    ''' Used by Copy: the base constructor takes the shared attribute state, then this class's own
    ''' fields are carried over, so the copy reports the same name and converted value without
    ''' converting the value again.
    ''' </summary>
    Protected Sub New(newParent As LineItem, oldItem As FieldAttribute)
        MyBase.New(newParent, oldItem)

        m_convertedValue = oldItem.m_convertedValue
        m_name = oldItem.m_name
        m_factor = oldItem.m_factor
        m_format = oldItem.m_format
    End Sub

    Public Sub New(parent As LineItem, catalog As ICatalog, data As EltaVex.QuickQuote.Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)
    End Sub

    ''' <summary>
    ''' Passing Nothing as data is what switches on every m_data Is Nothing fallback in this class,
    ''' so this field's identity comes only from name.
    ''' </summary>
    Public Sub New(parent As LineItem, catalog As ICatalog, name As String)
        MyBase.New(parent, catalog, Nothing)

        m_name = name
    End Sub

    Public Overrides ReadOnly Property AttributeID As Integer
        Get
            ' Every data-less field reports the same fixed ID 999 instead of a catalog ID.
            If (m_data Is Nothing) Then
                Return 999
            Else
                Return m_data.ID
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeStringDefault As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.AttributeStringDefault
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeStringLength As Integer
        Get
            If (m_data Is Nothing) Then
                Return 0
            Else
                Return m_data.AttributeStringLength
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeType As String
        Get
            Return "Y"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.RunTimeFieldAttribute
        End Get
    End Property

    Public Overrides ReadOnly Property BackDescription As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.BackDescription
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ConvertedValue As Double
        Get
            Return m_convertedValue
        End Get
    End Property

    Public Overrides ReadOnly Property DescriptionSequence As Integer
        Get
            If (m_data Is Nothing) Then
                ' Without data, DescriptionSequence, MIDEVIOGroupNo and MIDEVIOGroupSeq all report -1.
                Return -1
            Else
                Return m_data.DescriptionSequence
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property MIDEVIOGroupName As String
        Get
            ' The group name and front description defer to the base implementation only when data
            ' exists; without data both are empty.
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return MyBase.MIDEVIOGroupName
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property MIDEVIOGroupNo As Integer
        Get
            If (m_data Is Nothing) Then
                Return -1
            Else
                Return m_data.MidevioGroupNumber
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property MIDEVIOGroupSeq As Integer
        Get
            If (m_data Is Nothing) Then
                Return -1
            Else
                Return m_data.MidevioGroupSequence
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property MIDEVIOVisible As Boolean
        Get
            If (m_data Is Nothing) Then
                ' Without data, MIDEVIOVisible, IsActive and TitanVisible default to True. Without
                ' data, IsRequired defaults to False.
                Return True
            Else
                Return m_data.MidevioVisible
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ExclusionMask As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.ExclusionMask
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ExclusionType As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.ExclusionType
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property FrontDescription As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return MyBase.FrontDescription
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property HiddenMask As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.HiddenMask
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property HiddenType As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.HiddenType
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsActive As Boolean
        Get
            If (m_data Is Nothing) Then
                Return True
            Else
                Return m_data.Active
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            ' With data, the catalog name wins and m_name is ignored, even if it was copied over.
            If (m_data Is Nothing) Then
                Return m_name
            Else
                Return m_data.Name
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ValidEntities As String
        Get
            ' Without data, ValidEntities reports "*" while ValidGenerics reports an empty string.
            If (m_data Is Nothing) Then
                Return "*"
            Else
                Return m_data.ValidEntities
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ValidGenerics As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.ValidGenerics
            End If
        End Get
    End Property

    Public Overrides Function GetDescription() As String
        'There is never a description for a runtime field
        Return String.Empty
    End Function

    Public Overrides ReadOnly Property IsPublic As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsRequired As Boolean
        Get
            If (m_data Is Nothing) Then
                Return False
            Else
                Return m_data.Required
            End If
        End Get
    End Property

    Public Overrides Function GetResponseStringFragment() As String
        ' Emits nothing unless the field has been set and holds a non-empty value. Unlike the
        ' char-ask attribute, which writes both name?=value and name=value, a runtime field writes
        ' one name|=value pair, using Name so name-only fields use m_name.
        If (Not (m_hasBeenSet AndAlso Not String.IsNullOrEmpty(m_currentValue.Value))) Then
            Return String.Empty
        End If

        Return String.Format("{0}|={1},", Name, RemoveCommas(m_currentValue.Value))
    End Function

    Public Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' The parent is marked dirty only when there is no previous value or it differs ignoring
        ' case; setting "ABC" after "abc" leaves the parent's dirty list alone but still replaces
        ' the stored value.
        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        ' Reset runs before the new value, the set flag and the conversion are stored, so nothing
        ' Reset clears can wipe the state assigned below.
        Reset()

        m_currentValue = attrValue.Copy()

        m_hasBeenSet = True

        ' Converts the incoming text, which matches the stored value. The method always returns
        ' True, so any value is accepted here.
        m_convertedValue = ConversionFunctions.ConvertValueToDecimalValue(attrValue.Value)

        Return True
    End Function

    ''' <summary>
    ''' Clearing the ByRef flag is how this type opts out of the non-attribute processing step.
    ''' </summary>
    Protected Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
        'This "attribute" is for configuration alone; don't run the specific non-attribute processing code
        runNonAttributeProcessing = False
    End Sub

    ''' <summary>
    ''' Reset(True) also zeroes the cached conversion so ConvertedValue cannot report a number for a
    ''' cleared value; Reset(False) keeps it.
    ''' </summary>
    Public Overrides Sub Reset(clearValue As Boolean)
        If clearValue Then
            m_convertedValue = 0
        End If

        MyBase.Reset(clearValue)
    End Sub

    Public Overrides Function CheckIfEnabled() As Boolean
        'Runtime fields are ALWAYS disabled
        ', regardless if parent is enabled or not
        Return False
    End Function

    Public Overrides Function CheckIfExcludedByMask(ByRef maskTypeCausingExclusion As String, ByRef maskCausingExclusion As String) As Boolean
        'We won't exclude the run time field
        If (m_data Is Nothing) Then
            maskTypeCausingExclusion = String.Empty
            maskCausingExclusion = String.Empty
            Return False
        End If

        Return MyBase.CheckIfExcludedByMask(maskTypeCausingExclusion, maskCausingExclusion)
    End Function

    Public Overrides Function CheckIfExcluded(ByRef excludedByMessage As String) As Boolean
        'We won't exclude the run time field
        If (m_data Is Nothing) Then
            excludedByMessage = String.Empty
            Return False
        End If

        Return MyBase.CheckIfExcluded(excludedByMessage)
    End Function

    ''' <summary>
    ''' Builds the copy through the copy constructor, binding it to newParent while keeping name and
    ''' converted value.
    ''' </summary>
    Public Overrides Function Copy(newParent As LineItem) As AttributeBase
        Try
            Return New FieldAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Protected Overrides Function CheckIfHidden(ByRef hiddenByMaskType As String,
                                               ByRef hiddenByMask As String) As Boolean
        'We don't hide the run time field
        If (m_data Is Nothing) Then
            hiddenByMask = String.Empty
            hiddenByMaskType = String.Empty
            Return False
        End If

        Return MyBase.CheckIfHidden(hiddenByMaskType, hiddenByMask)
    End Function

    Public Overrides ReadOnly Property SublineDescriptionFlag As String
        Get
            If (m_data Is Nothing) Then
                Return String.Empty
            Else
                Return m_data.SublineDescriptionFlag
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property SublineDescriptionFlagValue As SublineAttributeDescriptionTypes
        Get
            ' Without data the subline description type is NoDescription, which agrees with
            ' GetDescription always returning empty.
            If (m_data Is Nothing) Then
                Return SublineAttributeDescriptionTypes.NoDescription
            Else
                Return m_data.SublineDescriptionFlagValue
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property TitanVisible As Boolean
        Get
            If (m_data Is Nothing) Then
                Return True
            Else
                Return m_data.TitanVisible
            End If
        End Get
    End Property

End Class
