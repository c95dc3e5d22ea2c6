' Checks that converting a Letter layout to A4 keeps its content area and centres it on the A4
' page. It also checks that the converted report and the subreport it names get an A4 suffix, and
' that a layout wider than A4 is refused. The refusal is checked both when Convert is called
' directly and when a folder is run through Main.ProcessArguments, where no A4 file is written.
Imports System.IO
Imports System.Xml
Imports Xunit

Public Class ConverterTests

    ''' <summary>
    ''' A Letter page, 8.5in by 11in with 1in margins, so its content area is 6.5in by 9in; the
    ''' tests narrow the side margins to widen it.
    ''' </summary>
    Private Const Letter As String =
        "<Report xmlns=""http://schemas.microsoft.com/sqlserver/reporting/2008/01/reportdefinition"">" &
        "<Body><ReportItems><Subreport Name=""Lines""><ReportName>rptLineItems</ReportName></Subreport></ReportItems></Body>" &
        "<Page><PageHeight>11in</PageHeight><PageWidth>8.5in</PageWidth>" &
        "<LeftMargin>1in</LeftMargin><RightMargin>1in</RightMargin><TopMargin>1in</TopMargin><BottomMargin>1in</BottomMargin></Page>" &
        "</Report>"

    Private Shared Function Folder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Directory.CreateDirectory(path)
        Return path
    End Function

    Private Shared Function PageValue(ByVal doc As XmlDocument, ByVal name As String) As String
        ' local-name() matches the elements whatever the RDL namespace; if the element is missing,
        ' SelectSingleNode returns Nothing and InnerText throws.
        Return doc.SelectSingleNode("//*[local-name()='Page']/*[local-name()='" & name & "']").InnerText
    End Function

    <Fact>
    Public Sub LetterLayoutBecomesItsA4Twin()
        Dim input As String = Folder()
        Dim output As String = Path.Combine(Folder(), "a4")
        File.WriteAllText(Path.Combine(input, "rptQuote.rdlc"), Letter)

        Main.ProcessArguments(New SSRSSizeConverter(), New ObjectModel.ReadOnlyCollection(Of String)({"/id:" & input, "/od:" & output}))

        Dim a4 As New XmlDocument()
        a4.Load(Path.Combine(output, "rptQuoteA4.rdlc"))
        Assert.Equal("8.27in", PageValue(a4, "PageWidth"))
        Assert.Equal("11.69in", PageValue(a4, "PageHeight"))
        ' The content size is kept: (8.27 - 6.5) / 2 = 0.885, expected as 0.89in, and (11.69 - 9)
        ' / 2 = 1.345, expected as 1.34in.
        Assert.Equal("0.89in", PageValue(a4, "LeftMargin"))
        Assert.Equal("1.34in", PageValue(a4, "TopMargin"))
        Assert.Equal("rptLineItemsA4", a4.SelectSingleNode("//*[local-name()='ReportName']").InnerText)
    End Sub

    <Fact>
    Public Sub LayoutTooWideForA4IsRefused()
        ' Margins of 0.1in leave 8.3in of content, more than A4's 8.27in width.
        Dim tooWide As String = Letter.Replace("<LeftMargin>1in</LeftMargin><RightMargin>1in</RightMargin>", "<LeftMargin>0.1in</LeftMargin><RightMargin>0.1in</RightMargin>")
        Dim ex = Assert.Throws(Of ArgumentException)(Function() New SSRSSizeConverter().Convert(tooWide, Drawing.Printing.PaperKind.A4))
        Assert.Contains("Unable to convert", ex.Message)
    End Sub

    <Fact>
    Public Sub AReportThatCannotBeConvertedGetsNoA4File()
        Dim input As String = Folder()
        Dim output As String = Path.Combine(Folder(), "a4")
        File.WriteAllText(Path.Combine(input, "rptWide.rdlc"), Letter.Replace("<LeftMargin>1in</LeftMargin><RightMargin>1in</RightMargin>", "<LeftMargin>0.1in</LeftMargin><RightMargin>0.1in</RightMargin>"))

        Main.ProcessArguments(New SSRSSizeConverter(), New ObjectModel.ReadOnlyCollection(Of String)({"/id:" & input, "/od:" & output}))

        ' Run from the command line, the refusal throws nothing out of ProcessArguments; only the
        ' missing file shows it.
        Assert.False(File.Exists(Path.Combine(output, "rptWideA4.rdlc")))
    End Sub

End Class
