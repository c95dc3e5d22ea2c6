' Reads quotes and lookup lists from the quotes database and writes additional charges and
' customers, all as part of CDBDriver. Read methods return an open IDataReader from the quotes
' connection held by mrOrderEngine. The SQL is either text built here or a stored command field
' run with name-value parameter pairs keyed by the PARAM constants. GetQuotes assembles its WHERE
' clause from the filter named by mrSettings.CurrentFilter, switching GUID and date syntax on the
' database format. Each insert runs a command, reads back the new row's ID and writes it onto the
' passed object. Every method sends runtime errors to HuntERR31 through an On Error label.
Imports System.Data.OleDb
Imports System.Text

Imports EltaVex.QuickQuote.DataReaderFunctions

Partial Friend Class CDBDriver
    Implements IDisposable
    ''' <summary>
    ''' Parameter names paired with values in the ExecuteNonQuery and ExecuteReader calls below; the
    ''' string value, not the constant's name, is what gets sent, so PARAM_CUSTOMERFOOTER goes out
    ''' as Footer and PARAM_EPCAUTOCALC as MidevioAutocalc.
    ''' </summary>
    Private Const PARAM_ADDITIONALCHARGE As String = "AdditionalCharge"
    Private Const PARAM_ADDRESS As String = "Address"
    Private Const PARAM_CELLPHONE As String = "CellPhone"
    Private Const PARAM_CHARGECODE As String = "ChargeCode"
    Private Const PARAM_CITY As String = "City"
    Private Const PARAM_CONTACT As String = "Contact"
    Private Const PARAM_COUNTRY As String = "Country"
    Private Const PARAM_CUSTOMERFOOTER As String = "Footer"
    Private Const PARAM_DESCRIPTION As String = "Description"
    Private Const PARAM_EMAILADDRESS As String = "EmailAddress"
    Private Const PARAM_ENDCUSTNO As String = "EndCustNo"
    Private Const PARAM_EPCAUTOCALC As String = "MidevioAutocalc"
    Private Const PARAM_FAX As String = "Fax"
    Private Const PARAM_NAME As String = "Name"
    Private Const PARAM_PHONE As String = "Phone"
    Private Const PARAM_SOLDTOID As String = "SoldToID"
    Private Const PARAM_SOLDTONAME As String = "SoldToName"
    Private Const PARAM_STATE As String = "State"
    Private Const PARAM_TAXDESC1 As String = "TaxDescr1"
    Private Const PARAM_TAXDESC2 As String = "TaxDescr2"
    Private Const PARAM_TAXRATE1 As String = "TaxRate1"
    Private Const PARAM_TAXRATE2 As String = "TaxRate2"
    Private Const PARAM_ACCRUETAX2TOTAX1 As String = "AccrueTax2ToTax1"
    Private Const PARAM_UNITCHARGE As String = "UnitCharge"
    Private Const PARAM_USERINPUT As String = "UserInput"
    Private Const PARAM_ZIP As String = "Zip"

    ''' <summary>
    ''' Stored commands reused on every call instead of building SQL text each time; the methods
    ''' here pass them with parameter pairs and never dispose them, unlike the per-call commands
    ''' wrapped in Using.
    ''' </summary>
    Private mcmdInsertCustomer As IDbCommand
    Private mcmdInsertAdditionalCharge As IDbCommand
    Private mcmdListSoldToCustomers As IDbCommand
    Private mcmdRetrieveQuoteNotesByQuoteID As IDbCommand
    Private mcmdRetrieveQuoteSettingsByItemID As IDbCommand
    Private mcmdRetrieveQuoteTemplate As IDbCommand
    Private mcmdRetrieveServiceCaseByQuoteID As IDbCommand

    Public Function GetQuotes() As IDataReader
        On Error GoTo L4

        Dim sql As New StringBuilder
        sql.Append("SELECT * ")
        sql.Append("  FROM Quote ")
        sql.Append(" LEFT JOIN QuoteProject ON  Quote.QuoteNumber = QuoteProject.QuoteNum ")

        ' Quotes with status X are excluded whether or not a filter is set; every later condition
        ' is appended with AND, so this WHERE has to come first.
        sql.Append(" WHERE (Status <> 'X') ")

        ' With no current filter name the query ends here and returns all non-X quotes left-joined
        ' to their project rows; otherwise the named filter is looked up in mrSettings.Filters.
        If Not String.IsNullOrEmpty(mrSettings.CurrentFilter) Then
            Dim locfilter As Interfaces.IFilter = mrSettings.Filters(mrSettings.CurrentFilter)

            ' An empty GUID means no catalog restriction; otherwise a quote matches only if at
            ' least one of its line items carries that catalog ID.
            If locfilter.CatalogID <> Guid.Empty Then

                sql.AppendFormat(" AND EXISTS (")
                sql.AppendFormat("     SELECT * ")
                sql.AppendFormat("       FROM LineItem ")
                sql.AppendFormat("      WHERE LineItem.QuoteItemID = Quote.ItemID ")

                ' GUID literal syntax depends on the database format: Sql2000 takes a quoted
                ' string, the other format takes the {guid {...}} escape, whose doubled braces
                ' AppendFormat turns into single braces.
                If mrOrderEngine.QuotesDbConnection.DatabaseFormat = DatabaseFormatTypes.Sql2000 Then
                    sql.AppendFormat("        AND LineItem.CatalogID = '{0}'", locfilter.CatalogID.ToString)
                Else
                    sql.AppendFormat("        AND LineItem.CatalogID = {{guid {{{0}}}}}", locfilter.CatalogID.ToString)
                End If

                sql.AppendFormat("     )")
            End If


            ' Each text criterion doubles single quotes before it goes inside a quoted literal, so
            ' a customer of O'Neil yields LIKE '%O''Neil%'. Customer, sales rep and project match
            ' anywhere in the column.
            If Not String.IsNullOrEmpty(locfilter.Customer) Then sql.AppendFormat(" AND ([SoldToName] LIKE '%{0}%') ", Replace(locfilter.Customer, "'", "''"))
            ' Reference is a prefix match tested against both QuoteNumber and Reference: Q12
            ' matches Q120 but not AQ12.
            If Not String.IsNullOrEmpty(locfilter.Reference) Then sql.AppendFormat(" AND (([QuoteNumber] LIKE '{0}%') OR ([Reference] LIKE '{0}%')) ", Replace(locfilter.Reference, "'", "''"))
            If Not String.IsNullOrEmpty(locfilter.SalesRep) Then sql.AppendFormat(" AND ([Salesman] LIKE '%{0}%') ", Replace(locfilter.SalesRep, "'", "''"))
            If Not String.IsNullOrEmpty(locfilter.Project) Then sql.AppendFormat(" AND ([Project] LIKE '%{0}%') ", Replace(locfilter.Project, "'", "''"))

            ' Maps the filter type to a set of one-letter status codes. Open, Saved and Sold group
            ' the codes that the single-status types below select one at a time; for example, Open
            ' takes A, Q, T and I. A type that matches no case adds no status condition.
            Select Case locfilter.Type

                Case FilterTypes.Open
                    sql.Append(" AND ([Status] = 'A' OR [Status] = 'Q' OR [Status] = 'T' OR [Status] = 'I') ")

                Case FilterTypes.Saved
                    sql.Append(" AND ([Status] = 'O' OR [Status] = 'R' OR [Status] = 'D') ")

                Case FilterTypes.Sold
                    sql.Append(" AND ([Status] = 'S' OR [Status] = 'Y' OR [Status] = 'W') ")

                Case FilterTypes.Submitted
                    sql.Append(" AND ([Status] = 'S') ")

                Case FilterTypes.WebOrder
                    sql.Append(" AND ([Status] = 'Y') ")

                Case FilterTypes.Archived
                    sql.Append(" AND ([Status] = 'W') ")

                Case FilterTypes.Active
                    sql.Append(" AND ([Status] = 'A' OR [Status] = 'Q') ")

                Case FilterTypes.Ordered
                    sql.Append(" AND ([Status] = 'O') ")

                Case FilterTypes.Template
                    sql.Append(" AND ([Status] = 'T') ")

                Case FilterTypes.In_Design
                    sql.Append(" AND ([Status] = 'I') ")

                Case FilterTypes.Revised
                    sql.Append(" AND ([Status] = 'R') ")

                Case FilterTypes.Deleted
                    sql.Append(" AND ([Status] = 'D') ")

                ' Or here combines the three enum values bitwise into one value, so this case
                ' applies when the filter type equals that combination and then selects P, F and J
                ' together; Select Case takes the first matching case, so it is tested before the
                ' single-status cases below.
                Case FilterTypes.Production Or FilterTypes.Invoiced Or FilterTypes.Shipping
                    sql.Append(" AND ([Status] = 'P' OR [Status] = 'F' OR [Status] = 'J') ")

                Case FilterTypes.Production
                    sql.Append(" AND ([Status] = 'P') ")

                Case FilterTypes.Invoiced
                    sql.Append(" AND ([Status] = 'F') ")

                Case FilterTypes.Shipping
                    sql.Append(" AND ([Status] = 'J') ")

            End Select

            ' PO number is a contains match, with single quotes doubled like the text criteria
            ' above.
            If Not String.IsNullOrEmpty(locfilter.PONumber) Then
                sql.AppendFormat(" AND ([CustomerPO] LIKE '%{0}%') ", Replace(locfilter.PONumber, "'", "''"))
            End If

            ' Dates on or before 1/1/1901 count as unset. The day count from the start of
            ' FromDate's day to QuoteDate is zero or more for any quote dated that day or later,
            ' so the bound is inclusive. Sql2000 gets a yyyy-MM-dd string, the other format gets
            ' the current culture's short date.
            If locfilter.FromDate > #1/1/1901# Then
                If mrOrderEngine.QuotesDbConnection.DatabaseFormat = DatabaseFormatTypes.Sql2000 Then
                    sql.AppendFormat(" AND ( DATEDIFF( day , '{0} 12:00AM' , Quote.QuoteDate ) >= 0 ) ",
                                locfilter.FromDate.ToString("yyyy-MM-dd"))
                Else
                    sql.AppendFormat(" AND ( DATEDIFF( 'd' , '{0} 12:00AM' , Quote.QuoteDate ) >= 0 ) ",
                                locfilter.FromDate.ToShortDateString)
                End If
            End If
            ' Same inclusive test at the upper end: a quote on the ToDate day gives a day
            ' difference of zero and is kept, while one a day later gives one and is dropped.
            If locfilter.ToDate > #1/1/1901# Then
                If mrOrderEngine.QuotesDbConnection.DatabaseFormat = DatabaseFormatTypes.Sql2000 Then
                    sql.AppendFormat(" AND ( DATEDIFF( day , '{0} 11:59PM' , Quote.QuoteDate ) <= 0 ) ",
                                locfilter.ToDate.ToString("yyyy-MM-dd"))
                Else
                    sql.AppendFormat(" AND ( DATEDIFF( 'd' , '{0} 11:59PM' , Quote.QuoteDate ) <= 0 ) ",
                                locfilter.ToDate.ToShortDateString)
                End If
            End If

            ' addQtr is the leading digit of a three-digit ConstructionType code (1 residential, 2
            ' commercial, 9 unknown), and addSql collects the building and construction clause.
            ' Both stay empty unless a case below sets them.
            Dim addQtr As String = ""
            Dim addMot As String = ""
            Dim addSql As String = ""

            Select Case locfilter.BuildingType
                Case BuildingTypes.Commercial
                    addQtr = "2"
                Case BuildingTypes.Residential
                    addQtr = "1"
                ' For an unknown building type the coil and segmental construction types keep
                ' addQtr empty, because their cases below use fixed codes; any other construction
                ' type gets prefix 9.
                Case BuildingTypes.Unknown
                    Select Case locfilter.ConstructionType
                        Case ConstructionTypes.CoilResSegment,
                             ConstructionTypes.CoilCommSegment,
                             ConstructionTypes.CommCoil,
                             ConstructionTypes.CommSegmental,
                             ConstructionTypes.ResCoil,
                             ConstructionTypes.ResSegmental
                            addQtr = ""
                        Case Else
                            addQtr = "9"
                    End Select
            End Select

            ' Coil and segmental types map straight to the fixed codes 1 to 6. Framing, Door and
            ' Window build codes by adding 99, 10 or 20 after addQtr, and also accept the bare
            ' two-digit code when BuildingType equals that prefix.
            Select Case locfilter.ConstructionType
                Case ConstructionTypes.CommCoil
                    addSql = " AND ([ConstructionType] = 3) "
                Case ConstructionTypes.CommSegmental
                    addSql = " AND ([ConstructionType] = 4) "
                Case ConstructionTypes.ResCoil
                    addSql = " AND ([ConstructionType] = 5) "
                Case ConstructionTypes.ResSegmental
                    addSql = " AND ([ConstructionType] = 6) "
                Case ConstructionTypes.CoilResSegment
                    addSql = " AND ([ConstructionType] = 1) "
                Case ConstructionTypes.CoilCommSegment
                    addSql = " AND ([ConstructionType] = 2) "
                Case ConstructionTypes.Framing
                    ' addQtr is empty here only when BuildingType matched none of the three cases
                    ' above, so every framing code for buildings 1, 2 and 9 is accepted.
                    If addQtr = String.Empty Then
                        addSql = " AND (([ConstructionType] in (199,299,399,9999,999,99)) OR ( ([BuildingType] = 1 AND [ConstructionType]=99) OR ([BuildingType] = 2 AND [ConstructionType]=99) OR ([BuildingType] = 9 AND [ConstructionType]=99) )) "
                    Else
                        ' With addQtr 2 this becomes ConstructionType = 299 OR (ConstructionType =
                        ' 99 AND BuildingType = 2).
                        addSql = " AND ((" &
                                 "[ConstructionType] = " & addQtr & "99" &
                                 ") OR (" &
                                 "[ConstructionType] = 99 AND [BuildingType] = " & addQtr &
                                 " )) "
                    End If
                Case ConstructionTypes.Door
                    If addQtr = String.Empty Then
                        addSql = " AND (([ConstructionType]  in (110,210,310,910,3,1,5) ) OR (([ConstructionType] = 10 AND  [BuildingType] = 1) OR ([ConstructionType] = 10 AND  [BuildingType] = 2) OR ([ConstructionType] = 10 AND  [BuildingType] = 9)))"
                    Else
                        ' Doors also accept the fixed codes listed for the matching building:
                        ' commercial 3 and 5, residential 1, unknown 99. With addQtr 2 the clause
                        ' accepts 210, 3, 5, or 10 with BuildingType 2.
                        Select Case locfilter.BuildingType
                            Case BuildingTypes.Commercial
                                addSql = " AND (([ConstructionType] = " & addQtr & "10 OR [ConstructionType] = 3 OR [ConstructionType] = 5 )" &
                                    " OR ([ConstructionType]=10 AND [BuildingType] = 2))" & ""

                            Case BuildingTypes.Residential
                                addSql = " AND (([ConstructionType] = " & addQtr & "10 OR [ConstructionType] = 1 )" &
                                    " OR ([ConstructionType]=10 AND [BuildingType] = 1))"

                            Case BuildingTypes.Unknown
                                addSql = " AND (([ConstructionType] = " & addQtr & "10 OR [ConstructionType] = 99 )" &
                                     " OR ([ConstructionType]=10 AND [BuildingType] = 9)) "
                        End Select
                    End If
                Case ConstructionTypes.Window
                    If addQtr = String.Empty Then
                        addSql = " AND (([ConstructionType]  in (120,220,320,920,4,2,6) ) OR ( ([BuildingType] = 1 AND [ConstructionType]=20) OR ([BuildingType] = 2 AND [ConstructionType]=20) OR ([BuildingType] = 9 AND [ConstructionType]=20) ))"
                    Else
                        ' Windows mirror doors, using suffix 20 and the other fixed codes:
                        ' commercial 4 and 6, residential 2, unknown 99.
                        Select Case locfilter.BuildingType
                            Case BuildingTypes.Commercial
                                addSql = " AND (([ConstructionType] = " & addQtr & "20 OR [ConstructionType] = 4 OR [ConstructionType] = 6 )" &
                                    " OR ([ConstructionType]=20 AND [BuildingType] = 2)) "

                            Case BuildingTypes.Residential
                                addSql = " AND (([ConstructionType] = " & addQtr & "20 OR [ConstructionType] = 2 )" &
                                    " OR ([ConstructionType]=20 AND [BuildingType] = 1)) "

                            Case BuildingTypes.Unknown
                                addSql = " AND (([ConstructionType] = " & addQtr & "20 OR [ConstructionType] = 99) " &
                                    " OR (([ConstructionType]=20 AND [BuildingType] = 9)))  "

                        End Select
                    End If
                ' All accepts the door, window and framing codes of one building prefix plus that
                ' building's fixed codes; with addQtr empty no building or construction condition
                ' is added. A residential filter yields ConstructionType in (110,120,199,1,2), or
                ' BuildingType 1 with 10, 20 or 99.
                Case ConstructionTypes.All
                    If addQtr <> String.Empty Then
                        addSql = " AND (([ConstructionType] in (" & addQtr & "10," & addQtr & "20," & addQtr & "99"
                        Select Case locfilter.BuildingType
                            Case BuildingTypes.Commercial
                                addSql &= ",3,4,5,6))" &
                                    " OR (([BuildingType] = 2 AND [ConstructionType] = 20) OR ([BuildingType] = 2 AND [ConstructionType] = 10) OR ([BuildingType] = 2 AND [ConstructionType] = 99))) "

                            Case BuildingTypes.Residential
                                addSql &= ",1,2))" &
                                    " OR (([BuildingType] = 1 AND [ConstructionType] = 20) OR ([BuildingType] = 1 AND [ConstructionType] = 10) OR ([BuildingType] = 1 AND [ConstructionType] = 99))) "

                            Case BuildingTypes.Unknown
                                addSql &= ",99))" &
                                    " OR (([BuildingType] = 9 AND [ConstructionType] = 10) OR ([BuildingType] = 9 AND [ConstructionType] = 20) OR ([BuildingType] = 9 AND [ConstructionType] = 99))) "
                        End Select
                    End If

            End Select

            If addSql <> String.Empty Then sql.Append(addSql)

        End If

        ' The command is disposed when the Using block ends, after ExecuteReader has returned; the
        ' open reader goes to the caller, who has to close it.
        Using cmd As IDbCommand = mrOrderEngine.QuotesDbConnection.CreateCommand(sql.ToString)
            Return mrOrderEngine.QuotesDbConnection.ExecuteReader(cmd)
        End Using

