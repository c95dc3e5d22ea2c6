Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nQuote
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.OrderEngine.I18nQuote", GetType(I18nQuote).Assembly)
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
        
        Friend Shared ReadOnly Property ExportedOrder() As String
            Get
                Return ResourceManager.GetString("ExportedOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedQuote() As String
            Get
                Return ResourceManager.GetString("ExportedQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ExportedReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ExportedServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportedOrder() As String
            Get
                Return ResourceManager.GetString("ImportedOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportedQuote() As String
            Get
                Return ResourceManager.GetString("ImportedQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportedReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ImportedReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ImportedServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemIsReadyToBeExportedOrTransferred() As String
            Get
                Return ResourceManager.GetString("ItemIsReadyToBeExportedOrTransferred", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_0_() As String
            Get
                Return ResourceManager.GetString("LineItem_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineItem_2_() As String
            Get
                Return ResourceManager.GetString("LineItem_2_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheShipToCustomerAddressIsIncomplete() As String
            Get
                Return ResourceManager.GetString("TheShipToCustomerAddressIsIncomplete", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
