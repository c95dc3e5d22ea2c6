' Decides whether an Access quotes database needs an update and supplies the key and index repair
' steps for it. CheckForUpdates reads the stored version through GetDbVersion and combines it with
' KeysAreMissing and IndexesAreMissing. It then checks the connection's update permission and the
' list of computers using the database. It returns through ByRef arguments whether an update is
' needed, whether it can run, a user message and a step count. CheckIndexes, CheckForeignKeys and
' CheckPrimaryKeys pass fixed lists to the base class's CreateIndex and CreateForeignKey; each
' raises one status message and one progress increment. All of them work through the base class's
' m_conn and m_jwConn connections.
Imports System.Data.OleDb
Imports System.Text
Imports EltaVex.QuickQuote

''' <summary>
''' Handles updating Quick Quote Access databases up to the latest version.
''' </summary>
Partial Friend Class AccessQuoteDatabaseUpdater
	Inherits AccessDatabaseUpdaterBase

	Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

	Public Sub New(ByVal quoteConn As QuickQuote.Interfaces.OrderEngine.IJwDbConnection)
		MyBase.New(quoteConn)
	End Sub

	''' <summary>
	''' The outputs are reset first, so a caught exception leaves whatever values were assigned
	''' before it failed. For example, updateRequired can already be True with canUpdate still True
	''' and updateSteps still 0.
	''' </summary>
	Public Sub CheckForUpdates(ByRef updateRequired As Boolean, ByRef updateMessage As String, ByRef canUpdate As Boolean, ByRef updateSteps As Integer)
		updateRequired = False
		updateMessage = String.Empty
		canUpdate = True
		updateSteps = 0

		Try
			Dim databaseVersion As Double = GetDbVersion()
			Dim missingKeys = KeysAreMissing()
			Dim missingIndexes = IndexesAreMissing()

			' The empty branch is deliberate. Missing keys or indexes fall through to the update
			' path even when the version is current. Only a current version with nothing missing
			' jumps to the exit, keeping the defaults: no update required and canUpdate True.
			If missingKeys OrElse missingIndexes Then
			ElseIf databaseVersion >= LATEST_DB_VERSION Then
				GoTo CheckForUpdatesExit
			End If

			updateRequired = True

			' If the connection reports it cannot update, the user gets a manual-update message
			' and the in-use and step-count checks below are skipped.
			If canUpdate AndAlso Not m_jwConn.CanUpdate Then
				canUpdate = False
				updateMessage = My.Resources.I18nModDBUpdater.TheDatabaseNeedsToBeUpdatedManually
			End If

			If canUpdate Then
				Dim conList = m_jwConn.DBConnectionList()

				' Any count above one blocks the update. The message lists every entry from
				' DBConnectionList, one per line.
				If conList.Length > 1 Then
					canUpdate = False
					updateMessage = String.Format(My.Resources.I18nModDBUpdater.TheDatabaseNeedsToBeUpdatedButTheDatabaseIsInUseFromTheFollowingComputers, vbLf, Join(conList, vbLf))
				End If
			End If

			If canUpdate Then
				Dim databaseLocation = m_conn.DataSource
				Dim sb = New StringBuilder()

				' An outdated version gets a from/to message, and any version below 4.0 is shown
				' as "3.0": a stored 2.5 displays as 3.0. A current version that only lacks keys
				' or indexes gets the performance message instead.
				If databaseVersion < LATEST_DB_VERSION Then
					sb.AppendFormat(My.Resources.I18nModDBUpdater.TheQuotesDatabaseLocatedAt_1_NeedsToBeUpdatedFromVersion_2_ToVersion_3_, vbCrLf, databaseLocation, ComparisonFunctions.IfElse(databaseVersion < 4.0, "3.0", CStr(databaseVersion)), LATEST_DB_VERSION)
				ElseIf missingKeys OrElse missingIndexes Then
					sb.AppendFormat(My.Resources.I18nModDBUpdater.TheQuotesDatabaseLocatedAt_1_NeedsToBeUpdatedToHelpImprovePerformance, vbCrLf, databaseLocation)
				Else
					sb.AppendFormat(My.Resources.I18nModDBUpdater.TheQuotesDatabaseLocatedAt_1_NeedsToBeUpdated, vbCrLf, databaseLocation)
				End If

				sb.AppendFormat(My.Resources.I18nModDBUpdater.ThisProcessCanTakeAConsiderableAmountOfTimeDependingOnTheSizeOfTheDatabaseAndTheSpeedOfYourComputer, vbCrLf)
				sb.AppendFormat(My.Resources.I18nModDBUpdater.WarningTerminatingQuickQuoteDuringTheUpdateProcessMayDamageYourQuotesDatabase, vbCrLf)
				updateMessage = sb.ToString()
				sb = Nothing

				' The step count feeds progress reporting. A stored 4.5 gives 1 + 64 + 11 = 76
				' steps. A current version with only keys or indexes missing adds
				' LATEST_DB_VERSION minus itself, which is 0, for 11 steps. CInt rounds, so a
				' fractional version from 507 up is rounded before the subtraction.
				If databaseVersion < 5.0 Then updateSteps += 1

				If databaseVersion < 507.0 Then
					updateSteps += 64
				Else
					updateSteps += LATEST_DB_VERSION - CInt(databaseVersion)
				End If

				updateSteps += 11
			End If