L4:
        ' Resume retries the failed statement when ErrMustStop returns True; otherwise ErrorIn
        ' receives the method name and the quotes connection. If ErrorIn returns, the function
        ' ends without a Return and yields Nothing, and every method below follows the same
        ' pattern.
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetQuotes", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function


    ''' <summary>
    ''' Runs the stored notes command with the quote's item ID as its only parameter;
    ''' GetQuoteSettings below does the same with the settings command.
    ''' </summary>
    Public Function GetQuoteNotesByQuoteID(ByVal quoteItemID As Integer) As IDataReader
        On Error GoTo L0

        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveQuoteNotesByQuoteID,
                                                              PARAM_QUOTEITEMID, quoteItemID)

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetQuoteNotesByQuoteID(quoteItemID)", quoteItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    Public Function GetQuoteSettings(ByVal quoteItemID As Integer) As IDataReader
        On Error GoTo L0

        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveQuoteSettingsByItemID,
                                                              PARAM_QUOTEITEMID, quoteItemID)

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetQuoteSettings(quoteItemID)", quoteItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Takes no parameters; whatever the stored template command selects is returned as it comes.
    ''' </summary>
    Public Function GetQuoteTemplate() As IDataReader
        On Error GoTo L0

        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveQuoteTemplate)

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetQuoteTemplate", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Lists every Salesman table row sorted by name. The reader is kept in rtnValue so that the
    ''' With and Using blocks can close before Return.
    ''' </summary>
    Public Function GetSalesmen() As IDataReader
        On Error GoTo L0

        Dim rtnValue As IDataReader = Nothing
        With mrOrderEngine.QuotesDbConnection
            Using cmd As IDbCommand = .CreateCommand("SELECT * FROM Salesman ORDER BY Salesman.Salesman")
                rtnValue = .ExecuteReader(cmd)
            End Using
        End With
        Return rtnValue

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetSalesmen", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Grouping by Salesman yields each name once, and HAVING drops null and empty names, so only
    ''' names actually entered on quotes appear, sorted.
    ''' </summary>
    Public Function GetAllSalesRepNames() As IDataReader
        On Error GoTo L0
        Dim rtnValue As IDataReader = Nothing
        With mrOrderEngine.QuotesDbConnection
            Using cmd As IDbCommand = .CreateCommand(
                "SELECT Quote.Salesman " &
                "FROM Quote " &
                "GROUP BY Quote.Salesman " &
                "HAVING (Quote.Salesman Is Not Null) AND (Quote.Salesman <> '') " &
                "ORDER BY Quote.Salesman ;"
                )
                rtnValue = .ExecuteReader(cmd)
            End Using
        End With
        Return rtnValue
L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetAllSalesRepNames", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' The quote ID is bound under the quote item ID parameter name, the same key the notes and
    ''' settings lookups take.
    ''' </summary>
    Public Function GetServiceCaseByQuoteID(ByVal quoteID As Integer) As IDataReader
        On Error GoTo L0

        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveServiceCaseByQuoteID,
                                                              PARAM_QUOTEITEMID, quoteID)

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetServiceCaseByQuoteID(quoteID)", quoteID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns only name, code and country, sorted by code rather than by name.
    ''' </summary>
    Public Function GetStates() As IDataReader
        On Error GoTo L0

        Dim rtnValue As IDataReader = Nothing
        With mrOrderEngine.QuotesDbConnection
            Using cmd As IDbCommand = .CreateCommand("SELECT State.Name, State.Code, State.Country FROM State ORDER BY State.Code ;")
                rtnValue = .ExecuteReader(cmd)
            End Using
        End With
        Return rtnValue

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetStates", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' No filter or ORDER BY, so every ZipCode row comes back in no specified order.
    ''' </summary>
    Public Function GetZipCodes() As IDataReader
        On Error GoTo L0

        Dim rtnValue As IDataReader = Nothing
        With mrOrderEngine.QuotesDbConnection
            Using cmd As IDbCommand = .CreateCommand("SELECT * FROM ZipCode ")
                rtnValue = .ExecuteReader(cmd)
            End Using
        End With
        Return rtnValue

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetZipCodes", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Collects the SoldToName column of the stored customer-list command into a string array.
    ''' </summary>
    Public Function GetSoldToCustomerList() As String()
        On Error GoTo L0

        ' mydata(-1) declares a zero-length array, so an empty result or a Nothing reader returns
        ' an empty array rather than Nothing.
        Dim mydata(-1) As String
        Dim j As Integer = 0
        Using reader As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdListSoldToCustomers)
            If Not reader Is Nothing Then
                ' The column ordinal is looked up once, before the loop, and reused for every row.
                Dim idx As Integer = GetOrdinalFromDataReader(reader, PARAM_SOLDTONAME)
                While reader.Read
                    ' The array grows by one element per row while j counts rows, so after three
                    ' rows it has length 3 with indexes 0 to 2.
                    ReDim Preserve mydata(j)
                    mydata(j) = GetStringFromDataReader(reader, idx) : j += 1
                End While
            End If
        End Using
        Return mydata

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetSoldToCustomerList", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Inserts one charge row through the stored command, then returns its new identity value and
    ''' also stores it on addCharge; it returns 0 if no identity row is read.
    ''' </summary>
    Public Function InsertAdditionalCharge(ByVal addCharge As AdditionalCharge) As Integer
        On Error GoTo L0

        Dim rtnValue As Integer = 0
        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertAdditionalCharge,
                             PARAM_QUOTEITEMID, addCharge.QuoteId,
                             PARAM_CHARGECODE, addCharge.ChargeCode,
                             PARAM_DESCRIPTION, addCharge.Description,
                             PARAM_USERINPUT, addCharge.UserInput,
                             PARAM_UNITCHARGE, addCharge.UnitCharge,
                             PARAM_EPCAUTOCALC, addCharge.AutoCalc,
                             PARAM_ADDITIONALCHARGE, addCharge.AdditionalCharge)

            ' The new ID is the identity value last generated on this connection by the insert.
            Using cmd As IDbCommand = .CreateCommand("SELECT @@IDENTITY")
                Using reader As IDataReader = .ExecuteReader(cmd)
                    If Not reader Is Nothing AndAlso reader.Read Then
                        rtnValue = GetIntegerFromDataReader(reader, 0) : addCharge.AdditionalChargeID = rtnValue
                    End If
                End Using
            End Using
        End With
        Return rtnValue

