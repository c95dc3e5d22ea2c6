' Tears down and rebuilds the prepared database commands that CDBDriver keeps in fields, and
' releases them when the driver is disposed. The commands fall into a customer group and a quotes
' group. Each group has a Refresh routine that first disposes every command in the group and then
' calls the matching Create routine, so callers get new command objects without touching the other
' group. Discount commands sit in three arrays indexed by DiscountTableTypes, and each group
' clears only its own slots. Dispose runs both destroy routines once, guarded by disposedValue,
' and every routine shares the same On Error handler that either retries the failing statement or
' reports the routine's name.
Imports System.Data.OleDb
Imports EltaVex.Util
Imports EltaVex.Tools.HelperFuncs
Imports NLog
Imports EltaVex.CustomExceptions
Imports EltaVex.QuickQuote.CustomExceptions
Imports EltaVex.Tools


Partial Friend Class CDBDriver
    Implements IDisposable

    ''' <summary>
    ''' Maps each discount table to a slot in the discount command arrays, and the integer value is
    ''' the index. For example, LineItemDiscounts is 1, so
    ''' macmdInsertDiscount(CInt(DiscountTableTypes.LineItemDiscounts)) is macmdInsertDiscount(1).
    ''' </summary>
    Public Enum DiscountTableTypes As Integer
        ''' <summary>
        ''' _Min and _Max bound the valid slots, 0 through 2, so a loop from _Min to _Max visits
        ''' three tables. _Min shares the value 0 with CustomerDiscounts, so both names address the
        ''' same slot.
        ''' </summary>
        _Min = 0
        CustomerDiscounts = 0
        LineItemDiscounts = 1
        QuoteDiscounts = 2
        ''' <summary>
        ''' _Max equals QuoteDiscounts, so a table added after QuoteDiscounts also needs _Max
        ''' raised, or range loops over the enum will stop one slot short.
        ''' </summary>
        _Max = 2
    End Enum

    ''' <summary>
    ''' Each command field starts as Nothing by default and is set back to Nothing when destroyed,
    ''' so a Nothing field means no live command object is held. The destroy routines rely on this
    ''' to skip fields that were never built.
    ''' </summary>
    Private mcmdDeleteCustomer As IDbCommand
    Private mcmdDeleteCustomerDiscounts As IDbCommand
    Private mcmdFindCustomerByName As IDbCommand
    Private mcmdFindCustomerBySoldToID As IDbCommand
    Private mcmdRetrieveCustomerByAddress As IDbCommand
    Private mcmdRetrieveCustomerDbVersionInfo As IDbCommand
    Private mcmdRetrieveCustomers As IDbCommand
    Private mcmdUpdateCustomer As IDbCommand
    ''' <summary>
    ''' These fields belong to the quotes group and are released by DestroyQuotesDbCommands, not by
    ''' the customer destroy routine.
    ''' </summary>
    Private mcmdDeleteDetail As IDbCommand
    Private mcmdDeleteDetailComponents As IDbCommand
    Private mcmdDeleteLog As IDbCommand
    Private mcmdDeleteLogDetails As IDbCommand
    Private mcmdDeletePayments As IDbCommand
    Private mcmdDeletePrintDetailsByItemID As IDbCommand
    Private mcmdDeletePrintDetailsByItemIDDetailNum As IDbCommand
    Private mcmdDeleteProdIncident As IDbCommand
    Private mcmdDeleteQuoteDiscounts As IDbCommand
    Private mcmdDeleteQuoteSettingsByItemID As IDbCommand
    Private mcmdDeleteQuoteSettingsByItemIDCatalogID As IDbCommand
    Private mcmdInsertDetail As IDbCommand
    Private mcmdInsertDetailComponent As IDbCommand
    Private mcmdInsertLog As IDbCommand
    Private mcmdInsertLogDetail As IDbCommand
    Private mcmdInsertPayments As IDbCommand
    Private mcmdInsertPrintDetail As IDbCommand
    Private mcmdInsertProdIncident As IDbCommand
    Private mcmdInsertQuoteProject As IDbCommand
    Private mcmdInsertQuote As IDbCommand
    Private mcmdInsertQuoteSettings As IDbCommand
    Private mcmdInsertQuoteTemplate As IDbCommand
    Private mcmdInsertServiceCase As IDbCommand
    Private mcmdQuoteExists As IDbCommand
    Private mcmdQuoteTemplateExists As IDbCommand
    Private mcmdRetrieveCountries As IDbCommand
    Private mcmdRetrieveDetailByItemID As IDbCommand
    Private mcmdRetrieveDetailByQuoteID As IDbCommand
    Private mcmdRetrieveDetailComponents As IDbCommand
    Private mcmdRetrieveDetailCount As IDbCommand
    Private mcmdRetrieveDetailCountOfInvalidPrices As IDbCommand
    Private mcmdRetrieveLog As IDbCommand
    Private mcmdRetrieveLogDetailByDescription As IDbCommand
    Private mcmdRetrieveQuoteByQuoteNumber As IDbCommand
    Private mcmdUnlockQuote As IDbCommand
    Private mcmdUpdateDetail As IDbCommand
    Private mcmdUpdateNextQuoteCounter As IDbCommand
    Private mcmdUpdatePayments As IDbCommand
    Private mcmdUpdateProdIncident As IDbCommand
    Private mcmdUpdateQuoteProject As IDbCommand
    Private mcmdUpdateQuote As IDbCommand
    Private mcmdUpdateQuoteSettings As IDbCommand
    Private mcmdUpdateServiceCase As IDbCommand

    ''' <summary>
    ''' Destroy runs before Create so the old command objects are disposed while the fields still
    ''' point at them. In the other order, the destroy step would dispose the commands that Create
    ''' had just built and leave the fields as Nothing.
    ''' </summary>
    Public Sub RefreshCustomerDbCommands()
        On Error GoTo ErrorHandler

        ' The destroy routine skips fields that are already Nothing, so this also works on a first
        ' call before any customer command exists.
        DestroyCustomerDbCommands()
        CreateCustomerDbCommands()

        Exit Sub

