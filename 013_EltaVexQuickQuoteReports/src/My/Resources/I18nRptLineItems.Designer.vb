Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class I18nRptLineItems
        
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
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptLineItems", GetType(I18nRptLineItems).Assembly)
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
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property AnodizedWarning() As String
            Get
                Return ResourceManager.GetString("AnodizedWarning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public Shared ReadOnly Property AuralastInfo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AuralastInfo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public Shared ReadOnly Property BookCode() As String
            Get
                Return ResourceManager.GetString("BookCode", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property BY() As String
            Get
                Return ResourceManager.GetString("BY", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property CellNo() As String
            Get
                Return ResourceManager.GetString("CellNo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property COMMENTS() As String
            Get
                Return ResourceManager.GetString("COMMENTS", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property CopperWarning() As String
            Get
                Return ResourceManager.GetString("CopperWarning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property CovidText() As String
            Get
                Return ResourceManager.GetString("CovidText", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatingReport() As String
            Get
                Return ResourceManager.GetString("CreatingReport", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatingReport_0_1_() As String
            Get
                Return ResourceManager.GetString("CreatingReport_0_1_", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property CustomOption() As String
            Get
                Return ResourceManager.GetString("CustomOption", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property DefaultWarning() As String
            Get
                Return ResourceManager.GetString("DefaultWarning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property DepositPaid() As String
            Get
                Return ResourceManager.GetString("DepositPaid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property DrawingNumber_0_() As String
            Get
                Return ResourceManager.GetString("DrawingNumber_0_", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property DrawingNumberRequired() As String
            Get
                Return ResourceManager.GetString("DrawingNumberRequired", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property DrawingsAreForVisualReferenceOnly() As String
            Get
                Return ResourceManager.GetString("DrawingsAreForVisualReferenceOnly", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property DrawingsAreForVisualReferenceOnlyForReplacementOrder() As String
            Get
                Return ResourceManager.GetString("DrawingsAreForVisualReferenceOnlyForReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property EcolProtectiveFilmExists() As String
            Get
                Return ResourceManager.GetString("EcolProtectiveFilmExists", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Exported() As String
            Get
                Return ResourceManager.GetString("Exported", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Extended() As String
            Get
                Return ResourceManager.GetString("Extended", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ExtendedNetPrice() As String
            Get
                Return ResourceManager.GetString("ExtendedNetPrice", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ExtendedPrice() As String
            Get
                Return ResourceManager.GetString("ExtendedPrice", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Fax() As String
            Get
                Return ResourceManager.GetString("Fax", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property FSCSalesMessage() As String
            Get
                Return ResourceManager.GetString("FSCSalesMessage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Imported() As String
            Get
                Return ResourceManager.GetString("Imported", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ITSpecialWarning() As String
            Get
                Return ResourceManager.GetString("ITSpecialWarning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LastModified_0_() As String
            Get
                Return ResourceManager.GetString("LastModified_0_", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LessDiscount() As String
            Get
                Return ResourceManager.GetString("LessDiscount", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LineNo() As String
            Get
                Return ResourceManager.GetString("LineNo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LineNumber() As String
            Get
                Return ResourceManager.GetString("LineNumber", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ListTotal() As String
            Get
                Return ResourceManager.GetString("ListTotal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Location() As String
            Get
                Return ResourceManager.GetString("Location", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MainLineItem() As String
            Get
                Return ResourceManager.GetString("MainLineItem", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MindblindsWarning() As String
            Get
                Return ResourceManager.GetString("MindblindsWarning", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property MultiplePicturesCouldNotBeDrawnBecauseTheyAreTooLarge() As String
            Get
                Return ResourceManager.GetString("MultiplePicturesCouldNotBeDrawnBecauseTheyAreTooLarge", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property NetBalance() As String
            Get
                Return ResourceManager.GetString("NetBalance", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property NetPrice() As String
            Get
                Return ResourceManager.GetString("NetPrice", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property NetTotal() As String
            Get
                Return ResourceManager.GetString("NetTotal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property NetUnit() As String
            Get
                Return ResourceManager.GetString("NetUnit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Note() As String
            Get
                Return ResourceManager.GetString("Note", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property NOTES() As String
            Get
                Return ResourceManager.GetString("NOTES", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property NoteThisItemHasNotBeenCompletelyConfigured() As String
            Get
                Return ResourceManager.GetString("NoteThisItemHasNotBeenCompletelyConfigured", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property OneOfThePicturesCouldNotBeDrawnBecauseItIsTooLarge() As String
            Get
                Return ResourceManager.GetString("OneOfThePicturesCouldNotBeDrawnBecauseItIsTooLarge", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property [ORDER]() As String
            Get
                Return ResourceManager.GetString("ORDER", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property OrderDate_0_() As String
            Get
                Return ResourceManager.GetString("OrderDate_0_", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property OrderItems() As String
            Get
                Return ResourceManager.GetString("OrderItems", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Overhangcomments() As String
            Get
                Return ResourceManager.GetString("Overhangcomments", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PageOf() As String
            Get
                Return ResourceManager.GetString("PageOf", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Phone() As String
            Get
                Return ResourceManager.GetString("Phone", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PONo() As String
            Get
                Return ResourceManager.GetString("PONo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PresentedBy() As String
            Get
                Return ResourceManager.GetString("PresentedBy", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Price() As String
            Get
                Return ResourceManager.GetString("Price", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property PricesAreSubjectToChange() As String
            Get
                Return ResourceManager.GetString("PricesAreSubjectToChange", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ProjectName() As String
            Get
                Return ResourceManager.GetString("ProjectName", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ProtectiveFilmExists() As String
            Get
                Return ResourceManager.GetString("ProtectiveFilmExists", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Purchaser() As String
            Get
                Return ResourceManager.GetString("Purchaser", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Qty() As String
            Get
                Return ResourceManager.GetString("Qty", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property QuoteDate_0_() As String
            Get
                Return ResourceManager.GetString("QuoteDate_0_", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Reference() As String
            Get
                Return ResourceManager.GetString("Reference", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SerialNumber() As String
            Get
                Return ResourceManager.GetString("SerialNumber", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SHGCWeightedAverage() As String
            Get
                Return ResourceManager.GetString("SHGCWeightedAverage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ShipTo() As String
            Get
                Return ResourceManager.GetString("ShipTo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ShipVia() As String
            Get
                Return ResourceManager.GetString("ShipVia", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SignatureDate() As String
            Get
                Return ResourceManager.GetString("SignatureDate", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SilverWarningVinyl() As String
            Get
                Return ResourceManager.GetString("SilverWarningVinyl", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SilverWarningWood() As String
            Get
                Return ResourceManager.GetString("SilverWarningWood", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SizeInfo() As String
            Get
                Return ResourceManager.GetString("SizeInfo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SoldTo() As String
            Get
                Return ResourceManager.GetString("SoldTo", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property StoreDepositPaid() As String
            Get
                Return ResourceManager.GetString("StoreDepositPaid", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property SubTotal() As String
            Get
                Return ResourceManager.GetString("SubTotal", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ThisItemRequiresCustomPricingButNoneHasBeenEnteredPleaseContactYourELTAVEXSalesRepresentativeForCustomPricing() As String
            Get
                Return ResourceManager.GetString("ThisItemRequiresCustomPricingButNoneHasBeenEnteredPleaseContactYourELTAVEXSalesRep" & _
                        "resentativeForCustomPricing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ThisItemUsesCustomPricing() As String
            Get
                Return ResourceManager.GetString("ThisItemUsesCustomPricing", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TitanOrderNumber() As String
            Get
                Return ResourceManager.GetString("TitanOrderNumber", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Total() As String
            Get
                Return ResourceManager.GetString("Total", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TotalsCouldNotBePrintedBecauseSomeItemsHaveNotBeenPricedYet() As String
            Get
                Return ResourceManager.GetString("TotalsCouldNotBePrintedBecauseSomeItemsHaveNotBeenPricedYet", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TotalUnits() As String
            Get
                Return ResourceManager.GetString("TotalUnits", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property UFactorWeightedAverage() As String
            Get
                Return ResourceManager.GetString("UFactorWeightedAverage", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property Unit() As String
            Get
                Return ResourceManager.GetString("Unit", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property UnitPrice() As String
            Get
                Return ResourceManager.GetString("UnitPrice", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ViewedFromExterior() As String
            Get
                Return ResourceManager.GetString("ViewedFromExterior", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property ViewedFromExterior_0_() As String
            Get
                Return ResourceManager.GetString("ViewedFromExterior_0_", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property TaldarixMetallicsWarning() As String
            Get
                Return ResourceManager.GetString("TaldarixMetallicsWarning", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
