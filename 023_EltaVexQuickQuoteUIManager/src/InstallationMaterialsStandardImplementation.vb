' Works out which installation-material parts the quote's accessory lines call for, for each
' catalog whose special rules select the standard implementation, and keeps quote lines and priced
' line items in step with that list. GetInstallationMaterialData reads per-key values from each
' line's response string, and CompileThisKey merges them into one Material per part per catalog,
' with the item numbers of its parents; quantities are then rounded up. AddInstallationMaterials
' creates or updates lines through TryCreateInstallationMaterial and FinishLineItem, removes
' flagged lines that are no longer required, reports unresolved parts per catalog, then reprices
' and saves the quote. GetInstallationMaterialStatus runs the same collection and compares it with
' the flagged lines already on the quote, without writing to them.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31

''' <summary>
''' All methods are Shared, and per-call data lives in the dictionaries that
''' AddInstallationMaterials and GetInstallationMaterialStatus build and pass down.
''' </summary>
Public Class InstallationMaterialsStandardImplementation

	''' <summary>
	''' Written to the Comments of new lines, and used as the comment argument of both attributes
	''' set in FinishLineItem.
	''' </summary>
	Private Const c_InstallationMaterialComment As String = "This installation material line item created by Quick Quote."

	''' <summary>
	''' Entry point for applying materials. lineitems pairs each quote line with its priced line
	''' item and is updated in place as lines are added or removed. errorMessage is appended to, not
	''' cleared, so a caller can collect text across calls.
	''' </summary>
	Public Shared Sub AddInstallationMaterials(ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByRef errorMessage As String)
		' Filled by GetInstallationMaterialData with one Accessory per parent item number;
		' GenerateErrorStringPerCatalog reads it to learn how many parts each parent expects.
		Dim paParentAccessories As Dictionary(Of String, Accessory) = New Dictionary(Of String, Accessory)
		Dim paInstallationMaterials As Dictionary(Of Guid, List(Of Material)) = GetInstallationMaterialData(quote, paParentAccessories)
		' Item keys of flagged accessory lines whose item number is no longer required. They are
		' gathered first and removed after the scan, so Details is not changed while it is being
		' enumerated.
		Dim metricItems As List(Of String) = New List(Of String)
		Dim foundError As Boolean = False
		For Each kvp As KeyValuePair(Of Guid, List(Of Material)) In paInstallationMaterials
			' The flag is reset per catalog, so one catalog's failures do not pull another catalog
			' into the report.
			foundError = False
			For Each material As Material In kvp.Value
				' PartFound is False for entries recorded from an "Error" value. They cannot
				' produce a line and only mark the catalog for reporting.
				If material.PartFound = True Then
					If TryCreateInstallationMaterial(quote, lineitems, kvp.Key, material) = False Then
						foundError = True
					End If
				Else
					foundError = True
				End If
			Next
			If foundError = True Then
				' The whole catalog list is passed, not just the failed part, because the report
				' groups parts by parent and shows found and missing ones together.
				GenerateErrorStringPerCatalog(kvp.Key, kvp.Value, paParentAccessories, errorMessage)
			End If
		Next

		Dim existingMaterial As Material = Nothing
           For Each detail As IDetail In quote.Details
               ' A line is removed when it is an accessory with an item number, is flagged as
               ' installation material, and its item number matches no required Material in any
               ' catalog. TryGetMaterial compares item numbers ordinally and case-sensitively.
               If Not String.IsNullOrEmpty(detail.ItemNumber) AndAlso detail.IsAccessory = True AndAlso Not TryGetMaterial(detail.ItemNumber, paInstallationMaterials, existingMaterial) AndAlso
                       ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial").Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
                   metricItems.Add(detail.ItemKey)
               End If
               ' TryGetMaterial bases its result on whether this ByRef variable is Nothing. It
               ' must be cleared before the next line, or a match left over from an earlier line
               ' would keep later lines.
               existingMaterial = Nothing

           Next

           For Each item As String In metricItems
               quote.Details.Remove(item)
           Next

           ' Runs after both the additions and the removals, so numbering covers the final set of
           ' lines before repricing.
           quote.Details.ReOrderLineNumbers()

           ' Repricing uses the same lineitems map that TryCreateInstallationMaterial has just
           ' updated.
           RepriceQuote(quote, lineitems, False, False)

           quote.Save()

	End Sub

	''' <summary>
	''' Builds one report block: the catalog name, then, for each parent accessory whose parts are
	''' not all found, the found part numbers and either the missing part numbers or a count of
	''' unnamed missing parts. processedMaterials holds parent item numbers already reported or
	''' judged complete, so a parent shared by many materials appears once.
	''' </summary>
	Private Shared Sub GenerateErrorStringPerCatalog(ByVal catalogID As Guid, ByVal installationMaterials As List(Of Material), ByRef parentAccessories As Dictionary(Of String, Accessory), ByRef errorMessage As String)
		Dim sb As New System.Text.StringBuilder
		With sb
			' The catalog name heads the block even when no parent line ends up written below it.
			.Append(QQContainer.CatalogManager.Catalogs(catalogID).CatalogConfig.CatalogName)
			.AppendLine()

			Dim processedMaterials As List(Of String) = New List(Of String)
               Dim parentAccessory As Accessory
               Dim currentParentAccessoryID As List(Of String)
			Dim accessoryID As String
               Dim SBfoundMaterialError, SBmissingMaterial As Boolean
               Dim SBlistOfNotFoundMaterials As String
               Dim SBcountOfNotFoundMaterials As Single
               Dim processingParentID As String
               Dim numOfPartsOnParentFound As Single
			For Each material As Material In installationMaterials
				SBfoundMaterialError = False
				SBcountOfNotFoundMaterials = 0
				SBmissingMaterial = False
				SBlistOfNotFoundMaterials = String.Empty
				currentParentAccessoryID = New List(Of String)
				accessoryID = String.Empty
				processingParentID = String.Empty
				numOfPartsOnParentFound = 0
				' Picks the material's first parent not yet handled. A material with several
				' parents contributes one of them per visit. A material whose parents are all
				' handled leaves accessoryID empty and adds nothing.
				For Each parentID As String In material.ParentAccessoryID
					If Not processedMaterials.Contains(parentID) Then
						accessoryID = parentID
						Exit For
					End If
				Next
				parentAccessory = Nothing
				If Not String.IsNullOrEmpty(accessoryID) Then
					If parentAccessories.TryGetValue(accessoryID, parentAccessory) Then
						' Counts the found materials for this parent across the whole catalog
						' list. Example: a parent whose key listed three entries, two found and
						' one "Error", gives 2; that differs from NumberOfParts 3, so the parent
						' is reported.
						For Each somematerial As Material In installationMaterials
							If somematerial.ParentAccessoryID.Contains(accessoryID) AndAlso somematerial.PartFound Then
								numOfPartsOnParentFound += 1
							End If
						Next
					End If
				End If
				' A parent whose values were all "Error" never reaches CompileThisKey, so its
				' NumberOfParts stays 0, and a found count of 0 takes this branch unless another
				' key of the same parent was parsed.
				If Not parentAccessory Is Nothing AndAlso numOfPartsOnParentFound = parentAccessory.NumberOfParts AndAlso Not processedMaterials.Contains(accessoryID) Then
					' I don't need to add anything about this accessory to the error string, all the parts were found!
					processedMaterials.Add(accessoryID)
				ElseIf Not String.IsNullOrEmpty(accessoryID) AndAlso Not processedMaterials.Contains(accessoryID) Then
					' Reached for a parent that is missing from parentAccessories or has fewer
					' found parts than expected. It is marked handled before writing, so later
					' materials sharing it skip it.
					processedMaterials.Add(accessoryID)
                       .AppendFormat("  {0}{1}", My.Resources.I18nInstallationMaterialsStandardImplementation.ParentPart_0, accessoryID)
                       .AppendLine()
                       .AppendFormat("    {0} ", My.Resources.I18nInstallationMaterialsStandardImplementation.PartsFound)
                       ' Lists each found material under this parent once: the inner Exit For
                       ' stops at the first matching parent entry. SBfoundMaterialError turns True
                       ' as soon as one found part is written.
                       For Each partMaterial As Material In installationMaterials
                           For Each accessory As String In partMaterial.ParentAccessoryID
                               If accessory.Equals(accessoryID) AndAlso partMaterial.PartFound Then
                                   SBfoundMaterialError = True
                                   .Append(partMaterial.ItemID & " ")
                                   Exit For
                               End If
                           Next
                       Next
                       If Not SBfoundMaterialError Then
                           .Append(My.Resources.I18nInstallationMaterialsStandardImplementation.None)
                       End If
                       ' Missing parts are listed only when at least one part of the parent was
                       ' found; with none found, the block shows just the None text.
                       If SBfoundMaterialError Then
                           For Each partMaterial As Material In installationMaterials
                               For Each accessory As String In partMaterial.ParentAccessoryID
                                   ' A missing material with an item number is listed by that
                                   ' number. "Error" entries have an empty ItemID and are only
                                   ' counted.
                                   If Not partMaterial.PartFound AndAlso accessory.Equals(accessoryID) Then
                                       If Not String.IsNullOrEmpty(partMaterial.ItemID) Then
                                           SBmissingMaterial = True
                                           SBlistOfNotFoundMaterials &= partMaterial.ItemID & " "
                                       Else
                                           SBcountOfNotFoundMaterials += 1
                                       End If
                                       Exit For
                                   End If
                               Next
                           Next
                           ' Named missing parts take precedence; when any exist, the count of
                           ' unnamed ones is not written. Example: two unnamed missing parts and
                           ' none named give an indented line with 2 followed by the not-found
                           ' text.
                           If SBmissingMaterial Then
                               .AppendLine()
                               .AppendFormat("    {0} ", My.Resources.I18nInstallationMaterialsStandardImplementation.PartsNotFound)
                               .Append(SBlistOfNotFoundMaterials)
                           ElseIf SBcountOfNotFoundMaterials > 0 Then
                               .AppendLine()
                               .AppendFormat("    {0} {1}", SBcountOfNotFoundMaterials, My.Resources.I18nInstallationMaterialsStandardImplementation._partsNotFound)
                           End If
                       End If
                       .AppendLine()
                   End If
			Next
		End With

		' Appended to the caller's text, so several catalogs' reports follow one another.
		errorMessage &= sb.ToString()
	End Sub

	''' <summary>
	''' Builds the map of required materials keyed by catalog ID from the quote's lines, and fills
	''' parentAccessories along the way. Lines are read in quote order, which the non-standard
	''' branch below depends on.
	''' </summary>
	Private Shared Function GetInstallationMaterialData(ByVal quote As IQuote, ByRef parentAccessories As Dictionary(Of String, Accessory)) As Dictionary(Of Guid, List(Of Material))
		' Any runtime error jumps to ErrorHandler; the success path returns before reaching that
		' label.
		On Error GoTo ErrorHandler
		Dim paInstallationMaterials As Dictionary(Of Guid, List(Of Material)) = New Dictionary(Of Guid, List(Of Material))
           Dim material As Material = Nothing
           For Each detail As IDetail In quote.Details
               If detail.IsMullSubline Then
                   Continue For
               End If

               Dim catalog As ICatalog = detail.Catalog

               Dim listOfMaterials As List(Of Material) = Nothing
               If (catalog.SpecialRules.GetInstallationMaterialImplementation = ProductCatalogs.InstallationMaterialImplementations.Standard) Then
                   Dim catalogID As Guid = detail.CatalogID

                   ' A standard catalog gets its list as soon as one of its lines is seen, even if
                   ' no key yields a value, so the map can hold empty lists.
                   If Not paInstallationMaterials.ContainsKey(catalogID) Then
                       listOfMaterials = New List(Of Material)
                       paInstallationMaterials.Add(catalogID, listOfMaterials)
                   Else
                       paInstallationMaterials.TryGetValue(catalogID, listOfMaterials)
                   End If

                   ' Each configured key is read from the line's response string; an empty value
                   ' means the line needs nothing for that key.
                   Dim installationMaterialKeys As List(Of String) = catalog.SpecialRules.GetInstallationMaterialKeys()
                   For Each key As String In installationMaterialKeys
                       Dim value As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, key)
                       If Not String.IsNullOrEmpty(value) Then
                           ' Parent data is stored once per item number, on the first non-empty
                           ' key. Later lines with the same item number reuse it, including the
                           ' warehouse code and price version used for SKU lookups.
                           If Not parentAccessories.ContainsKey(detail.ItemNumber) Then
                               Dim entity As IEntity = catalog.Entities(detail.Entity)
                               Dim generic As IGeneric = catalog.FindGeneric(detail.Generic)
                               parentAccessories.Add(detail.ItemNumber, New Accessory(entity.EntityID, entity.WhsCode, generic.GenericItemID, generic.Description, detail.ItemNumber, generic.ProductGroupID, detail.PriceVersion))
                           End If
                           ' A literal "Error" value, in any case, records one unresolved entry
                           ' with an empty item ID and zero quantity under this parent. Any other
                           ' value is parsed by CompileThisKey, scaled by the line quantity.
                           If Not value.Equals("Error", StringComparison.OrdinalIgnoreCase) Then
                               CompileThisKey(detail, listOfMaterials, value, detail.Quantity, detail.ItemNumber, parentAccessories)
                               paInstallationMaterials(catalogID) = listOfMaterials
                           Else
                               material = New Material(String.Empty, catalogID, detail.Entity, String.Empty, 0, 0, detail.ItemNumber, False)
                               listOfMaterials.Add(material)
                               paInstallationMaterials(catalogID) = listOfMaterials
                           End If
                       End If
                   Next
               ElseIf ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial").Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
                   ' For a flagged line in a catalog that does not use the standard
                   ' implementation, the per-parent amount stored on the line is copied onto a
                   ' Material with the same item number collected under the same catalog ID from
                   ' earlier lines, if one exists.
                   paInstallationMaterials.TryGetValue(detail.CatalogID, listOfMaterials)
                   If listOfMaterials IsNot Nothing Then
                       For Each tempMaterial As Material In listOfMaterials
                           If tempMaterial.ItemID = detail.ItemNumber Then
                               Dim midevioInstallationMaterialQuantity As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioInstallationMaterialQuantity")
                               ' An empty or non-numeric stored amount leaves MIDEVIOQuantity
                               ' unchanged.
                               If Not String.IsNullOrEmpty(midevioInstallationMaterialQuantity) AndAlso IsNumeric(midevioInstallationMaterialQuantity) Then
                                   Dim midevioQty As Single = CSng(midevioInstallationMaterialQuantity)
                                   tempMaterial.MIDEVIOQuantity = midevioQty
                                   Exit For
                               End If
                           End If
                       Next
                   End If
               End If
           Next

		' Rounding up happens once, after all lines are merged, so fractional needs from several
		' parents are summed first. Example: 0.5 × 4 plus 0.5 × 3 gives 3.5, which is stored as 4.
		For Each kvp As KeyValuePair(Of Guid, List(Of Material)) In paInstallationMaterials
			For Each tempMaterial As Material In kvp.Value
				tempMaterial.Quantity = Math.Ceiling(tempMaterial.Quantity)
			Next
		Next

		Return paInstallationMaterials
