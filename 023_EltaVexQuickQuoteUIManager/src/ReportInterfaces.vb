Imports EltaVex.QuickQuote.Interfaces

''' <summary>
''' Shows the result of a measurement-data import: ten rows of one column, each row the text of
''' one report label (DisplayMeasurementDataImportReport fills them).
''' </summary>
Public Interface IQuoteValidationReport
    Sub ShowReport(data As String(,), reportHeader As String)
End Interface

''' <summary>
''' Shows the errors that keep the quotes of a list from being exported
''' (CheckQuoteListForErrors hands them on).
''' </summary>
Public Interface IQuoteExportErrorReport
    Sub ShowReport(errors As IQuoteListErrors)
End Interface
