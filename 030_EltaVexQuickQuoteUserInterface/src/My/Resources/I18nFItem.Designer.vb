Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFItem

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFItem", GetType(I18nFItem).Assembly)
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

        Friend Shared ReadOnly Property About_0_1_() As String
            Get
                Return ResourceManager.GetString("About_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ActiveCatalog_0_1_() As String
            Get
                Return ResourceManager.GetString("ActiveCatalog_0_1_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddCommentsToThisLineItem() As String
            Get
                Return ResourceManager.GetString("AddCommentsToThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddNotes() As String
            Get
                Return ResourceManager.GetString("AddNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property All() As String
            Get
                Return ResourceManager.GetString("All", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BookCodeNotFound() As String
            Get
                Return ResourceManager.GetString("BookCodeNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CancelChangesToThisLineItem() As String
            Get
                Return ResourceManager.GetString("CancelChangesToThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CancelThisNewItem() As String
            Get
                Return ResourceManager.GetString("CancelThisNewItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CloseAndReturnToQuoteScreen() As String
            Get
                Return ResourceManager.GetString("CloseAndReturnToQuoteScreen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DXFFileFilter() As String
            Get
                Return ResourceManager.GetString("DXFFileFilter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Description1() As String
            Get
                Return ResourceManager.GetString("Description1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Description2() As String
            Get
                Return ResourceManager.GetString("Description2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionColumnText() As String
            Get
                Return ResourceManager.GetString("DescriptionColumnText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoorCode() As String
            Get
                Return ResourceManager.GetString("DoorCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoubleClickToOpenBarEditor() As String
            Get
                Return ResourceManager.GetString("DoubleClickToOpenBarEditor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditCommentsForThisLineItem() As String
            Get
                Return ResourceManager.GetString("EditCommentsForThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditNotes() As String
            Get
                Return ResourceManager.GetString("EditNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EgressCalculatorUrl() As String
            Get
                Return ResourceManager.GetString("EgressCalculatorUrl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterNotes() As String
            Get
                Return ResourceManager.GetString("EnterNotes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportToDXFFile() As String
            Get
                Return ResourceManager.GetString("ExportToDXFFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FilterWatermarkText() As String
            Get
                Return ResourceManager.GetString("FilterWatermarkText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidBookcode() As String
            Get
                Return ResourceManager.GetString("InvalidBookcode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemColumnText() As String
            Get
                Return ResourceManager.GetString("ItemColumnText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property KeepWorkingOnThisLineItem() As String
            Get
                Return ResourceManager.GetString("KeepWorkingOnThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LeadTimeColumnText() As String
            Get
                Return ResourceManager.GetString("LeadTimeColumnText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_() As String
            Get
                Return ResourceManager.GetString("NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoSupplierSelected() As String
            Get
                Return ResourceManager.GetString("NoSupplierSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PriceColumnText() As String
            Get
                Return ResourceManager.GetString("PriceColumnText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PriceItem() As String
            Get
                Return ResourceManager.GetString("PriceItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReleaseNotesVersion() As String
            Get
                Return ResourceManager.GetString("ReleaseNotesVersion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveThisLineItemWithAPriceOf_0() As String
            Get
                Return ResourceManager.GetString("SaveThisLineItemWithAPriceOf_0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheBookCodeYouEnteredCouldNotBeFound() As String
            Get
                Return ResourceManager.GetString("TheBookCodeYouEnteredCouldNotBeFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheItemMustBePricedBeforeTheDXFCanBeExported() As String
            Get
                Return ResourceManager.GetString("TheItemMustBePricedBeforeTheDXFCanBeExported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisItemHasARestrictedShipmentStatusItCannotBeShippedViaNextDay() As String
            Get
                Return ResourceManager.GetString("ThisItemHasARestrictedShipmentStatusItCannotBeShippedViaNextDay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisLineItemHasNotBeenPriced() As String
            Get
                Return ResourceManager.GetString("ThisLineItemHasNotBeenPriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UomColumnText() As String
            Get
                Return ResourceManager.GetString("UomColumnText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WouldYouLikeToSaveTheCurrentItem() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToSaveTheCurrentItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouHaveNotSelectedA_0_SupplierPleaseGoToTheOptionsScreenOnTheROETransferTabAndSelectASupplier() As String
            Get
                Return ResourceManager.GetString("YouHaveNotSelectedA_0_SupplierPleaseGoToTheOptionsScreenOnTheROETransferTabAndSelectASupplier", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Zoom() As String
            Get
                Return ResourceManager.GetString("Zoom", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
