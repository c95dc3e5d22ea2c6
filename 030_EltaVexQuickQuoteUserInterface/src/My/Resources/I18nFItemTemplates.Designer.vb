Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Class I18nFItemTemplates

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFItemTemplates", GetType(I18nFItemTemplates).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property ATemplateSNameCanBeUpTo50CharactersLongTheItemsListedBelowHaveNamesLongerThanThatAndMustBeGivenShorterNames() As String
            Get
                Return ResourceManager.GetString("ATemplateSNameCanBeUpTo50CharactersLongTheItemsListedBelowHaveNamesLongerThanThatAndM" & _
                        "ustBeGivenShorterNames", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Copy_N_Of_0_() As String
            Get
                Return ResourceManager.GetString("Copy_N_Of_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemTemplates_0_() As String
            Get
                Return ResourceManager.GetString("ItemTemplates_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewTemplate_N_() As String
            Get
                Return ResourceManager.GetString("NewTemplate_N_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoTemplates() As String
            Get
                Return ResourceManager.GetString("NoTemplates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectATemplateToCopy() As String
            Get
                Return ResourceManager.GetString("PleaseSelectATemplateToCopy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheTemplateToDelete() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheTemplateToDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheTemplateToRename() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheTemplateToRename", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PutTheCurrentItemTemplateBackOnTheList() As String
            Get
                Return ResourceManager.GetString("PutTheCurrentItemTemplateBackOnTheList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveTheCurrentItemTemplateFromTheList() As String
            Get
                Return ResourceManager.GetString("RemoveTheCurrentItemTemplateFromTheList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Restore() As String
            Get
                Return ResourceManager.GetString("Restore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereIsAlreadyAnotherTemplateNamed_0_PleaseSelectADifferentNameForThisTemplate() As String
            Get
                Return ResourceManager.GetString("ThereIsAlreadyAnotherTemplateNamed_0_PleaseSelectADifferentNameForThisTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisTemplateIsDisabledBecauseGeneric_0_IsNoLongerAvailable() As String
            Get
                Return ResourceManager.GetString("ThisTemplateIsDisabledBecauseGeneric_0_IsNoLongerAvailable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouHaveMadeChangesToYour_0_ItemTemplatesDoYouWantToSaveThemBeforeSwitchingCatalogs() As String
            Get
                Return ResourceManager.GetString("YouHaveMadeChangesToYour_0_ItemTemplatesDoYouWantToSaveThemBeforeSwitchingCatalogs", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
