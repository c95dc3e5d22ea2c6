' Turns one quote line item, plus any mulled sub-lines beneath it, into the pipe-separated records
' of an ETX export. The constructor wraps the detail, caches its parent quote and catalog, and
' recursively builds a DetailData for each mull sub-line, so one instance stands for a whole tree.
' GetEtxLines emits this line's records in a fixed order and then appends each child's lines.
' GetDetailCount and GetCustomDxfFiles walk the same tree. Every record except DDS goes through
' FormatFunctions.FormatArrayToString. The DET record names a custom DXF file whose path
' TryGetCustomDxfPath computes, and GetCustomDxfFiles writes those files under the same names.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Namespace QuoteExport
    Public Class DetailData
        Private m_detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail = Nothing
        Private m_quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote = Nothing
        Private m_catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = Nothing
        ''' <summary>
        ''' Wrappers for the mull sub-lines of this detail, filled once in the constructor; empty
        ''' for a line that has none.
        ''' </summary>
        Private m_subDetailDataList As New List(Of DetailData)

        Public Sub New(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail)
            m_detail = detail
            ' The quote and catalog are read once here, and every Get method below uses these
            ' cached references.
            m_quote = detail.ParentQuote
            m_catalog = detail.Catalog
            ' Each sub-line gets its own DetailData, whose constructor looks up that sub-line's
            ' own sub-lines, so the whole mull tree is built here. A null or empty result leaves
            ' the list empty.
            Dim subDetails As List(Of IDetail) = m_quote.Details.GetMullSubLinesByMullParent(m_detail)
            If Not subDetails Is Nothing AndAlso subDetails.Count > 0 Then
                For Each subDetail As IDetail In subDetails
                    m_subDetailDataList.Add(New DetailData(subDetail))
                Next
            End If
        End Sub

        Public ReadOnly Property Detail() As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail
            Get
                Return m_detail
            End Get
        End Property

        ''' <summary>
        ''' Counts this line plus every descendant. Example: a parent with two sub-lines, one of
        ''' which has a sub-line of its own, gives 1 + 1 + (1 + 1) = 4.
        ''' </summary>
        Public Function GetDetailCount() As Integer
            Dim detailCount As Integer = 1
            If m_subDetailDataList.Count > 0 Then
                For Each subDetailData As DetailData In m_subDetailDataList
                    detailCount += subDetailData.GetDetailCount()
                Next
            End If
            Return detailCount
        End Function

        'ETX
        Private Function GetDET() As String
            ' Forty fields, with index 0 as the record tag; slots 7 to 9 and 24 are always written
            ' as fixed values.
            Dim replacement As String() = New String(39) {}
            replacement(0) = "DET"
            replacement(1) = m_detail.GetItemId().ToString
            replacement(2) = m_detail.LineNumber
            replacement(3) = m_detail.ItemNumber
            replacement(4) = m_detail.ItemType
            ' A null book code, or one containing DIM in any case, is exported as an empty field.
            replacement(5) = If(m_detail.BookCode IsNot Nothing AndAlso Not m_detail.BookCode.ToUpper.Contains("DIM"), m_detail.BookCode, String.Empty)
            replacement(6) = m_detail.Generic
            replacement(7) = "0"
            replacement(8) = "0"
            replacement(9) = "0"
            replacement(10) = StringFunctions.StringFromBool(m_detail.DrawingRequired)
            ' When the catalog defines a custom drawing or location comment code, the drawing
            ' number and symbol are left blank here and go out in DCM records from
            ' TryGetCustomDxfPath's sibling TryGetDCM instead.
            replacement(11) = If(String.IsNullOrEmpty(m_catalog.CatalogConfig.CustomDrawingCommentCode), m_detail.DrawingNumber, String.Empty)
            replacement(12) = If(String.IsNullOrEmpty(m_catalog.CatalogConfig.CustomLocationCommentCode), m_detail.Symbol, String.Empty)
            ' A quantity of zero is written as an empty field, not as 0.
            replacement(13) = If(m_detail.Quantity = 0, String.Empty, CStr(m_detail.Quantity))
            replacement(14) = FormatFunctions.FormatDoubleToString(m_detail.BaseListPrice)
            replacement(15) = FormatFunctions.FormatDoubleToString(m_detail.BaseNetPrice)
            replacement(16) = FormatFunctions.FormatDoubleToString(m_detail.QtyListPrice)
            replacement(17) = FormatFunctions.FormatDoubleToString(m_detail.QtyNetPrice)

            'DET: Mull Positions
            Dim mullLocation As String = ResponseStringFunctions.GetResponseStringValue(m_detail.ResponseString, "MIDEVIOSysDrvMullPosition")
            If (String.IsNullOrEmpty(mullLocation)) Then
                mullLocation = m_detail.MullLocation
            End If
            Dim strMullLoc As String = mullLocation
            Dim strMullPattern As String = m_detail.MullPattern

            replacement(18) = strMullLoc
            replacement(19) = strMullPattern
            replacement(20) = m_detail.ParentLineNumber
            replacement(21) = m_detail.MullLineNumber
            replacement(22) = FormatFunctions.FormatDoubleToString(m_detail.PictureX)
            replacement(23) = FormatFunctions.FormatDoubleToString(m_detail.PictureY)
            replacement(24) = String.Empty

            'Check if detail uses Custom Drawing and return its full drawing path if it does
            Dim quoteDetailDrawingPath As String = String.Empty
            Dim isCustomDxf As String = "False"
            ' Only the path is computed here. The file itself is written by TrySaveCustomDxf when
            ' GetCustomDxfFiles runs, and it uses the same name.
            If (TryGetCustomDxfPath(quoteDetailDrawingPath)) Then
                isCustomDxf = "True"
            Else
                quoteDetailDrawingPath = m_detail.BLDrawName
                isCustomDxf = "False"
            End If

            Dim drawingName As String = String.Empty
            ' Paths are reduced to the bare file name, so a temp-folder path ending in
            ' Q100-005-02.DXF becomes Q100-005-02.DXF. The MULL marker and an empty value pass
            ' through unchanged.
            If Not String.IsNullOrEmpty(quoteDetailDrawingPath) AndAlso String.Equals(quoteDetailDrawingPath, "MULL", StringComparison.OrdinalIgnoreCase) = False Then
                drawingName = IO.Path.GetFileName(quoteDetailDrawingPath)
            Else
                drawingName = quoteDetailDrawingPath
            End If
            replacement(25) = drawingName
            replacement(26) = isCustomDxf

            replacement(27) = m_detail.PrintSizeLabel
            replacement(28) = m_detail.PrintSizeDescription1
            replacement(29) = m_detail.PrintSizeDescription2
            replacement(30) = FormatFunctions.FormatDoubleToString(m_detail.CustomerNetPrice)
            replacement(31) = m_detail.CatalogID.ToString("B")
            replacement(32) = m_detail.Entity
            replacement(33) = StringFunctions.StringFromBool(m_detail.PriceValid)
            replacement(34) = m_detail.SerialNumber
            replacement(35) = StringFunctions.StringFromBool(m_detail.UsesCustomPricing)
            replacement(36) = m_detail.GetMullParentId().ToString()
            replacement(37) = StringFunctions.StringFromBool(m_detail.UsesTax1)
            replacement(38) = FormatFunctions.FormatDateToString(m_detail.ModifiedDate, FormatFunctions.DateTimeFormats.DefaultDateTime)
            replacement(39) = StringFunctions.StringFromBool(m_detail.UsesTax2)

            ' FormatArrayToString escapes each field in place, joins the fields with the separator
            ' and appends a trailing separator.
            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        Private Function GetPFM() As String
            Dim replacement(1) As String

            replacement(0) = "PFM"
            replacement(1) = m_detail.PerfectFitData

            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        Private Function GetDPR() As String
            Dim replacement As String()
            ' Print details fill indices 1 to 15 and then continue from 17, because index 16 holds
            ' the rough opening. The array grows to Length + 2 slots once there are sixteen or
            ' more details, so sixteen details land in 1..15 and 17 of an 18-slot array. With
            ' fewer details, the unfilled slots stay null and become empty fields.
            Dim printDetailCount As Integer = 16
            If (Not m_detail.PrintDetails Is Nothing AndAlso m_detail.PrintDetails.Length > (printDetailCount - 1)) Then
                replacement = New String(m_detail.PrintDetails.Length + 1) {}
            Else
                replacement = New String(printDetailCount) {}
            End If
            replacement(0) = "DPR"
            replacement(16) = m_detail.RoughOpening
            If (Not m_detail.PrintDetails Is Nothing) Then
                Dim ndx As Integer = 1
                For Each prntDtl As String In m_detail.PrintDetails
                    If (ndx = 16) Then
                        '16 is for rough opening, it has already been skipped above
                        ndx += 1
                    End If
                    replacement(ndx) = prntDtl
                    ndx += 1
                Next
            End If

            Return FormatFunctions.FormatArrayToString(replacement)
        End Function


        ''' <summary>
        ''' Holds the detail's BL dimension, lite and handing values, followed by two list fields:
        ''' the radius lites and the rail values, each built as one comma-separated string.
        ''' </summary>
        Private Function GetDBL() As String
            'DBL: DIMENSIONS LINE
            Dim replacement As String() = New String(30) {}
            replacement(0) = "DBL"
            replacement(1) = m_detail.BLDimensionA
            replacement(2) = m_detail.BLDimensionB
            replacement(3) = m_detail.BLDimensionC
            replacement(4) = m_detail.BLDimensionD
            replacement(5) = StringFunctions.StringFromBool(m_detail.BLROFlag)
            replacement(6) = m_detail.BLGlazing
            replacement(7) = m_detail.BLLiteType
            replacement(8) = m_detail.BLLiteSpec
            replacement(9) = StringFunctions.StringFromBool(m_detail.BLModifyDim)
            replacement(10) = m_detail.BLTotalLites
            replacement(11) = m_detail.BLLitesWideA
            replacement(12) = m_detail.BLLitesWideB
            replacement(13) = m_detail.BLLitesWideC
            replacement(14) = m_detail.BLLitesWideD
            replacement(15) = m_detail.BLLitesHighA
            replacement(16) = m_detail.BLLitesHighB
            replacement(17) = m_detail.BLLitesHighC
            replacement(18) = m_detail.BLLitesHighD
            replacement(19) = m_detail.BLHanding1
            replacement(20) = m_detail.BLHanding2
            replacement(21) = m_detail.BLHanding3
            replacement(22) = m_detail.BLHanding4
            replacement(23) = m_detail.BLHanding5
            replacement(24) = m_detail.BLHanding6
            replacement(25) = m_detail.BLExtTrim
            replacement(26) = m_detail.BLDimensionE
            replacement(27) = m_detail.BLDimensionF
            replacement(28) = CStr(m_detail.BLDimensionV)
            If IsArray(m_detail.BLRadiusLitesInfo) Then
                Dim RadiusLitesInfo As Array = DirectCast(m_detail.BLRadiusLitesInfo, Array)
                ' The array is read as values by lite. Dimension 0 holds a lite's seven values,
                ' and dimension 1 indexes the lites.
                Dim lowerBound As Integer = RadiusLitesInfo.GetLowerBound(1)
                Dim upperBound As Integer = RadiusLitesInfo.GetUpperBound(1)

                Dim sb As New System.Text.StringBuilder
                ' The prefix is the upper lite index, not the count. Example: two lites at indices
                ' 0 and 1 give 1:a,b,c,d,e,f,g,,h,i,j,k,l,m,n, where the letters stand for the
                ' values.
                sb.Append(upperBound).Append(":"c)

                Dim index As Integer
                For index = lowerBound To upperBound
                    ' Each lite's seven values end with a comma, and from the second lite on an
                    ' empty field goes before them, so the import reads eight fields per lite.
                    If (index > lowerBound) Then sb.Append(","c)
                    sb.AppendFormat( _
                        "{0},{1},{2},{3},{4},{5},{6},", _
                        RadiusLitesInfo.GetValue(0, index), _
                        RadiusLitesInfo.GetValue(1, index), _
                        RadiusLitesInfo.GetValue(2, index), _
                        RadiusLitesInfo.GetValue(3, index), _
                        RadiusLitesInfo.GetValue(4, index), _
                        RadiusLitesInfo.GetValue(5, index), _
                        RadiusLitesInfo.GetValue(6, index))
                Next

                replacement(29) = sb.ToString()
                sb = Nothing

            Else
                replacement(29) = String.Empty

            End If

            ' The rail array is one-dimensional, and its values are joined with commas with no
            ' trailing comma, so 3, 5 and 7 give 3,5,7.
            If IsArray(m_detail.BLRailArray) Then

                Dim aryBLRail As Array = DirectCast(m_detail.BLRailArray, Array)
                Dim lBound As Integer = aryBLRail.GetLowerBound(0)
                Dim uBound As Integer = aryBLRail.GetUpperBound(0)

                Dim sbBLRailRadiusInfo As New System.Text.StringBuilder
                Dim n As Integer

                With sbBLRailRadiusInfo
                    For n = lBound To uBound
                        ' The test is on the builder's length, so if the first value converts to
                        ' an empty string, no comma is written before the second.
                        If .Length > 0 Then .Append(","c)
                        .Append(CStr(aryBLRail.GetValue(n)))
                    Next n
                End With

                replacement(30) = sbBLRailRadiusInfo.ToString()
                sbBLRailRadiusInfo = Nothing

            Else
                replacement(30) = String.Empty
            End If

            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        Private Function GetDAS() As String
            'DAS: Detail Attributes Section
            Dim replacement As String() = New String(1) {}
            replacement(0) = "DAS"
            replacement(1) = m_detail.AttributeString
            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        ''' <summary>
        ''' Returns False with empty text for items of type Z, so no DRS record is written for them.
        ''' </summary>
        Private Function TryGetDRS(ByRef text As String) As Boolean
            text = String.Empty
            If m_detail.ItemType = "Z" Then Return False
            Dim responseString As String = m_detail.ResponseString
            ' InStr with CompareMethod.Text matches the key name without regard to case. The
            ' catalog's version is appended only when no such key is present, and an existing
            ' value is kept.
            If 0 = InStr(1, responseString, "EPCDBVersion", CompareMethod.Text) Then
                responseString = String.Format("{0},EPCDBVersion={1}", responseString, m_catalog.DBVersion)
            End If
            If 0 = InStr(1, responseString, "MIDEVIOEngineVersion", CompareMethod.Text) Then
                responseString = String.Format("{0},MIDEVIOEngineVersion={1}", responseString, m_catalog.Version)
            End If

            Dim entityName As String = m_detail.Entity
            ' When the detail's entity is disabled in the catalog and names a replacement, the
            ' replacement name is written instead. An entity the catalog returns as Nothing keeps
            ' its original name.
            Dim entity As IEntity = m_catalog.Entities(entityName)
            If entity IsNot Nothing AndAlso Not entity.IsEnabled AndAlso Not String.IsNullOrEmpty(entity.ConvertTo) Then
                entityName = entity.ConvertTo
            End If
            ' The entity key is set last, so it holds the possibly converted name whatever the
            ' response string held before.
            responseString = ResponseStringFunctions.SetResponseStringValue(responseString, "entity", entityName)

            text = FormatFunctions.FormatArrayToString(New String() {"DRS", responseString})
            Return True
        End Function

        Private Function GetDSD() As String
            Dim replacement As String() = New String(1) {}
            replacement(0) = "DSD"
            replacement(1) = m_detail.ShortDescription
            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        Private Function GetDLD() As String
            Dim replacement As String() = New String(1) {}
            replacement(0) = "DLD"
            replacement(1) = m_detail.LongDescription
            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        Private Function GetDRC() As String
            Dim text As String = m_detail.Comments
            ' On replacement orders, a symbol containing bf in any case gets the hardware-deduct
            ' notice from the localized resources. The notice is placed before any existing
            ' comment, on its own line, and FormatArrayToString later turns that CrLf into the
            ' ETX_CRLF marker.
            If m_quote.IsReplacementOrder AndAlso m_detail.Symbol.IndexOf("bf", StringComparison.OrdinalIgnoreCase) >= 0 Then
                If String.IsNullOrEmpty(text) Then
                    text = My.Resources.I18nQuoteExport.HardwareDeductAppliedInQQDoNotChangeHeightAndPrefitInTitan
                Else
                    Dim nl As String = ControlChars.NewLine
                    text = String.Format("{0}{2}{1}", My.Resources.I18nQuoteExport.HardwareDeductAppliedInQQDoNotChangeHeightAndPrefitInTitan, text, nl)
                End If
            End If
            Dim replacement As String() = New String(1) {}
            replacement(0) = "DRC"
            replacement(1) = text
            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        ''' <summary>
        ''' Returns False for items of type Z and whenever no discounts are found.
        ''' </summary>
        Private Function TryGetDDS(ByRef text As String) As Boolean
            text = String.Empty
            If Not Me.m_detail.ItemType = "Z" Then
                Dim discounts As Dictionary(Of String, Double) = Nothing
                ' Quotes use the customer discounts for the detail's product line, looked up by
                ' product line ID. Other documents use the manufacturer discount for the catalog.
                If m_quote.IsQuote Then
                    Dim discountMap As Dictionary(Of String, IDiscount) = m_detail.Discounts.GetCustomerDiscounts(m_detail.CatalogID)
                    Dim customerDiscounts As IDiscount = Nothing
                    If m_detail.ProductLine IsNot Nothing AndAlso discountMap.TryGetValue(m_detail.ProductLine.ProductLineID, customerDiscounts) Then
                        discounts = customerDiscounts.DiscountDictionary
                    End If
                Else
                    discounts = m_detail.Discounts.GetManufacturerDiscount(m_detail.CatalogID).DiscountDictionary
                End If
                If discounts IsNot Nothing AndAlso discounts.Count > 0 Then
                    ' Built directly rather than through FormatArrayToString, so the result has no
                    ' trailing separator and the keys are not escaped. Example: discounts A = 10
                    ' and B = 2.5 give DDS|A;10|B;2.5.
                    Dim discountText As New System.Text.StringBuilder()
                    discountText.Append("DDS")
                    For Each discount As KeyValuePair(Of String, Double) In discounts
                        discountText.Append("|")
                        discountText.Append(discount.Key)
                        discountText.Append(";")
                        ' Values are rounded to two decimals, so 0.3333 is written as 0.33.
                        discountText.Append(FormatFunctions.FormatDoubleToString(discount.Value, 2))
                    Next
                    text = discountText.ToString()
                    discountText = Nothing
                    Return True
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Produces up to two DCM records: first the location comment code with the symbol, then
        ''' the drawing comment code with the drawing number. Each is added only when both its code
        ''' and its value are non-empty. These are exactly the values GetDET leaves blank when the
        ''' codes are set.
        ''' </summary>
        Private Function TryGetDCM(ByRef lst As List(Of String)) As Boolean
            lst = New List(Of String)()
            Dim comment As String
            Dim commentCode As String = m_catalog.CatalogConfig.CustomLocationCommentCode
            comment = m_catalog.CatalogConfig.CustomDrawingCommentCode
            If Not String.IsNullOrEmpty(commentCode) AndAlso Not String.IsNullOrEmpty(m_detail.Symbol) Then
                lst.Add(FormatFunctions.FormatArrayToString(New String() {"DCM", commentCode, m_detail.Symbol}))
            End If
            If Not String.IsNullOrEmpty(comment) AndAlso Not String.IsNullOrEmpty(m_detail.DrawingNumber) Then
                lst.Add(FormatFunctions.FormatArrayToString(New String() {"DCM", comment, m_detail.DrawingNumber}))
            End If
            Return lst.Count > 0
        End Function

        Private Function GetDRN() As String
            Dim strText As String = String.Empty
            If Not m_detail.DetailNotes Is Nothing Then
                ' Missing notes give an empty DRN field, and present notes have leading and
                ' trailing spaces removed.
                strText = Trim(m_detail.DetailNotes.Notes)
            End If
            Dim replacement As String() = New String(1) {}
            replacement(0) = "DRN"
            replacement(1) = strText
            Return FormatFunctions.FormatArrayToString(replacement)
        End Function

        Private Function TryGetDDX(ByRef text As String) As Boolean
            text = String.Empty
            If m_detail IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_detail.DrawingXml) Then
                text = FormatFunctions.FormatArrayToString(New String() {"DDX", m_detail.DrawingXml})
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Records come out in a fixed order: DET, PFM on replacement orders, DCM, DPR, DBL, DAS,
        ''' DRS, DSD, DLD, DRC, DDS, DRN and DDX. Each sub-line's records follow, so children always
        ''' come after their parent.
        ''' </summary>
        Public Function GetEtxLines() As List(Of String)
            Dim lines As New List(Of String)
            lines.Add(GetDET)
            If m_quote.IsReplacementOrder Then
                lines.Add(GetPFM())
            End If
            Dim pcmList As List(Of String) = Nothing
            If TryGetDCM(pcmList) Then
                lines.AddRange(pcmList)
            End If

            lines.Add(GetDPR)
            lines.Add(GetDBL)
            lines.Add(GetDAS)

            Dim drs As String = String.Empty
            If TryGetDRS(drs) Then
                lines.Add(drs)
            End If

            lines.Add(GetDSD)
            lines.Add(GetDLD)
            lines.Add(GetDRC)

            Dim dds As String = String.Empty
            If TryGetDDS(dds) Then
                lines.Add(dds)
            End If

            lines.Add(GetDRN())

            Dim ddx As String = String.Empty
            If TryGetDDX(ddx) Then
                lines.Add(ddx)
            End If

            ' The recursion is depth-first, so a child's own sub-lines are emitted before the next
            ' sibling.
            For Each detailData As DetailData In m_subDetailDataList
                lines.AddRange(detailData.GetEtxLines())
            Next

            Return lines
        End Function

        Private Function TryGetCustomDxfPath(ByRef dxfFilePath As String) As Boolean
            dxfFilePath = String.Empty
            If m_detail.PictureDXF IsNot Nothing AndAlso IsArray(m_detail.PictureDXF) Then
                Dim dxfFileName As String = String.Empty
                If m_detail.MullLineNumber <> 0 Then
                    dxfFileName = String.Format("{0}-{1:000}-{2:00}.DXF", m_quote.QuoteNumber, m_detail.LineNumber, m_detail.MullLineNumber)
                Else
                    dxfFileName = String.Format("{0}-{1:000}.DXF", m_quote.QuoteNumber, m_detail.LineNumber)
                End If

                Dim b As Byte() = TryCast(m_detail.PictureDXF, Byte())

                If b IsNot Nothing AndAlso b.Length > 0 Then
                    dxfFilePath = IO.Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, dxfFileName)
                    Return True
                End If
            End If
            Return False
        End Function

        Private Function TrySaveCustomDxf(ByRef dxfFilePath As String) As Boolean
            dxfFilePath = String.Empty
            If TryGetCustomDxfPath(dxfFilePath) Then
                Dim b() As Byte = TryCast(m_detail.PictureDXF, Byte())
                If b IsNot Nothing AndAlso b.Length > 0 Then
                    ' Passing False for the append argument overwrites any file already at that
                    ' path.
                    My.Computer.FileSystem.WriteAllBytes(dxfFilePath, b, False)
                    Return True
                End If
            End If
            Return False
        End Function


        ''' <summary>
        ''' Writes this line's custom DXF, if any, and those of all sub-lines, and returns the
        ''' written paths in the same depth-first order as GetEtxLines.
        ''' </summary>
        Public Function GetCustomDxfFiles() As List(Of String)
            Dim customFileList As New List(Of String)

            Dim drawingPath As String = String.Empty
            If TrySaveCustomDxf(drawingPath) Then
                customFileList.Add(drawingPath)
            End If

            For Each detailData As DetailData In m_subDetailDataList
                customFileList.AddRange(detailData.GetCustomDxfFiles())
            Next

            Return customFileList
        End Function

    End Class

End Namespace
