' Builds a comma-separated text export of a quote, with each main line item grouped with its mull
' sub-lines. DALTETECQuote collects items keyed by line number: an item with MullLineNumber 0
' opens a group, and later items with the same line number and a positive MullLineNumber are
' attached to it. GetFileData then walks the groups and writes, for each group, an L record,
' wrapped C description records and J response data. Sub-lines must be added after their main item
' or they are dropped.
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.CustomExport

Friend Class DALTETECLineItem

    Private mLineItem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem
    Private mSubLineItems As List(Of EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem)
    Private mCompanyName As String
    Private mQuotePrefix As String

    ''' <summary>
    ''' Company name and quote prefix are copied from the quote once, so every record in the group
    ''' uses the same values.
    ''' </summary>
    Public Sub New(ByVal quote As EltaVex.QuickQuote.Interfaces.CustomExport.IQuote, ByVal lineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem)
        mLineItem = lineitem
        mCompanyName = quote.CatalogCompanyName
        mQuotePrefix = quote.CatalogQuotePrefix
        mSubLineItems = New List(Of EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem)
    End Sub

    Public Sub AddSubLineItem(ByVal sublineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem)

        mSubLineItems.Add(sublineitem)

    End Sub

    ''' <summary>
    ''' GetJRecord adds no line breaks, so the main J record and every sub-line "@" segment end up
    ''' on one line, closed by the final vbCrLf.
    ''' </summary>
    Public Function GetFileData() As String

        Dim sublineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem
        Dim sb As New System.Text.StringBuilder

        sb.Append(Me.GetLRecord(mLineItem))
        sb.Append(Me.GetCRecord(mLineItem))
        sb.Append(Me.GetJRecord(mLineItem))

        For Each sublineitem In mSubLineItems
            sb.Append(Me.GetJRecord(sublineitem))
        Next

        sb.Append(vbCrLf)
        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Builds the description text, then splits it into chunks of at most 48 characters, breaking
    ''' at a space where possible, and writes one C record per chunk.
    ''' </summary>
    Private Function GetCRecord(ByVal lineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem) As String

        Dim sublineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem
        Dim postext As String
        Dim arr() As String
        Dim i As Integer
        Dim c As Integer
        Dim val As String
        Dim bookcode As String
        Dim sb As New System.Text.StringBuilder

        ' Commas are removed because the output fields are comma-separated.
        sb.AppendFormat("{0} {1} {2}", UCase(Trim(mCompanyName)), Trim(lineitem.Location), Trim(Replace(lineitem.ShortDescription, ",", "")))

        i = 0
        If (lineitem.IsMull = True) Then
            For Each sublineitem In mSubLineItems
                i = i + 1
                ' A sub-line without a book code falls back to the main item's EPCRODim response
                ' value.
                If (String.IsNullOrEmpty(sublineitem.BookCode)) Then
                    bookcode = ResponseStringFunctions.GetResponseStringValue(lineitem.ResponseString, "EPCRODim")
                Else
                    bookcode = sublineitem.BookCode
                End If

                sb.AppendFormat(" Subline{0} ({1}: {2}: {3})", i, sublineitem.ProductGroupDescription, bookcode, sublineitem.GenericDescription)
            Next
        End If

        postext = sb.ToString()
        sb = Nothing

        postext = Replace(postext, vbCrLf, " ")
        postext = Replace(postext, "  ", " ")

        ' arr starts with one element, so empty text would still give a single C record with no
        ' text.
        ReDim arr(0)
        c = 0

        Do Until String.IsNullOrEmpty(postext) = True
            ' InStrRev searches back from position 48 for a space, and the chunk keeps that
            ' trailing space. For example, with the last such space at 45, the chunk is characters
            ' 1 to 45 and the rest starts at 46. With no space in the first 48 characters, the
            ' text is cut hard at 48.
            i = InStrRev(postext, " ", 48)
            If (i > 0) Then
                val = Left(postext, i)
                postext = Mid(postext, i + 1)
            Else
                If (postext.Length <= 48) Then
                    val = postext
                    postext = String.Empty
                Else
                    val = Left(postext, 48)
                    postext = Mid(postext, 49)
                End If
            End If

            ReDim Preserve arr(c)
            arr(c) = val
            c = c + 1
        Loop

        sb = New System.Text.StringBuilder
        For i = 0 To arr.Length - 1
            sb.Append("C")
            sb.AppendFormat(",{0}", arr(i))
            ' Each chunk gets its 1-based index in brackets, for example "C,text [2],Y,Y".
            sb.AppendFormat("[{0}]", i + 1)
            sb.Append(",Y")
            sb.Append(",Y")
            sb.Append(vbCrLf)
        Next

        Return sb.ToString()

    End Function

    Private Function GetJRecord(ByVal lineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem) As String

        Dim val As String
        Dim sb As New System.Text.StringBuilder

        val = lineitem.ResponseString
        val = Replace(val, ",", ";")
        val = Replace(val, vbCrLf, "")

        If (lineitem.MullLineNumber = 0) Then
            If (lineitem.IsMull = False) Then
                sb.AppendFormat("J,{0}", val)
            Else
                sb.AppendFormat("J,Mull${0}", val)
            End If
        Else
            sb.AppendFormat("@{0}${1}", lineitem.MullLocation, val)
        End If

        Return sb.ToString()

    End Function

    Private Function GetLRecord(ByVal lineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem) As String

        Dim entity As String
        Dim duty As String
        Dim partnum As String
        Dim unitcost As Double
        Dim sb As New System.Text.StringBuilder

        entity = ResponseStringFunctions.GetResponseStringValue(lineitem.ResponseString, "Entity")

        ' Entity codes PW, NW, NQ, CW and WW give duty 3606. Any other code, including an empty
        ' one, gives 3607.
        Select Case UCase(entity)

            Case "PW", "NW", "NQ", "CW", "WW"
                duty = "3606"
            Case Else
                duty = "3607"

        End Select

        If (lineitem.IsMull = True) Then
            ' A mull part number holds the sub-line count followed by "U" and is cut to 24
            ' characters. For example, prefix "Q" with 3 sub-lines gives "Q 3U " plus the EPCRODim
            ' value.
            partnum = String.Format("{0} {1}U {2}", mQuotePrefix, mSubLineItems.Count, ResponseStringFunctions.GetResponseStringValue(lineitem.ResponseString, "EPCRODim"))
            partnum = Left(partnum, 24)
        Else
            If (String.IsNullOrEmpty(lineitem.BookCode) = False) Then
                partnum = String.Format("{0} {1}", mQuotePrefix, lineitem.BookCode)
            Else
                partnum = String.Format("{0} {1}", mQuotePrefix, ResponseStringFunctions.GetResponseStringValue(lineitem.ResponseString, "EPCRODim"))
            End If
        End If

        ' For example, a net price of 300 and a quantity of 4 give 75.00.
        unitcost = lineitem.CustomerNetPrice / lineitem.Quantity

        ' Main items start with a line break, which separates them from the previous group's J
        ' line.
        If (lineitem.MullLineNumber = 0) Then
            sb.Append(vbCrLf)
        End If
        sb.Append("L")
        sb.AppendFormat(",{0}", lineitem.LineNumber)
        sb.Append(",N")
        sb.Append(",")
        sb.AppendFormat(",{0}", partnum)
        sb.AppendFormat(",{0}", duty)
        sb.AppendFormat(",{0}", Format(lineitem.BaseNetPrice, "0.00"))
        sb.AppendFormat(",{0}", Format(unitcost, "0.00"))
        sb.AppendFormat(",{0}", lineitem.Quantity)
        sb.Append(",")
        sb.Append(",")
        sb.Append(",")
        sb.Append(",")
        sb.Append(",")
        sb.Append(",")

        sb.Append(vbCrLf)
        Return sb.ToString()

    End Function

