' Runs named catalog formulas against a line item or quote. Each Run method covers one kind of
' formula: pick, value, text, mull, pricing, description, set, end, exclusion, drawing or
' additional charge. Results come back as return values or through ByRef description, price and
' input arguments. ClearSharedVariables is the hook for resetting state kept between runs.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Namespace Interfaces.ProductCatalogs
    Public Interface IDotP

        Sub ClearSharedVariables()
        ''' <summary>
        ''' userInput is ByRef, so the formula can read and replace the user's input. autoCalc is
        ''' passed alongside it.
        ''' </summary>
        Function RunAdditChargeFormula(ByVal quote As OrderEngine.IQuote, ByVal additChargeFormula As String,
                                       ByVal chargeCode As String, ByVal autoCalc As Boolean, ByRef userInput As String) As Double
        Sub RunDescriptionFormula(ByVal lineItem As Attributer.ILineItem, ByVal formulaName As String, ByRef fullDescription As String, ByRef shortDescription As String, ByRef tagDescription As String, ByRef briefDescription As String)
        Function RunDrawingFormula(lineItem As Attributer.ILineItem, drawingFormula As String) As String
        Sub RunEndFormula(ByVal lineitem As Attributer.ILineItem, ByVal endFormula As String, ByRef setFullDesc As String, ByRef setTagDesc As String)
        ''' <summary>
        ''' A Sub with no ByRef argument, so any effect must land on the line item or the option
        ''' list passed in.
        ''' </summary>
        Sub RunExclFormula(ByVal lineItem As Attributer.ILineItem, ByVal exclusionFormula As String, ByVal optnList As List(Of Attributer.IOption))
        Function RunPickFormula(ByVal pickFormula As String, ByVal lineItem As Attributer.ILineItem, ByVal isActive As Boolean) As String
        Function RunValFormula(ByVal askForVal As Double, ByVal valFormula As String, ByVal lineItem As Attributer.ILineItem) As String
        Function RunValMullFormula(ByVal lineItem As Attributer.ILineItem, ByVal valMullFormula As String) As String
        Function RunValTextFormula(ByVal askForVal As String, ByVal valTextFormula As String, ByVal lineItem As Attributer.ILineItem) As String
        ''' <summary>
        ''' The Boolean reports whether pricing succeeded. The price returns through ByRef price.
        ''' </summary>
        Function RunPricingFormula(ByVal lineitem As Attributer.ILineItem, ByVal priceFormula As String, ByRef price As Double) As Boolean

        Sub RunSetFormula(ByVal setFormula As String, ByVal lineitem As Interfaces.Attributer.ILineItem, ByRef setFullDesc As String, ByRef setShortDesc As String, ByRef setBriefDesc As String, ByRef setTagDesc As String)
    End Interface
End Namespace
