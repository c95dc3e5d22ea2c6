Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports CustomControls.TaskDialog

''' <summary>
''' Dialog that copies an existing quote into a new one under the project name and reference typed
''' here. NewQuoteNumber and OldItemKeyToNewItemKeyMapping are filled by cmdSave_Click.
''' </summary>
Friend Class FSaveAs
    Private m_newQuoteNumber As String = String.Empty
    Public ReadOnly Property NewQuoteNumber() As String
        Get
            Return m_newQuoteNumber
        End Get
    End Property

    Private m_oldQuote As IQuote = Nothing
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

#Region " Ctor "

    Public Sub New(ByVal quote As IQuote)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        On Error GoTo ErrorHandler

        m_oldQuote = quote

        lblHeader.Text = String.Format(My.Resources.I18nFSaveAs.SaveQuote_0_AsANewQuote, m_oldQuote.QuoteNumber)

        txtProject.Text = m_oldQuote.Project
        txtReference.Text = m_oldQuote.Reference

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the statement that raised the error again, so
        ' the handler can loop until that statement succeeds.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSaveAs.New(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Control Event Handlers "

    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtReference.Enter, _
                txtProject.Enter
        On Error GoTo ErrorHandler

        ControlFunctions.SelectTextOnEnter(DirectCast(sender, TextBox), False)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSaveAs.OnTextBoxEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region " Button Event Handlers "

