Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
''' <summary>
''' Shared helpers only; the private constructor keeps the class from being instantiated.
''' </summary>
Public NotInheritable Class BLDrawingFunctions

    Private Sub New()
    End Sub

    ''' <summary>
    ''' This code is probably not needed as part of the part of the refactoring. 
    ''' 
    ''' NOTE:  This code was used in frmQuote originally.  It took in a LineItem instance from the attributer cache
    ''' and updated spec attribute (DrawingInfo) in it in DBLoadLineItems(IQuote quote).
    ''' Then we call our quote functions method to cycle through and update the BL attributes
    ''' on the detail.   We may need to figure out a a way to this to verify the 
    ''' attribute changes in the cached line item -vs- the attrubte object that Attributer DLL creates
    ''' for us on the fly.
    ''' </summary>
    ''' <param name="lineitem">line item in question</param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateDrawingInfo(ByVal lineitem As ILineItem, ByVal quote As IQuote)
        ' The DrawingInfo update runs only for line items that have mull sublines, and it covers
        ' that item and its sublines. A Nothing line item, or one with no sublines, changes
        ' nothing.
        Dim detail As IDetail = Nothing
        If Not lineitem Is Nothing Then
            If lineitem.MullSubLines.Count > 0 Then
                '*****************************************************************************************
                'Update the Detail's BL attributes contained in DrawingInfo spec XML
                ' so BL verifiers can verify and control th colors and BL and WL options accordingly
                'We are using drawinginfo attribute from the cache to do this
                'the concern here is that other code besides attributer dll, also changes the attributes
                'therefore, attriute Changed flag may not match what attributer has sonit doesnt set the color
                'properly
                '*****************************************************************************************
                detail = quote.Details(lineitem.LineItemID)
                ' A line item with no matching detail in the quote is skipped instead of failing
                ' the whole walk.
                If detail IsNot Nothing Then
                    QuoteFunctions.UpdateBLDrawInfoOnDetail(detail, lineitem)
                End If
                '*****************************************************************************************

                For Each mullsubitem As ILineItem In lineitem.MullSubLines
                    ' Only a mull subline that has its own sublines is recursed into. The
                    ' recursive call updates that subline's own detail before walking its
                    ' children. Any other child, including a non-mull item that has sublines, gets
                    ' only its own detail updated, and its children are not visited.
                    If mullsubitem.IsMullSublineItem AndAlso
                       ((mullsubitem.MullSubLines IsNot Nothing) AndAlso (mullsubitem.MullSubLines.Count > 0)) Then
                        'recursive call takes care of cases for children
                        UpdateDrawingInfo(mullsubitem, quote)
                    Else

                        '*****************************************************************************************
                        'Update the Detail's BL attributes contained in DrawingInfo spec XML
                        ' so BL verifiers can verify and control th colors and BL and WL options accordingly
                        'We are using drawinginfo attribute from the cache to do this
                        'the concern here is that other code besides attributer dll, also changes the attributes
                        'therefore, attriute Changed flag may not match what attributer has sonit doesnt set the color
                        'properly
                        '*****************************************************************************************
                        detail = quote.Details(mullsubitem.LineItemID)
                        ' A missing detail for a subline is skipped, and the rest of the siblings
                        ' are still processed.
                        If detail IsNot Nothing Then
                            QuoteFunctions.UpdateBLDrawInfoOnDetail(detail, mullsubitem)
                        End If

                        '*****************************************************************************************
                    End If
                Next
            End If
        End If
    End Sub
End Class
