' LineData models one quote line on the change-all screen, pairing its stored detail with its
' editable line item and holding the line's mull sub-lines as a tree of further LineData. The
' constructor keeps the detail's original net price and response string, and these stay the
' baseline for comparison after later edits. The expected order is PopulateSubLineData to build
' the tree, then CaptureCurrentAttributeValues, then ChangeAll. ChangeAll hands the edit to the
' mass-change driver, reprices the line, and rebuilds the changed-attribute list and status. Each
' recursive method walks m_sublinesImpl, so parent and children are processed together.
Imports EltaVex.QuickQuote.Interfaces.Views.ChangeAll
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.UIManager

Namespace ChangeAllScreen


    Friend Class LineData
        Implements ILineData

#Region "private data"

        ''' <summary>
        ''' Each concrete list is paired with an interface list holding the same objects in the same
        ''' order. The concrete one is used for internal recursion and the interface one is exposed
        ''' through ILineData, so every Clear and Add touches both.
        ''' </summary>
        Private m_changedAttributesImpl As New List(Of ChangedAttributeData)
        Private m_changedAttributes As New List(Of IChangedAttributeData)
        Private m_sublinesImpl As New List(Of LineData)
        Private m_sublines As New List(Of ILineData)
        Private m_resultText As String = String.Empty
        Private m_lineNumber As String
        Private m_changeAllowed As Boolean
        Private m_status As ChangedLineItemStatusTypes
        Private m_parent As LineData
        Private m_quote As IQuote
        Private m_detail As IDetail
        Private m_lineitem As ILineItem
        Private m_originalQtyNetPrice As Double

#End Region

#Region "constructor"

        Friend Sub New(parent As LineData, quote As IQuote, detail As IDetail, lineitem As ILineItem, lineNumber As String)

            If quote Is Nothing Then
                Throw New ArgumentNullException("quote")
            End If

            If detail Is Nothing Then
                Throw New ArgumentNullException("detail")
            End If

            m_parent = parent
            m_quote = quote
            m_detail = detail
            m_lineNumber = lineNumber
            ' The line item is kept only when the detail can be changed; otherwise m_lineitem
            ' stays Nothing and NewQtyNetPrice falls back to the original price.
            m_changeAllowed = CanItemBeChanged(m_detail)
            m_originalQtyNetPrice = m_detail.QtyNetPrice
            ' This is captured before any mass change, so RefreshChangedAttributes can compare
            ' current attribute values against the pre-change response string.
            m_originalResponseString = m_detail.ResponseString
            If m_changeAllowed Then
                m_lineitem = lineitem
            End If

        End Sub

        ''' <summary>
        ''' Returns False for non-EltaVex items, accessories, details with no catalog, entities
        ''' missing from their catalog, and placeholders. The catalog Nothing test must come before
        ''' the Entities lookup so that lookup never runs on Nothing.
        ''' </summary>
        Private Shared Function CanItemBeChanged(detail As IDetail) As Boolean

            ' Comparing against this constant gives the same result as testing each Boolean
            ' directly.
            Const IsTrue As Boolean = True

            If IsTrue = detail.IsNonEltaVexItem Then Return False
            If IsTrue = detail.IsAccessory Then Return False
            If IsTrue = (detail.Catalog Is Nothing) Then Return False
            If IsTrue = Not detail.Catalog.Entities.ContainsKey(detail.Entity) Then Return False
            If IsTrue = ProductGroups.IsPlaceholder(detail) Then Return False

            Return True

        End Function

#End Region

