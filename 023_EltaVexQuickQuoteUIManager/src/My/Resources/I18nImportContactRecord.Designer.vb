Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nImportContactRecord

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nImportContactRecord", GetType(I18nImportContactRecord).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property ErrorType_CustomerAlreadyExists() As String
            Get
                Return ResourceManager.GetString("ErrorType_CustomerAlreadyExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_FieldLengthsAndInvalidCountry() As String
            Get
                Return ResourceManager.GetString("ErrorType_FieldLengthsAndInvalidCountry", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_FieldLengthsAndInvalidState() As String
            Get
                Return ResourceManager.GetString("ErrorType_FieldLengthsAndInvalidState", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_FieldLengthsInvalidStateAndInvalidCountry() As String
            Get
                Return ResourceManager.GetString("ErrorType_FieldLengthsInvalidStateAndInvalidCountry", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_FieldLengthTooLong() As String
            Get
                Return ResourceManager.GetString("ErrorType_FieldLengthTooLong", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_InvalidCountry() As String
            Get
                Return ResourceManager.GetString("ErrorType_InvalidCountry", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_InvalidState() As String
            Get
                Return ResourceManager.GetString("ErrorType_InvalidState", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_InvalidStateAndCountry() As String
            Get
                Return ResourceManager.GetString("ErrorType_InvalidStateAndCountry", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_NoError() As String
            Get
                Return ResourceManager.GetString("ErrorType_NoError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorType_NotInCorrectFormat() As String
            Get
                Return ResourceManager.GetString("ErrorType_NotInCorrectFormat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RecordActions_Import() As String
            Get
                Return ResourceManager.GetString("RecordActions_Import", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RecordActions_SkipImport() As String
            Get
                Return ResourceManager.GetString("RecordActions_SkipImport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_CountryChanged() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_CountryChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_FieldsTrimmedCountryChanged() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_FieldsTrimmedCountryChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_FieldsTrimmedStateChanged() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_FieldsTrimmedStateChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_FieldsTrimmedStateChangedCountryChanged() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_FieldsTrimmedStateChangedCountryChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_FieldTrimmed() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_FieldTrimmed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_RecordSkipped() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_RecordSkipped", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_StateAndCountryChanged() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_StateAndCountryChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResolutionValues_StateChanged() As String
            Get
                Return ResourceManager.GetString("ResolutionValues_StateChanged", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
