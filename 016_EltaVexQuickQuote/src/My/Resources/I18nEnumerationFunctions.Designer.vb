Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class I18nEnumerationFunctions
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.I18nEnumerationFunctions", GetType(I18nEnumerationFunctions).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property BuildingTypes_All() As String
            Get
                Return ResourceManager.GetString("BuildingTypes_All", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuildingTypes_CommercialMultiFamily() As String
            Get
                Return ResourceManager.GetString("BuildingTypes_CommercialMultiFamily", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuildingTypes_NotSet() As String
            Get
                Return ResourceManager.GetString("BuildingTypes_NotSet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuildingTypes_Residential() As String
            Get
                Return ResourceManager.GetString("BuildingTypes_Residential", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BuildingTypes_Unknown() As String
            Get
                Return ResourceManager.GetString("BuildingTypes_Unknown", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_All() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_All", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_CommercialNewConstruction() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_CommercialNewConstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_CommercialReplacementRemodel() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_CommercialReplacementRemodel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_MultiFamilyNewConstruction() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_MultiFamilyNewConstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_MultiFamilyReplacementRemodel() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_MultiFamilyReplacementRemodel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_NewConstruction() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_NewConstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_NotSet() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_NotSet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_ReplacementAndRemodel() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_ReplacementAndRemodel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_ResidentialNewConstruction() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_ResidentialNewConstruction", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_ResidentialReplacementRemodel() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_ResidentialReplacementRemodel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConstructionTypes_Unknown() As String
            Get
                Return ResourceManager.GetString("ConstructionTypes_Unknown", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureLocationTypes_Below() As String
            Get
                Return ResourceManager.GetString("PictureLocationTypes_Below", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureLocationTypes_Left() As String
            Get
                Return ResourceManager.GetString("PictureLocationTypes_Left", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleMeasurementTypes_Imperial() As String
            Get
                Return ResourceManager.GetString("PictureScaleMeasurementTypes_Imperial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleMeasurementTypes_Metric() As String
            Get
                Return ResourceManager.GetString("PictureScaleMeasurementTypes_Metric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_FiveMM() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_FiveMM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_FourCM() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_FourCM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_OneCM() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_OneCM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_OneEighth() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_OneEighth", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_OneHalf() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_OneHalf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_OneQuarter() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_OneQuarter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_OneSixteenth() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_OneSixteenth", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_OneThirtySecond() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_OneThirtySecond", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_Standard() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_Standard", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_TwoCM() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_TwoCM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PictureScaleTypes_TwoMM() As String
            Get
                Return ResourceManager.GetString("PictureScaleTypes_TwoMM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDisplayTypes_ListPricesAndNetPrices() As String
            Get
                Return ResourceManager.GetString("PriceDisplayTypes_ListPricesAndNetPrices", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDisplayTypes_ListPricesAndNetTotal() As String
            Get
                Return ResourceManager.GetString("PriceDisplayTypes_ListPricesAndNetTotal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDisplayTypes_ListPricesOnly() As String
            Get
                Return ResourceManager.GetString("PriceDisplayTypes_ListPricesOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDisplayTypes_NetPricesOnly() As String
            Get
                Return ResourceManager.GetString("PriceDisplayTypes_NetPricesOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDisplayTypes_NoPrices() As String
            Get
                Return ResourceManager.GetString("PriceDisplayTypes_NoPrices", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
