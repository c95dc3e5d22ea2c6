' Looks up the LSQ charge for one line item and records the first match on that item. RunFormula
' reads the customer and charge-customer values from the line item and calls RunMatch up to 24
' times, from the most specific key set to the most general, stopping at the first success.
' RunMatch asks the data manager for candidate rows and accepts the first row whose quantity
' range, date window and line-item check all pass. A match is written to both the pricing report
' data and the line item's LSQ list. The class has only shared members and cannot be created.
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' We no longer want to use this.  The Dotp Converter is capable of converting the getlsqchrg.p now.
''' </summary>
''' <remarks></remarks>
<Obsolete("We no longer want to use this.  The Dotp Converter is capable of converting the getlsqchrg.p now.")> _
Public NotInheritable Class GetLsqChrg_DotP

    ''' <summary>
    ''' Shared by every call; RunMatch uses it to log the four lookup keys before rethrowing.
    ''' </summary>
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger


#Region "Constructors"
    ''' <summary>
    ''' Private so the class cannot be instantiated; all work goes through the shared RunFormula.
    ''' </summary>
    Private Sub New()

    End Sub
#End Region ' Constructors


#Region "My functions"
    ''' <summary>
    ''' Returns True as soon as one RunMatch records a charge. Key precedence is entity, then
    ''' customer, then generic item, then price version, and charge-cust is tried before cust-no at
    ''' each customer level.
    ''' </summary>
    Public Shared Function RunFormula(ByVal dataManager As DataManagerBase, ByVal lineitem As Interfaces.Attributer.ILineItem) As Boolean
        ' Start empty so each lookup still gets a string if GetChar leaves them unchanged.
        Dim custNo As String = String.Empty
        Dim chargeCust As String = String.Empty

        Dim entityId As String = lineitem.EntityID
        Dim genericItemId As String = lineitem.GenericItemID
        Dim priceVersion As String = lineitem.PriceVersion
        DotPFunctions.GetChar(lineitem, "cust-no", custNo)
        DotPFunctions.GetChar(lineitem, "charge-cust", chargeCust)

        If RunMatch(dataManager, lineitem, entityId, chargeCust, genericItemId, priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, chargeCust, genericItemId, "*") Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, custNo, genericItemId, priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, custNo, genericItemId, "*") Then GoTo Ending

        If RunMatch(dataManager, lineitem, entityId, chargeCust, "*", priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, chargeCust, "*", "*") Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, custNo, "*", priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, custNo, "*", "*") Then GoTo Ending

        If RunMatch(dataManager, lineitem, entityId, "*", genericItemId, priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, "*", genericItemId, "*") Then GoTo Ending
        If RunMatch(dataManager, lineitem, entityId, "*", "*", priceVersion) Then GoTo Ending
        ' This is the last entity-specific try, with every other key wildcarded; all later tries
        ' use "*" for the entity.
        If RunMatch(dataManager, lineitem, entityId, "*", "*", "*") Then GoTo Ending

        If RunMatch(dataManager, lineitem, "*", chargeCust, genericItemId, priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", chargeCust, genericItemId, "*") Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", custNo, genericItemId, priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", custNo, genericItemId, "*") Then GoTo Ending


        If RunMatch(dataManager, lineitem, "*", chargeCust, "*", priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", chargeCust, "*", "*") Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", custNo, "*", priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", custNo, "*", "*") Then GoTo Ending

        If RunMatch(dataManager, lineitem, "*", "*", genericItemId, priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", "*", genericItemId, "*") Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", "*", "*", priceVersion) Then GoTo Ending
        If RunMatch(dataManager, lineitem, "*", "*", "*", "*") Then GoTo Ending

        ' No key set matched, so nothing was added to the line item.
        Return False


Ending:
        Return True
    End Function

    ''' <summary>
    ''' Returns True only after adding a charge to the line item, so RunFormula's early stop keeps
    ''' one item from getting more than one charge.
    ''' </summary>
    Private Shared Function RunMatch(ByVal dataManager As DataManagerBase, ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal entityId As String, ByVal custNo As String, ByVal genericItemNo As String, ByVal priceVersion As String) As Boolean
        Try
            Dim lsqLineList As List(Of ILsqLine) = dataManager.GetLsqLineData(entityId, custNo, genericItemNo, priceVersion)

            ' A Nothing list counts as no match, and the caller moves on to the next key set.
            If lsqLineList IsNot Nothing Then

                ' Rows are checked in list order and the first one that passes wins. Both quantity
                ' bounds are inclusive: a quantity of 10 matches FromQty 1 / ToQty 10 but not
                ' FromQty 11. The date window is checked against the current clock.
                For Each lsqLine As ILsqLine In lsqLineList
                    '' If we found a sfqty value that works for the quantity, then use that.
                    If lineitem.Quantity >= lsqLine.FromQty AndAlso lineitem.Quantity <= lsqLine.ToQty AndAlso Now >= lsqLine.BeginDate AndAlso Now <= lsqLine.EndDate AndAlso _
                        lsqLine.IsValidForLineItem(lineitem) Then

                        '' We found it.
                        Dim lsqCharge As Double = lsqLine.LsqCharge
                        ' The charge is recorded twice, once in the pricing report and once in the
                        ' item's LSQ list. The method returns right after, so later rows are never
                        ' added.
                        PriceFormulaBase.SetPricingReportData(lineitem, lsqLine.LsqCode, lsqLine.LineDescription, "lsq", String.Empty, String.Empty, String.Empty, String.Empty, lsqCharge)
                        lineitem.LsqLineList.Add(lsqLine.LsqCode, lsqLine.LineDescription, lsqCharge)
                        Return True
                    End If
                Next lsqLine
            End If

            Return False

        Catch ex As Exception
            ' The keys are logged for context, and the rethrow stops RunFormula's search instead
            ' of trying the next key set.
            m_logger.ErrorException(String.Format("entityId={0}, custNo={1}, genericItemNo={2}, priceVersion={3}", entityId, custNo, genericItemNo, priceVersion), ex)
            Throw
        End Try
    End Function
#End Region


End Class
