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
    Friend Class I18nDoorCodeFunctions
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.I18nDoorCodeFunctions", GetType(I18nDoorCodeFunctions).Assembly)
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
        
        Friend Shared ReadOnly Property AllDoorCodesOnAQuoteMustHaveTheSameFormatPleaseMakeSureToUseTheSameFormatAsTheFirstNonAccessoryLineItem() As String
            Get
                Return ResourceManager.GetString("AllDoorCodesOnAQuoteMustHaveTheSameFormatPleaseMakeSureToUseTheSameFormatAsTheFir"& _ 
                        "stNonAccessoryLineItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnotherLineItemAlreadyHasThisDoorCodePleaseMakeSureTheDoorCodesAreDistinct() As String
            Get
                Return ResourceManager.GetString("AnotherLineItemAlreadyHasThisDoorCodePleaseMakeSureTheDoorCodesAreDistinct", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ByPassDoor() As String
            Get
                Return ResourceManager.GetString("ByPassDoor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DoubleDoor() As String
            Get
                Return ResourceManager.GetString("DoubleDoor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HiMarkMeasurementCodeAlreadyExists() As String
            Get
                Return ResourceManager.GetString("HiMarkMeasurementCodeAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HiMarkNeedDifferentHanding() As String
            Get
                Return ResourceManager.GetString("HiMarkNeedDifferentHanding", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property HiMarkNeedSimilarDoorTypeInThisOpening() As String
            Get
                Return ResourceManager.GetString("HiMarkNeedSimilarDoorTypeInThisOpening", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LeftHanding() As String
            Get
                Return ResourceManager.GetString("LeftHanding", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterOrSelectADoorCodeForThisLineItem() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrSelectADoorCodeForThisLineItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RightHanding() As String
            Get
                Return ResourceManager.GetString("RightHanding", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheDoorCodeIsNotValid() As String
            Get
                Return ResourceManager.GetString("TheDoorCodeIsNotValid", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
