' Derives installation-material line items for a quote from per-unit amounts stored in the
' response strings of its parent lines, and keeps those generated lines in step with the totals.
' GetInstMatData sums each material across the parent lines and rounds the sum up.
' CompileNeededMaterials compares those totals with the quote's existing generated lines and marks
' each material's status. AddInstallationMaterials acts on those marks by updating, removing or
' creating lines, then repricing and saving the quote. A generated line is recognised by the
' generic code plus the marker comment, and is tied to its material by the value of its mtrl-type
' attribute.
Imports EltaVex.Attributer.Common
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine

Public Module InstallationMaterialsBeltevexImplementation

    ''' <summary>
    ''' Generic code used both to find existing generated lines and to create new ones.
    ''' </summary>
    Private Const m_instMatGeneric As String = "XINSTMTRL"
    ''' <summary>
    ''' Attribute on a generated line that holds the material code, so later runs can match the line
    ''' back to its material.
    ''' </summary>
    Private Const m_instMatAttr As String = "mtrl-type"
    ''' <summary>
    ''' Marker comment that separates lines created here from other lines with the same generic
    ''' code. Matching ignores case.
    ''' </summary>
    Private Const m_instMatComment As String = "This installation material line item created by Quick Quote."
    ''' <summary>
    ''' Keys are the response-string attribute names read from each parent line. Values are the
    ''' material codes written to the mtrl-type attribute. CompileNeededMaterials looks up by value
    ''' with SingleOrDefault, so the values must stay distinct.
    ''' </summary>
    Private m_installationMaterialStatic As New Dictionary(Of String, String) From {
        {"QQXSealant", "QDWH"},
        {"QQXFlashing4", "FLA4"},
        {"QQXFlashing6", "FLA6"},
        {"QQXQuadFoam", "QDFM"},
        {"QQXSlntB", "QDBR"},
        {"QQXSlntL", "QDBL"},
        {"QQXSlntD", "QDDS"},
        {"QQXSlntV", "QDFV"},
        {"QQXSlntJ", "QDAS"},
        {"QQXSlntK", "QDDC"},
        {"QQXSlntG", "QDHG"},
        {"QQXSlntR", "QDMR"}
    }
    

    ''' <summary>
    ''' HasNoStatus is 0, the default for a new InstMatData. Per-material statuses and the overall
    ''' result of CompileNeededMaterials are both drawn from this set.
    ''' </summary>
    Public Enum EInstMatStatus
        HasNoStatus = 0
        HasNoInstMat_NoUpdateNeeded = 1
        HasNoInstMat_UpdateNeeded = 2
        HasInstMat_NoUpdateNeeded = 3
        HasInstMat_UpdateNeeded = 4
    End Enum

    ''' <summary>
    ''' Brings the quote's generated material lines in line with the computed totals, using the
    ''' lineitems map to reach the ILineItem behind each detail. The map is updated in place as
    ''' lines are added or removed.
    ''' </summary>
    Public Sub AddInstallationMaterials(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem))
        Dim materialData As Dictionary(Of String, InstMatData) = GetInstMatData(quote)
        Dim lcat As ICatalog = Nothing
        Dim cul As ILineItem = Nothing
        ' The catalog of an existing generated line is preferred, so new lines land in the same
        ' catalog. Otherwise the first detail's catalog is used.
        Dim det As IDetail = quote.Details.FirstOrDefault(Function(iMD) iMD.GenericCode.Equals(m_instMatGeneric, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(iMD.Comments) AndAlso iMD.Comments.Equals(m_instMatComment, StringComparison.OrdinalIgnoreCase))
        If det Is Nothing = False Then lcat = det.Catalog
        If lcat Is Nothing Then lcat = quote.Details.Item(0).Catalog
        If lcat Is Nothing Then Exit Sub
        
        ' Besides returning the overall result, this call sets each material's Status, which the
        ' loop below relies on. Any other result leaves the quote unsaved.
        Select Case CompileNeededMaterials(quote, materialData)
            Case EInstMatStatus.HasNoInstMat_UpdateNeeded, EInstMatStatus.HasInstMat_UpdateNeeded
                
                ' Every material is visited, whatever the overall result, because both kinds of
                ' update can be pending at once.
                For Each instMatDatum In materialData.Values
                    Select Case instMatDatum.Status
                        Case EInstMatStatus.HasInstMat_UpdateNeeded
                            ' The existing line is matched on its mtrl-type value and marker
                            ' comment only, not on its generic code.
                            Dim ld As IDetail = quote.Details.SingleOrDefault(Function(iD) ResponseStringFunctions.GetResponseStringValue(iD.ResponseString, m_instMatAttr) = instMatDatum.Value AndAlso Not String.IsNullOrEmpty(iD.Comments) AndAlso iD.Comments.Equals(m_instMatComment, StringComparison.OrdinalIgnoreCase))
                            If ld Is Nothing = False Then
                                ' A needed total of 0 against an existing line counts as a
                                ' quantity change, and that line is deleted rather than set to
                                ' zero.
                                If instMatDatum.Quantity > 0 Then
                                    lineitems.TryGetValue(ld, cul)
                                    If cul Is Nothing = False Then
                                        cul.Quantity = instMatDatum.Quantity
                                        QuoteFunctions.SaveThisLineItem(cul, ld)
                                    End If
                                Else
                                    quote.Details.Remove(ld)
                                    lineitems.Remove(ld)
                                End If
                            End If
                        
                        Case EInstMatStatus.HasNoInstMat_UpdateNeeded
                            Dim cg As IGeneric = lcat.FindGeneric(m_instMatGeneric)
                            Dim instMatDetail As IDetail = Nothing, entity As String = String.Empty, bpi As String = String.Empty, pg As String = String.Empty
                            If lcat Is Nothing = False Then
                                ' Pricing context comes from the quote's settings for this
                                ' catalog. An entity of "CE" defers to the catalog's own entity.
                                With quote.QuoteSettings.Item(lcat.CatalogConfig.CatalogID)
                                    If String.Equals(.Entity, "CE", StringComparison.OrdinalIgnoreCase) Then
                                        entity = lcat.CatalogSettings.Entity
                                    Else
                                        entity = .Entity
                                    End If
                                    bpi = .PriceVersion
                                    pg = .CustPricingGrp
                                End With
                                ' The new detail is numbered after the current last line.
                                ' ReOrderLineNumbers below renumbers everything afterwards.
                                instMatDetail = quote.Details.NewDetail(String.Empty, 0, quote.Details.LastLineNumber + 1, 0, lcat.CatalogConfig.CatalogID, entity, cg.ProductLine, Nothing, "A", cg.Description, cg.GenericItemID)
                                ' Setting the marker comment is what lets later runs find and
                                ' update this line instead of adding a duplicate.
                                instMatDetail.Comments = m_instMatComment
                                quote.Details.Add(instMatDetail)
                                ' The detail is saved before its line item is built, so its
                                ' ItemKey is available to NewLineItemByGeneric.
                                instMatDetail.Save()
                                Dim customerNo = QuoteFunctions.GetCustomerID(quote)
                                Dim chargeToCustId = lcat.GetChargeCustForCustNo(customerNo, entity)
                                cul = QQContainer.Attributer.NewLineItemByGeneric(lcat, entity, bpi, quote.GetEnergyStarZipCode(), False, customerNo, chargeToCustId, instMatDetail.ItemKey, cg.Description, Nothing, Nothing, String.Empty, 0.0F, 0.0F, New AttributerSettings(True, True, True, OperatingModes.Quote))
                                lineitems(instMatDetail) = cul
                                cul.SetAttribute(m_instMatAttr, instMatDatum.Value, "CreateInstMat")
                                cul.Quantity = instMatDatum.Quantity
                                QuoteFunctions.SetLineItemDiscountProperties(cul, instMatDetail, quote)
                                cul.CheckAllAttributes()
                                ' When pricing fails, the new detail and its map entry are both
                                ' dropped, so no unpriced line is kept.
                                If cul.PriceIt() Then
                                    QuoteFunctions.SaveThisLineItem(cul, instMatDetail)
                                Else
                                    quote.Details.Remove(instMatDetail)
                                    lineitems.Remove(instMatDetail)
                                End If
                            End If
                    End Select
                Next
            
            Case EInstMatStatus.HasInstMat_NoUpdateNeeded
                Exit Sub

            Case Else
                Exit Sub
        End Select
        ' Changes are flushed and line numbers compacted before the quote total is recalculated
        ' and saved.
        quote.Details.Flush()
        quote.Details.ReOrderLineNumbers()
        quote.UpdatePrice()
        quote.Save()
    End Sub

    ''' <summary>
    ''' Status check with no quote changes, because CompileNeededMaterials only alters the freshly
    ''' built dictionary.
    ''' </summary>
    Public Function GetInstallationMaterialStatus(quote As IQuote) As EInstMatStatus
        Dim materialData As Dictionary(Of String, InstMatData) = GetInstMatData(quote)
        Return CompileNeededMaterials(quote, materialData)
    End Function

    ''' <summary>
    ''' Sets the Status of each material and returns an overall status. A missing line outranks a
    ''' changed quantity, and HasInstMat_NoUpdateNeeded is never returned.
    ''' </summary>
    Private Function CompileNeededMaterials(quote As IQuote, installationMaterialData As Dictionary(Of String, InstMatData)) As EInstMatStatus
        ' Stays at this value when nothing needs changing, even if matching generated lines
        ' already exist.
        Dim result As EInstMatStatus = EInstMatStatus.HasNoInstMat_NoUpdateNeeded
        Dim instMat As IEnumerable(Of IDetail) = quote.Details.Where(Function(iMD) iMD.GenericCode.Equals(m_instMatGeneric, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(iMD.Comments) AndAlso iMD.Comments.Equals(m_instMatComment, StringComparison.OrdinalIgnoreCase))
        If instMat Is Nothing = False AndAlso instMat.Count > 0 Then
            For Each imd As IDetail In instMat
                If imd.GenericCode.Equals(m_instMatGeneric, StringComparison.OrdinalIgnoreCase) Then
                    Dim deValue As String = ResponseStringFunctions.GetResponseStringValue(imd.ResponseString, m_instMatAttr)
                    ' Ties the existing line to its material through the code in its mtrl-type
                    ' attribute. A line whose code matches no material is skipped.
                    Dim xxData As InstMatData = installationMaterialData.Where(Function(kv) kv.Value.Value = deValue).Select(Function(kv) kv.Value).SingleOrDefault()
                    If xxData Is Nothing = False Then
                        Dim instMatQuantity As Integer = xxData.Quantity
                        ' Example: three parent lines need 8 units in total and the existing line
                        ' holds 6, so it is marked for update.
                        If instMatQuantity <> imd.Quantity Then
                            xxData.Status = EInstMatStatus.HasInstMat_UpdateNeeded
                            result = EInstMatStatus.HasInstMat_UpdateNeeded
                        Else
                            xxData.Status = EInstMatStatus.HasInstMat_NoUpdateNeeded
                        End If
                    End If
                End If
            Next
        End If

        ' Materials still at HasNoStatus after the pass above have no generated line. Those with a
        ' positive total need one created.
        Dim insMatData As IEnumerable(Of InstMatData) = installationMaterialData.Where(Function(kv) kv.Value.Quantity > 0 AndAlso kv.Value.Status = EInstMatStatus.HasNoStatus).Select(Function(kv) kv.Value)
        If insMatData Is Nothing = False AndAlso insMatData.Count > 0 Then
            For Each value As InstMatData In insMatData
                value.Status = EInstMatStatus.HasNoInstMat_UpdateNeeded
            Next
            ' Overrides HasInstMat_UpdateNeeded. AddInstallationMaterials still handles both kinds
            ' of update because it acts on each material's own status.
            result = EInstMatStatus.HasNoInstMat_UpdateNeeded
        End If

        Return result

    End Function

    ''' <summary>
    ''' Working record for one material: its code, the fractional sum, the rounded quantity and the
    ''' status set during comparison.
    ''' </summary>
    Public Class InstMatData
        ''' <summary>
        ''' Unrounded sum of per-unit amounts multiplied by parent quantities.
        ''' </summary>
        Private m_realQuantity As Double
        ''' <summary>
        ''' RealQuantity rounded up. This is the value compared with, and written to, generated
        ''' lines.
        ''' </summary>
        Private m_quantity As Integer
        Private m_value As String
        Private m_status As EInstMatStatus

        Public Property Value As String
            Get
                Return m_value
            End Get
            Set
                m_value = value
            End Set
        End Property

        Public Property RealQuantity As Double
            Get
                Return m_realQuantity
            End Get
            Set
                m_realQuantity = value
            End Set
        End Property

        Public Property Quantity As Integer
            Get
                Return m_quantity
            End Get
            Set
                m_quantity = value
            End Set
        End Property

        Public Property Status As EInstMatStatus
            Get
                Return m_status
            End Get
            Set
                m_status = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Caption text comes from localized resources.
    ''' </summary>
    Public Function ButtonCaption() As String
        Return My.Resources.I18nInstallationMaterialsBeltevexImplementation.OSIInstallationMaterials
    End Function

    ''' <summary>
    ''' Returns a new dictionary on each call, keyed like m_installationMaterialStatic, so statuses
    ''' set by one caller never leak into another.
    ''' </summary>
    Private Function GetInstMatData(irQuote As IQuote) As Dictionary(Of String, InstMatData)
        Dim materialData As New Dictionary(Of String, InstMatData)
        Dim imd As InstMatData
        
        For Each kv As KeyValuePair(Of String, String) In m_installationMaterialStatic
            imd = New InstMatData()
            imd.Value = kv.Value
            materialData.Add(kv.Key, imd)
        Next
        
        For Each det As IDetail In irQuote.Details
            ' Skipping lines with a non-zero MullLineNumber means each amount is read from the
            ' parent only and not counted again through its children.
            If det.MullLineNumber = 0 Then 'we only want to know about the parents.
                For Each key As String In m_installationMaterialStatic.Keys
                    Dim quantityAdder As Double = 0.0
                    Dim resValue As String = ResponseStringFunctions.GetResponseStringValue(det.ResponseString, key)
                    ' Values that are missing, unparsable or not positive add nothing.
                    If ConversionFunctions.TryConvertValueToDecimalValue(resValue, quantityAdder) Then
                        If quantityAdder > 0.0 Then
                            Dim instMatDatum As InstMatData = Nothing
                            materialData.TryGetValue(key, instMatDatum)
                            If instMatDatum Is Nothing = False Then
                                ' The per-unit amount is scaled by the parent's quantity. For
                                ' example, 2.5 per unit on a line of quantity 3 adds 7.5.
                                quantityAdder *= det.Quantity
                                If QQContainer.CatalogManager.Catalogs.Contains(det.CatalogID) Then
                                    With QQContainer.CatalogManager.Catalogs.Item(det.CatalogID)
                                        ' The catalog's special rules can exclude a line's amount
                                        ' from the total. Lines whose catalog is not loaded are
                                        ' skipped entirely.
                                        If .SpecialRules.HideInstallationMaterials(det) = False Then
                                            instMatDatum.RealQuantity += quantityAdder
                                        End If
                                        instMatDatum.Status = EInstMatStatus.HasNoStatus
                                    End With
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        
        For Each key As String In m_installationMaterialStatic.Keys
            Dim instMatDatum As InstMatData = Nothing
            materialData.TryGetValue(key, instMatDatum)
            If instMatDatum Is Nothing = False Then
                ' Rounding up means a fractional need still gets a whole unit. For example, 7.5
                ' becomes 8, and 0 stays 0, which asks for no line.
                instMatDatum.Quantity = CInt(Math.Ceiling(instMatDatum.RealQuantity))
            End If
        Next
        
        Return materialData
    End Function

End Module
