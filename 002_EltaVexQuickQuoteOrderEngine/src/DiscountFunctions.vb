' Shared helpers that move a Discount's per-pricing-group amounts between the database and memory
' through g_rDBDriver, keyed by table type, item ID, catalog and product line. TryLoadDiscounts
' fills a Discount supplied by the caller. TrySaveDiscounts deletes the stored set and inserts
' every dictionary entry, so a save replaces the stored set rather than merging with it. The
' private constructor blocks instantiation.
Imports EltaVex.QuickQuote.Core

Friend NotInheritable Class DiscountFunctions
    Private Sub New()
    End Sub
    Public Shared Function TryLoadDiscounts(tableID As CDBDriver.DiscountTableTypes,
                           itemID As Integer,
                     ByVal catalogID As Guid,
                           productLineID As String,
                           productLineDescription As String,
                       ByRef discounts As Core.Discount) As Boolean
        On Error GoTo ErrSection
        Dim pricing_Grp As String
        Dim retBool As Boolean = False
        Dim discountAmount As Double

        Using reader As IDataReader = g_rDBDriver.GetDiscounts(tableID, itemID, catalogID, productLineID)
            If (reader IsNot Nothing) Then

                ' These identifying fields are set before any row is read, so they change even
                ' when no discount rows exist.
                discounts.ProductDescription = productLineDescription
                discounts.ProductLineID = productLineID
                discounts.CatalogID = catalogID

                ' Column ordinals are looked up once and reused for every row.
                Dim discount As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "Discount")
                Dim pricing As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "Pricing_Grp")

                Do While (reader.Read())
                    pricing_Grp = DataReaderFunctions.GetStringFromDataReader(reader, pricing)
                    discountAmount = DataReaderFunctions.GetValueFromDataReader(Of Double)(reader, discount, 0)

                    ' If a pricing group appears twice, the later row's amount wins; rows A=5 then
                    ' A=8 leave A at 8.
                    If discounts.Contains(pricing_Grp) Then
                        discounts.UpdateValue(pricing_Grp, discountAmount)
                    Else
                        discounts.Add(pricing_Grp, discountAmount)
                    End If

                    ' The result is True only if at least one row was read; an empty result
                    ' returns False.
                    retBool = True
                Loop

                reader.Close()
            End If
        End Using
        Return (retBool)
ErrSection:
        If EltaVex.QuickQuote.HuntERR31.ErrMustStop() Then
            Resume
        End If
        EltaVex.QuickQuote.HuntERR31.ErrorIn("DiscountFunctions.TryLoadDiscounts(tableID,itemID,catalogID,discounts)", New Object() {tableID, itemID, catalogID, discounts})
    End Function
    Public Shared Function TrySaveDiscounts(tableID As CDBDriver.DiscountTableTypes,
                           itemID As Integer,
                           discounts As Core.Discount) As Boolean
        On Error GoTo ErrSection

        If (Not discounts Is Nothing) Then
            ' Clearing the stored rows first means groups removed from the dictionary also
            ' disappear from the database.
            g_rDBDriver.DeleteDiscounts(tableID, itemID, discounts.CatalogID, discounts.ProductLineID)

            For Each kvp As KeyValuePair(Of String, Double) In discounts.DiscountDictionary
                g_rDBDriver.InsertDiscount(tableID, itemID, kvp.Key, kvp.Value, discounts.CatalogID, discounts.ProductLineID)
            Next
            ' A discounts argument of Nothing touches nothing and leaves the result False.
            TrySaveDiscounts = True
        End If

        Exit Function
ErrSection:
        If EltaVex.QuickQuote.HuntERR31.ErrMustStop() Then
            Resume
        End If
        EltaVex.QuickQuote.HuntERR31.ErrorIn("DiscountFunctions.TrySaveDiscounts(tableID,itemID,discounts)", New Object() {tableID, itemID, discounts})
    End Function
End Class
