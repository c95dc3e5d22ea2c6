Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nRptMassChange
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptMassChange", GetType(I18nRptMassChange).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property [BY]() As String
            Get
                Return ResourceManager.GetString("BY", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChangeAllReport() As String
            Get
                Return ResourceManager.GetString("ChangeAllReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CurrentTotal() As String
            Get
                Return ResourceManager.GetString("CurrentTotal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CurrentValue() As String
            Get
                Return ResourceManager.GetString("CurrentValue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Difference() As String
            Get
                Return ResourceManager.GetString("Difference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Exported() As String
            Get
                Return ResourceManager.GetString("Exported", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Imported() As String
            Get
                Return ResourceManager.GetString("Imported", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Include() As String
            Get
                Return ResourceManager.GetString("Include", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Line() As String
            Get
                Return ResourceManager.GetString("Line", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewTotal() As String
            Get
                Return ResourceManager.GetString("NewTotal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewValue() As String
            Get
                Return ResourceManager.GetString("NewValue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property [ORDER]() As String
            Get
                Return ResourceManager.GetString("ORDER", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PageOf() As String
            Get
                Return ResourceManager.GetString("PageOf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PONo() As String
            Get
                Return ResourceManager.GetString("PONo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProjectName() As String
            Get
                Return ResourceManager.GetString("ProjectName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Reference() As String
            Get
                Return ResourceManager.GetString("Reference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ShipTo() As String
            Get
                Return ResourceManager.GetString("ShipTo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SoldTo() As String
            Get
                Return ResourceManager.GetString("SoldTo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
