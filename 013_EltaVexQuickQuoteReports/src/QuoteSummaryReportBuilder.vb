' Builds a quote summary report whose parameters carry the company, sold-to, ship-to and quote
' header text, and whose one table lists, for each visible catalog the quote uses, every attribute
' name with the values found across the quote's line items. InitializeDataSource runs the steps in
' a fixed order. It stores the quote and creates every parameter with an empty value. ReportStart
' then fills those values and rebuilds the line-item dictionary, FetchData reads that dictionary
' to add table rows, and the table is bound to m_dataSource. m_lineItems is the state shared by
' ReportStart, FetchData and GetAdditionalAttributeValues, and SetPaperSize picks the Letter or A4
' layout.
Imports System.Collections.Specialized
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Reports.My.Resources

Public Class QuoteSummaryReportBuilder
	Inherits ReportBuilder

	Private Const ReportPathLetter As String = "rptQuoteSummary.rdlc"
	Private Const ReportPathA4 As String = "rptQuoteSummaryA4.rdlc"

	''' <summary>
	''' Name given to m_dataSource when the table is bound at the end of InitializeDataSource.
	''' </summary>
	Private Const DataSourceName As String = "ReportsDataset_tblQuoteSummary"
	Private Const DataSourceTableName As String = "tblQuoteSummary"

	''' <summary>
	''' Each member is a slot in m_params, numbered 0 to 38. The constructor sizes the array with
	''' ReDim m_params(38), which gives 39 slots, so adding a member here means raising that bound
	''' too.
	''' </summary>
	Private Enum ParamIndexes
		CompName				' 0
		CompAddress
		CompName2			' 2
		CompAddress2
		QuoteBy				  ' 4
		SoldToName
		SoldToAddress
		SoldToCityStZip	 ' 7
		SoldToPhone
		SoldToFax				' 9
		SoldToCell
		PoNo						' 11
		QuoteNo
		ShipToName
		ShipToAddress		  ' 14
		ShipToCityStZip
		ShipToPhone
		ShipToCell			 ' 17
		ProjName
		Reference				' 19
		lblBuildVersion
		lblDateTime
		Contact						' 22
		Comments
		lblQuoteBy				 ' 24
		lblSoldTo
		lblPhone
		lblCell
		lblFax						' 28
		lblPoNo
		lblContact
		lblComments
		lblQuoteNo
		lblShipTo
		lblProjName
		lblReference
		imgCompLogo
		imgCustLogo
		lblOf
	End Enum

	Private m_dataSet As ReportsDataset
	Private m_quote As IQuote
	''' <summary>
	''' Filled only by ReportStart, one entry per quote detail it converts. FetchData and
	''' GetAdditionalAttributeValues both read it afterwards.
	''' </summary>
	Private m_lineItems As New Dictionary(Of IDetail, Interfaces.Attributer.ILineItem)
	''' <summary>
	''' Read once, when the instance is created, so later catalog changes are not seen by this
	''' builder.
	''' </summary>
	Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = QQContainer.CatalogManager

	Sub New()
		On Error GoTo hell

		m_dataSet = New ReportsDataset

		m_dataSet.Tables(DataSourceTableName).Clear()
		' Sizes m_params to exactly the ParamIndexes range. SetupReportParameters writes every
		' slot from 0 to 38.
		ReDim m_params(38)
		m_report.EnableExternalImages = True
		Exit Sub
hell:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("QuoteSummaryReportBuilder.New", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	Public Sub InitializeDataSource(ByVal quote As IQuote, ByVal eltaVexLogo As Image)
		On Error GoTo hell

		Dim configuration As IConfiguration = QQContainer.Configuration

		m_report.DisplayName = String.Format("{0} {1} - {2}", configuration.CompanyShortName, configuration.ProductName, I18nRptQuoteSummary.SummaryCheckingReport)

		configuration = Nothing

		' Must be set before SetupReportParameters, because that method reads m_quote.QuoteNumber
		' for the date-time label.
		m_quote = quote

		SetupReportParameters()
		' ReportStart has to run before FetchData, since FetchData copies m_lineItems, which
		' ReportStart clears and refills.
		ReportStart(eltaVexLogo)
		FetchData()

		m_dataSource.Name = DataSourceName
		m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)
		Exit Sub