' If ErrMustStop returns True, Resume re-runs the statement that raised the error. Otherwise, the
' routine's name goes to ErrorIn with EA_DEFAULT and all other arguments as Nothing, and the
' routine then ends.
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            ' A bare Resume re-executes the failing line, so an error that repeats comes back
            ' through this handler each time until ErrMustStop returns False.
            Resume
        End If
        ' The name string is how a report identifies the failing routine, so it needs to change if
        ' the routine is renamed.
        HuntERR31.HuntERR31.ErrorIn("CDBDriver.RefreshCustomerDbCommands", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Works the same way as the customer refresh, but for the quotes group. Its destroy step
    ''' clears discount slots 1 and 2, so the customer discount commands in slot 0 survive a quotes
    ''' refresh.
    ''' </summary>
    Public Sub RefreshQuotesDbCommands()
        On Error GoTo ErrorHandler

        ' Disposal has to finish before CreateQuotesDbCommands overwrites the fields. Otherwise,
        ' the replaced command objects would no longer be reachable from any field that this class
        ' disposes.
        DestroyQuotesDbCommands()
        CreateQuotesDbCommands()

        Exit Sub

ErrorHandler:
        ' Same retry-or-report handling as the other routines in this class.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CDBDriver.RefreshQuotesDbCommands", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' For each field that holds a command, disposes it and sets it to Nothing, so a second call
    ''' finds nothing left and does no work. Only the CustomerDiscounts slot, index 0, of each
    ''' discount array is cleared, which leaves the line item and quote slots for
    ''' DestroyQuotesDbCommands.
    ''' </summary>
    Private Sub DestroyCustomerDbCommands()
        On Error GoTo ErrorHandler

        ' The outer check avoids indexing an array that is itself Nothing. The inner check skips a
        ' slot that holds no command.
        If Not (macmdDeleteDiscounts Is Nothing) Then
            ' CInt turns the enum member into the array index, 0 for CustomerDiscounts.
            If Not (macmdDeleteDiscounts(CInt(DiscountTableTypes.CustomerDiscounts)) Is Nothing) Then
                macmdDeleteDiscounts(CInt(DiscountTableTypes.CustomerDiscounts)).Dispose()
                ' Clearing the slot after Dispose means a later Refresh or Dispose will not call
                ' Dispose a second time on the same object.
                macmdDeleteDiscounts(CInt(DiscountTableTypes.CustomerDiscounts)) = Nothing
            End If
        End If

        If Not (macmdInsertDiscount Is Nothing) Then
            If Not (macmdInsertDiscount(CInt(DiscountTableTypes.CustomerDiscounts)) Is Nothing) Then
                macmdInsertDiscount(CInt(DiscountTableTypes.CustomerDiscounts)).Dispose()
                macmdInsertDiscount(CInt(DiscountTableTypes.CustomerDiscounts)) = Nothing
            End If
        End If

        If Not (macmdRetrieveDiscounts Is Nothing) Then
            If Not (macmdRetrieveDiscounts(CInt(DiscountTableTypes.CustomerDiscounts)) Is Nothing) Then
                macmdRetrieveDiscounts(CInt(DiscountTableTypes.CustomerDiscounts)).Dispose()
                macmdRetrieveDiscounts(CInt(DiscountTableTypes.CustomerDiscounts)) = Nothing
            End If
        End If

        ' The single command fields follow the same dispose-then-clear rule as the array slots
        ' above. Their order does not matter, because no field depends on another.
        If Not (mcmdDeleteCustomer Is Nothing) Then
            mcmdDeleteCustomer.Dispose()
            mcmdDeleteCustomer = Nothing
        End If

        If Not (mcmdDeleteCustomerDiscounts Is Nothing) Then
            mcmdDeleteCustomerDiscounts.Dispose()
            mcmdDeleteCustomerDiscounts = Nothing
        End If

        If Not (mcmdFindCustomerByName Is Nothing) Then
            mcmdFindCustomerByName.Dispose()
            mcmdFindCustomerByName = Nothing
        End If

        If Not (mcmdFindCustomerBySoldToID Is Nothing) Then
            mcmdFindCustomerBySoldToID.Dispose()
            mcmdFindCustomerBySoldToID = Nothing
        End If

        ' mcmdInsertCustomer is cleared here along with the other customer commands, so it is
        ' rebuilt or released together with them.
        If Not (mcmdInsertCustomer Is Nothing) Then
            mcmdInsertCustomer.Dispose()
            mcmdInsertCustomer = Nothing
        End If

        If Not (mcmdRetrieveCustomerByAddress Is Nothing) Then
            mcmdRetrieveCustomerByAddress.Dispose()
            mcmdRetrieveCustomerByAddress = Nothing
        End If

        If Not (mcmdRetrieveCustomerDbVersionInfo Is Nothing) Then
            mcmdRetrieveCustomerDbVersionInfo.Dispose()
            mcmdRetrieveCustomerDbVersionInfo = Nothing
        End If

        If Not (mcmdRetrieveCustomers Is Nothing) Then
            mcmdRetrieveCustomers.Dispose()
            mcmdRetrieveCustomers = Nothing
        End If

        If Not (mcmdUpdateCustomer Is Nothing) Then
            mcmdUpdateCustomer.Dispose()
            mcmdUpdateCustomer = Nothing
        End If

        ' Exit Sub keeps normal completion from falling into the error handler below.
        Exit Sub

ErrorHandler:
        ' If an earlier Dispose call raises an error and ErrMustStop returns False, control goes
        ' from here to ErrorIn and the routine ends. Any fields after the failing one then keep
        ' their commands.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CDBDriver.DestroyCustomerDbCommands", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Releases the quotes group. It clears the LineItemDiscounts and QuoteDiscounts slots, indexes
    ''' 1 and 2, of each discount array, then disposes and clears each quote-related command field.
    ''' Fields that are already Nothing are skipped, so repeated calls are harmless.
    ''' </summary>
    Private Sub DestroyQuotesDbCommands()
        On Error GoTo ErrorHandler

        ' A Nothing array skips both of its quote-side slots at once. Each slot still has its own
        ' check, so an empty line item slot does not stop the quote slot from being released.
        If Not (macmdDeleteDiscounts Is Nothing) Then
            If Not (macmdDeleteDiscounts(CInt(DiscountTableTypes.LineItemDiscounts)) Is Nothing) Then
                macmdDeleteDiscounts(CInt(DiscountTableTypes.LineItemDiscounts)).Dispose()
                macmdDeleteDiscounts(CInt(DiscountTableTypes.LineItemDiscounts)) = Nothing
            End If
            If Not (macmdDeleteDiscounts(CInt(DiscountTableTypes.QuoteDiscounts)) Is Nothing) Then
                macmdDeleteDiscounts(CInt(DiscountTableTypes.QuoteDiscounts)).Dispose()
                macmdDeleteDiscounts(CInt(DiscountTableTypes.QuoteDiscounts)) = Nothing
            End If
        End If

        ' The insert commands use the same layout as the delete array above: slot 1 for line item
        ' discounts and slot 2 for quote discounts.
        If Not (macmdInsertDiscount Is Nothing) Then
            If Not (macmdInsertDiscount(CInt(DiscountTableTypes.LineItemDiscounts)) Is Nothing) Then
                macmdInsertDiscount(CInt(DiscountTableTypes.LineItemDiscounts)).Dispose()
                macmdInsertDiscount(CInt(DiscountTableTypes.LineItemDiscounts)) = Nothing
            End If
            If Not (macmdInsertDiscount(CInt(DiscountTableTypes.QuoteDiscounts)) Is Nothing) Then
                macmdInsertDiscount(CInt(DiscountTableTypes.QuoteDiscounts)).Dispose()
                macmdInsertDiscount(CInt(DiscountTableTypes.QuoteDiscounts)) = Nothing
            End If
        End If

        ' The retrieve commands are cleared the same way, which leaves slot 0 of all three arrays
        ' untouched for the customer group.
        If Not (macmdRetrieveDiscounts Is Nothing) Then
            If Not (macmdRetrieveDiscounts(CInt(DiscountTableTypes.LineItemDiscounts)) Is Nothing) Then
                macmdRetrieveDiscounts(CInt(DiscountTableTypes.LineItemDiscounts)).Dispose()
                macmdRetrieveDiscounts(CInt(DiscountTableTypes.LineItemDiscounts)) = Nothing
            End If
            If Not (macmdRetrieveDiscounts(CInt(DiscountTableTypes.QuoteDiscounts)) Is Nothing) Then
                macmdRetrieveDiscounts(CInt(DiscountTableTypes.QuoteDiscounts)).Dispose()
                macmdRetrieveDiscounts(CInt(DiscountTableTypes.QuoteDiscounts)) = Nothing
            End If
        End If

        ' From here on, each field is handled on its own. A Nothing field is skipped and does not
        ' stop the checks that follow.
        If Not (mcmdDeleteLog Is Nothing) Then
            mcmdDeleteLog.Dispose()
            mcmdDeleteLog = Nothing
        End If

        If Not (mcmdDeleteLogDetails Is Nothing) Then
            mcmdDeleteLogDetails.Dispose()
            mcmdDeleteLogDetails = Nothing
        End If

        If Not (mcmdDeletePayments Is Nothing) Then
            mcmdDeletePayments.Dispose()
            mcmdDeletePayments = Nothing
        End If

        If Not (mcmdDeletePrintDetailsByItemID Is Nothing) Then
            mcmdDeletePrintDetailsByItemID.Dispose()
            mcmdDeletePrintDetailsByItemID = Nothing
        End If

        If Not (mcmdDeletePrintDetailsByItemIDDetailNum Is Nothing) Then
            mcmdDeletePrintDetailsByItemIDDetailNum.Dispose()
            mcmdDeletePrintDetailsByItemIDDetailNum = Nothing
        End If

        If Not (mcmdDeleteProdIncident Is Nothing) Then
            mcmdDeleteProdIncident.Dispose()
            mcmdDeleteProdIncident = Nothing
        End If

        ' mcmdDeleteQuoteDiscounts is a single command field, separate from the discount arrays
        ' cleared above. It is disposed here as well, so both kinds of quote discount command are
        ' released together.
        If Not (mcmdDeleteQuoteDiscounts Is Nothing) Then
            mcmdDeleteQuoteDiscounts.Dispose()
            mcmdDeleteQuoteDiscounts = Nothing
        End If

        If Not (mcmdDeleteQuoteSettingsByItemID Is Nothing) Then
            mcmdDeleteQuoteSettingsByItemID.Dispose()
            mcmdDeleteQuoteSettingsByItemID = Nothing
        End If

        If Not (mcmdDeleteQuoteSettingsByItemIDCatalogID Is Nothing) Then
            mcmdDeleteQuoteSettingsByItemIDCatalogID.Dispose()
            mcmdDeleteQuoteSettingsByItemIDCatalogID = Nothing
        End If

        If Not (mcmdInsertDetail Is Nothing) Then
            mcmdInsertDetail.Dispose()
            mcmdInsertDetail = Nothing
        End If

        If Not (mcmdInsertDetailComponent Is Nothing) Then
            mcmdInsertDetailComponent.Dispose()
            mcmdInsertDetailComponent = Nothing
        End If

        If Not (mcmdInsertLog Is Nothing) Then
            mcmdInsertLog.Dispose()
            mcmdInsertLog = Nothing
        End If

        If Not (mcmdInsertLogDetail Is Nothing) Then
            mcmdInsertLogDetail.Dispose()
            mcmdInsertLogDetail = Nothing
        End If

        If Not (mcmdInsertPayments Is Nothing) Then
            mcmdInsertPayments.Dispose()
            mcmdInsertPayments = Nothing
        End If

        If Not (mcmdInsertPrintDetail Is Nothing) Then
            mcmdInsertPrintDetail.Dispose()
            mcmdInsertPrintDetail = Nothing
        End If

        If Not (mcmdInsertProdIncident Is Nothing) Then
            mcmdInsertProdIncident.Dispose()
            mcmdInsertProdIncident = Nothing
        End If

        If Not (mcmdInsertQuoteProject Is Nothing) Then
            mcmdInsertQuoteProject.Dispose()
            mcmdInsertQuoteProject = Nothing
        End If

        If Not (mcmdInsertQuote Is Nothing) Then
            mcmdInsertQuote.Dispose()
            mcmdInsertQuote = Nothing
        End If

        If Not (mcmdInsertQuoteSettings Is Nothing) Then
            mcmdInsertQuoteSettings.Dispose()
            mcmdInsertQuoteSettings = Nothing
        End If

        If Not (mcmdInsertQuoteTemplate Is Nothing) Then
            mcmdInsertQuoteTemplate.Dispose()
            mcmdInsertQuoteTemplate = Nothing
        End If

        If Not (mcmdInsertServiceCase Is Nothing) Then
            mcmdInsertServiceCase.Dispose()
            mcmdInsertServiceCase = Nothing
        End If

        ' mcmdListSoldToCustomers is released with the quotes group, not the customer group, so it
        ' is rebuilt only when the quotes commands are refreshed.
        If Not (mcmdListSoldToCustomers Is Nothing) Then
            mcmdListSoldToCustomers.Dispose()
            mcmdListSoldToCustomers = Nothing
        End If

        If Not (mcmdQuoteExists Is Nothing) Then
            mcmdQuoteExists.Dispose()
            mcmdQuoteExists = Nothing
        End If

        If Not (mcmdQuoteTemplateExists Is Nothing) Then
            mcmdQuoteTemplateExists.Dispose()
            mcmdQuoteTemplateExists = Nothing
        End If

        If Not (mcmdRetrieveCountries Is Nothing) Then
            mcmdRetrieveCountries.Dispose()
            mcmdRetrieveCountries = Nothing
        End If

        If Not (mcmdRetrieveDetailByItemID Is Nothing) Then
            mcmdRetrieveDetailByItemID.Dispose()
            mcmdRetrieveDetailByItemID = Nothing
        End If

        If Not (mcmdRetrieveDetailByQuoteID Is Nothing) Then
            mcmdRetrieveDetailByQuoteID.Dispose()
            mcmdRetrieveDetailByQuoteID = Nothing
        End If

        If Not (mcmdRetrieveDetailComponents Is Nothing) Then
            mcmdRetrieveDetailComponents.Dispose()
            mcmdRetrieveDetailComponents = Nothing
        End If

        If Not (mcmdRetrieveDetailCount Is Nothing) Then
            mcmdRetrieveDetailCount.Dispose()
            mcmdRetrieveDetailCount = Nothing
        End If

        If Not (mcmdRetrieveDetailCountOfInvalidPrices Is Nothing) Then
            mcmdRetrieveDetailCountOfInvalidPrices.Dispose()
            mcmdRetrieveDetailCountOfInvalidPrices = Nothing
        End If

        ' The retrieve commands from here through mcmdRetrieveServiceCaseByQuoteID are released by
        ' this routine only. A customer refresh leaves them as they are.
        If Not (mcmdRetrieveDetailFirstEntity Is Nothing) Then
            mcmdRetrieveDetailFirstEntity.Dispose()
            mcmdRetrieveDetailFirstEntity = Nothing
        End If

        If Not (mcmdRetrieveDetailResponseStrings Is Nothing) Then
            mcmdRetrieveDetailResponseStrings.Dispose()
            mcmdRetrieveDetailResponseStrings = Nothing
        End If

        If Not (mcmdRetrieveDetailsByQuoteID Is Nothing) Then
            mcmdRetrieveDetailsByQuoteID.Dispose()
            mcmdRetrieveDetailsByQuoteID = Nothing
        End If

        If Not (mcmdRetrieveDetailMullSubLines Is Nothing) Then
            mcmdRetrieveDetailMullSubLines.Dispose()
            mcmdRetrieveDetailMullSubLines = Nothing
        End If

        If Not (mcmdRetrieveLastMullLineNumber Is Nothing) Then
            mcmdRetrieveLastMullLineNumber.Dispose()
            mcmdRetrieveLastMullLineNumber = Nothing
        End If

        If Not (mcmdRetrieveLastLineNumber Is Nothing) Then
            mcmdRetrieveLastLineNumber.Dispose()
            mcmdRetrieveLastLineNumber = Nothing
        End If

        If Not (mcmdRetrieveLineItemTotal Is Nothing) Then
            mcmdRetrieveLineItemTotal.Dispose()
            mcmdRetrieveLineItemTotal = Nothing
        End If

        If Not (mcmdRetrieveLog Is Nothing) Then
            mcmdRetrieveLog.Dispose()
            mcmdRetrieveLog = Nothing
        End If

        If Not (mcmdRetrieveLogDetailByDescription Is Nothing) Then
            mcmdRetrieveLogDetailByDescription.Dispose()
            mcmdRetrieveLogDetailByDescription = Nothing
        End If

        If Not (mcmdRetrieveLogDetails Is Nothing) Then
            mcmdRetrieveLogDetails.Dispose()
            mcmdRetrieveLogDetails = Nothing
        End If

        If Not (mcmdRetrieveNextQuoteCounter Is Nothing) Then
            mcmdRetrieveNextQuoteCounter.Dispose()
            mcmdRetrieveNextQuoteCounter = Nothing
        End If

        If Not (mcmdRetrievePaymentsByQuoteID Is Nothing) Then
            mcmdRetrievePaymentsByQuoteID.Dispose()
            mcmdRetrievePaymentsByQuoteID = Nothing
        End If

        If Not (mcmdRetrievePrintDetailsByItemID Is Nothing) Then
            mcmdRetrievePrintDetailsByItemID.Dispose()
            mcmdRetrievePrintDetailsByItemID = Nothing
        End If

        If Not (mcmdRetrievePrintDetailCount Is Nothing) Then
            mcmdRetrievePrintDetailCount.Dispose()
            mcmdRetrievePrintDetailCount = Nothing
        End If

        If Not (mcmdRetrieveProdIncidentByItemID Is Nothing) Then
            mcmdRetrieveProdIncidentByItemID.Dispose()
            mcmdRetrieveProdIncidentByItemID = Nothing
        End If

        If Not (mcmdRetrieveProdIncidentsByQuoteID Is Nothing) Then
            mcmdRetrieveProdIncidentsByQuoteID.Dispose()
            mcmdRetrieveProdIncidentsByQuoteID = Nothing
        End If

        If Not (mcmdRetrieveQuoteProjectByQuoteID Is Nothing) Then
            mcmdRetrieveQuoteProjectByQuoteID.Dispose()
            mcmdRetrieveQuoteProjectByQuoteID = Nothing
        End If

        If Not (mcmdRetrieveQuoteByQuoteNumber Is Nothing) Then
            mcmdRetrieveQuoteByQuoteNumber.Dispose()
            mcmdRetrieveQuoteByQuoteNumber = Nothing
        End If

        If Not (mcmdRetrieveQuoteSettingsByItemID Is Nothing) Then
            mcmdRetrieveQuoteSettingsByItemID.Dispose()
            mcmdRetrieveQuoteSettingsByItemID = Nothing
        End If

        If Not (mcmdRetrieveQuoteTemplate Is Nothing) Then
            mcmdRetrieveQuoteTemplate.Dispose()
            mcmdRetrieveQuoteTemplate = Nothing
        End If

        If Not (mcmdRetrieveServiceCaseByQuoteID Is Nothing) Then
            mcmdRetrieveServiceCaseByQuoteID.Dispose()
            mcmdRetrieveServiceCaseByQuoteID = Nothing
        End If

        If Not (mcmdUnlockQuote Is Nothing) Then
            mcmdUnlockQuote.Dispose()
            mcmdUnlockQuote = Nothing
        End If

        If Not (mcmdUpdateDetail Is Nothing) Then
            mcmdUpdateDetail.Dispose()
            mcmdUpdateDetail = Nothing
        End If

        If Not (mcmdUpdateNextQuoteCounter Is Nothing) Then
            mcmdUpdateNextQuoteCounter.Dispose()
            mcmdUpdateNextQuoteCounter = Nothing
        End If

        If Not (mcmdUpdatePayments Is Nothing) Then
            mcmdUpdatePayments.Dispose()
            mcmdUpdatePayments = Nothing
        End If

        If Not (mcmdUpdateProdIncident Is Nothing) Then
            mcmdUpdateProdIncident.Dispose()
            mcmdUpdateProdIncident = Nothing
        End If

        If Not (mcmdUpdateQuoteProject Is Nothing) Then
            mcmdUpdateQuoteProject.Dispose()
            mcmdUpdateQuoteProject = Nothing
        End If

        If Not (mcmdUpdateQuote Is Nothing) Then
            mcmdUpdateQuote.Dispose()
            mcmdUpdateQuote = Nothing
        End If

        If Not (mcmdUpdateQuoteSettings Is Nothing) Then
            mcmdUpdateQuoteSettings.Dispose()
            mcmdUpdateQuoteSettings = Nothing
        End If

        If Not (mcmdUpdateServiceCase Is Nothing) Then
            mcmdUpdateServiceCase.Dispose()
            mcmdUpdateServiceCase = Nothing
        End If

        ' The detail delete commands come last, but the order has no effect because each field is
        ' disposed and cleared on its own.
        If Not (mcmdDeleteDetail Is Nothing) Then
            mcmdDeleteDetail.Dispose()
            mcmdDeleteDetail = Nothing
        End If

        If Not (mcmdDeleteDetailComponents Is Nothing) Then
            mcmdDeleteDetailComponents.Dispose()
            mcmdDeleteDetailComponents = Nothing
        End If

        ' Normal completion exits here, before the handler.
        Exit Sub

ErrorHandler:
        ' Same retry-or-report handling as the other routines. The name passed to ErrorIn below is
        ' the string that appears when a step in this routine fails.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CDBDriver.CreateCommands", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The destroy routines run only on the first call, and only when disposing is True.
        ' disposedValue is set on every path, so any later call returns without doing anything,
        ' including a call with disposing True that follows a call with False.
        If Not Me.disposedValue Then
            If disposing Then
                ' Customer commands are released before quote commands. The two routines touch
                ' separate fields and separate discount slots, so each one clears its own group
                ' whatever the other does.
                DestroyCustomerDbCommands()
                DestroyQuotesDbCommands()
            End If
        End If
        ' The flag is set even if a destroy routine ended early after an error was reported, so
        ' commands it did not reach are not retried by a later Dispose.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance, because Dispose(True) has
        ' already released the commands.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