ErrorHandler:
		If ErrMustStop() Then Resume
		ErrorIn("InstallationMaterialsStandardImplementation.GetInstallationMateralData(quote)", New Object() {quote})
	End Function

	''' <summary>
	''' Caption text for the installation materials button, taken from the localized resources.
	''' </summary>
	Public Shared Function ButtonCaption() As String
           Return My.Resources.I18nInstallationMaterialsStandardImplementation.InstallationMaterials
	End Function

	''' <summary>
	''' Merges one key's parts for a parent line into the catalog's list.
	''' StringFunctions.SplitToSingle, with separators "|" and ":", gives each part key a per-parent
	''' amount; the quantity added is amount × parentQuantity, and the amount itself becomes
	''' MIDEVIOQuantity. Example: map {A: 0.5, B: 2} on a line of quantity 4 adds A at 2 and B at 8.
	''' A second parent of quantity 3 needing A 0.5 raises A to 3.5 and adds its item number to A's
	''' parents.
	''' </summary>
	Private Shared Sub CompileThisKey(ByVal detail As IDetail, ByRef installationMaterials As List(Of Material), ByVal materials As String, ByVal parentQuantity As Single, ByVal parentID As String, ByVal parentAccessories As Dictionary(Of String, Accessory))
		Dim paMaterials As Dictionary(Of String, Single) = StringFunctions.SplitToSingle(materials, "|", ":")
		Dim FoundInMaterials As Boolean = False
		Dim partFound As String = String.Empty
		Dim genericItemID As String = String.Empty
		Dim parentAccessory As Accessory = Nothing
		For Each tempMaterial As KeyValuePair(Of String, Single) In paMaterials
			parentAccessory = Nothing
			genericItemID = String.Empty
			' The parent's expected part count is overwritten with this key's entry count, "Error"
			' entries included; with several keys, it ends as the count of the last key parsed.
			If parentAccessories.TryGetValue(parentID, parentAccessory) Then
				parentAccessory.NumberOfParts = paMaterials.Count
			End If
			' Entries whose key starts with "Error" are not merged; each becomes its own not-found
			' Material with an empty item ID.
			If tempMaterial.Key.StartsWith("Error", StringComparison.OrdinalIgnoreCase) Then
				Dim theNewMaterial As New Material(String.Empty, detail.CatalogID, detail.Entity, genericItemID, tempMaterial.Value * parentQuantity, tempMaterial.Value, parentID, False)
				installationMaterials.Add(theNewMaterial)
			Else
				' An existing Material with the same item ID (ordinal, case-sensitive) absorbs the
				' quantity. Its MIDEVIOQuantity and Generic stay as set by the first parent that
				' introduced it.
				For Each existingMaterial As Material In installationMaterials
					If existingMaterial.ItemID.Equals(tempMaterial.Key) Then
						existingMaterial.Quantity += tempMaterial.Value * parentQuantity
						FoundInMaterials = True
						' The parent is appended at most once per Material along this path.
						If existingMaterial.ParentAccessoryID.Contains(parentID) Then
							Exit For
						Else
							existingMaterial.ParentAccessoryID.Add(parentID)
							Exit For
						End If
					End If
				Next
				If FoundInMaterials = False Then
					If parentAccessory IsNot Nothing Then
						' The generic item number for a new part comes from a SKU lookup using the
						' parent's warehouse, generic, product group and price version. The loop
						' keeps the last row read; with no rows or no parent it stays empty, yet
						' the Material is still marked found.
						Dim skuList As ISkuList = detail.Catalog.GetSKUList(detail.Entity, parentAccessory.WhsCode, parentAccessory.Generic, String.Empty, tempMaterial.Key, parentAccessory.ProductGroupID, parentAccessory.PriceVersion)
						Do While skuList.Read
							genericItemID = skuList.ItemMidevioGenericItemNo
						Loop
					End If
					installationMaterials.Add(New Material(tempMaterial.Key, detail.CatalogID, detail.Entity, genericItemID, tempMaterial.Value * parentQuantity, tempMaterial.Value, parentID, True))
				End If
				' Reset for the next entry, because the flag is shared across the loop.
				FoundInMaterials = False
			End If
		Next
	End Sub

	''' <summary>
	''' Makes the quote match one found Material. It either reuses a flagged line with the same
	''' generic, catalog and item number, or adds a new accessory line with its line item. Returns
	''' True when a line was located or made, including a located line that was then removed.
	''' Returns False when no generic exists for a new line or the item number is rejected.
	''' </summary>
	Private Shared Function TryCreateInstallationMaterial(ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal catalogID As Guid, ByVal item As Material) As Boolean
           Dim detail As IDetail = Nothing
           Dim details As New List(Of IDetail)
           Dim newGeneric As IGeneric = Nothing
           Dim newLineitem As ILineItem = Nothing
           Dim catalog As ICatalog = Nothing
           Dim customerID As String
           Dim customerNumber As String

           Try
               detail = FindExistingInstallationMaterial(quote, item)
               If detail IsNot Nothing Then
                   ' A located line with quantity 0 or less is taken off the quote and out of
                   ' lineitems instead of being resized.
                   If detail.Quantity <= 0 Then
                       quote.Details.Remove(detail)
                       lineitems.Remove(detail)
                   Else
                       ' The line quantity becomes the material quantity rounded up to a whole
                       ' number; for example, 3.2 gives 4. The paired line item gets the same
                       ' value.
                       detail.Quantity = CInt(Math.Ceiling(item.Quantity))
                       newLineitem = lineitems.Item(detail)
                       If newLineitem IsNot Nothing Then
                           newLineitem.Quantity = CInt(Math.Ceiling(item.Quantity))
                           SaveThisLineItem(newLineitem, detail)
                       Else
                           ' When the pair holds Nothing, a line item is built from the detail and
                           ' finished like a new one.
                           newLineitem = CreateLineItemFromDetail(quote, lineitems, detail)
                           If newLineitem IsNot Nothing Then
                               FinishLineItem(detail, newLineitem, item, quote)
                           End If
                       End If
                   End If
               Else
                   catalog = QQContainer.CatalogManager.Catalogs(catalogID)
                   ' The generic comes from the SKU lookup in CompileThisKey. If the catalog has
                   ' no generic for it, no line is created and the method returns False.
                   newGeneric = catalog.FindGeneric(item.Generic)

                   If newGeneric IsNot Nothing Then
                       ' The new line goes after the current last line number.
                       Dim newLineNumber As Integer = quote.Details.LastLineNumber + 1
                       detail = quote.Details.NewDetail(String.Empty, 0, newLineNumber, 0, catalog.CatalogConfig.CatalogID, item.Entity, newGeneric.ProductLine,
                                Nothing, "A", newGeneric.Description, newGeneric.GenericItemID)
                       ' FindExistingInstallationMaterial, GetInstallationMaterialStatus and the
                       ' cleanup in AddInstallationMaterials test these response-string flags
                       ' case-insensitively to recognise lines created here.
                       detail.ResponseString = ResponseStringFunctions.SetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial", "YES")
                       detail.ResponseString = ResponseStringFunctions.SetResponseStringValue(detail.ResponseString, "midevioInstallationMaterialQuantity", item.MIDEVIOQuantity.ToString)
                       detail.Comments = c_InstallationMaterialComment
                       detail.ItemNumber = item.ItemID
                       ' Marking the line as an accessory makes it eligible for removal by
                       ' AddInstallationMaterials once its item number is no longer required.
                       detail.IsAccessory = True
                       quote.Details.Add(detail)
                       ' Added and saved before the line item is built, since the line item is
                       ' created with detail.ItemKey.
                       detail.Save()
                       customerID = GetCustomerID(quote)
                       customerNumber = catalog.GetChargeCustForCustNo(customerID, detail.Entity)
                       ' Priced with the price version configured on the quote for this catalog,
                       ' and with the charge customer resolved for the line's entity.
                       newLineitem = CreateLineItem(catalog, detail.Entity, quote.QuoteSettings(catalogID).PriceVersion,
                                                    quote.GetEnergyStarZipCode(), False, customerID, customerNumber, detail.ItemKey, newGeneric.Description, item.ItemID, String.Empty, String.Empty, String.Empty)
                       ' Item assignment adds the pair for this detail or replaces an existing
                       ' one.
                       lineitems.Item(detail) = newLineitem
                       FinishLineItem(detail, newLineitem, item, quote)
                   End If
               End If
               Return detail IsNot Nothing
           Catch ex2 As InvalidItemNumberException
               ' A rejected item number undoes the line: it is dropped from the quote and from the
               ' map, and False is returned. Other exceptions propagate to the caller.
               quote.Details.Remove(detail)
               lineitems.Remove(detail)
               Return False
           End Try

       End Function

       ''' <summary>
       ''' Returns the first quote line flagged as installation material whose generic code and item
       ''' number match the Material case-insensitively and whose catalog ID is equal; returns
       ''' Nothing if there is none.
       ''' </summary>
       Private Shared Function FindExistingInstallationMaterial(ByVal quote As IQuote, ByVal item As Material) As IDetail
           On Error GoTo ErrorHandler
           Dim foundDetail As IDetail = Nothing
           For Each detail As IDetail In quote.Details
               If String.Equals(detail.GenericCode, item.Generic, StringComparison.OrdinalIgnoreCase) AndAlso
                       ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial").Equals("yes", StringComparison.OrdinalIgnoreCase) Then
                   Dim detailCatalogID As Guid = detail.CatalogID
                   If detailCatalogID.Equals(item.CatalogID) Then
                       If String.Equals(detail.ItemNumber, item.ItemID, StringComparison.OrdinalIgnoreCase) Then
                           foundDetail = detail
                           Exit For
                       End If
                   End If
               End If
           Next

           Return foundDetail
