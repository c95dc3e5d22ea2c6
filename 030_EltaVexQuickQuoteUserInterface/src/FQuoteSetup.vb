' Lets the user choose, for each visible catalog offering more than one entity, which entity a
' quote uses, and saves that choice into the quote's settings. InitializeObject must run first: it
' stores the quote, creates the control lists and reports whether any catalog offers a choice.
' ShowDialog then builds one label and one drop-down per qualifying catalog, lays them out in rows
' sized from measured text, and shows the form modally. cmdOK_Click reads each drop-down's catalog
' back from its Tag, writes the selection into the quote settings, refreshes pricing where the
' entity changed, saves and closes.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Friend Class FQuoteSetup

#Region " Private Fields "
    ''' <summary>
    ''' Quote whose settings supply the default selections and receive the chosen entities.
    ''' </summary>
    Private mrQuote As Interfaces.OrderEngine.IQuote
    ''' <summary>
    ''' Parallel with mrLabels: the label at index i captions the drop-down at index i, and the
    ''' layout loop depends on that pairing.
    ''' </summary>
    Private mrComboBoxes As List(Of ComboBox)
    Private mrLabels As List(Of Label)
#End Region

    'Support for passing initialization/one-time parameters
    Public Function InitializeObject(ByVal irQuote As Interfaces.OrderEngine.IQuote) As Boolean
        On Error GoTo ErrorHandler
        mrQuote = irQuote
        mrComboBoxes = New List(Of ComboBox)
        mrLabels = New List(Of Label)
        Dim llChoicesExist As Boolean = False
        ' Catalogs are filtered by the quote's service-case and replacement-order flags, the same
        ' query ShowDialog uses.
        For Each lrCatalog As Interfaces.CatalogManager.ICatalog In QQContainer.CatalogManager.GetCatalogsByQuoteType(mrQuote.IsServiceCase, mrQuote.IsReplacementOrder)
            ' A catalog with one entity or fewer has nothing to choose, so it does not count.
            If lrCatalog.Visible AndAlso lrCatalog.Entities.Count > 1 Then
                llChoicesExist = True
                'Ok, this catalog has options.  We need to show the form
                Exit For
            End If
        Next lrCatalog
        Return llChoicesExist
ErrorHandler:
        ' If ErrMustStop returns true, Resume retries the failing statement; otherwise the error
        ' is reported to ErrorIn with the method name and its argument.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteSetup.InitializeObject(irQuote)", irQuote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As System.Windows.Forms.DialogResult
        On Error GoTo ErrorHandler
        Dim llMinWidth As Integer = 0
        Dim llHorizontalSpace As Integer
        Dim llWidth As Integer = 0
        Dim llMaxWidth As Integer = 0
        Dim llLeftBase As Integer = 0
        Dim lrLabel As Label
        Dim lrComboBox As ComboBox
        Dim lnHeight As Integer

        Dim lrItem As Interfaces.CatalogManager.IEntity
        Dim lsDefault As String = String.Empty
        Dim lnIndex As Integer
        Dim lnItemIndex As Integer
        Dim lnDefault As Integer
        Dim lrLicense As ILicense
        lrLicense = QQContainer.CatalogManager.License
        Using lrGraphics As System.Drawing.Graphics = CreateGraphics()
            For Each lrCatalog As Interfaces.CatalogManager.ICatalog In QQContainer.CatalogManager.GetCatalogsByQuoteType(mrQuote.IsServiceCase, mrQuote.IsReplacementOrder)
                ' Besides the visibility and entity-count tests, catalogs for which the license
                ' returns a non-empty supplier for the catalog's company ID get no row.
                If lrCatalog.Visible AndAlso lrCatalog.Entities.Count > 1 AndAlso String.IsNullOrEmpty(lrLicense.Supplier(lrCatalog.CatalogConfig.CompanyEPCID)) Then
                    lrLabel = New Label
                    With lrLabel
                        ' Doubling the ampersand makes the label show it literally instead of
                        ' treating it as a mnemonic marker.
                        .Text = Replace(lrCatalog.CatalogConfig.CatalogName, "&", "&&")
                        .Visible = True
                        .Font = Font
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                    End With
                    llWidth = lrGraphics.MeasureString(lrLabel.Text, lrLabel.Font).ToSize.Width
                    ' llLeftBase ends up as the width of the widest catalog name, which sets the
                    ' label column.
                    If llWidth > llLeftBase Then llLeftBase = llWidth
                    lsDefault = String.Empty
                    ' The default is the entity saved in the quote's settings for this catalog,
                    ' falling back to the catalog's own default entity.
                    If mrQuote.QuoteSettings.Contains(lrCatalog.CatalogConfig.CatalogID) Then lsDefault = mrQuote.QuoteSettings(lrCatalog.CatalogConfig.CatalogID).Entity
                    If String.IsNullOrEmpty(lsDefault) Then lsDefault = lrCatalog.CatalogSettings.Entity
                    ' It stays -1 if no item matches, which leaves the drop-down with no
                    ' selection.
                    lnItemIndex = -1
                    lrComboBox = New ComboBox
                    With lrComboBox
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        .Tag = lrCatalog
                        .Visible = True
                        .Font = Font
                        With .Items
                            For Each lrItem In lrCatalog.Entities
                                ' Disabled entities are skipped, so item positions in the
                                ' drop-down need not match positions in Entities.
                                If lrItem.IsEnabled Then
                                    Dim lrEntityInfo As New MyEntityListInfo(lrItem)
                                    llWidth = lrGraphics.MeasureString(lrEntityInfo.ToString, lrComboBox.Font).ToSize.Width
                                    If llWidth > llMaxWidth Then llMaxWidth = llWidth
                                    lnIndex = .Add(lrEntityInfo)
                                    ' The default may match either the description or the entity
                                    ' ID, ignoring case; a later match overwrites an earlier one.
                                    If StrComp(lrItem.Description, lsDefault, CompareMethod.Text) = 0 Then
                                        lnItemIndex = lnIndex
                                    ElseIf StrComp(lrItem.EntityID, lsDefault, CompareMethod.Text) = 0 Then
                                        lnItemIndex = lnIndex
                                    End If
                                End If
                            Next lrItem
                        End With
                        ' When only one enabled entity was added, the drop-down is shown but
                        ' cannot be changed.
                        .Enabled = (.Items.Count > 1)
                        .SelectedIndex = lnItemIndex
                        .Tag = lrCatalog
                    End With
                    mrComboBoxes.Add(lrComboBox)
                    Me.Controls.Add(lrComboBox)
                    mrLabels.Add(lrLabel)
                    Me.Controls.Add(lrLabel)
                End If
            Next lrCatalog
            ' With no qualifying catalog, the form is never shown and OK is returned directly.
            If mrComboBoxes.Count = 0 Then
                Return DialogResult.OK
            End If
            ' Minimum column widths are 120 and 160, each with 5 added. Example: a widest label of
            ' 90 and a widest item of 200 give 125 and 205, so the horizontal space is 125 + 205 +
            ' 24 = 354.
            If llLeftBase < 120 Then llLeftBase = 120
            If llMaxWidth < 160 Then llMaxWidth = 160
            llLeftBase += 5 ' Catalog side columns.
            llMaxWidth += 5
            llHorizontalSpace = llLeftBase + llMaxWidth + 24 ' 12 on left of controls and 12 to the right of the comboboxes
            With lblSupplier
                .Top = 9
                .Left = 12
                .Width = llLeftBase + llMaxWidth
                ' Measuring against the fixed width returns the wrapped height, so a long supplier
                ' text grows downward instead of widening the form.
                .Height = lrGraphics.MeasureString(.Text, .Font, .Width).ToSize.Height
            End With
            With lblCatalogHeader
                .Top = lblSupplier.Bottom + 6
                .Left = 12
            End With
            With lblSupplierHeader
                .Top = lblCatalogHeader.Top
                .Left = llLeftBase + 12
            End With
            With _linSuppliers_0
                .Left = 12
                .Top = lblCatalogHeader.Bottom
                .Width = llLeftBase + llMaxWidth
            End With
            With _linSuppliers_1
                .Left = 12
                .Top = _linSuppliers_0.Bottom
                .Width = llLeftBase + llMaxWidth
            End With
            ' The first row starts 6 below the second divider line.
            lnHeight = _linSuppliers_1.Bottom + 6
            For llLoop As Integer = 0 To mrComboBoxes.Count - 1
                lrLabel = mrLabels(llLoop)
                With lrLabel
                    .Left = 12
                    .Top = lnHeight
                    .Width = llLeftBase
                    .Height = 20
                End With
                lrComboBox = mrComboBoxes(llLoop)
                With lrComboBox
                    .Left = 12 + llLeftBase
                    .Top = lnHeight
                    .Width = llMaxWidth
                    .Height = 20
                End With
                ' Each row is 20 high with a 6 gap, giving a 26 step.
                lnHeight += 26
            Next llLoop
            With cmdOK
                .Top = lnHeight
                ' The OK button is right-aligned with a 12 margin and sits below the last row; its
                ' height plus 9 completes the client height.
                .Left = llHorizontalSpace - 12 - .Width
                lnHeight += .Height + 9
            End With

            SetClientSizeCore(llHorizontalSpace, lnHeight)
        End Using
        ' A missing owner uses the parameterless overload of the base ShowDialog.
        If owner Is Nothing Then Return MyBase.ShowDialog() Else Return MyBase.ShowDialog(owner)
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteSetup.ShowDialog(owner)", owner, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler
        Dim lrCatalog As Interfaces.CatalogManager.ICatalog
        Dim lrEntity As Interfaces.CatalogManager.IEntity
        Dim lgID As Guid
        Dim llChanged As Boolean
        Dim lrPriceVersion As Interfaces.CatalogManager.IPriceVersion
        For Each lrComboBox As ComboBox In mrComboBoxes
            ' The Tag was set to the catalog in ShowDialog, so the cast recovers which settings
            ' entry this row edits.
            lrCatalog = DirectCast(lrComboBox.Tag, Interfaces.CatalogManager.ICatalog)
            lgID = lrCatalog.CatalogConfig.CatalogID
            ' A row with no selection leaves its settings untouched.
            If lrComboBox.SelectedItem IsNot Nothing Then
                lrEntity = DirectCast(lrComboBox.SelectedItem, FQuoteSetup.MyEntityListInfo).Entity
                ' Item is read directly, so an entry for every listed catalog ID is expected here.
                Dim lrSettings As Interfaces.OrderEngine.IQuoteSettings = mrQuote.QuoteSettings.Item(lgID)
                ' The comparison is ordinal, while default matching ignored case, so an ID that
                ' differs only in case counts as a change and triggers repricing.
                llChanged = (Not String.Equals(lrSettings.Entity, lrEntity.EntityID, StringComparison.Ordinal))
                lrSettings.Entity = lrEntity.EntityID
                If llChanged Then
                    ' After a change, the current price version for the new entity and the quote's
                    ' customer number supplies both the version code and the customer pricing
                    ' group.
                    lrPriceVersion = lrCatalog.GetCurrentPriceVersionByCustomerNumber(lrSettings.Entity, ConfigurationFunctions.GetCustomerNumber(mrQuote))
                    lrSettings.PriceVersion = lrPriceVersion.VersionCode
                    lrSettings.CustPricingGrp = lrPriceVersion.CustPricingGrp
                End If
            End If
        Next lrComboBox
        ' Settings are saved once after all rows are processed, even when nothing changed.
        mrQuote.QuoteSettings.Save()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuoteSetup.cmdOK_Click", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Wraps an entity so the drop-down displays its Description through ToString while keeping the
    ''' entity for cmdOK_Click.
    ''' </summary>
    Private NotInheritable Class MyEntityListInfo
        Private m_entity As Interfaces.CatalogManager.IEntity
        Public Sub New(ByVal entity As Interfaces.CatalogManager.IEntity)
            m_entity = entity
        End Sub
        Public ReadOnly Property Entity() As Interfaces.CatalogManager.IEntity
            Get
                Return m_entity
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return m_entity.Description
        End Function
    End Class


End Class