#Region "public properties"

        ''' <summary>
        ''' When False, ChangeAll skips the driver edit and repricing for this line but still
        ''' recurses into its sub-lines, which use their own flags.
        ''' </summary>
        Public Property IncludeInChangeAll As Boolean = True Implements ILineData.IncludeInChangeAll
        Private m_originalResponseString As String
        Public ReadOnly Property Status As ChangedLineItemStatusTypes Implements ILineData.Status
            Get
                Return m_status
            End Get
        End Property

        Friend ReadOnly Property Detail As IDetail Implements ILineData.Detail
            Get
                Return m_detail
            End Get
        End Property

        Friend ReadOnly Property LineItem As ILineItem
            Get
                Return Me.m_lineitem
            End Get
        End Property

        Public ReadOnly Property ResultText As String Implements ILineData.ResultText
            Get
                Return m_resultText
            End Get
        End Property

        Public ReadOnly Property OriginalQtyNetPrice As Double Implements ILineData.OriginalQtyNetPrice
            Get
                Return m_originalQtyNetPrice
            End Get
        End Property

        ''' <summary>
        ''' For a changeable line this reads the live line item's extended net price after
        ''' repricing; otherwise it returns the captured original price.
        ''' </summary>
        Public ReadOnly Property NewQtyNetPrice As Double Implements ILineData.NewQtyNetPrice
            Get
                If Me.m_changeAllowed Then
                    Return m_lineitem.NetExtPrice
                End If
                Return m_originalQtyNetPrice
            End Get
        End Property

        Public ReadOnly Property LineNumber As String Implements ILineData.LineNumber
            Get
                Return m_lineNumber
            End Get
        End Property

        ''' <summary>
        ''' A sub-line reports the location of its top-level ancestor by walking up the parent
        ''' chain.
        ''' </summary>
        Public ReadOnly Property Location As String Implements ILineData.Location
            Get
                If Me.m_parent IsNot Nothing Then Return m_parent.Location
                Return m_detail.BLLocation
            End Get
        End Property

        Public ReadOnly Property ChangedAttributes As List(Of IChangedAttributeData) Implements ILineData.ChangedAttributes
            Get
                Return m_changedAttributes
            End Get
        End Property

        Public ReadOnly Property SubLines As List(Of ILineData) Implements ILineData.SubLines
            Get
                Return m_sublines
            End Get
        End Property

#End Region