ErrorHandler:
           If ErrMustStop() Then Resume
           ErrorIn("InstallationMaterialsStandardImplementation.FindExistingInstallationMaterial(quote,item)", New Object() {quote, item})
       End Function

       ''' <summary>
       ''' Compares required materials with the flagged lines on the quote, without changing either.
       ''' HasNoInstMat_UpdateNeeded means no flagged line exists while some catalog requires parts.
       ''' HasInstMat_UpdateNeeded is returned on the first difference. HasInstMat_NoUpdateNeeded
       ''' means an item number matched with equal quantity and no difference followed. Otherwise
       ''' the initial HasNoInstMat_NoUpdateNeeded is kept.
       ''' </summary>
       Public Shared Function GetInstallationMaterialStatus(ByVal quote As IQuote) As InstallationMaterialsBeltevexImplementation.EInstMatStatus

           On Error GoTo ErrorHandler

           Dim foundMat As Boolean = False
           Dim plInstallationMaterials As Dictionary(Of Guid, List(Of Material))
           Dim plListOfMaterials As List(Of Material)
           ' Actual materials per catalog, rebuilt from flagged lines and compared against
           ' plInstallationMaterials.
           Dim paCatalogsSoFar As Dictionary(Of Guid, List(Of Material)) = New Dictionary(Of Guid, List(Of Material))
           Dim materialStatus As InstallationMaterialsBeltevexImplementation.EInstMatStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_NoUpdateNeeded

           ' load up all the installation materials from the quote
           Dim paParentAccessories As Dictionary(Of String, Accessory) = New Dictionary(Of String, Accessory)
           plInstallationMaterials = GetInstallationMaterialData(quote, paParentAccessories)

           ' load up all the detail that are marked as IEM
           ' start creating my list (plItemsBroughtFromCatalog) that needs to come from the catalog of each item
           Dim plItemsBroughtFromCatalog As List(Of Material) = Nothing
           For Each detail As IDetail In quote.Details
               If ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioIsInstallationMaterial").Equals("yes", StringComparison.OrdinalIgnoreCase) Then

                   If Not paCatalogsSoFar.ContainsKey(detail.CatalogID) Then
                       plItemsBroughtFromCatalog = New List(Of Material)
                       paCatalogsSoFar.Add(detail.CatalogID, plItemsBroughtFromCatalog)
                   Else
                       paCatalogsSoFar.TryGetValue(detail.CatalogID, plItemsBroughtFromCatalog)
                   End If
                   ' now that I have plItemsBroughtFromCatalog, add all items with their quantity
                   Dim foundInInstallationMaterial As Boolean = False
                   Dim midevioInstallationMaterialQuantity As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "midevioInstallationMaterialQuantity")
                   Dim midevioQty As Single = 0.0
                   ' A missing or non-numeric stored amount leaves the per-parent amount at 0.
                   If Not String.IsNullOrEmpty(midevioInstallationMaterialQuantity) AndAlso IsNumeric(midevioInstallationMaterialQuantity) Then
                       midevioQty = CSng(midevioInstallationMaterialQuantity)
                   End If

                   For Each tmpInstallationMaterial As Material In plItemsBroughtFromCatalog
                       If tmpInstallationMaterial.ItemID = detail.ItemNumber Then
                           ' A second line with the same item number adds its line quantity to
                           ' the first entry.
                           tmpInstallationMaterial.Quantity += detail.Quantity
                           foundInInstallationMaterial = True
                           Exit For
                       End If
                   Next

                   ' only Add the ones that are not in the installation materials
                   If foundInInstallationMaterial = False Then
                       ' Built with PartFound False and an empty parent; the comparison below uses
                       ' only ItemID, Quantity and list counts.
                       Dim newMaterial As New Material(detail.ItemNumber, detail.CatalogID, detail.Entity, String.Empty, detail.Quantity, midevioQty, String.Empty, False)
                       plItemsBroughtFromCatalog.Add(newMaterial)
                   Else
                       foundInInstallationMaterial = False
                   End If
               End If
           Next

           'If materials were deleted from the Line Item then the UI does not send it down.
           'In this scenario, the number of installation materials will be higher.
           If paCatalogsSoFar.Count = 0 AndAlso plInstallationMaterials.Count > 0 Then
               For Each catalogAndMaterials As KeyValuePair(Of Guid, List(Of Material)) In plInstallationMaterials
                   If catalogAndMaterials.Value.Count > 0 Then
                       materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_UpdateNeeded
                       Exit For
                   End If
               Next
           Else
               ' loop through the list of installation materials
               For Each catalogAndMaterials As KeyValuePair(Of Guid, List(Of Material)) In plInstallationMaterials
                   ' Only catalog IDs in the required map are walked, so flagged lines in other
                   ' catalogs do not affect the result. A required catalog with no flagged line,
                   ' even one with an empty list, triggers an update.
                   If Not paCatalogsSoFar.ContainsKey(catalogAndMaterials.Key) Then
                       materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
                       Exit For
                   Else
                       plListOfMaterials = Nothing
                       Dim installationItems As List(Of Material) = Nothing
                       paCatalogsSoFar.TryGetValue(catalogAndMaterials.Key, plListOfMaterials)
                       plInstallationMaterials.TryGetValue(catalogAndMaterials.Key, installationItems)
                       ' A count difference means a part was added or is missing. For example,
                       ' three required against two lines gives HasInstMat_UpdateNeeded without
                       ' checking quantities. Duplicate lines with one item number were merged
                       ' above and count once.
                       If plListOfMaterials.Count <> installationItems.Count Then
                           materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
                           Exit For
                       Else
                           ' loop through all the materials and check to see if they exist with the same quantity
                           For Each requestMaterial As Material In installationItems
                               foundMat = False
                               For Each availableMaterial As Material In plListOfMaterials
                                   If requestMaterial.ItemID = availableMaterial.ItemID Then
                                       foundMat = True
                                       ' Compared in whole units against the summed line
                                       ' quantities. For example, a required 2.4, already stored
                                       ' as 3, matches a line total of 3 but not 2.
                                       If Math.Ceiling(requestMaterial.Quantity) <> availableMaterial.Quantity Then
                                           materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
                                           Exit For
                                       Else
                                           ' This is set only when an item number matches with
                                           ' the same quantity. A required item with no matching
                                           ' line is marked for update after this loop.
                                           materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_NoUpdateNeeded
                                       End If
                                   End If
                               Next
                               If Not foundMat Then
                                   materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
                               End If
                               ' These exits stop at the first difference, so a later matching
                               ' item cannot set the status back to HasInstMat_NoUpdateNeeded.
                               If materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded Then
                                   Exit For
                               End If
                           Next
                           If materialStatus = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded Then
                               Exit For
                           End If
                       End If
                   End If
               Next
           End If

           Return materialStatus
ErrorHandler:
           If ErrMustStop() Then Resume
           ErrorIn("InstallationMaterialsStandardImplementation.GetInstallationMaterialStatus(quote)", New Object() {quote})

       End Function

	''' <summary>
	''' Shared finishing steps for a new or re-created line item. The attributes set here mirror the
	''' response-string flags on the detail.
	''' </summary>
	Private Shared Sub FinishLineItem(ByVal detail As IDetail, ByVal lineitem As ILineItem, ByVal item As Material, ByVal quote As IQuote)
		lineitem.SetAttribute("midevioIsInstallationMaterial", "Yes", c_InstallationMaterialComment)
		' The per-parent amount is passed as a Double.
		lineitem.SetAttribute("midevioInstallationMaterialQuantity", CDbl(item.MIDEVIOQuantity), c_InstallationMaterialComment)
		' Quantity was rounded up in GetInstallationMaterialData, so CInt receives a whole number
		' and loses no fraction.
		lineitem.Quantity = CInt(item.Quantity)
		SetLineItemDiscountProperties(lineitem, detail, quote)
		' IsLoading is set before CheckAllAttributes and is not cleared here.
		lineitem.IsLoading = True
		lineitem.CheckAllAttributes()
		SaveThisLineItem(lineitem, detail)
	End Sub

	''' <summary>
	''' Searches every catalog's list for an ordinal, case-sensitive item-ID match. Exit For leaves
	''' only the inner loop, so a match in a later catalog replaces an earlier one. The result
	''' depends on whether requestedMaterial is non-Nothing on exit, so callers pass it in as
	''' Nothing; a Nothing dictionary returns based on that incoming value alone.
	''' </summary>
	Private Shared Function TryGetMaterial(ByVal requestMaterialID As String, ByVal listOfMaterials As Dictionary(Of Guid, List(Of Material)), ByRef requestedMaterial As Material) As Boolean
		If listOfMaterials IsNot Nothing Then
			For Each kvp As KeyValuePair(Of Guid, List(Of Material)) In listOfMaterials
				For Each material As Material In kvp.Value
					If material.ItemID.Equals(requestMaterialID) Then
						requestedMaterial = material
						Exit For
					End If
				Next
			Next
		End If

		If requestedMaterial Is Nothing Then Return False Else Return True
	End Function

	''' <summary>
	''' One required part per catalog. Quantity is the total for all parents, MIDEVIOQuantity is the
	''' amount per parent, and ParentAccessoryID lists the item numbers of the parents that need
	''' it.
	''' </summary>
	Public Class Material
		Private m_itemId As String = String.Empty
		Private m_catalogID As Guid = Guid.Empty
		Private m_entity As String = String.Empty
		Private m_generic As String = String.Empty
		Private m_quantity As Single = 0.0
		Private m_midevioQuantity As Single = 0.0
		''' <summary>
		''' Holds the constructor's parent ID first; CompileThisKey appends further parents to this
		''' list through the read-only property.
		''' </summary>
		Private m_parentAccessoryID As New List(Of String)
		''' <summary>
		''' False for "Error" entries and for entries built in GetInstallationMaterialStatus; True
		''' for parts parsed from a key.
		''' </summary>
		Private m_partFound As Boolean = False

		Public Property ItemID() As String
			Get
				Return Me.m_itemId
			End Get
			Set(ByVal value As String)
				Me.m_itemId = value
			End Set
		End Property

		Public Property CatalogID() As Guid
			Get
				Return Me.m_catalogID
			End Get
			Set(ByVal value As Guid)
				Me.m_catalogID = value
			End Set
		End Property

		Public Property Entity() As String
			Get
				Return Me.m_entity
			End Get
			Set(ByVal value As String)
				Me.m_entity = value
			End Set
		End Property

		Public Property Generic() As String
			Get
				Return Me.m_generic
			End Get
			Set(ByVal value As String)
				Me.m_generic = value
			End Set
		End Property

		Public Property Quantity() As Single
			Get
				Return Me.m_quantity
			End Get
			Set(ByVal value As Single)
				Me.m_quantity = value
			End Set
		End Property

		Public Property MIDEVIOQuantity() As Single
			Get
				Return Me.m_midevioQuantity
			End Get
			Set(ByVal value As Single)
				Me.m_midevioQuantity = value
			End Set
		End Property

		Public ReadOnly Property ParentAccessoryID() As List(Of String)
			Get
				Return Me.m_parentAccessoryID
			End Get
		End Property

		Public Property PartFound() As Boolean
			Get
				Return Me.m_partFound
			End Get
			Set(ByVal value As Boolean)
				Me.m_partFound = value
			End Set
		End Property

		Friend Sub New(ByVal itemId As String, ByVal catalogID As Guid, ByVal entity As String, ByVal generic As String, ByVal quantity As Single, ByVal midevioQuantity As Single, ByVal parentID As String, ByVal partFound As Boolean)
			Me.m_itemId = itemId
			Me.m_catalogID = catalogID
			Me.m_entity = entity
			Me.m_generic = generic
			Me.m_quantity = quantity
			Me.m_midevioQuantity = midevioQuantity
			' The first parent is added even when empty, as for entries built in
			' GetInstallationMaterialStatus.
			Me.m_parentAccessoryID.Add(parentID)
			Me.m_partFound = partFound
		End Sub

		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			Dim found As Boolean = False
			' Equality uses ItemID alone (ordinal, case-sensitive); the cast throws
			' InvalidCastException for an argument that is not a Material.
			If Me.m_itemId.Equals(CType(obj, Material).ItemID) Then
				found = True
			End If
			Return found
		End Function

		''' <summary>
		''' The item ID is what shows when a Material is formatted as text.
		''' </summary>
		Public Overrides Function ToString() As String
			Return Me.m_itemId
		End Function
	End Class

	''' <summary>
	''' Data about one parent accessory line, keyed by its item number in the parentAccessories map.
	''' CompileThisKey uses its warehouse, generic, product group and price version for SKU lookups.
	''' </summary>
	Private Class Accessory
		Private m_entityID As String = String.Empty
		Private m_whsCode As String = String.Empty
		Private m_genericItemID As String = String.Empty
		Private m_description As String = String.Empty
		Private m_itemNumber As String = String.Empty
		Private m_productGroupID As String = String.Empty
		Private m_priceVersion As String = String.Empty
		''' <summary>
		''' Not set by the constructor. It stays 0 until CompileThisKey parses a key for this
		''' parent, then holds that key's entry count.
		''' </summary>
		Private m_numberOfParts As Single = 0

		Public Property Entity() As String
			Get
				Return Me.m_entityID
			End Get
			Set(ByVal value As String)
				Me.m_entityID = value
			End Set
		End Property

		Public Property WhsCode() As String
			Get
				Return Me.m_whsCode
			End Get
			Set(ByVal value As String)
				Me.m_whsCode = value
			End Set
		End Property

		''' <summary>
		''' Holds the value passed in from IGeneric.GenericItemID.
		''' </summary>
		Public Property Generic() As String
			Get
				Return Me.m_genericItemID
			End Get
			Set(ByVal value As String)
				Me.m_genericItemID = value
			End Set
		End Property

		Public Property Description() As String
			Get
				Return Me.m_description
			End Get
			Set(ByVal value As String)
				Me.m_description = value
			End Set
		End Property

		Public Property ItemNumber() As String
			Get
				Return Me.m_itemNumber
			End Get
			Set(ByVal value As String)
				Me.m_itemNumber = value
			End Set
		End Property

		Public Property ProductGroupID() As String
			Get
				Return Me.m_productGroupID
			End Get
			Set(ByVal value As String)
				Me.m_productGroupID = value
			End Set
		End Property

		Public Property PriceVersion() As String
			Get
				Return Me.m_priceVersion
			End Get
			Set(ByVal value As String)
				Me.m_priceVersion = value
			End Set
		End Property

		Public Property NumberOfParts() As Single
			Get
				Return Me.m_numberOfParts
			End Get
			Set(ByVal value As Single)
				Me.m_numberOfParts = value
			End Set
		End Property

		Public Sub New(ByVal entity As String, ByVal whsCode As String, ByVal generic As String, ByVal description As String,
					   ByVal itemNumber As String, ByVal productGroupID As String, ByVal priceVersion As String)
			Me.m_entityID = entity
			Me.m_whsCode = whsCode
			Me.m_genericItemID = generic
			Me.m_description = description
			Me.m_itemNumber = itemNumber
			Me.m_productGroupID = productGroupID
			Me.m_priceVersion = priceVersion
		End Sub
	End Class

End Class
