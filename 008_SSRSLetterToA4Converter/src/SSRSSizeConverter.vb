' Rewrites the page setup of a report definition XML so it prints on another paper kind, working
' in hundredths of an inch throughout. The public Convert measures the current page and usable
' area, gets the target page size, and rejects the report when the usable area plus a minimum
' margin per side does not fit. It then writes the new page size and shifts each margin by half
' the size difference, so the usable area stays the same. Finally it appends the paper kind to
' subreport names so they point at converted copies.
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Xml

Public Interface ISSRSSizeConverter
    Function Convert(ByVal sourceRDL As String, ByVal destination As PaperKind) As String
End Interface

Public Class SSRSSizeConverter
    Implements ISSRSSizeConverter

    ''' <summary>
    ''' Minimum margin per side in hundredths of an inch, i.e. 0.25in.
    ''' </summary>
    Private Const minimumMargin As Integer = 25

    ''' <summary>
    ''' Width and height are in hundredths of an inch. When an instance holds a usable area,
    ''' BaseDimensions holds the full page it came from.
    ''' </summary>
    Private Class Dimensions
        Public Property BaseDimensions As Dimensions = Nothing
        Public Property Width As Integer = 0
        Public Property Height As Integer = 0
        Public Property IsLandscape As Boolean = False
        Public Sub New(ByVal wide As Integer, ByVal high As Integer)
            Me.Width = wide
            Me.Height = high
        End Sub
    End Class

    Public Function Convert(ByVal sourceRDL As String, ByVal destination As PaperKind) As String Implements ISSRSSizeConverter.Convert
        Dim results As New XmlDocument()
        ' With no resolver, loading does not fetch external DTDs or entities referenced by the
        ' report.
        results.XmlResolver = Nothing
        results.LoadXml(sourceRDL)

        Dim currentlyUsedArea As Dimensions = GetSize(results)
        Dim destinationSize As Dimensions = GetSize(destination, currentlyUsedArea.IsLandscape)

        If (Not (CanConvert(currentlyUsedArea, destinationSize))) Then
            ' Divides by 100 to report inches. For A4 portrait the limit shows as 7.77"x11.19",
            ' i.e. (827 - 50) / 100 by (1169 - 50) / 100.
            Throw New ArgumentException(String.Format("Unable to convert this report. Maximum usable area for destination kind of paper is {0}""x{1}"". The current size is:  {2}""x{3}"" ", (destinationSize.Width - (minimumMargin * 2)) / 100, (destinationSize.Height - (minimumMargin * 2)) / 100, currentlyUsedArea.Width / 100, currentlyUsedArea.Height / 100))
        End If

        ' Margin deltas are half the page-size change, using integer division. Letter height 1100
        ' to A4 height 1169 gives (1100 - 1169) \ 2 = -34, so the top and bottom margins each grow
        ' by 0.34in.
        Convert(results, destinationSize, currentlyUsedArea.IsLandscape, (currentlyUsedArea.BaseDimensions.Width - destinationSize.Width) \ 2, (currentlyUsedArea.BaseDimensions.Height - destinationSize.Height) \ 2)

        ' Runs after the page rewrite. 'Detail' becomes 'DetailA4', which is the name Main gives
        ' the converted copy of Detail.rdl.
        FindSubReports(results, destination)

        Return results.OuterXml
    End Function


    'Modify the XmlDocument to the deisred Side
    Private Shared Sub Convert(ByRef rdl As XmlDocument, ByVal destinationSize As Dimensions, ByVal isLandscape As Boolean, ByVal leftRightMarginDelta As Integer, ByVal topBottomMarginDelta As Integer)

        ' The destination size is already swapped for landscape, so width and height are written
        ' as they are. Existing values are replaced, and missing nodes are created under the first
        ' Page.
        SetDimensionValue(rdl, "PageWidth", "//*[local-name()='Page']", destinationSize.Width)
        SetDimensionValue(rdl, "PageHeight", "//*[local-name()='Page']", destinationSize.Height)

        ' Each margin changes by the delta, and a missing margin counts as 0. With a delta
        ' of 11, a 100 (1in) margin becomes 89.
        SetDimensionValue(rdl, "LeftMargin", "//*[local-name()='Page']", GetDimensionValue(rdl, "//*[local-name()='LeftMargin']", 0) - leftRightMarginDelta)
        SetDimensionValue(rdl, "RightMargin", "//*[local-name()='Page']", GetDimensionValue(rdl, "//*[local-name()='RightMargin']", 0) - leftRightMarginDelta)
        SetDimensionValue(rdl, "TopMargin", "//*[local-name()='Page']", GetDimensionValue(rdl, "//*[local-name()='TopMargin']", 0) - topBottomMarginDelta)
        SetDimensionValue(rdl, "BottomMargin", "//*[local-name()='Page']", GetDimensionValue(rdl, "//*[local-name()='BottomMargin']", 0) - topBottomMarginDelta)

    End Sub

    'Find sub reports in the XmlDocument object
    Private Sub FindSubReports(ByVal rdl As XmlDocument, ByVal pk As PaperKind)
        Dim namespaceManagaer As New XmlNamespaceManager(rdl.NameTable)
        namespaceManagaer.AddNamespace("bob", "http://schemas.microsoft.com/sqlserver/reporting/2008/01/reportdefinition")

        For Each subReportNode As XmlNode In rdl.SelectNodes("//bob:Subreport/bob:ReportName", namespaceManagaer)
            subReportNode.InnerText += pk.ToString() 'rename subreports according to the paper size defined via parameter pk
        Next
    End Sub

    ''' <summary>
    ''' Only A4 is known, as 827 by 1169. Any other kind throws, and Main reports that and skips the
    ''' file. Landscape swaps the two values.
    ''' </summary>
    Private Shared Function GetSize(ByVal paper As PaperKind, ByVal isLandscape As Boolean) As Dimensions
        Dim results As Dimensions

        Select Case paper
            Case PaperKind.A4
                results = New Dimensions(827, 1169)
            Case Else
                Throw New ArgumentOutOfRangeException("paper")
        End Select

        If isLandscape Then
            results = New Dimensions(results.Height, results.Width)
            results.IsLandscape = True
        End If

        Return results
    End Function

    ''' <summary>
    ''' A missing page size counts as Letter, 850 by 1100. The usable area subtracts all four
    ''' margins, so 850 - 100 - 100 gives 650 wide. A page wider than it is tall counts as
    ''' landscape.
    ''' </summary>
    Private Shared Function GetSize(ByVal rdl As XmlDocument) As Dimensions
        Dim pageWidth As Integer = GetDimensionValue(rdl, "//*[local-name()='PageWidth']", 8.5 * 100)
        Dim pageHeight As Integer = GetDimensionValue(rdl, "//*[local-name()='PageHeight']", 11 * 100)
        Dim isLandscape As Boolean = pageWidth > pageHeight

        Dim useableWidth As Integer = pageWidth - GetDimensionValue(rdl, "//*[local-name()='LeftMargin']", 0)
        useableWidth = useableWidth - GetDimensionValue(rdl, "//*[local-name()='RightMargin']", 0)

        Dim useableHeight As Integer = pageHeight - GetDimensionValue(rdl, "//*[local-name()='TopMargin']", 0)
        useableHeight = useableHeight - GetDimensionValue(rdl, "//*[local-name()='BottomMargin']", 0)

        Dim results As New Dimensions(useableWidth, useableHeight)
        results.IsLandscape = isLandscape
        results.BaseDimensions = New Dimensions(pageWidth, pageHeight)

        Return results
    End Function

    ''' <summary>
    ''' Reads the first node matching the XPath and parses only values ending in 'in', scaled to
    ''' hundredths, so '1.5in' gives 150. Empty or missing values, and other units such as '2.54cm',
    ''' return the default.
    ''' </summary>
    Private Shared Function GetDimensionValue(ByVal rdl As XmlDocument, ByVal xpath As String, ByVal defaultValue As Integer) As Integer
        Dim dimension As XmlNode = rdl.SelectSingleNode(xpath)

        If (dimension Is Nothing OrElse String.IsNullOrEmpty(dimension.InnerText)) Then
            Console.WriteLine("Using default value for: " & xpath)
            Return defaultValue
        End If

        If dimension.InnerText.EndsWith("in", StringComparison.InvariantCultureIgnoreCase) Then
            Return CInt(Double.Parse(dimension.InnerText.Replace("in", String.Empty), CultureInfo.InvariantCulture) * 100)
        Else
            Console.WriteLine("Using default value for: " & xpath)
            Return defaultValue
        End If
    End Function

    Private Shared Sub SetDimensionValue(ByVal rdl As XmlDocument, ByVal nodeName As String, ByVal parentXPath As String, ByVal newValue As Integer)
        ' Scales back to inches with the invariant culture: 89 becomes '0.89in' and 827 becomes
        ' '8.27in'.
        Dim valueToSet As String = (newValue / 100).ToString(CultureInfo.InvariantCulture) & "in"
        Dim node As XmlNode = rdl.SelectSingleNode(parentXPath & "/*[local-name()='" & nodeName & "']")
        If (node IsNot Nothing) Then
            node.InnerText = valueToSet
        Else
            Console.WriteLine("Creating node for: " & nodeName)
            'handle not well formed reports (reports missing e.g. LeftMargin)
            Dim nodeParent As XmlNode
            nodeParent = rdl.SelectSingleNode(parentXPath)
            ' Creates the element in the parent's namespace so it belongs to the same report
            ' schema as its siblings.
            node = nodeParent.OwnerDocument.CreateElement(nodeName, nodeParent.NamespaceURI)
            node.InnerText = valueToSet
            nodeParent.AppendChild(node)
        End If
    End Sub

    ''' <summary>
    ''' The usable area plus 0.25in on both sides must fit. For example, 650 by 900 passes on A4
    ''' portrait, since 700 ≤ 827 and 950 ≤ 1169.
    ''' </summary>
    Private Shared Function CanConvert(ByVal currentlyUsedArea As Dimensions, ByVal destinationSize As Dimensions) As Boolean
        If currentlyUsedArea.Width + (minimumMargin * 2) > destinationSize.Width OrElse currentlyUsedArea.Height + (minimumMargin * 2) > destinationSize.Height Then
            Return False
        End If
        Return True
    End Function

End Class