#Region "public methods"

        Public Function GetDescription() As String Implements ILineData.GetDescription

            Const IsTrue As Boolean = True

            ' an accessory – use the generic name
            If IsTrue = m_detail.IsAccessory Then
                ' For example, Generic "Panel" with first print detail "Left" gives "Panel -
                ' Left". A blank or missing first print detail gives just the generic name.
                If (m_detail.PrintDetails IsNot Nothing) AndAlso (m_detail.PrintDetails.Length > 0) AndAlso (Not String.IsNullOrWhiteSpace(m_detail.PrintDetails(0))) Then
                    Return String.Format("{0} - {1}", m_detail.Generic, m_detail.PrintDetails(0))
                End If
                Return m_detail.Generic
            End If

            ' a non-EltaVex item – use the first print detail
            If IsTrue = m_detail.IsNonEltaVexItem Then
                If (m_detail.PrintDetails IsNot Nothing) AndAlso (m_detail.PrintDetails.Length > 0) Then
                    ' InStr is 1-based and returns 0 when no carriage return is found. For "ABC" &
                    ' vbCr & "DEF" it returns 4, so Left(..., 3) keeps "ABC" before the result is
                    ' cut to 50 characters and trimmed.
                    If InStr(m_detail.PrintDetails(0), vbCr) = 0 Then
                        Return Trim(Left(m_detail.PrintDetails(0), 50))
                    Else
                        Return Trim(Left(Left(m_detail.PrintDetails(0), InStr(m_detail.PrintDetails(0), vbCr) - 1), 50))
                    End If
                Else
                    Return String.Empty
                End If
            End If

            ' default is to proudce a discription using the first two size descriptions
            Return String.Format("{0} {1} {2}", m_detail.Generic, m_detail.PrintSizeDescription1, m_detail.PrintSizeDescription2).Trim()

        End Function

        ''' <summary>
        ''' Rebuilds the changed-attribute list from scratch, considering only public, visible
        ''' attributes. Each attribute's original value is looked up by name in the original
        ''' response string. Attribute types not covered by the Select are never recorded.
        ''' </summary>
        Friend Sub RefreshChangedAttributes()

            Const ValueChanged As Boolean = True
            Const NoChangeInValue As Boolean = False

            m_changedAttributesImpl.Clear()
            m_changedAttributes.Clear()

            Dim detailValue As String
            Dim changeOccurred As Boolean
            Dim changeData As ChangedAttributeData

            For Each attr As IAttribute In m_lineitem.MIDEVIOAttributes
                If attr.IsPublic Then
                    If attr.IsVisible Then
                        'attempt to get original line item attribute value from detail
                        detailValue = ResponseStringFunctions.GetResponseStringValue(Me.m_originalResponseString, attr.Name)
                        changeOccurred = NoChangeInValue
                        Select Case attr.AttributeTypeValue
                            Case AttributeTypeValues.Plate, AttributeTypeValues.Valance
                                ' Skips a plate or valance that had no original value and whose
                                ' current value is all '#' characters of its own length. An empty
                                ' current value also matches, because a '#' string of length 0 is
                                ' empty.
                                If String.IsNullOrEmpty(detailValue) AndAlso attr.ResponseStringValue = New String("#"c, Len(attr.ResponseStringValue)) Then
                                    Continue For
                                End If
                                ' An original value that differs from the current one falls
                                ' through to mark a change. Otherwise a change is marked only when
                                ' the attribute has a non-empty MCPrevValue.
                                If Not String.IsNullOrEmpty(detailValue) AndAlso attr.ResponseStringValue <> detailValue Then 'this change all has changed the plate/valance
                                ElseIf String.IsNullOrEmpty(attr.MCPrevValue) Then
                                    Exit Select
                                End If
                                changeOccurred = ValueChanged
                            Case AttributeTypeValues.List, AttributeTypeValues.TextBox
                                ' The current Value is compared case-insensitively, so "RED"
                                ' against an original "red" alone is not a change. A non-empty
                                ' MCPrevValue marks a change regardless of the comparison.
                                If Not String.Equals(attr.Value, detailValue, StringComparison.OrdinalIgnoreCase) OrElse Not String.IsNullOrEmpty(attr.MCPrevValue) Then
                                    changeOccurred = ValueChanged
                                End If
                            Case AttributeTypeValues.RadioButton
                                If Not String.IsNullOrEmpty(attr.MCPrevValue) Then
                                    changeOccurred = ValueChanged
                                End If
                        End Select

                        If changeOccurred Then
                            ' The original detail value travels with the attribute so both old and
                            ' new values are available for display.
                            changeData = New ChangedAttributeData(attr, detailValue)
                            m_changedAttributesImpl.Add(changeData)
                            m_changedAttributes.Add(changeData)
                        End If
                    End If
                End If
            Next

            ' do the same for each sub-line
            For Each subline As LineData In m_sublinesImpl
                subline.RefreshChangedAttributes()
            Next

        End Sub

        ''' <summary>
        ''' Only mull lines get sub-lines. Sub-details that fail CanItemBeChanged are left out, and
        ''' the rest are paired with line items by ItemKey from this line item's MullSubLines.
        ''' </summary>
        Friend Sub PopulateSubLineData()

            Dim subLineNumber As String
            Dim subDetail As IDetail
            Dim subLineItem As ILineItem
            Dim subData As LineData

            m_sublinesImpl.Clear()
            m_sublines.Clear()

            If m_detail.IsMull Then
                For Each subDetail In m_quote.Details.GetMullSubLinesByMullParent(m_detail)
                    If Not CanItemBeChanged(subDetail) Then
                        Continue For
                    End If
                    subLineItem = m_lineitem.MullSubLines.Item(subDetail.ItemKey)
                    ' Line "3" with mull line number 2 yields "3.2". Because each sub-line
                    ' populates its own children, a nested mull gives numbers such as "3.2.1".
                    subLineNumber = String.Format("{0}.{1}", m_lineNumber, subDetail.MullLineNumber)
                    subData = New LineData(Me, m_quote, subDetail, subLineItem, subLineNumber)
                    subData.PopulateSubLineData()
                    m_sublinesImpl.Add(subData)
                    m_sublines.Add(subData)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Status is chosen by precedence: custom pricing first, then incomplete, then a pricing
        ''' failure, otherwise a revised price. Result text is set only for a pricing failure, with
        ''' CRLFs turned into spaces to keep it on one line.
        ''' </summary>
        Friend Sub RefreshStatusAndResultText(pricedOk As Boolean)

            Const RevisedPrice As ChangedLineItemStatusTypes = ChangedLineItemStatusTypes.RevisedPrice
            Const CustomPricingRequired As ChangedLineItemStatusTypes = ChangedLineItemStatusTypes.CustomPricingRequired
            Const LineItemNotAvailableOnThisCatalogCode As ChangedLineItemStatusTypes = ChangedLineItemStatusTypes.LineItemNotAvailableOnThisCatalogCode
            Const LineItemIncomplete As ChangedLineItemStatusTypes = ChangedLineItemStatusTypes.LineItemIncomplete

            m_resultText = String.Empty

            If m_lineitem.CustomPricingRequired Then
                m_status = CustomPricingRequired
            ElseIf Not m_lineitem.IsReadyToBePriced Then
                m_status = LineItemIncomplete
            ElseIf Not pricedOk Then
                m_status = LineItemNotAvailableOnThisCatalogCode
                If Not String.IsNullOrWhiteSpace(m_lineitem.PricingErrors) Then
                    m_resultText = Replace(m_lineitem.PricingErrors, vbCrLf, " ")
                End If
            Else
                m_status = RevisedPrice
            End If

            For Each subline As LineData In m_sublinesImpl
                ' Sub-lines are given the parent's pricing outcome, not their own.
                subline.RefreshStatusAndResultText(pricedOk)
            Next

        End Sub

        ''' <summary>
        ''' The driver snapshots the line item's current values for the selected attribute before
        ''' any change is applied. The snapshot recurses into sub-lines only when the line item is a
        ''' mull.
        ''' </summary>
        Friend Sub CaptureCurrentAttributeValues(selectedAttributeToChange As IMassChangeAttributeDescription)

            Dim massChangeDriver As IMassChange = MyQuickQuoteContainerProperty.QQContainer.Attributer.GetMassChangeDriver
            massChangeDriver.CaptureCurrentAttributeValues(m_lineitem, selectedAttributeToChange)
            massChangeDriver = Nothing

            If m_lineitem.IsMull Then
                For Each subline As LineData In m_sublinesImpl
                    subline.CaptureCurrentAttributeValues(selectedAttributeToChange)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Sub-lines are changed before this line's drawing info is recomputed and before it is
        ''' repriced, so both see the updated sub-lines.
        ''' </summary>
        Friend Sub ChangeAll(selectedAttributeToChange As IMassChangeAttributeDescription, fromValue As String, toValue As String)

            Dim massChangeDriver As IMassChange = MyQuickQuoteContainerProperty.QQContainer.Attributer.GetMassChangeDriver
            If IncludeInChangeAll Then
                massChangeDriver.ClearResults(m_lineitem)
                massChangeDriver.ChangeAll(m_lineitem, selectedAttributeToChange, fromValue, toValue)
            End If

            If m_lineitem.IsMull Then
                For Each subline As LineData In m_sublinesImpl
                    subline.ChangeAll(selectedAttributeToChange, fromValue, toValue)
                Next
                If m_lineitem.MullSubLines IsNot Nothing AndAlso m_lineitem.MullSubLines.Count > 0 Then
                    ' Drawing info is recomputed only for a mull that actually has sub-lines.
                    DrawingFunctions.SetLineitemDrawingInfo(m_lineitem)
                    BLDrawingFunctions.UpdateDrawingInfo(m_lineitem, m_quote)
                End If
                Dim subLineValid As Boolean = m_lineitem.MullSubLines IsNot Nothing AndAlso m_lineitem.MullSubLines.IsValid(True)
            End If

            Dim pricedOK As Boolean
            If IncludeInChangeAll Then
                ' Pricing, writing the line item back into memory, and refreshing attributes and
                ' status happen only for included lines. The pricing result drives the status
                ' chosen in RefreshStatusAndResultText.
                pricedOK = QuoteFunctions.PriceItem(m_lineitem, m_detail, True, True, True, True, True, False)
                QuoteFunctions.UpdateThisLineItemInMemory(m_lineitem, m_detail)
                Me.RefreshChangedAttributes()
                Me.RefreshStatusAndResultText(pricedOK)
            End If

        End Sub

#End Region

    End Class


End Namespace