L0:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertAdditionalCharge(addCharge)", addCharge, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Inserts a customer into the customer database, not the quotes database, and finds the new
    ''' ItemID by looking the row up again by its address fields instead of reading an identity
    ''' value.
    ''' </summary>
    Public Function InsertCustomer(ByVal customer As Interfaces.OrderEngine.ICustomer) As Integer
        On Error GoTo L0
        Dim iCount As Integer
        Dim fld_RowID As Integer
        ' Two tax slots map to TaxRate1/TaxDescr1 and TaxRate2/TaxDescr2. A slot with no tax keeps
        ' rate 0 and an empty description, so a single tax fills slot 1 and leaves slot 2 at 0. A
        ' third tax indexes past the arrays and jumps to L0.
        Dim tax_Rate(0 To 1) As Double : tax_Rate(0) = 0 : tax_Rate(1) = 0
        Dim tax_Descr(0 To 1) As String : tax_Descr(0) = String.Empty : tax_Descr(1) = String.Empty

        With customer.Taxes
            If .Count > 0 Then
                For iCount = 0 To .Count - 1
                    With .Item(iCount)
                        tax_Rate(iCount) = .Rate
                        tax_Descr(iCount) = .Description
                    End With
                Next
            End If
        End With
        Dim dbCon = mrOrderEngine.CustomerDbConnection
        dbCon.ExecuteNonQuery(mcmdInsertCustomer,
                 PARAM_NAME, customer.Name,
                 PARAM_ADDRESS, customer.Address,
                 PARAM_CITY, customer.City,
                 PARAM_STATE, customer.State,
                 PARAM_ZIP, customer.Zip,
                 PARAM_COUNTRY, customer.Country,
                 PARAM_PHONE, customer.Phone,
                 PARAM_FAX, customer.Fax,
                 PARAM_CONTACT, customer.Contact,
                 PARAM_EMAILADDRESS, customer.EMailAddress,
                 PARAM_ENDCUSTNO, customer.EndCustomerID,
                 PARAM_SOLDTOID, customer.SoldToID,
                 PARAM_TAXRATE1, tax_Rate(0),
                 PARAM_TAXDESC1, tax_Descr(0),
                 PARAM_TAXRATE2, tax_Rate(1),
                 PARAM_TAXDESC2, tax_Descr(1),
                 PARAM_ACCRUETAX2TOTAX1, customer.AccrueTax2ToTax1,
                 PARAM_CELLPHONE, customer.CellPhone,
                 PARAM_CUSTOMERFOOTER, customer.Footer)
        ' The lookup uses the same name, address, end-customer and sold-to values just written, so
        ' the ID found is whatever row those values select; it is written to customer.ItemID and
        ' returned.
        fld_RowID = RetrieveCustomerByAddress(customer.Name,
                                              customer.Address,
                                              customer.City,
                                              customer.State,
                                              customer.Zip,
                                              customer.Country,
                                              customer.EndCustomerID,
                                              customer.SoldToID) : customer.ItemID = fld_RowID
        Return fld_RowID

L0:
        If HuntERR31.ErrMustStop() Then Resume
        ' Errors here report the customer connection, the one the insert ran on.
        HuntERR31.ErrorIn("CDBDriver.InsertCustomer(customer)", customer, HuntERR31.EA_DEFAULT, mrOrderEngine.CustomerDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function
End Class