' Exceptions are only logged, and the caller sees the outputs as they stood when the error
' occurred.
CheckForUpdatesExit:
		Catch ex As Exception
			m_logger.ErrorException("An error occurred in CheckForUpdates().", ex)
		End Try
	End Sub
	''' <summary>
	''' Each call passes the table, index name, two flags and one or more columns. Here the second
	''' flag is True only for QuoteNumber, ZIP and the ServiceCase QuoteItemID index. The whole list
	''' counts as one progress step, however many indexes are actually created.
	''' </summary>
	Private Sub CheckIndexes()
		RaiseStatusUpdate(My.Resources.I18nAccessQuoteDatabaseUpdater.ValidatingIndexes)

		CreateIndex("CustomerDiscounts", "IX_CustomerDiscounts_CatalogID", False, False, "CatalogID")
		CreateIndex("LineItem", "IX_LineItem_GenericCode", False, False, "GenericCode")
		CreateIndex("LineItem", "IX_LineItem_EPCDBVersion", False, False, "EPCDBVersion")
		CreateIndex("LineItem", "IX_LineItem_LineNumber", False, False, "LineNumber")
		CreateIndex("LineItem", "IX_LineItem_QuoteItemID", False, False, "QuoteItemID")
		CreateIndex("LineItem", "IX_LineItem_ItemNumber", False, False, "ItemNumber")
		CreateIndex("LineItem", "IX_LineItem_MullParentID", False, False, "MullParentID")
		CreateIndex("Quote", "IX_Quote_QuoteDate", False, False, "QuoteDate")
		CreateIndex("Quote", "IX_Quote_Salesman", False, False, "Salesman")
		CreateIndex("Quote", "IX_Quote_SoldToName", False, False, "SoldToName")
		CreateIndex("Quote", "IX_Quote_Status", False, False, "Status")
		CreateIndex("Quote", "IX_Quote_QuoteNumber", False, True, "QuoteNumber")
		CreateIndex("ZipCode", "IX_ZipCode_State", False, False, "STATE")
		CreateIndex("ZipCode", "IX_ZipCode_Zip", False, True, "ZIP")

		' related to other fixes
		CreateIndex("ServiceCase", "IX_ServiceCase_QuoteItemID", False, True, "QuoteItemID")
		' These three indexes, and the ServiceCase one above them, are not tested by
		' IndexesAreMissing. Their absence alone does not make CheckForUpdates report an update.
		CreateIndex("Payments", "IX_Payments_QuoteItemID", False, False, "QuoteItemID")
		CreateIndex("ProdIncident", "IX_ProdIncident_QuoteItemID", False, False, "QuoteItemID")

		RaiseProgressIncrement()
	End Sub

	''' <summary>
	''' Each call links a child column to a parent column, mostly Quote.ItemID or LineItem.ItemID.
	''' Those parent columns receive primary keys in CheckPrimaryKeys. The full list is one progress
	''' step.
	''' </summary>
	Private Sub CheckForeignKeys()
		RaiseStatusUpdate(My.Resources.I18nAccessQuoteDatabaseUpdater.ValidatingForeignKeys)

		CreateForeignKey("CustomerDiscounts", "FK_CustomerDiscounts_Customer", "ItemID", "Customer", "ItemID")
		CreateForeignKey("LineItem", "FK_LineItem_Quote", "QuoteItemID", "Quote", "ItemID")
		CreateForeignKey("LineItemComponent", "FK_LineItemComponent_ItemID", "ItemID", "LineItem", "ItemID")
		CreateForeignKey("LineItemDiscounts", "FK_LineItemDiscounts_LineItem", "ItemID", "LineItem", "ItemID")
		CreateForeignKey("LineItemNotes", "FK_LineItemNotes_LineItem", "LineItemID", "LineItem", "ItemID")
		CreateForeignKey("LineItemPrintDetails", "FK_LineItemPrintDetails_LineItem", "ParentLineItemID", "LineItem", "ItemID")
		CreateForeignKey("OperationDetails", "FK_OperationDetails_LogID", "LogID", "OperationLog", "LogID")
		CreateForeignKey("Payments", "FK_Payments_QuoteItemID", "QuoteItemID", "Quote", "ItemID")
		CreateForeignKey("ProdIncident", "FK_ProdIncident_QuoteItemID", "QuoteItemID", "Quote", "ItemID")
		CreateForeignKey("QuoteDiscounts", "FK_QuoteDiscounts_Quote", "ItemID", "Quote", "ItemID")
		CreateForeignKey("QuoteNotes", "FK_QuoteNotes_Quote", "QuoteItemID", "Quote", "ItemID")
		CreateForeignKey("QuoteSettings", "FK_QuoteSettings_QuoteItemID", "QuoteItemID", "Quote", "ItemID")
		CreateForeignKey("QuoteSettings", "FK_QuoteSettings_TemplateItemID", "TemplateItemID", "LineItem", "ItemID")
		CreateForeignKey("ServiceCase", "FK_ServiceCase_QuoteItemID", "QuoteItemID", "Quote", "ItemID")

		RaiseProgressIncrement()
	End Sub

	''' <summary>
	''' Both flags are True for every entry here. Tables such as CustomerDiscounts and
	''' QuoteDiscounts get four-column composite keys, and State is keyed on Code plus Country.
	''' </summary>
	Private Sub CheckPrimaryKeys()
		RaiseStatusUpdate(My.Resources.I18nAccessQuoteDatabaseUpdater.ValidatingPrimaryKeys)

		CreateIndex("AdditionalCharge", "PK_AdditionalCharge", True, True, "AdditionalChargeID")
		CreateIndex("Country", "PK_Country", True, True, "country")
		CreateIndex("Customer", "PK_Customer", True, True, "ItemID")
		CreateIndex("CustomerDiscounts", "PK_CustomerDiscounts", True, True, "ItemID", "Pricing_Grp", "CatalogID", "ProductLine")
		CreateIndex("LineItem", "PK_LineItem", True, True, "ItemID")
		CreateIndex("LineItemComponent", "PK_LineItemComponent", True, True, "LineItemComponentID")
		CreateIndex("LineItemDiscounts", "PK_LineItemDiscounts", True, True, "ItemID", "Pricing_Grp")
		CreateIndex("LineItemNotes", "PK_LineItemNotes", True, True, "LineItemNotesID")
		CreateIndex("LineItemPrintDetails", "PK_LineItemPrintDetails", True, True, "ParentLineItemID", "DetailLineNumber")
		CreateIndex("NextQuote", "PK_NextQuote", True, True, "NextQuote")
		CreateIndex("OperationDetails", "PK_OperationDetails", True, True, "DetailID")
		CreateIndex("OperationLog", "PK_OperationLog", True, True, "LogID")
		CreateIndex("Payments", "PK_Payments", True, True, "PaymentID")
		CreateIndex("ProdIncident", "PK_ProdIncident", True, True, "ProdIncidentID")
		CreateIndex("Quote", "PK_Quote", True, True, "ItemID")
		CreateIndex("QuoteDiscounts", "PK_QuoteDiscounts", True, True, "ItemID", "Pricing_Grp", "CatalogID", "ProductLine")
		CreateIndex("QuoteNotes", "PK_QuoteNotes", True, True, "QuoteNotesID")
		CreateIndex("QuoteSettings", "PK_QuoteSettings", True, True, "QuoteItemID", "CatalogID")
		CreateIndex("Salesman", "PK_Salesman", True, True, "ItemID")
		CreateIndex("ServiceCase", "PK_ServiceCase", True, True, "ServiceCaseID")
		CreateIndex("State", "PK_State", True, True, "Code", "Country")
		CreateIndex("ZipCode", "PK_ZipCode", True, True, "ItemID")

		RaiseProgressIncrement()
	End Sub

	''' <summary>
	''' The version is read from VersionInfo and accepts integer, double or numeric string columns.
	''' With several rows, the last row of an accepted type wins. A failure is logged and returns 0,
	''' which CheckForUpdates treats as older than the latest version.
	''' </summary>
	Public Overrides Function GetDbVersion() As Double
		Dim databaseVersion As Double = 0

		Try
			Using versionCommand As New OleDbCommand()
				versionCommand.Connection = m_conn
				versionCommand.CommandType = CommandType.Text
				versionCommand.CommandText = "SELECT DBVersion FROM VersionInfo"

				Using dbReader As OleDbDataReader = versionCommand.ExecuteReader()

					If dbReader.HasRows Then
						While dbReader.Read()

							' Integer and Int32 name the same type, so both tests match the same
							' column type.
							If dbReader.GetFieldType(0) Is GetType(Integer) OrElse dbReader.GetFieldType(0) Is GetType(Int32) Then
								databaseVersion = dbReader.GetInt32(0)
							ElseIf dbReader.GetFieldType(0) Is GetType(Double) Then
								databaseVersion = dbReader.GetDouble(0)
							ElseIf dbReader.GetFieldType(0) Is GetType(String) Then
								Dim tmpStr As String = dbReader.GetString(0)

								' A non-numeric string such as "abc" leaves the version at its
								' previous value, which is 0 when it is the only row.
								If IsNumeric(tmpStr) Then databaseVersion = CDbl(tmpStr)
							End If
						End While
					End If

					dbReader.Close()
				End Using
			End Using
		Catch ex As Exception
			m_logger.Error("An error occurred in GetDbVersion().", ex)
		End Try

		Return databaseVersion
	End Function

	''' <summary>
	''' Select Case False matches the first case whose expression is False and stops there, leaving
	''' the result True. For example, if Quote has no keys, the later index lookups are never run.
	''' Only when every check is True does Case Else clear the flag. An exception also leaves it
	''' True.
	''' </summary>
	Private Function IndexesAreMissing() As Boolean
		Dim result As Boolean = True

		Try
			Select Case False
				Case KeyCount("CustomerDiscounts") > 0
				Case KeyCount("LineItem") > 0
				Case KeyCount("Quote") > 0
				Case KeyCount("ZipCode") > 0
				Case IndexExists("CustomerDiscounts", "IX_CustomerDiscounts_CatalogID")
				Case IndexExists("LineItem", "IX_LineItem_GenericCode")
				Case IndexExists("LineItem", "IX_LineItem_EPCDBVersion")
				Case IndexExists("LineItem", "IX_LineItem_LineNumber")
				Case IndexExists("LineItem", "IX_LineItem_QuoteItemID")
				Case IndexExists("LineItem", "IX_LineItem_ItemNumber")
				Case IndexExists("LineItem", "IX_LineItem_MullParentID")
				Case IndexExists("Quote", "IX_Quote_QuoteDate")
				Case IndexExists("Quote", "IX_Quote_Salesman")
				Case IndexExists("Quote", "IX_Quote_SoldToName")
				Case IndexExists("Quote", "IX_Quote_Status")
				Case IndexExists("Quote", "IX_Quote_QuoteNumber")
				Case IndexExists("ZipCode", "IX_ZipCode_State")
				Case IndexExists("ZipCode", "IX_ZipCode_Zip")
				Case Else
					result = False
			End Select
		Catch ex As Exception
			m_logger.ErrorException("An error occurred in IndexesAreMissing().", ex)
		End Try

		Return result
	End Function

	''' <summary>
	''' The first Select Case covers the core tables, which must all have keys, with their named
	''' primary keys and the six core foreign keys. Any False check returns True immediately through
	''' the same short-circuit as in IndexesAreMissing.
	''' </summary>
	Private Function KeysAreMissing() As Boolean
		Dim result As Boolean = True

		Try
			Select Case False
				Case KeyCount("Country") > 0
				Case KeyCount("Customer") > 0
				Case KeyCount("CustomerDiscounts") > 0
				Case KeyCount("LineItem") > 0
				Case KeyCount("LineItemDiscounts") > 0
				Case KeyCount("NextQuote") > 0
				Case KeyCount("Quote") > 0
				Case KeyCount("QuoteDiscounts") > 0
				Case KeyCount("Salesman") > 0
				Case KeyCount("State") > 0
				Case KeyCount("ZipCode") > 0
				Case KeyCount("LineItemNotes") > 0
				Case KeyCount("QuoteNotes") > 0
				Case KeyExists("Country", "PK_Country")
				Case KeyExists("Customer", "PK_Customer")
				Case KeyExists("CustomerDiscounts", "PK_CustomerDiscounts")
				Case KeyExists("LineItem", "PK_LineItem")
				Case KeyExists("LineItemDiscounts", "PK_LineItemDiscounts")
				Case KeyExists("LineItemNotes", "PK_LineItemNotes")
				Case KeyExists("NextQuote", "PK_NextQuote")
				Case KeyExists("Quote", "PK_Quote")
				Case KeyExists("QuoteDiscounts", "PK_QuoteDiscounts")
				Case KeyExists("QuoteNotes", "PK_QuoteNotes")
				Case KeyExists("Salesman", "PK_Salesman")
				Case KeyExists("State", "PK_State")
				Case KeyExists("ZipCode", "PK_ZipCode")

				Case KeyExists("CustomerDiscounts", "FK_CustomerDiscounts_Customer")
				Case KeyExists("LineItem", "FK_LineItem_Quote")
				Case KeyExists("LineItemDiscounts", "FK_LineItemDiscounts_LineItem")
				Case KeyExists("QuoteDiscounts", "FK_QuoteDiscounts_Quote")
				Case KeyExists("LineItemNotes", "FK_LineItemNotes_LineItem")
				Case KeyExists("QuoteNotes", "FK_QuoteNotes_Quote")
				Case Else
					result = False
			End Select

			' The optional tables are checked only when they exist, and each block runs only while
			' nothing is found missing. These Select Case False blocks have no Case Else, so
			' result stays False when all their checks pass.
			If Not result Then
				If TableExistsInDatabase("AdditionalCharge") Then
					Select Case False
						Case KeyCount("AdditionalCharge") > 0
							result = True
						Case KeyExists("AdditionalCharge", "PK_AdditionalCharge")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("LineItemComponent") Then
					Select Case False
						Case KeyCount("LineItemComponent") > 0
							result = True
						Case KeyExists("LineItemComponent", "PK_LineItemComponent")
							result = True
						Case KeyExists("LineItemComponent", "FK_LineItemComponent_ItemID")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("LineItemPrintDetails") Then
					Select Case False
						Case KeyCount("LineItemPrintDetails") > 0
							result = True
						Case KeyExists("LineItemPrintDetails", "PK_LineItemPrintDetails")
							result = True
						Case KeyExists("LineItemPrintDetails", "FK_LineItemPrintDetails_LineItem")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("OperationDetails") Then
					Select Case False
						Case KeyCount("OperationDetails") > 0
							result = True
						Case KeyExists("OperationDetails", "PK_OperationDetails")
							result = True
						Case KeyExists("OperationDetails", "FK_OperationDetails_LogID")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("OperationLog") Then
					Select Case False
						Case KeyCount("OperationLog") > 0
							result = True
						Case KeyExists("OperationLog", "PK_OperationLog")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("Payments") Then
					Select Case False
						Case KeyCount("Payments") > 0
							result = True
						Case KeyExists("Payments", "PK_Payments")
							result = True
						Case KeyExists("Payments", "FK_Payments_QuoteItemID")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("ProdIncident") Then
					Select Case False
						Case KeyCount("ProdIncident") > 0
							result = True
						Case KeyExists("ProdIncident", "PK_ProdIncident")
							result = True
						Case KeyExists("ProdIncident", "FK_ProdIncident_QuoteItemID")
							result = True
					End Select
				End If
			End If

			If Not result Then
				' QuoteSettings is the only optional table with two foreign keys checked. A
				' missing link to either Quote or LineItem marks keys missing.
				If TableExistsInDatabase("QuoteSettings") Then
					Select Case False
						Case KeyCount("QuoteSettings") > 0
							result = True
						Case KeyExists("QuoteSettings", "PK_QuoteSettings")
							result = True
						Case KeyExists("QuoteSettings", "FK_QuoteSettings_QuoteItemID")
							result = True
						Case KeyExists("QuoteSettings", "FK_QuoteSettings_TemplateItemID")
							result = True
					End Select
				End If
			End If

			If Not result Then
				If TableExistsInDatabase("ServiceCase") Then
					Select Case False
						Case KeyCount("ServiceCase") > 0
							result = True
						Case KeyExists("ServiceCase", "PK_ServiceCase")
							result = True
						Case KeyExists("ServiceCase", "FK_ServiceCase_QuoteItemID")
							result = True
					End Select
				End If
			End If
		Catch ex As Exception
			' An exception leaves result True, so a failed inspection makes CheckForUpdates report
			' that an update is required.
			m_logger.ErrorException("An error occurred in KeysAreMissing().", ex)
		End Try

		Return result
	End Function
End Class