hell:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("QuoteSummaryReportBuilder.InitializeDataSource(quote,eltaVexLogo)", New Object() {quote, eltaVexLogo}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Gives every parameter one initial value, mostly String.Empty, so that ReportStart can
	''' overwrite Values(0) without the index being out of range.
	''' </summary>
	Private Sub SetupReportParameters()

		m_params(ParamIndexes.CompName) = New Microsoft.Reporting.WinForms.ReportParameter("CompName", String.Empty)
		m_params(ParamIndexes.CompAddress) = New Microsoft.Reporting.WinForms.ReportParameter("CompAddress", String.Empty)
		m_params(ParamIndexes.CompName2) = New Microsoft.Reporting.WinForms.ReportParameter("CompName2", String.Empty)
		m_params(ParamIndexes.CompAddress2) = New Microsoft.Reporting.WinForms.ReportParameter("CompAddress2", String.Empty)

		m_params(ParamIndexes.QuoteBy) = New Microsoft.Reporting.WinForms.ReportParameter("QuoteBy", String.Empty)

		m_params(ParamIndexes.SoldToName) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToName", String.Empty)
		m_params(ParamIndexes.SoldToAddress) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToAddress", String.Empty)
		m_params(ParamIndexes.SoldToCityStZip) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToCityStZip", String.Empty)
		m_params(ParamIndexes.SoldToPhone) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToPhone", String.Empty)
		m_params(ParamIndexes.SoldToFax) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToFax", String.Empty)
		m_params(ParamIndexes.SoldToCell) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToCell", String.Empty)

		m_params(ParamIndexes.PoNo) = New Microsoft.Reporting.WinForms.ReportParameter("PoNo", String.Empty)

		m_params(ParamIndexes.QuoteNo) = New Microsoft.Reporting.WinForms.ReportParameter("QuoteNo", String.Empty)

		m_params(ParamIndexes.ShipToName) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToName", String.Empty)
		m_params(ParamIndexes.ShipToAddress) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToAddress", String.Empty)
		m_params(ParamIndexes.ShipToCityStZip) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToCityStZip", String.Empty)
		m_params(ParamIndexes.ShipToPhone) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToPhone", String.Empty)
		m_params(ParamIndexes.ShipToCell) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToCell", String.Empty)

		m_params(ParamIndexes.ProjName) = New Microsoft.Reporting.WinForms.ReportParameter("ProjName", String.Empty)
		m_params(ParamIndexes.Reference) = New Microsoft.Reporting.WinForms.ReportParameter("Reference", String.Empty)

		m_params(ParamIndexes.lblBuildVersion) = New Microsoft.Reporting.WinForms.ReportParameter("lblBuildVersion", "QQ-" & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Revision.ToString & "." & My.Application.Info.Version.Build.ToString)
		m_params(ParamIndexes.lblDateTime) = New Microsoft.Reporting.WinForms.ReportParameter("lblDateTime", m_quote.QuoteNumber & " - " & Now.ToShortDateString & " - " & Now.ToShortTimeString)

		m_params(ParamIndexes.Comments) = New Microsoft.Reporting.WinForms.ReportParameter("Comments", String.Empty)
		m_params(ParamIndexes.Contact) = New Microsoft.Reporting.WinForms.ReportParameter("Contact", String.Empty)

		m_params(ParamIndexes.lblQuoteBy) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteBy", "QUOTE BY:")
		m_params(ParamIndexes.lblSoldTo) = New Microsoft.Reporting.WinForms.ReportParameter("lblSoldTo", I18nRptQuoteSummary.SoldTo)
		m_params(ParamIndexes.lblPhone) = New Microsoft.Reporting.WinForms.ReportParameter("lblPhone", I18nRptQuoteSummary.Phone)
		m_params(ParamIndexes.lblCell) = New Microsoft.Reporting.WinForms.ReportParameter("lblCell", I18nRptQuoteSummary.CellNo)
		m_params(ParamIndexes.lblContact) = New Microsoft.Reporting.WinForms.ReportParameter("lblContact", I18nRptQuoteSummary.Contact)
		m_params(ParamIndexes.lblComments) = New Microsoft.Reporting.WinForms.ReportParameter("lblComments", I18nRptQuoteSummary.Comments)

		m_params(ParamIndexes.lblFax) = New Microsoft.Reporting.WinForms.ReportParameter("lblFax", "Fax")
		m_params(ParamIndexes.lblPoNo) = New Microsoft.Reporting.WinForms.ReportParameter("lblPoNo", I18nRptQuoteSummary.PoNo)
		m_params(ParamIndexes.lblQuoteNo) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteNo", "QUOTE #:")
		m_params(ParamIndexes.lblShipTo) = New Microsoft.Reporting.WinForms.ReportParameter("lblShipTo", I18nRptQuoteSummary.ShipTo)

		m_params(ParamIndexes.lblProjName) = New Microsoft.Reporting.WinForms.ReportParameter("lblProjName", I18nRptQuoteSummary.ProjectName)
		m_params(ParamIndexes.lblReference) = New Microsoft.Reporting.WinForms.ReportParameter("lblReference", I18nRptQuoteSummary.Reference)

		m_params(ParamIndexes.imgCompLogo) = New Microsoft.Reporting.WinForms.ReportParameter("imgCompLogo", String.Empty)
		m_params(ParamIndexes.imgCustLogo) = New Microsoft.Reporting.WinForms.ReportParameter("imgCustLogo", String.Empty)

		m_params(ParamIndexes.lblOf) = New Microsoft.Reporting.WinForms.ReportParameter("lblOf", I18nRptQuoteSummary.PageOf)

	End Sub

	''' <summary>
	''' Catch and Throw hand any exception back to InitializeDataSource, whose On Error handler then
	''' deals with it.
	''' </summary>
	Private Sub FetchData()

		Try
			Dim v As String = String.Empty, n As Integer = 0, c As Integer = 0
			Dim attrName As String = String.Empty

			Dim additionalAttributeList As String = String.Empty

			Dim massChange As Interfaces.Attributer.IMassChange = QQContainer.Attributer.GetMassChangeDriver()

			massChange.CallerIsSummaryCheckingReport = True
			' Snapshot of the line items that ReportStart built. Each catalog below filters it by
			' CatalogID.
			Dim allQuoteLineItems As New List(Of Interfaces.Attributer.ILineItem)(m_lineItems.Values)
			'Get a count of all of these attr names per catalog
			For Each catalog As Interfaces.CatalogManager.ICatalog In m_catalogManager.Catalogs
				If catalog.Visible Then

					Dim lineItems As New List(Of Interfaces.Attributer.ILineItem)(allQuoteLineItems.Where(Function(item) item.ProductCatalog.CatalogConfig.CatalogID = catalog.CatalogConfig.CatalogID))

					' Only looks for the first detail that belongs to this catalog. After one is
					' found, the rows are added and Exit For stops the loop. So each visible
					' catalog gives rows at most once, and a catalog with no detail in the quote
					' gives none.
					For Each detail As IDetail In m_quote.Details
						If detail.CatalogID = catalog.CatalogConfig.CatalogID Then
							'
							' Get the attributes
							massChange.ClearResults(lineItems)

							Dim attrsNotFound As New StringCollection
							' Collects the non-empty descriptions of attributes the mass-change
							' driver reports as changeable for this catalog's line items.
							For Each attrDesc As Interfaces.Attributer.IMassChangeAttributeDescription In massChange.GetAttributesThatCanChange(catalog, lineItems)
								attrName = attrDesc.AttributeDescription
								If Not String.IsNullOrEmpty(attrName) Then
									attrsNotFound.Add(attrName)
								End If
							Next
							'
							' End of Getting the attr names

							' Collecting the additional attribute values
							Dim attrsAlready As New StringDictionary
							additionalAttributeList = catalog.SpecialRules.GetSummaryReportAdditionalAttributeList()

							If Not String.IsNullOrEmpty(additionalAttributeList) Then
								' The comma-separated names go into attrsAlready, which later
								' sends them to GetAdditionalAttributeValues. StringDictionary
								' keys compare case-insensitively and Add rejects an existing key,
								' so the list must not repeat a name, even in a different case.
								For Each v In additionalAttributeList.Split(","c)
									attrsAlready.Add(v, v)
								Next
								attrsNotFound.AddRange(additionalAttributeList.Split(","c))
							End If

							If attrsNotFound.Count > 0 Then
								For i = 0 To attrsNotFound.Count - 1
									v = attrsNotFound.Item(i)
									Dim attrValue As String = String.Empty
									' A changeable attribute takes its values from the mass-change
									' driver. A name from the additional list is read straight off
									' the line items instead.
									If Not attrsAlready.ContainsKey(v) Then
										Dim attr As Interfaces.Attributer.IMassChangeAttributeDescription = massChange.GetAttributeToChange(catalog, lineItems, v)
										Dim values As List(Of String) = massChange.GetFromValues(lineItems, attr)

										Dim prev As String = String.Empty

										Dim sb As New System.Text.StringBuilder()

										' Skips the localized "Any" value and drops a value only
										' when it equals the one just before it, ignoring case.
										' For example, Red, red, Any, Blue, Red gives
										' "Red;Blue;Red". Only adjacent repeats are removed.
										For Each value As String In values
											If Not String.Equals(value, I18nRptQuoteSummary.[Any], StringComparison.OrdinalIgnoreCase) Then
												If sb.Length = 0 Then
													sb.Append(value)
												ElseIf Not String.Equals(prev, value, StringComparison.OrdinalIgnoreCase) Then
													sb.Append(";"c).Append(value)
												End If
												prev = value
											End If
										Next

										attrValue = sb.ToString()
										sb = Nothing
									Else
										attrValue = Me.GetAdditionalAttributeValues(catalog, v)
									End If

									' Makes sure the AttrValue column gets an empty string rather
									' than Nothing. This covers GetAdditionalAttributeValues if
									' its error handler returns without raising.
									If String.IsNullOrEmpty(attrValue) Then
										attrValue = String.Empty
									End If

									' One row per attribute name, including names whose value
									' turned out empty.
									Dim rowRpt As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow

									rowRpt.Item("CatalogName") = catalog.CatalogConfig.CatalogName
									rowRpt.Item("AttrName") = v
									rowRpt.Item("AttrValue") = attrValue

									m_dataSet.Tables(DataSourceTableName).Rows.Add(rowRpt)

								Next

							End If

							Exit For
						End If
					Next

				End If
			Next
		Catch ex As Exception
			Throw
		End Try

	End Sub

	Private Sub ReportStart(ByVal eltaVexLogo As Image)
		Dim settings As ISettings = QQContainer.Settings

		On Error GoTo hell
		' Logo
		Dim LogoImageFilePath As String = QQContainer.Configuration.ApplicationTempFolder & "\eltavexLogo.bmp"
		eltaVexLogo.Save(LogoImageFilePath)

		m_params(ParamIndexes.imgCompLogo).Values(0) = "file://" & LogoImageFilePath

		' Company Name and Address
		If String.IsNullOrEmpty(settings.LogoFilePath) OrElse Not IO.File.Exists(settings.LogoFilePath) Then
			m_params(ParamIndexes.CompName).Values(0) = settings.Company
			m_params(ParamIndexes.CompAddress).Values(0) = ReplaceNothingWithEmpty(settings.Address)
		Else
			m_params(ParamIndexes.imgCustLogo).Values(0) = "file://" & settings.LogoFilePath
			If Not String.IsNullOrEmpty(settings.Company) Then m_params(ParamIndexes.CompName2).Values(0) = settings.Company
			If Not String.IsNullOrEmpty(settings.Address) Then m_params(ParamIndexes.CompAddress2).Values(0) = settings.Address
		End If

		Dim _QE As String = String.Empty

		' Builds the document-type word: the localized ORDER for a replacement order, otherwise
		' the status description with the exported and imported words removed. Either way it is
		' upper-cased below.
		If m_quote.IsReplacementOrder Then
			_QE = I18nRptQuoteSummary.ORDER
		Else
			_QE = Replace(m_quote.StatusDescription, I18nRptQuoteSummary.Exported, "")
			_QE = Replace(_QE, I18nRptQuoteSummary.Imported, "")
		End If

		_QE = UCase(_QE)
		m_params(ParamIndexes.QuoteNo).Values(0) = _QE & " #:"

		' Created By
		m_params(ParamIndexes.QuoteBy).Values(0) = String.Format("{0} {1}", _QE, I18nRptQuoteSummary.BY)

		' Rebuilt from scratch on every call, so running InitializeDataSource again does not add
		' the same details twice.
		m_lineItems.Clear()

		Dim customerID As String = UIManager.QuoteFunctions.GetCustomerID(m_quote)
		Dim zipCode As String = m_quote.GetEnergyStarZipCode()

		'Common line items
		For Each detail As IDetail In m_quote.Details
			' ignore Detail we got it from QuoteLevelRules because it is stored in QuoteLevelRulesProduct
			If detail.ItemType = "Z" OrElse detail.IsMullSubline Then

			Else
				' Adds the converted detail to m_lineItems, keyed by detail, for FetchData to use.
				UIManager.QuoteFunctions.CreateLineItemFromDetail(m_quote, m_lineItems, detail)
			End If
		Next

		m_params(ParamIndexes.QuoteBy).Values(0) = m_quote.SalesmanName

		m_params(ParamIndexes.QuoteNo).Values(0) = m_quote.QuoteNumber

		' Uppercased ORDER for a replacement order, else status text with the exported and
		' imported words removed. It is used for the QUOTE BY and number labels.
		Dim _QE1 As String = _QE
		m_params(ParamIndexes.lblQuoteBy).Values(0) = _QE1 & I18nRptQuoteSummary.BY
		m_params(ParamIndexes.lblQuoteNo).Values(0) = _QE1 & " #:"

		' Sold To
		With m_quote.SoldTo
			' Each non-empty field is given a trailing ", ", and an empty field becomes
			' String.Empty.
			m_params(ParamIndexes.SoldToName).Values(0) = IfElse(Not String.IsNullOrEmpty(.Name), .Name & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.Contact).Values(0) = IfElse(Not String.IsNullOrEmpty(.Contact), .Contact & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.SoldToAddress).Values(0) = IfElse(Not String.IsNullOrEmpty(.Address), .Address & ", ", String.Empty)	'NO I18N
			' City gets ", " and State gets a space, and a State of "--" counts as missing. For
			' example, Austin, TX and 78701 give "Austin, TX 78701"; with State "--" the result is
			' "Austin, 78701"; with no city or state it is just the zip.
			m_params(ParamIndexes.SoldToCityStZip).Values(0) = IfElse(Not String.IsNullOrEmpty(.City), .City & ", ", String.Empty) & IfElse(Not String.IsNullOrEmpty(.State) AndAlso .State <> "--", .State & " ", String.Empty) & .Zip	'NO I18N
			m_params(ParamIndexes.SoldToPhone).Values(0) = IfElse(Not String.IsNullOrEmpty(.Phone), .Phone & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.SoldToFax).Values(0) = IfElse(Not String.IsNullOrEmpty(.Fax), .Fax & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.SoldToCell).Values(0) = IfElse(Not String.IsNullOrEmpty(.CellPhone), .CellPhone & ", ", String.Empty)	'NO I18N
		End With

		' Ship To
		With m_quote.ShipTo
			m_params(ParamIndexes.ShipToName).Values(0) = IfElse(Not String.IsNullOrEmpty(.Name), .Name & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.ShipToAddress).Values(0) = IfElse(Not String.IsNullOrEmpty(.Address), .Address & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.ShipToCityStZip).Values(0) = IfElse(Not String.IsNullOrEmpty(.City), .City & ", ", String.Empty) & IfElse(Not String.IsNullOrEmpty(.State) AndAlso .State <> "--", .State & " ", String.Empty) & .Zip	'NO I18N
			m_params(ParamIndexes.ShipToPhone).Values(0) = IfElse(Not String.IsNullOrEmpty(.Phone), .Phone & ", ", String.Empty)	'NO I18N
			m_params(ParamIndexes.ShipToCell).Values(0) = IfElse(Not String.IsNullOrEmpty(.CellPhone), .CellPhone & ", ", String.Empty)	 'NO I18N
		End With

		' PO No
		m_params(ParamIndexes.PoNo).Values(0) = m_quote.CustomerPO

		' Prj Name
		m_params(ParamIndexes.ProjName).Values(0) = m_quote.Project

		' Reference
		m_params(ParamIndexes.Reference).Values(0) = m_quote.Reference

		' Comments
		m_params(ParamIndexes.Comments).Values(0) = IfElse(Not String.IsNullOrEmpty(m_quote.Comments), m_quote.Comments & ", ", String.Empty)	'NO I18N
		Exit Sub
hell:
		' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
		' error is passed to ErrorIn along with the logo.
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("QuoteSummaryReportBuilder.ReportStart(eltaVexLogo)", eltaVexLogo, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Gets the flattened, delimited attribute value list.
	''' </summary>
	''' <param name="catalog">Catalog that we're looking at.</param>
	''' <param name="attrName">Name of the attribute.</param>
	''' <returns>The delimited attribute value list.</returns>
	''' <remarks>Used when we add fabric types</remarks>
	Private Function GetAdditionalAttributeValues(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal attrName As String) As String
		On Error GoTo hell

		Dim attrsAlready As New StringDictionary
		Dim catId As Guid = catalog.CatalogConfig.CatalogID
		' Only line items from this catalog are read. An attribute counts only when it is present
		' in MIDEVIOAttributes and visible.
		For Each line As Interfaces.Attributer.ILineItem In m_lineItems.Values
			If line.ProductCatalog.CatalogConfig.CatalogID = catId Then
				Dim lineAttr As Interfaces.Attributer.IAttribute = line.MIDEVIOAttributes.Item(attrName)
				If lineAttr IsNot Nothing AndAlso lineAttr.IsVisible Then
					Dim attrValue As String = lineAttr.Value
					' Removes duplicate values case-insensitively, keeping the first casing seen.
					' A StringDictionary does not keep insertion order, so the joined result is
					' not in line-item order.
					If Not attrsAlready.ContainsKey(attrValue) Then
						attrsAlready.Add(attrValue, attrValue)
					End If
				End If
			End If
		Next
		Dim previous As String = String.Empty
		Dim s As String = String.Empty

		Dim sb As New System.Text.StringBuilder()

		' Joins the distinct values with ";". For example, values Oak, oak and Pine give two
		' entries, such as "Oak;Pine", in whatever order the dictionary returns them.
		For Each value As String In attrsAlready.Values
			If sb.Length = 0 Then
				sb.Append(value)
			ElseIf Not String.Equals(previous, value, StringComparison.OrdinalIgnoreCase) Then
				sb.Append(";"c).Append(value)
			End If
			previous = value
		Next

		s = sb.ToString()
		sb = Nothing

		Return s
hell:
		' If this handler returns rather than raising, the function yields Nothing, and FetchData
		' turns that into an empty string.
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("QuoteSummaryReportBuilder.GetAdditionalAttributeValues(catalog,attrName)", New Object() {catalog, attrName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)
		' A4 paper gets the A4 layout, and every other paper kind falls back to the Letter layout.
		Select Case PK
			Case Drawing.Printing.PaperKind.A4
				SetReportPath(ReportPathA4)
			Case Else
				SetReportPath(ReportPathLetter)
		End Select
	End Sub

End Class