End Class

Friend Class DALTETECQuote

    Private mQuote As EltaVex.QuickQuote.Interfaces.CustomExport.IQuote
    Private mLineItems As Dictionary(Of String, DALTETECLineItem)

    Public Sub New(ByVal quote As EltaVex.QuickQuote.Interfaces.CustomExport.IQuote)
        mQuote = quote
        mLineItems = New Dictionary(Of String, DALTETECLineItem)
    End Sub

    Public Sub AddLineItem(ByVal lineitem As EltaVex.QuickQuote.Interfaces.CustomExport.ILineItem)
        Dim entry As DALTETECLineItem
        Dim key As String

        ' The key is the line number padded to eight digits, for example 12 becomes "00000012".
        key = Format(lineitem.LineNumber, "00000000")

        ' Only a main item can create a key. A sub-line whose key is not yet present, or a second
        ' main item with an existing key, is ignored.
        If (mLineItems.ContainsKey(key) = False) Then
            If (lineitem.MullLineNumber = 0) Then
                mLineItems.Add(key, New DALTETECLineItem(mQuote, lineitem))
            End If

        Else
            If (lineitem.MullLineNumber > 0) Then
                entry = mLineItems(key)
                entry.AddSubLineItem(lineitem)
            End If
        End If

    End Sub

    Public Function GetFileData() As String

        Dim lineitem As DALTETECLineItem
        Dim sb As New System.Text.StringBuilder

        ' Groups are written in the dictionary's enumeration order.
        For Each lineitem In mLineItems.Values
            sb.Append(lineitem.GetFileData())
        Next

        Return sb.ToString()

    End Function

End Class