#Region " Save "

    Private m_oldItemIdToNewItemIdMapping As Dictionary(Of Integer, Integer) = Nothing
    Public ReadOnly Property OldItemKeyToNewItemKeyMapping() As Dictionary(Of Integer, Integer)
        Get
            Return m_oldItemIdToNewItemIdMapping
        End Get
    End Property

    ''' <summary>
    ''' Both arguments are ByRef but only properties are changed. In the nonUSA branch the mapping
    ''' reads the new quote's ConstructionType, which has already been split at the caller. The
    ''' other branch reads the old quote's ConstructionType as stored. Types not listed in a Select
    ''' Case are left unchanged.
    ''' </summary>
    Private Sub SetBuildingTypeAndConstructionType(ByRef irQuote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote, ByRef oldQuote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote)
        If m_settings.nonUSA = True Then
            Select Case oldQuote.QuoteProject.BuildingType
                Case OrderEngine.BuildingTypes.Commercial
                    Select Case irQuote.ConstructionType
                        Case OrderEngine.ConstructionTypes.CommercialSwingDoor
                            irQuote.ConstructionType = OrderEngine.ConstructionTypes.Colonial
                        Case OrderEngine.ConstructionTypes.CommercialSlidingDoor
                            irQuote.ConstructionType = OrderEngine.ConstructionTypes.SingleHung
                    End Select
                Case OrderEngine.BuildingTypes.Specialty
                    Select Case irQuote.ConstructionType
                        Case OrderEngine.ConstructionTypes.CommercialSwingDoor
                            irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSwingDoor_Specialty
                        Case OrderEngine.ConstructionTypes.CommercialSlidingDoor
                            irQuote.ConstructionType = OrderEngine.ConstructionTypes.SlidingPatio_Specialty
                    End Select
                Case OrderEngine.BuildingTypes.CSDALinking
                    irQuote.ConstructionType = 99
            End Select
            ' Runs for every nonUSA quote, whatever the building type was.
            irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Undefined
        Else
            Select Case oldQuote.ConstructionType
                Case OrderEngine.ConstructionTypes.Colonial
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Commercial
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSwingDoor
                Case OrderEngine.ConstructionTypes.CommercialSwingDoor_Specialty
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Specialty
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSwingDoor
                Case OrderEngine.ConstructionTypes.SingleHung
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Commercial
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSlidingDoor
                Case OrderEngine.ConstructionTypes.SlidingPatio_Specialty
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Specialty
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSlidingDoor
                Case OrderEngine.ConstructionTypes.SwingDoor
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Specialty
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSwingDoor
                Case OrderEngine.ConstructionTypes.SlidingPatio
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Specialty
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CommercialSlidingDoor
                Case OrderEngine.ConstructionTypes.CustomDoors
                    ' An existing BuildingType is kept. Only Undefined is replaced.
                    If irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Undefined Then
                        irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.CSDALinking
                    End If
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.CustomDoors
                Case OrderEngine.ConstructionTypes.Undefined
                    irQuote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Undefined
                    irQuote.ConstructionType = OrderEngine.ConstructionTypes.Undefined
            End Select
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        On Error GoTo ErrorHandler

        'TitanTracker 110288
        '---------------------------------
        'The Construction Type as it is entered in the Constructor is being changed in the Autofactory. For example, 'Commercial SwingDoor' is being changed to 'Specialty', and when you look at it in CI002,  the 'Commercial SwingDoor' still displays on the screen, just does not print out on the CI002 output.
        '
        'This only happens if you are going to the Edit Services (CI010) screen, making changes, and then going back to the Edit Constructor screen (CI002).
        '
        'The 'Commercial SwingDoor' is being changed back to 'Colonial' where a commercial construction type of ('Commercial SlidingDoor') is chosen and then changed to 'Specialty' in the autofactory.  When you look at it in CI002, the commercial construction type that shows up on the screen is ('Commercial SwingDoor') and not 'Specialty' for the change made when going from CI010 to CI002.
        '
        'In our Autofactory, Commercial Swing Door (10 - Colonial) and Commercial Sliding door (20 -SingleHung) Construction Types have a new mapping.  So if the user selects a Commercial Swing Door from the dropdown in the Autofactory, it saves it as Specialty.
        '
        'However if the same user re-enters the autofactory, by selecting the CI010 screen instead of the CI002, it changes the Specialty back to Commercial Swing Door. This is by design so that the same Construction type is there as long as the project is a "Commercial" type anything else changes it to "Specialty".   So the work around for this would be to choose the CI002 screen instead of the CI010 screen when going into the Autofactory to see and or make changes.
        '
        '1/11/08 - Since the From Orders->Replacement functionality also uses this function, the fix is also applied here, so that Replacement Quotes do not create a new project type of Specialty.
        Dim quotes As IQuoteCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        ' Set first so that every exit except the successful end leaves the result as Cancel. A
        ' form shown with ShowDialog closes once its DialogResult is set to anything but None.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Dim prg As ProgressBar = prgProgress
        With prg
            .Visible = True
            ' One step per copied line plus one for the final save. For example, 5 lines gives a
            ' Maximum of 6.
            .Maximum = m_oldQuote.Details.Count + 1
            .Minimum = 0
            .Value = 0
        End With

        Dim isServiceOrder As Boolean = m_oldQuote.IsServiceCase
        Dim isReplaceOrder As Boolean = m_oldQuote.IsReplacementOrder

        ' The new quote starts with Undefined construction and building types. The real values are
        ' set from the old quote further down.
        Dim irQuote As IQuote = quotes.Add(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, OrderEngine.ConstructionTypes.Undefined, OrderEngine.BuildingTypes.Undefined, _
                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                            Nothing, Nothing, Nothing, isServiceOrder, OrderEngine.EServiceOrderShippingMethod.StandardGround, Nothing, isReplaceOrder, _
                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                            False, False, Nothing, Nothing)
        ' Paired with UnlockQuote after the final save, or in the handler on error, under the same
        ' user name.
        Dim isLocked As Boolean = False
        quotes.LockQuote(irQuote.QuoteNumber, MyQuickQuoteContainerProperty.QQContainer.Settings.UserName)
        isLocked = True
        ' Set as soon as the quote exists, so the property is already filled if a later step
        ' raises an error.
        m_newQuoteNumber = irQuote.QuoteNumber
        irQuote.Dirty = True
        irQuote.TitanOrderNumber = String.Empty ' Clear the TitanOrderNumber only for the new Quote, because this TitanOrderNumber will have to regenerate at the end.
        irQuote.Project = txtProject.Text
        irQuote.Reference = txtReference.Text
        irQuote.Comments = m_oldQuote.Comments
        irQuote.ConstructionType = m_oldQuote.ConstructionType
        irQuote.Convert = m_oldQuote.Convert
        irQuote.CustomerPO = m_oldQuote.CustomerPO
        irQuote.JobName = m_oldQuote.JobName
        irQuote.Export = m_oldQuote.Export
        irQuote.InUseBy = Nothing
        irQuote.ModifiedDate = Now()
        irQuote.SalesmanName = m_oldQuote.SalesmanName
        irQuote.ShippingMethod = m_oldQuote.ShippingMethod
        irQuote.StoreDeposit = m_oldQuote.StoreDeposit
        irQuote.StoreNumber = m_oldQuote.StoreNumber
        irQuote.SDACode = m_oldQuote.SDACode

        'On Save As, new quote not opening in 'Florida' version because Project Type is not coming as expected depending on quotetype chosen before. So, added the following to assign proper project type before 'Save'(e.g. Florida quote ProjectType = "01").
        '6/19/09 - Assigned the proper project type depending on construction type chosen and ne tax is assigned properly for non-USA quotes
        Dim newQuoteType As String = Convert.ToInt32(irQuote.ConstructionType).ToString()
        ' Values of three or more digits are split. The first digit becomes the BuildingType and
        ' the next two the ConstructionType. For example, 120 gives 1 and 20, and 1234 gives 1 and
        ' 23, so digits after the third are dropped. Values of one or two digits are kept as they
        ' are.
        If newQuoteType.Length > 2 Then
            irQuote.QuoteProject.BuildingType = CType(Integer.Parse(newQuoteType.ToString().Substring(0, 1)), OrderEngine.BuildingTypes)
            irQuote.ConstructionType = CType(Integer.Parse(newQuoteType.ToString().Substring(1, 2)), OrderEngine.ConstructionTypes)
        End If

        ' Must follow the split above, because the nonUSA mapping reads irQuote.ConstructionType.
        Me.SetBuildingTypeAndConstructionType(irQuote, m_oldQuote)

        Dim customer As ICustomer = m_oldQuote.ShipTo
        With irQuote.ShipTo
            .Address = customer.Address
            .City = customer.City
            .Contact = customer.Contact
            .Country = customer.Country
            .Fax = customer.Fax
            .ItemID = customer.ItemID
            .Name = customer.Name
            .Phone = customer.Phone
            .State = customer.State
            .Zip = customer.Zip
            .CellPhone = customer.CellPhone
            .EMailAddress = customer.EMailAddress
        End With
        customer = m_oldQuote.SoldTo
        With irQuote.SoldTo
            .Address = customer.Address
            .City = customer.City
            .Contact = customer.Contact
            .Country = customer.Country
            .Fax = customer.Fax
            .ItemID = customer.ItemID
            .Name = customer.Name
            .Phone = customer.Phone
            .State = customer.State
            .Zip = customer.Zip
            ' EndCustomerID is copied for SoldTo only, not for ShipTo.
            .EndCustomerID = customer.EndCustomerID
            .CellPhone = customer.CellPhone
            .EMailAddress = customer.EMailAddress
        End With

        '2.1.8688.22578 - 6/23/2011 - Adding the charges accounts for the new service type "Replacement". Replacement orders also include payments and charges.
        If isReplaceOrder Then
            'Copying the deposit information for the replacement order as well
            Dim pmt As EltaVex.QuickQuote.Interfaces.OrderEngine.IPayments = m_oldQuote.Payments
            With irQuote.Payments
                .PaymentMethod = pmt.PaymentMethod
                .CardType = pmt.CardType
                .CardLastDigits = pmt.CardLastDigits
                .CardSecurityCode = pmt.CardSecurityCode
                .CardExpiryDate = pmt.CardExpiryDate
                .CardBillingAddress = pmt.CardBillingAddress
                .CardBillingZipcode = pmt.CardBillingZipcode
                .DepositAmount = pmt.DepositAmount
                .Dirty = True
            End With

            Dim temp As EltaVex.QuickQuote.Interfaces.OrderEngine.IAdditionalChargeCollection = m_oldQuote.AdditionalCharges
            Dim acc As EltaVex.QuickQuote.Interfaces.OrderEngine.IAdditionalCharge
            For Each ac As EltaVex.QuickQuote.Interfaces.OrderEngine.IAdditionalCharge In temp
                ' Each charge is marked dirty here, and the whole collection is written once by
                ' Save after the loop.
                acc = irQuote.AdditionalCharges.Add(ac.ChargeCode, ac.Description, ac.UserInput, ac.UnitCharge, ac.AutoCalc, ac.AdditionalCharge)
                acc.Dirty = True
            Next
            irQuote.AdditionalCharges.Save()

            If Not m_oldQuote.QuoteNotes Is Nothing Then
                irQuote.QuoteNotes.Notes = m_oldQuote.QuoteNotes.Notes
            End If
        End If

        Dim newTaxRate As ITaxRate
        For Each taxRate As ITaxRate In m_oldQuote.Taxes
            newTaxRate = irQuote.Taxes.Add(taxRate.Description, taxRate.Rate)
        Next
        irQuote.AccrueTax2ToTax1 = m_oldQuote.AccrueTax2ToTax1

        ' Assigned from CopyRepository rather than from the old quote's repository object itself.
        irQuote.QuoteDiscountRepository = m_oldQuote.QuoteDiscountRepository.CopyRepository()

        For Each qs As IQuoteSettings In m_oldQuote.QuoteSettings
            ' The new quote may already hold settings for a catalog. Those are updated in place so
            ' that each CatalogID appears only once.
            If irQuote.QuoteSettings.Contains(qs.CatalogID) Then
                With irQuote.QuoteSettings(qs.CatalogID)
                    .TemplateItemKey = qs.TemplateItemKey
                    .Entity = qs.Entity
                    .PriceVersion = qs.PriceVersion
                    .PriceLevel = qs.PriceLevel
                    .EPCDBVersion = qs.EPCDBVersion
                    .CustomColourCharge = qs.CustomColourCharge
                    .NetCustomColourCharge = qs.NetCustomColourCharge
                    .CustPricingGrp = qs.CustPricingGrp
                End With
            Else
                irQuote.QuoteSettings.Add(qs.CatalogID, qs.TemplateItemKey, qs.Entity, qs.PriceVersion, qs.PriceLevel, qs.EPCDBVersion, qs.CustomColourCharge, qs.NetCustomColourCharge, qs.CustPricingGrp)
            End If
        Next

        If isServiceOrder Then
            Dim svc As IServiceCase = m_oldQuote.ServiceCase
            Dim newSvc As IServiceCase = irQuote.ServiceCase
            With newSvc
                .Builder = svc.Builder
                .BuilderCellPhone = svc.BuilderCellPhone
                .BuilderEmail = svc.BuilderEmail
                .BuilderPhone = svc.BuilderPhone
                .ContactDayPhone = svc.ContactDayPhone
                .ContactFirstName = svc.ContactFirstName
                .ContactLastName = svc.ContactLastName
                .Installed = svc.Installed
                .OwnerDayPhone = svc.OwnerDayPhone
                .OwnerEmail = svc.OwnerEmail
                .OwnerEvePhone = svc.OwnerEvePhone
                .OwnerFirstName = svc.OwnerFirstName
                .OwnerLastName = svc.OwnerLastName
                .ShipTo = svc.ShipTo
                .StructAddress = svc.StructAddress
                .StructCity = svc.StructCity
                .StructCountry = svc.StructCountry
                .StructLot = svc.StructLot
                .StructPhase = svc.StructPhase
                .StructProject = svc.StructProject
                .StructState = svc.StructState
                .StructZip = svc.StructZip
                .ContactEMailAddress = svc.ContactEMailAddress
                Dim svcs As IProductIncidentCollection = svc.ProductIncidents
                Dim newSvcs As IProductIncident
                For Each pi As IProductIncident In svcs
                    newSvcs = newSvc.ProductIncidents.Add(pi.CatalogID, pi.Entity, pi.LineNumber, pi.OrderNumber, pi.FailureCode, pi.IncidentMethodID, pi.IncidentQuantity, pi.PartID, pi.Location, pi.ProductGroup, pi.InstallationDate, pi.Comments)
                    newSvcs.CatalogID = pi.CatalogID
                    newSvcs.Entity = pi.Entity
                    newSvcs.LineNumber = pi.LineNumber
                    newSvcs.OrderNumber = pi.OrderNumber
                    newSvcs.FailureCode = pi.FailureCode
                    newSvcs.IncidentMethodID = pi.IncidentMethodID
                    newSvcs.IncidentQuantity = pi.IncidentQuantity
                    newSvcs.PartID = pi.PartID
                    newSvcs.Location = pi.Location
                    newSvcs.ProductGroup = pi.ProductGroup
                    newSvcs.InstallationDate = pi.InstallationDate
                    newSvcs.Comments = pi.Comments
                    newSvcs.Dirty = True
                    ' Each incident is saved as it is added, and the collection is flushed once
                    ' after the loop.
                    newSvcs.Save()
                Next
                newSvc.ProductIncidents.Flush()
                newSvc.Dirty = True

            End With
        End If
        ' The quote is saved before its project record and lines are written. The project record
        ' takes its QuoteNumber from this quote.
        irQuote.Save()

        With irQuote.QuoteProject
            .QuoteNumber = irQuote.QuoteNumber
            .ProjectId = m_oldQuote.QuoteProject.ProjectId
            ' Approval status is not carried over. The new quote starts as Undefined.
            .ApprovalStatus = OrderEngine.ApprovalStatusTypes.Undefined
            .NumberOfFloors = m_oldQuote.QuoteProject.NumberOfFloors
            .ASGNumber = m_oldQuote.QuoteProject.ASGNumber
            .ProjectGuid = m_oldQuote.QuoteProject.ProjectGuid
            ' This replaces the BuildingType chosen by SetBuildingTypeAndConstructionType, so that
            ' value only reaches the save above.
            .BuildingType = m_oldQuote.QuoteProject.BuildingType
        End With
        irQuote.QuoteProject.Save()

        ' Keyed by the old line's item id. A duplicate old id would make Add raise an error, which
        ' is caught by the handler.
        m_oldItemIdToNewItemIdMapping = New Dictionary(Of Integer, Integer)

        For Each detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail In m_oldQuote.Details
            Dim newDetail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail = detail.Copy(True, True)
            irQuote.Details.Add(newDetail)
            ' When an order is copied into something that is not an order, net prices are reset to
            ' list prices.
            If m_oldQuote.IsOrder AndAlso irQuote.IsOrder = False Then
                newDetail.BaseNetPrice = detail.BaseListPrice
                newDetail.QtyNetPrice = detail.QtyListPrice
            End If
            newDetail.Save()
            ' Every old id must be in the map before the pass below, because a mull parent can
            ' come after its subline.
            m_oldItemIdToNewItemIdMapping.Add(detail.GetItemId(), newDetail.GetItemId())
            prg.Value += 1
        Next

        ' A second pass is needed because the parent's new id exists only once all lines are
        ' copied. GetMullParentId still gives the old parent id, which is translated through the
        ' map. If the id is missing, the lookup raises KeyNotFoundException.
        For Each newDetail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail In irQuote.Details
            If newDetail.IsMullSubline = True Then
                Dim parentKey As Integer = m_oldItemIdToNewItemIdMapping(newDetail.GetMullParentId)
                Dim parent As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail = irQuote.Details.FindByItemId(parentKey)
                newDetail.SetMullParent(parent)
                newDetail.Dirty = True
                newDetail.Save()
            End If
        Next

        'Build the detail collection to relabel the lines if no manufacturers have been checked and 
        'generate the Titan Order Number if the panel/collection factory has been checked.
        irQuote.Details.Reload()
        ' The custom colour check is skipped for service and replacement orders.
        If isServiceOrder = False AndAlso isReplaceOrder = False Then QuoteFunctions.CustomColourCheck(irQuote)
        irQuote.Details.Flush()

        'Calculate the totals for the quote. 
        irQuote.UpdatePrice()
        ' Placed after UpdatePrice so that the list total is the value saved next.
        If m_oldQuote.IsOrder AndAlso irQuote.IsOrder = False Then
            irQuote.NetTotal = irQuote.ListTotal
        End If

        irQuote.Dirty = True
        irQuote.Save()
        ' This is the extra step counted in the progress Maximum.
        prg.Value += 1
        quotes.UnlockQuote(irQuote.QuoteNumber, MyQuickQuoteContainerProperty.QQContainer.Settings.UserName)
        isLocked = False

        TaskDialog.Show(String.Format(My.Resources.I18nFSaveAs.YourNewQuoteNumberIs_0_, m_newQuoteNumber), MsgBoxStyle.Information, My.Resources.I18nFSaveAs.NewQuoteNumber)

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        ' OK is set only here, after every save has completed.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSaveAs.cmdSave_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        ' On error the form is enabled again and stays open for the user. DialogResult remains
        ' Cancel from the start of the handler.
        If isLocked Then
            isLocked = False
            quotes.UnlockQuote(m_newQuoteNumber, MyQuickQuoteContainerProperty.QQContainer.Settings.UserName)
        End If
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " Cancel "

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorHandler

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FSaveAs.cmdCancel_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#End Region

End Class
